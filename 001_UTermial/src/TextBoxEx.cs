/*
 * Adds a Find method to a plain TextBox that follows the RichTextBox search contract. It checks
 * start and end, places them in a FINDTEXT range ordered by search direction, and turns
 * RichTextBoxFinds options into FR_ flags. The private FindText then scans Text directly with
 * ordinal comparisons. On a hit, Find selects the matched span and scrolls to it unless
 * NoHighlight was given, and returns the match start or -1.
 */
using System;
using System.Windows.Forms;

namespace UTermial
{
    class TextBoxEx : TextBox
    {
        public TextBoxEx()
            : base()
        {
        }

        /// <summary>
        /// start must lie in 0..TextLength, and end may be -1, which means the end of the text; a
        /// start above end throws. When the range collapses to a point, such as start 4 and end 4,
        /// the whole text is searched instead.
        /// </summary>
        public int Find(string str, int start, int end, RichTextBoxFinds options)
        {
            int textLength = this.TextLength;
            bool searchMark = true;
            if (str == null)
            {
                throw new ArgumentNullException("str");
            }

            // annoyingly, end -can- be -one- to promote search from start to end of control
            if (start < 0 || start > textLength)
            {
                throw new ArgumentOutOfRangeException("start", "InvalidBoundArgument");
            }
            if (end < -1)
            {
                throw new ArgumentOutOfRangeException("end", "RichTextFindEndInvalid");
            }

            FINDTEXT findTextStruct = new FINDTEXT();
            findTextStruct.chrg = new CHARRANGE();
            findTextStruct.lpstrText = str;
            if (end == -1)
            {
                end = textLength;
            }

            if (start > end)
            {
                throw new ArgumentException("RichTextFindEndInvalid");
            }

            // In reverse mode the bounds are swapped so that cpMin holds the far end. FindText
            // picks low and high from cpMin and cpMax according to FR_DOWN, so these branches must
            // stay in step with it.
            if ((options & RichTextBoxFinds.Reverse) != RichTextBoxFinds.Reverse)
            {
                findTextStruct.chrg.cpMin = start;
                findTextStruct.chrg.cpMax = end;
            }
            else
            {
                findTextStruct.chrg.cpMin = end;
                findTextStruct.chrg.cpMax = start;
            }

            // sanity check the start and end; ideally we should not set the selection,
            // as then the direction of the search might influence the selection!
            if (findTextStruct.chrg.cpMin == findTextStruct.chrg.cpMax)
            {
                // Forward search uses cpMax -1, which FindText widens to the text length. Reverse
                // search sets cpMin to the length and cpMax to 0, so both directions cover the
                // full text.
                if ((options & RichTextBoxFinds.Reverse) != RichTextBoxFinds.Reverse)
                {
                    findTextStruct.chrg.cpMin = 0;
                    findTextStruct.chrg.cpMax = -1;
                }
                else
                {
                    findTextStruct.chrg.cpMin = textLength;
                    findTextStruct.chrg.cpMax = 0;
                }
            }


            int flags = 0;
            if ((options & RichTextBoxFinds.WholeWord) == RichTextBoxFinds.WholeWord)
            {
                flags |= NativeMethods.FR_WHOLEWORD;
            }

            if ((options & RichTextBoxFinds.MatchCase) == RichTextBoxFinds.MatchCase)
            {
                flags |= NativeMethods.FR_MATCHCASE;
            }
            // NoHighlight only suppresses the selection and scrolling below; it does not change
            // what is found.
            if ((options & RichTextBoxFinds.NoHighlight) == RichTextBoxFinds.NoHighlight)
            {
                searchMark = false;
            }
            if ((options & RichTextBoxFinds.Reverse) != RichTextBoxFinds.Reverse)
            {
                flags |= NativeMethods.FR_DOWN;
            }

            int result = FindText(flags, findTextStruct);
            if (result != -1 && searchMark)
            {
                CHARRANGE cr = new CHARRANGE();
                cr.cpMin = result;
                char kashida = 'ـ';
                string text = Text;
                // If the matched slice contains a kashida, the selection end is found by walking
                // the text rather than by adding str.Length.
                int kashidaIndex = text.Substring(result, str.Length).IndexOf(kashida);
                if (kashidaIndex == -1)
                {
                    cr.cpMax = result + str.Length;
                }
                else
                {
                    int i;
                    int index = result + kashidaIndex;
                    // Starting at the first kashida, each remaining pattern character moves index
                    // on by one, first skipping any text kashidas while the pattern character is
                    // not one. For example, with str "aـb" found at 5, kashidaIndex is 1 and index
                    // starts at 6; i=1 moves it to 7 and i=2 moves it to 8, so cpMax is 8.
                    for (i = kashidaIndex; i < str.Length; i++)
                    {
                        for (; text[index] == kashida && str[i] != kashida; index++);
                        index++;
                    }
                    cr.cpMax = index;
                }
                // The selection is set before ScrollToCaret, which scrolls the caret into view, so
                // the match is visible.
                Select(cr.cpMin, cr.cpMax - cr.cpMin);
                ScrollToCaret();
            }

            return result;
        }

        /// <summary>
        /// Searches the text the way EM_FINDTEXT does: forward over chrg with FR_DOWN, otherwise
        /// backward from chrg.cpMin down to chrg.cpMax; the start of the match, or -1.
        /// </summary>
        private int FindText(int flags, FINDTEXT ft)
        {
            string text = Text, str = ft.lpstrText;
            bool down = (flags & NativeMethods.FR_DOWN) != 0;
            int low = down ? ft.chrg.cpMin : ft.chrg.cpMax;
            int high = down ? (ft.chrg.cpMax == -1 ? text.Length : ft.chrg.cpMax) : ft.chrg.cpMin;
            StringComparison comparison = (flags & NativeMethods.FR_MATCHCASE) != 0 ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase;
            // A pattern longer than the window makes the bound negative, so the loop never runs
            // and -1 results. A forward search tries low upward, and a backward search starts at
            // the last place the pattern fits. For example, with "abcabc" and "bc", forward
            // returns 1 and backward returns 4.
            for (int n = 0; n <= high - low - str.Length; n++)
            {
                int i = down ? low + n : high - str.Length - n;
                // Whole-word mode needs non-word characters on both sides of the match. Positions
                // outside the text count as non-word, so matches at either edge qualify.
                if (string.Compare(text, i, str, 0, str.Length, comparison) == 0
                    && ((flags & NativeMethods.FR_WHOLEWORD) == 0 || (!IsWordChar(text, i - 1) && !IsWordChar(text, i + str.Length))))
                {
                    return i;
                }
            }
            return -1;
        }

        private static bool IsWordChar(string text, int index)
        {
            return index >= 0 && index < text.Length && (char.IsLetterOrDigit(text[index]) || text[index] == '_');
        }
    }
}
