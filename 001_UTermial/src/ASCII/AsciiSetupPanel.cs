/*
 * A settings panel for ASCII send and receive options, made of five check boxes split over two
 * group boxes. Each box's CheckedChanged goes to one shared handler, which picks the matching
 * protected raiser by comparing the sender. That raiser then fires the public event stored in the
 * control's Events list. Each bool property reads and writes its check box directly, so the boxes
 * hold the only state. Setting a property in code therefore notifies subscribers the same way a
 * user click does.
 */
namespace UTermial.ASCII
{
    using System;
    using System.Drawing;
    using System.Windows.Forms;
    using Tech.Windows.Forms;

    class AsciiSetupPanel : UserControl, IToolWindow
    {
        private GroupBox groupBox1;
        private CheckBox cbDisplayLocalChar;
        private CheckBox cbNewLineCharByEndOfLine;
        private GroupBox groupBox2;
        private CheckBox cbConvertASCII;
        private CheckBox cbNewLineCharIntoEndOfLine;
        private CheckBox cbWordWrap;

        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Every check box is wired to OnParameterCheckedChanged. A new option needs both that
        /// subscription here and a branch in that handler, or its event never fires.
        /// </summary>
        private void InitializeComponent()
        {
            this.groupBox1 = new System.Windows.Forms.GroupBox();
            this.cbDisplayLocalChar = new System.Windows.Forms.CheckBox();
            this.cbNewLineCharByEndOfLine = new System.Windows.Forms.CheckBox();
            this.groupBox2 = new System.Windows.Forms.GroupBox();
            this.cbWordWrap = new System.Windows.Forms.CheckBox();
            this.cbConvertASCII = new System.Windows.Forms.CheckBox();
            this.cbNewLineCharIntoEndOfLine = new System.Windows.Forms.CheckBox();
            this.groupBox1.SuspendLayout();
            this.groupBox2.SuspendLayout();
            this.SuspendLayout();
            // 
            // groupBox1
            // 
            this.groupBox1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox1.Controls.Add(this.cbDisplayLocalChar);
            this.groupBox1.Controls.Add(this.cbNewLineCharByEndOfLine);
            this.groupBox1.Location = new System.Drawing.Point(5, 5);
            this.groupBox1.Name = "groupBox1";
            this.groupBox1.Size = new System.Drawing.Size(238, 67);
            this.groupBox1.TabIndex = 0;
            this.groupBox1.TabStop = false;
            this.groupBox1.Text = "ASCII 码发送";
            // 
            // cbDisplayLocalChar
            // 
            this.cbDisplayLocalChar.AutoSize = true;
            this.cbDisplayLocalChar.Location = new System.Drawing.Point(10, 43);
            this.cbDisplayLocalChar.Name = "cbDisplayLocalChar";
            this.cbDisplayLocalChar.Size = new System.Drawing.Size(150, 16);
            this.cbDisplayLocalChar.TabIndex = 0;
            this.cbDisplayLocalChar.Text = "本地回显输入的字符(&E)";
            this.cbDisplayLocalChar.UseVisualStyleBackColor = true;
            this.cbDisplayLocalChar.CheckedChanged += new System.EventHandler(this.OnParameterCheckedChanged);
            // 
            // cbNewLineCharByEndOfLine
            // 
            this.cbNewLineCharByEndOfLine.AutoSize = true;
            this.cbNewLineCharByEndOfLine.Location = new System.Drawing.Point(10, 21);
            this.cbNewLineCharByEndOfLine.Name = "cbNewLineCharByEndOfLine";
            this.cbNewLineCharByEndOfLine.Size = new System.Drawing.Size(174, 16);
            this.cbNewLineCharByEndOfLine.TabIndex = 0;
            this.cbNewLineCharByEndOfLine.Text = "以换行符作为发送行未尾(&S)";
            this.cbNewLineCharByEndOfLine.UseVisualStyleBackColor = true;
            this.cbNewLineCharByEndOfLine.CheckedChanged += new System.EventHandler(this.OnParameterCheckedChanged);
            // 
            // groupBox2
            // 
            this.groupBox2.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.groupBox2.Controls.Add(this.cbWordWrap);
            this.groupBox2.Controls.Add(this.cbConvertASCII);
            this.groupBox2.Controls.Add(this.cbNewLineCharIntoEndOfLine);
            this.groupBox2.Location = new System.Drawing.Point(5, 78);
            this.groupBox2.Name = "groupBox2";
            this.groupBox2.Size = new System.Drawing.Size(238, 88);
            this.groupBox2.TabIndex = 0;
            this.groupBox2.TabStop = false;
            this.groupBox2.Text = "ASCII 码接收";
            // 
            // cbWordWrap
            // 
            this.cbWordWrap.AutoSize = true;
            this.cbWordWrap.Location = new System.Drawing.Point(10, 65);
            this.cbWordWrap.Name = "cbWordWrap";
            this.cbWordWrap.Size = new System.Drawing.Size(198, 16);
            this.cbWordWrap.TabIndex = 0;
            this.cbWordWrap.Text = "将超过终端宽度的行自动换行(&W)";
            this.cbWordWrap.UseVisualStyleBackColor = true;
            this.cbWordWrap.CheckedChanged += new System.EventHandler(this.OnParameterCheckedChanged);
            // 
            // cbConvertASCII
            // 
            this.cbConvertASCII.AutoSize = true;
            this.cbConvertASCII.Location = new System.Drawing.Point(10, 43);
            this.cbConvertASCII.Name = "cbConvertASCII";
            this.cbConvertASCII.Size = new System.Drawing.Size(222, 16);
            this.cbConvertASCII.TabIndex = 0;
            this.cbConvertASCII.Text = "将传入的数据转换成7位的ASCII码(&F)";
            this.cbConvertASCII.UseVisualStyleBackColor = true;
            this.cbConvertASCII.CheckedChanged += new System.EventHandler(this.OnParameterCheckedChanged);
            // 
            // cbNewLineCharIntoEndOfLine
            // 
            this.cbNewLineCharIntoEndOfLine.AutoSize = true;
            this.cbNewLineCharIntoEndOfLine.Location = new System.Drawing.Point(10, 21);
            this.cbNewLineCharIntoEndOfLine.Name = "cbNewLineCharIntoEndOfLine";
            this.cbNewLineCharIntoEndOfLine.Size = new System.Drawing.Size(198, 16);
            this.cbNewLineCharIntoEndOfLine.TabIndex = 0;
            this.cbNewLineCharIntoEndOfLine.Text = "将换行符附加到传入行的未尾(&A)";
            this.cbNewLineCharIntoEndOfLine.UseVisualStyleBackColor = true;
            this.cbNewLineCharIntoEndOfLine.CheckedChanged += new System.EventHandler(this.OnParameterCheckedChanged);
            // 
            // AsciiSetupPanel
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.groupBox2);
            this.Controls.Add(this.groupBox1);
            this.Name = "AsciiSetupPanel";
            this.Size = new System.Drawing.Size(248, 171);
            this.groupBox1.ResumeLayout(false);
            this.groupBox1.PerformLayout();
            this.groupBox2.ResumeLayout(false);
            this.groupBox2.PerformLayout();
            this.ResumeLayout(false);
        }

        /// <summary>
        /// All five boxes start unchecked, which matches the DefaultValue(false) on each bool
        /// property.
        /// </summary>
        public AsciiSetupPanel()
        {
            InitializeComponent();
        }

        /// <summary>
        /// These keys are static, so every instance uses the same key objects. The handlers
        /// themselves stay per instance, because each control keeps its own Events list.
        /// </summary>
        private static readonly object EventNewLineCharByEndOfLine = new object();

        private static readonly object EventDisplayLocalChar = new object();

        private static readonly object EventNewLineCharIntoEndOfLine = new object();

        private static readonly object EventConvertASCII = new object();

        private static readonly object EventWordWrap = new object();
        
        

        /// <summary>
        /// The accessors store handlers in Events, keyed by the static object, instead of in a
        /// delegate field. The key ties add, remove and the raiser together.
        /// </summary>
        [System.ComponentModel.Description("是否以换行符作为发送行未尾"), System.ComponentModel.Category("设置参数")]
        public event EventHandler NewLineCharByEndOfLineChanged
        {
            add
            {
                this.Events.AddHandler(EventNewLineCharByEndOfLine, value);
            }
            remove
            {
                this.Events.RemoveHandler(EventNewLineCharByEndOfLine, value);
            }
        }

        [System.ComponentModel.Category("设置参数"), System.ComponentModel.Description("是否本地回显输入的字符")]
        public event EventHandler DisplayLocalCharChanged
        {
            add
            {
                this.Events.AddHandler(EventDisplayLocalChar, value);
            }
            remove
            {
                this.Events.RemoveHandler(EventDisplayLocalChar, value);
            }
        }

        [System.ComponentModel.Category("设置参数"), System.ComponentModel.Description("将换行符附加到传入行的未尾")]
        public event EventHandler NewLineCharIntoEndOfLineChanged
        {
            add
            {
                this.Events.AddHandler(EventNewLineCharIntoEndOfLine, value);
            }
            remove
            {
                this.Events.RemoveHandler(EventNewLineCharIntoEndOfLine, value);
            }
        }

        [System.ComponentModel.Description("将传入的数据转换成7位的ASCII码"), System.ComponentModel.Category("设置参数")]
        public event EventHandler ConvertASCIIChanged
        {
            add
            {
                this.Events.AddHandler(EventConvertASCII, value);
            }
            remove
            {
                this.Events.RemoveHandler(EventConvertASCII, value);
            }
        }


        [System.ComponentModel.Description("将超过终端宽度的行自动换行"), System.ComponentModel.Category("设置参数")]
        public event EventHandler WordWrapChanged
        {
            add
            {
                this.Events.AddHandler(EventWordWrap, value);
            }
            remove
            {
                this.Events.RemoveHandler(EventWordWrap, value);
            }
        }
        
        #region 属性callback


        /// <summary>
        /// This hides Control.Name and always returns a fixed title, while the setter discards its
        /// value. The Name assignment in InitializeComponent therefore lands here and is dropped,
        /// so only code holding a Control reference sees the base name.
        /// </summary>
        public string Name
        {
            get
            {
                return "ASCII 码设置";
            }
            set
            {
            }
        }


        /// <summary>
        /// This is pinned to the designed size of 248 by 171, and the setter ignores assignments,
        /// so hosts cannot set a smaller minimum.
        /// </summary>
        public override System.Drawing.Size MinimumSize
        {
            get
            {
                return new Size(248, 171);
            }
            set
            {
            }
        }
        #endregion

        /// <summary>
        /// The setter only assigns on a real change. Assigning Checked raises CheckedChanged, which
        /// goes through OnParameterCheckedChanged to NewLineCharByEndOfLineChanged. Setting true
        /// while already true raises nothing.
        /// </summary>
        [System.ComponentModel.Description("以换行符作为发送行未尾"), System.ComponentModel.DefaultValue(false), System.ComponentModel.Category("ASCII 码发送设置")]
        public bool NewLineCharByEndOfLine
        {
            get
            {
                return this.cbNewLineCharByEndOfLine.Checked;
            }
            set
            {
                if (cbNewLineCharByEndOfLine.Checked != value)
                {
                    this.cbNewLineCharByEndOfLine.Checked = value;
                }
            }
        }


        /// <summary>
        /// Follows the NewLineCharByEndOfLine pattern, and a change ends in
        /// DisplayLocalCharChanged.
        /// </summary>
        [System.ComponentModel.Description("本地回显输入的字符"), System.ComponentModel.Category("ASCII 码发送设置"), System.ComponentModel.DefaultValue(false)]
        public bool DisplayLocalChar
        {
            get
            {
                return this.cbDisplayLocalChar.Checked;
            }
            set
            {
                if (cbDisplayLocalChar.Checked != value)
                {
                    this.cbDisplayLocalChar.Checked = value;
                }
            }
        }

        /// <summary>
        /// Follows the same pattern, and a change ends in NewLineCharIntoEndOfLineChanged.
        /// </summary>
        [System.ComponentModel.Description("将换行符附加到传入行的未尾"), System.ComponentModel.DefaultValue(false), System.ComponentModel.Category("ASCII 码接收设置")]
        public bool NewLineCharIntoEndOfLine
        {
            get
            {
                return this.cbNewLineCharIntoEndOfLine.Checked;
            }
            set
            {
                if (cbNewLineCharIntoEndOfLine.Checked != value)
                {
                    this.cbNewLineCharIntoEndOfLine.Checked = value;
                }
            }
        }

        /// <summary>
        /// Follows the same pattern, and a change ends in ConvertASCIIChanged.
        /// </summary>
        [System.ComponentModel.Description("将传入的数据转换成7位的ASCII码"), System.ComponentModel.Category("ASCII 码接收设置"), System.ComponentModel.DefaultValue(false)]
        public bool ConvertASCII
        {
            get
            {
                return this.cbConvertASCII.Checked;
            }
            set
            {
                if (cbConvertASCII.Checked != value)
                {
                    this.cbConvertASCII.Checked = value;
                }
            }
        }

        /// <summary>
        /// This is backed by cbWordWrap. Its change event is WordWrapChanged, raised through
        /// OnWordWrapChanged.
        /// </summary>
        [System.ComponentModel.Description("将超过终端宽度的行自动换行"), System.ComponentModel.DefaultValue(false), System.ComponentModel.Category("ASCII 码接收设置")]
        public bool WordWrap
        {
            get
            {
                return this.cbWordWrap.Checked;
            }
            set
            {
                if (cbWordWrap.Checked != value)
                {
                    this.cbWordWrap.Checked = value;
                }
            }
        }


        #region 事件定义/引发

        /// <summary>
        /// Reads the combined delegate from Events, which is null when no one has subscribed, so
        /// the check avoids a NullReferenceException. Being virtual lets a subclass act before or
        /// instead of the subscribers.
        /// </summary>
        protected virtual void OnNewLineCharByEndOfLineChanged(EventArgs e)
        {
            EventHandler handler = (EventHandler)this.Events[EventNewLineCharByEndOfLine];

            if (handler != null)
            {
                handler(this, e);
            }
        }

        protected virtual void OnDisplayLocalCharChanged(EventArgs e)
        {
            EventHandler handler = (EventHandler)this.Events[EventDisplayLocalChar];

            if (handler != null)
            {
                handler(this, e);
            }
        }

        protected virtual void OnNewLineCharIntoEndOfLineChanged(EventArgs e)
        {
            EventHandler handler = (EventHandler)this.Events[EventNewLineCharIntoEndOfLine];

            if (handler != null)
            {
                handler(this, e);
            }
        }

        protected virtual void OnConvertASCIIChanged(EventArgs e)
        {
            EventHandler handler = (EventHandler)this.Events[EventConvertASCII];

            if (handler != null)
            {
                handler(this, e);
            }
        }

        protected virtual void OnWordWrapChanged(EventArgs e)
        {
            EventHandler handler = (EventHandler)this.Events[EventWordWrap];

            if (handler != null)
            {
                handler(this, e);
            }
        }

        #endregion


        /// <summary>
        /// Matches the sender by reference against each box, and at most one branch can match. A
        /// sender that is not one of the five raises nothing. The incoming EventArgs is passed on
        /// unchanged to the public event.
        /// </summary>
        private void OnParameterCheckedChanged(object sender, EventArgs e)
        {
            if (cbConvertASCII == sender)
            {
                OnConvertASCIIChanged(e);
            }
            else if (cbDisplayLocalChar == sender)
            {
                OnDisplayLocalCharChanged(e);
            }
            else if (cbNewLineCharByEndOfLine == sender)
            {
                OnNewLineCharByEndOfLineChanged(e);
            }
            else if (cbNewLineCharIntoEndOfLine == sender)
            {
                OnNewLineCharIntoEndOfLineChanged(e);
            }
            else if (cbWordWrap == sender)
            {
                OnWordWrapChanged(e);
            }
        }

        #region IToolWindow 成员
        /// <summary>
        /// Returns this same instance so the host embeds the panel itself. Browsable(false) keeps
        /// these interface members out of the designer's property grid.
        /// </summary>
        [System.ComponentModel.Browsable(false)]
        public UserControl View
        {
            get { return this; }
        }
        [System.ComponentModel.Browsable(false)]
        public string Description
        {
            get { return "ASCII 码设置"; }
        }
        [System.ComponentModel.Browsable(false)]
        public Image Image
        {
            // Reads the resource property on every call.
            get { return Properties.Resources.compareversionsHS; }
        }
        #endregion
    }

}
