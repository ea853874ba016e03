/*
 * A panel for sending data through a SupperUartTermial, either once by button, repeatedly on a
 * timer, or by picking a history entry. In hex mode, StringToHex turns space-separated hex tokens
 * into bytes; otherwise the raw text is sent. The button records each distinct text and hex-mode
 * pair in the history combo. Editing starts locked in OnLoad until a caller sets Enabled. A
 * placeholder string fills the send box while it is empty and unfocused.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Tech.Windows.Forms;

namespace UTermial
{
    class ManualControlPanel : UserControl, IToolWindow
    {
        private Panel panel3;
        private CheckBox cbDirectSend;
        private ComboBox cbHistory;
        private Label label8;
        private TextBox tbSendBuffer;
        private Label label10;
        private Label label9;
        private CheckBox cbAutoSend;
        private Button bnSend;
        private Button bnClearSendBuffer;
        private Timer timer1;
        private NumericUpDown nudAutoSendTime;
        private Button bnClearHistory;
        private CheckBox cbHex;

        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.panel3 = new System.Windows.Forms.Panel();
            this.bnClearHistory = new System.Windows.Forms.Button();
            this.cbHistory = new System.Windows.Forms.ComboBox();
            this.nudAutoSendTime = new System.Windows.Forms.NumericUpDown();
            this.cbDirectSend = new System.Windows.Forms.CheckBox();
            this.label8 = new System.Windows.Forms.Label();
            this.tbSendBuffer = new System.Windows.Forms.TextBox();
            this.label10 = new System.Windows.Forms.Label();
            this.label9 = new System.Windows.Forms.Label();
            this.cbHex = new System.Windows.Forms.CheckBox();
            this.cbAutoSend = new System.Windows.Forms.CheckBox();
            this.bnSend = new System.Windows.Forms.Button();
            this.bnClearSendBuffer = new System.Windows.Forms.Button();
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            this.panel3.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudAutoSendTime)).BeginInit();
            this.SuspendLayout();
            // 
            // panel3
            // 
            this.panel3.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panel3.Controls.Add(this.bnClearHistory);
            this.panel3.Controls.Add(this.cbHistory);
            this.panel3.Controls.Add(this.nudAutoSendTime);
            this.panel3.Controls.Add(this.cbDirectSend);
            this.panel3.Controls.Add(this.label8);
            this.panel3.Controls.Add(this.tbSendBuffer);
            this.panel3.Controls.Add(this.label10);
            this.panel3.Controls.Add(this.label9);
            this.panel3.Controls.Add(this.cbHex);
            this.panel3.Controls.Add(this.cbAutoSend);
            this.panel3.Controls.Add(this.bnSend);
            this.panel3.Controls.Add(this.bnClearSendBuffer);
            this.panel3.Location = new System.Drawing.Point(4, 5);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(493, 129);
            this.panel3.TabIndex = 2;
            // 
            // bnClearHistory
            // 
            this.bnClearHistory.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.bnClearHistory.Image = global::UTermial.Properties.Resources.DeleteHS;
            this.bnClearHistory.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.bnClearHistory.Location = new System.Drawing.Point(427, 104);
            this.bnClearHistory.Name = "bnClearHistory";
            this.bnClearHistory.Size = new System.Drawing.Size(60, 23);
            this.bnClearHistory.TabIndex = 11;
            this.bnClearHistory.Text = "清空";
            this.bnClearHistory.TextAlign = System.Drawing.ContentAlignment.MiddleRight;
            this.bnClearHistory.UseVisualStyleBackColor = true;
            this.bnClearHistory.Click += new System.EventHandler(this.bnClearHistory_Click);
            // 
            // cbHistory
            // 
            this.cbHistory.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.cbHistory.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.cbHistory.FormattingEnabled = true;
            this.cbHistory.Location = new System.Drawing.Point(228, 105);
            this.cbHistory.Name = "cbHistory";
            this.cbHistory.Size = new System.Drawing.Size(114, 20);
            this.cbHistory.TabIndex = 8;
            this.cbHistory.SelectedIndexChanged += new System.EventHandler(this.cbHistory_SelectedIndexChanged);
            // 
            // nudAutoSendTime
            // 
            this.nudAutoSendTime.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.nudAutoSendTime.Location = new System.Drawing.Point(90, 105);
            this.nudAutoSendTime.Maximum = new decimal(new int[] {
            99999,
            0,
            0,
            0});
            this.nudAutoSendTime.Minimum = new decimal(new int[] {
            100,
            0,
            0,
            0});
            this.nudAutoSendTime.Name = "nudAutoSendTime";
            this.nudAutoSendTime.Size = new System.Drawing.Size(68, 21);
            this.nudAutoSendTime.TabIndex = 10;
            this.nudAutoSendTime.Value = new decimal(new int[] {
            1000,
            0,
            0,
            0});
            this.nudAutoSendTime.ValueChanged += new System.EventHandler(this.nudAutoSendTime_ValueChanged);
            // 
            // cbDirectSend
            // 
            this.cbDirectSend.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.cbDirectSend.AutoSize = true;
            this.cbDirectSend.Location = new System.Drawing.Point(348, 107);
            this.cbDirectSend.Name = "cbDirectSend";
            this.cbDirectSend.Size = new System.Drawing.Size(72, 16);
            this.cbDirectSend.TabIndex = 9;
            this.cbDirectSend.Text = "直接发送";
            this.cbDirectSend.UseVisualStyleBackColor = true;
            // 
            // label8
            // 
            this.label8.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.label8.AutoSize = true;
            this.label8.Location = new System.Drawing.Point(195, 109);
            this.label8.Name = "label8";
            this.label8.Size = new System.Drawing.Size(35, 12);
            this.label8.TabIndex = 7;
            this.label8.Text = "历史:";
            // 
            // tbSendBuffer
            // 
            this.tbSendBuffer.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom)
            | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tbSendBuffer.BackColor = System.Drawing.Color.White;
            this.tbSendBuffer.Location = new System.Drawing.Point(90, 6);
            this.tbSendBuffer.Multiline = true;
            this.tbSendBuffer.Name = "tbSendBuffer";
            this.tbSendBuffer.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.tbSendBuffer.Size = new System.Drawing.Size(397, 93);
            this.tbSendBuffer.TabIndex = 2;
            this.tbSendBuffer.Text = "“指令发送区”";
            this.tbSendBuffer.WordWrap = false;
            this.tbSendBuffer.Leave += new System.EventHandler(this.tbSendBuffer_Leave);
            this.tbSendBuffer.Enter += new System.EventHandler(this.tbSendBuffer_Enter);
            // 
            // label10
            // 
            this.label10.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.label10.AutoSize = true;
            this.label10.Location = new System.Drawing.Point(163, 109);
            this.label10.Name = "label10";
            this.label10.Size = new System.Drawing.Size(29, 12);
            this.label10.TabIndex = 6;
            this.label10.Text = "毫秒";
            // 
            // label9
            // 
            this.label9.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.label9.AutoSize = true;
            this.label9.Location = new System.Drawing.Point(7, 109);
            this.label9.Name = "label9";
            this.label9.Size = new System.Drawing.Size(83, 12);
            this.label9.TabIndex = 4;
            this.label9.Text = "自动发送周期:";
            // 
            // cbHex
            // 
            this.cbHex.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.cbHex.AutoSize = true;
            this.cbHex.Location = new System.Drawing.Point(12, 65);
            this.cbHex.Name = "cbHex";
            this.cbHex.Size = new System.Drawing.Size(72, 16);
            this.cbHex.TabIndex = 3;
            this.cbHex.Text = "十六进制";
            this.cbHex.UseVisualStyleBackColor = true;
            this.cbHex.Click += new System.EventHandler(this.cbAutoSend_Click);
            // 
            // cbAutoSend
            // 
            this.cbAutoSend.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.cbAutoSend.AutoSize = true;
            this.cbAutoSend.Location = new System.Drawing.Point(12, 87);
            this.cbAutoSend.Name = "cbAutoSend";
            this.cbAutoSend.Size = new System.Drawing.Size(72, 16);
            this.cbAutoSend.TabIndex = 3;
            this.cbAutoSend.Text = "自动发送";
            this.cbAutoSend.UseVisualStyleBackColor = true;
            this.cbAutoSend.Click += new System.EventHandler(this.cbAutoSend_Click);
            // 
            // bnSend
            // 
            this.bnSend.Location = new System.Drawing.Point(14, 31);
            this.bnSend.Name = "bnSend";
            this.bnSend.Size = new System.Drawing.Size(65, 23);
            this.bnSend.TabIndex = 1;
            this.bnSend.Text = "发送";
            this.bnSend.UseVisualStyleBackColor = true;
            this.bnSend.Click += new System.EventHandler(this.bnSend_Click);
            // 
            // bnClearSendBuffer
            // 
            this.bnClearSendBuffer.Location = new System.Drawing.Point(14, 6);
            this.bnClearSendBuffer.Name = "bnClearSendBuffer";
            this.bnClearSendBuffer.Size = new System.Drawing.Size(65, 23);
            this.bnClearSendBuffer.TabIndex = 0;
            this.bnClearSendBuffer.Text = "清空重填";
            this.bnClearSendBuffer.UseVisualStyleBackColor = true;
            this.bnClearSendBuffer.Click += new System.EventHandler(this.bnClearSendBuffer_Click);
            // 
            // timer1
            // 
            this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
            // 
            // ManualControlPanel
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.panel3);
            this.MinimumSize = new System.Drawing.Size(0, 138);
            this.Name = "ManualControlPanel";
            this.Size = new System.Drawing.Size(501, 138);
            this.panel3.ResumeLayout(false);
            this.panel3.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.nudAutoSendTime)).EndInit();
            this.ResumeLayout(false);
        }

        /// <summary>
        /// This must match the Text set in InitializeComponent, so that the first Enter recognises
        /// the startup text as the placeholder and clears it.
        /// </summary>
        private readonly string helpString = "“指令发送区”";

        /// <summary>
        /// With no terminal, every send path skips sending, but the button still adds history
        /// entries.
        /// </summary>
        SupperUartTermial sut = null;

        public ManualControlPanel()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Chains to the parameterless constructor so the controls exist before the terminal is
        /// stored.
        /// </summary>
        public ManualControlPanel(SupperUartTermial sut)
            : this()
        {
            this.sut = sut;
        }

        /// <summary>
        /// Hides Control.Name in the same way as the other panels: it returns a fixed title and
        /// discards assignments, including the one in InitializeComponent.
        /// </summary>
        public string Name
        {
            get
            {
                return "数据发送区";
            }
            set
            {
            }
        }

        /// <summary>
        /// This hides Control.Enabled and only toggles the editing controls. The getter returns
        /// true only when every one of them is enabled and the text box is writable. Auto-send
        /// pauses while disabled and resumes when enabled again if it is still ticked.
        /// </summary>
        public bool Enabled
        {
            get
            {
                return !this.tbSendBuffer.ReadOnly && this.bnClearSendBuffer.Enabled
                && this.cbDirectSend.Enabled && this.cbAutoSend.Enabled && this.bnSend.Enabled;
            }
            set
            {
                bnClearSendBuffer.Enabled = cbDirectSend.Enabled = cbAutoSend.Enabled = bnSend.Enabled = value;
                tbSendBuffer.ReadOnly = !value;
                timer1.Enabled = value && cbAutoSend.Checked;
            }
        }

        /// <summary>
        /// Locks editing at load, after the designer code has run. The timer is left alone because
        /// nothing has started it yet. Setting Enabled to true unlocks the panel.
        /// </summary>
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            this.tbSendBuffer.ReadOnly = true;
            this.bnClearSendBuffer.Enabled = this.cbDirectSend.Enabled = this.cbAutoSend.Enabled = this.bnSend.Enabled = false;
        }

        /// <summary>
        /// Tokens are split on spaces only, and each is parsed as base 16. For example, "0A ff 3"
        /// gives {0x0A, 0xFF, 0x03}. A token that is not hex throws FormatException, and one above
        /// FF, such as "100", throws OverflowException. Tabs and line breaks stay inside tokens and
        /// fail parsing, and all-space input yields an empty array.
        /// </summary>
        private byte[] StringToHex(string hexBytesStrings)
        {
            if (string.IsNullOrEmpty(hexBytesStrings))
            {
                return new byte[0];
            }
            string[] strings = hexBytesStrings.Trim().Split(new char[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
            byte[] hexArray = new byte[strings.Length];
            for (int i = 0; i < strings.Length; i++)
            {
                hexArray[i] = Convert.ToByte(strings[i], 16);
            }
            return hexArray;
        }

        /// <summary>
        /// An empty box does nothing. Otherwise the text and hex flag are compared against every
        /// history entry, and the pair is added only if none matches. Hex text that fails to parse
        /// is reported in a message box instead of being sent.
        /// </summary>
        private void bnSend_Click(object sender, EventArgs e)
        {
            if (tbSendBuffer.TextLength > 0)
            {
                bool history = false;
                foreach (HistoryData d in this.cbHistory.Items)
                {
                    if (d.Data == tbSendBuffer.Text && d.Hex == cbHex.Checked)
                    {
                        history = true;
                        break;
                    }
                }

                // The entry is recorded before sending, so text that then fails hex parsing still
                // appears in history.
                if (!history)
                {
                    HistoryData historyData = new HistoryData(tbSendBuffer.Text, cbHex.Checked);

                    this.cbHistory.Items.Add(historyData);
                }

                if (sut != null)
                {
                    if (cbHex.Checked)
                    {
                        try
                        {
                            byte[] buffer = StringToHex(tbSendBuffer.Text);
                            sut.Send(buffer);
                        }
                        catch (Exception ex)
                        {
                            MessageBox.Show(ex.Message, "错误", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        }
                    }
                    else
                    {
                        sut.Send(tbSendBuffer.Text);
                    }
                }
            }
        }

        private void bnClearSendBuffer_Click(object sender, EventArgs e)
        {
            tbSendBuffer.Clear();
        }

        /// <summary>
        /// cbHex.Click is also wired here. Clicking the hex box while auto-send is ticked restarts
        /// the timer with the current interval, and clicking it otherwise stops a running timer.
        /// </summary>
        private void cbAutoSend_Click(object sender, EventArgs e)
        {
            if (cbAutoSend.Checked)
            {
                try
                {
                    this.timer1.Interval = (int)(this.nudAutoSendTime.Value);

                    this.timer1.Start();
                }
                catch (Exception ex)
                {
                    MessageBox.Show(ex.Message, "错误", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                }
            }
            else
            {
                if (this.timer1.Enabled)
                {
                    this.timer1.Stop();
                }
            }
        }

        /// <summary>
        /// The off and on pair restarts the countdown at the new interval when the timer was
        /// running, and leaves a stopped timer stopped.
        /// </summary>
        private void nudAutoSendTime_ValueChanged(object sender, EventArgs e)
        {
            bool enabled = this.timer1.Enabled;
            this.timer1.Interval = (int)this.nudAutoSendTime.Value;
            this.timer1.Enabled = false;
            this.timer1.Enabled = enabled;
        }

        /// <summary>
        /// Sends the current box contents on every tick, so edits made between ticks are picked up.
        /// Ticks with an empty box send nothing.
        /// </summary>
        private void timer1_Tick(object sender, EventArgs e)
        {
            if (tbSendBuffer.TextLength > 0)
            {
                if (sut != null)
                {
                    if (cbHex.Checked)
                    {
                        try
                        {
                            byte[] buffer = this.StringToHex(tbSendBuffer.Text);

                            sut.Send(buffer);
                        }
                        catch (Exception ex)
                        {
                            // Auto-send stops on text that can't be sent; ticking it again restarts it.
                            this.timer1.Stop();
                            this.cbAutoSend.Checked = false;
                            MessageBox.Show(ex.Message, "错误", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                        }
                    }
                    else
                    {
                        sut.Send(tbSendBuffer.Text);
                    }
                }
            }
        }

        /// <summary>
        /// Fires only when the selection changes, so choosing the already selected entry again
        /// neither sends nor reloads it.
        /// </summary>
        private void cbHistory_SelectedIndexChanged(object sender, EventArgs e)
        {
            HistoryData d = cbHistory.SelectedItem as HistoryData;

            if (d != null)
            {
                // Setting Checked in code does not raise Click, so this does not run
                // cbAutoSend_Click or touch the timer.
                this.cbHex.Checked = d.Hex;

                // With direct send ticked, the entry is sent without changing the box. Otherwise
                // it only replaces the box text, to be sent by the button or timer.
                if (this.cbDirectSend.Checked)
                {
                    string text = d.Data;
                    if (sut != null)
                    {
                        if (cbHex.Checked)
                        {
                            try
                            {
                                byte[] buffer = this.StringToHex(text);

                                sut.Send(buffer);
                            }
                            catch (Exception ex)
                            {
                                MessageBox.Show(ex.Message, "错误", MessageBoxButtons.OK, MessageBoxIcon.Hand);
                            }
                        }
                        else
                        {
                            sut.Send(text);
                        }
                    }
                }
                else
                {
                    this.tbSendBuffer.Text = d.Data;
                }
            }
        }

        /// <summary>
        /// The check is against this class's Enabled, so while the box is read-only the placeholder
        /// stays put.
        /// </summary>
        private void tbSendBuffer_Enter(object sender, EventArgs e)
        {
            if (helpString.Equals(tbSendBuffer.Text) && Enabled)
            {
                tbSendBuffer.Text = "";
            }
        }

        private void bnClearHistory_Click(object sender, EventArgs e)
        {
            this.cbHistory.Items.Clear();
        }

        /// <summary>
        /// Puts the placeholder back whenever focus leaves an empty box.
        /// </summary>
        private void tbSendBuffer_Leave(object sender, EventArgs e)
        {
            if (tbSendBuffer.Text.Length == 0)
            {
                tbSendBuffer.Text = helpString;
            }
        }

        #region IToolWindow 成员

        [Browsable(false)]
        public UserControl View
        {
            get { return this; }
        }

        [Browsable(false)]
        public string Description
        {
            get { return "数据发送区"; }
        }

        [Browsable(false)]
        public Image Image
        {
            // Returns null, so the tool window gets no icon.
            get { return null; }
        }

        #endregion
    }
}
