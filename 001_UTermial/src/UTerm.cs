/*
 * Tests incoming text against capture rules and defines a small record for history entries. A
 * CaptionUnit checks each data string against its text by containment, prefix, suffix or equality.
 * On a match it returns a tab-indented note line giving the time, a running count or the data
 * length, and otherwise an empty string. The count is a static shared by all units, and
 * CaptionUnitList can report whether a unit with the same text, options and notes is already
 * present.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO.Ports;
using System.Windows.Forms;

namespace UTermial
{
    /// <summary>
    /// Pairs a string with a hex flag; ToString returns the string, so list controls show the data
    /// itself.
    /// </summary>
    class HistoryData
    {
        bool hex = false;
        string data = "";
        public HistoryData(string data, bool hex)
        {
            this.hex = hex;
            this.data = data;
        }

        public bool Hex
        {
            get
            {
                return hex;
            }
        }

        public string Data
        {
            get
            {
                return data;
            }
        }
        public override string ToString()
        {
            return data;
        }
    }
    /// <summary>
    /// 捕捉单元
    /// </summary>
    public class CaptionUnit
    {
        public CaptionUnit()
            : this("")
        { }
        /// <summary>
        /// The defaults are containment matching with a time note and select set to true, so a unit
        /// built from text alone is active.
        /// </summary>
        public CaptionUnit(string text)
            : this(text, CaptionOptions.coContain, CaptionNotes.cnTime)
        { }
        public CaptionUnit(string text, CaptionOptions options, CaptionNotes notes)
            : this(text, options, notes, true)
        { }
        private string text = "";
        private CaptionOptions options = CaptionOptions.coContain;
        private CaptionNotes notes = CaptionNotes.cnTime;
        /// <summary>
        /// When false, Captioned returns an empty string without testing the data.
        /// </summary>
        private bool select = true;
        /// <param name="text">要捕捉的文本内容</param>
        /// <param name="options">捕捉选项</param>
        /// <param name="notes">捕捉后注释信息</param>
        public CaptionUnit(string text, CaptionOptions options, CaptionNotes notes, bool select)
        {
            this.text = text;
            this.options = options;
            this.notes = notes;
            this.select = select;
        }
        /// <summary>
        /// 要捕捉的文本内容
        /// </summary>
        public string Text
        {
            get
            {
                return text;
            }
            set
            {
                text = value;
            }
        }
        /// <summary>
        /// 捕捉选项
        /// </summary>
        public CaptionOptions Options
        {
            get
            {
                return options;
            }
            set
            {
                options = value;
            }
        }
        /// <summary>
        /// 捕捉后注释信息
        /// </summary>
        public CaptionNotes Notes
        {
            get
            {
                return notes;
            }
            set
            {
                notes = value;
            }
        }
        public bool Select
        {
            get
            {
                return select;
            }
            set
            {
                select = value;
                // Turning any unit off resets the shared counter for every unit, so counts restart
                // from 1.
                if (!value)
                    counter = 0;
            }
        }
        public override bool Equals(object obj)
        {
            if (obj is CaptionUnit)
            {
                CaptionUnit unit = (CaptionUnit)obj;
                // Select is not compared, so an enabled unit and a disabled unit with the same
                // text, options and notes are equal.
                return Text.Equals(unit.Text) && options.Equals(unit.options) &&
                    notes.Equals(unit.notes);
            }
            else
                return base.Equals(obj);
        }
        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
        /// <summary>
        /// 根据捕捉文本内容及选项对给定的文本ata进行捕捉处理输出
        /// </summary>
        /// <param name="data">待捕捉的文本内容数据</param>
        /// <returns>捕捉结果</returns>
        public string Captioned(string data)
        {
            string result = "";
            if (select)
            {
                bool match =false;
                switch (options)
                {
                    case CaptionOptions.coContain:
                        // With empty text, the contain, prefix and suffix options match any data,
                        // while the complete match only matches empty data.
                        match = data.Contains(text);
                        break;
                    case CaptionOptions.coFrontMatch:
                        match = data.StartsWith(text);
                        break;
                    case CaptionOptions.coBackMatch:
                        match = data.EndsWith(text);
                        break;
                    case CaptionOptions.coCompletenessMatch:
                        match = data.Equals(text);
                        break;
                }
                if (match)
                {
                    switch (notes)
                    {
                        case CaptionNotes.cnTime:
                            result = string.Format("\t捕捉[记时]当前值:{0}\r\n", DateTime.Now.ToLongTimeString());
                            break;
                        case CaptionNotes.cnCount:
                            // The counter is incremented before formatting, so the first count
                            // match after a reset reports 1. Every unit with cnCount adds to the
                            // same total.
                            result = string.Format("\t捕捉[个数]当前值:{0}\r\n", ++counter);
                            break;
                        case CaptionNotes.cnLength:
                            result = string.Format("\t捕捉[长度]当前值:{0}\r\n", data.Length);
                            break;
                    }
                }
            }
            // Runs in debug builds for every call, including calls that match nothing or are
            // disabled.
            System.Diagnostics.Debug.WriteLine(string.Format("Data:{0},Result:{1}", data, result));
            return result;
        }
        /// <summary>
        /// Static, so one value is shared across all CaptionUnit instances rather than kept per
        /// unit.
        /// </summary>
        static long counter = 0;
    }



    public class CaptionUnitList<T> : List<T> where T : CaptionUnit
    {
        public CaptionUnitList()
        { }
        public override bool Equals(object obj)
        {
            // For a CaptionUnit argument, returns true when any element equals it by value. For
            // any other argument, or when no element matches, it falls back to reference equality
            // with the list itself.
            if (obj is CaptionUnit)
            {
                foreach (T t in this)
                {
                    if (t.Equals(obj)) return true;
                }
            }
            return base.Equals(obj);
        }

        public override int GetHashCode()
        {
            return base.GetHashCode();
        }
    }

    

    public enum CaptionNotes
    {
        cnTime,
        cnCount,
        cnLength
    }
    public enum CaptionOptions
    {
        coContain,
        coFrontMatch,
        coBackMatch,
        /// <summary>
        /// A complete match is equality of the whole string.
        /// </summary>
        coCompletenessMatch,
    }
}
