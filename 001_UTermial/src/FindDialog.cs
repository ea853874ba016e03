/*
 * Turns the search text, the case and whole-word boxes and the direction into RichTextBoxFinds
 * flags and a character range taken from the terminal text box's current selection. It then hands
 * them to Find on the owning SupperUartTermial. A result of -1 puts a not-found message in the
 * dialog's bottom label, and any hit clears it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace UTermial
{
    /// <summary>
    /// 非模式的查找对话框, 由主窗体拥有; 关闭时只是隐藏, 下次打开仍用同一个对象。
    /// 查找经主窗体的 Find 在终端文本中进行。
    /// </summary>
    class FindDialog : Form
    {
        /// <summary>
        /// Read only for its selection; the search itself runs through the owner form.
        /// </summary>
        private readonly TextBoxEx textBox;
        private readonly TextBox tbFindContent = new TextBox();
        private readonly CheckBox cbMatchCase = new CheckBox();
        private readonly CheckBox cbWholeWord = new CheckBox();
        private readonly RadioButton rbUp = new RadioButton();
        private readonly RadioButton rbDown = new RadioButton();
        private readonly Button bnFindNext = new Button();
        private readonly Button bnCancel = new Button();
        private readonly Label lbMessage = new Label();

        public FindDialog(TextBoxEx textBox)
        {
            this.textBox = textBox;
            Text = "查找";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(360, 130);
            Controls.Add(new Label { Text = "查找内容(&N):", AutoSize = true, Location = new Point(8, 12) });
            tbFindContent.SetBounds(90, 8, 170, 21);
            cbMatchCase.Text = "区分大小写(&C)";
            cbMatchCase.SetBounds(8, 40, 120, 20);
            cbWholeWord.Text = "全字匹配(&W)";
            cbWholeWord.SetBounds(8, 64, 120, 20);
            GroupBox gbDirection = new GroupBox { Text = "方向", Bounds = new Rectangle(140, 36, 120, 50) };
            rbUp.Text = "向上(&U)";
            rbUp.SetBounds(6, 20, 54, 20);
            rbDown.Text = "向下(&D)";
            rbDown.SetBounds(62, 20, 54, 20);
            rbDown.Checked = true;
            gbDirection.Controls.AddRange(new Control[] { rbUp, rbDown });
            bnFindNext.Text = "查找下一个(&F)";
            bnFindNext.SetBounds(270, 8, 84, 23);
            bnFindNext.Click += delegate { FindNext(); };
            bnCancel.Text = "取消";
            bnCancel.SetBounds(270, 38, 84, 23);
            bnCancel.Click += delegate { Close(); };
            lbMessage.SetBounds(8, 100, 346, 20);
            Controls.AddRange(new Control[] { tbFindContent, cbMatchCase, cbWholeWord, gbDirection, bnFindNext, bnCancel, lbMessage });
            AcceptButton = bnFindNext;
            CancelButton = bnCancel;
        }

        public string FindContent
        {
            get { return tbFindContent.Text; }
            set { tbFindContent.Text = value; }
        }

        /// <summary>
        /// 从当前选择处向下 (或向上) 查找下一个; 找不到时在对话框中说明。
        /// </summary>
        public void FindNext()
        {
            RichTextBoxFinds options = RichTextBoxFinds.None;
            if (cbMatchCase.Checked) options |= RichTextBoxFinds.MatchCase;
            if (cbWholeWord.Checked) options |= RichTextBoxFinds.WholeWord;
            // Searching down starts just after the current selection so that repeated Find Next
            // moves past the last hit; end -1 runs to the end of the text. With SelectionStart 10
            // and SelectionLength 3, the search starts at 13.
            int start = textBox.SelectionStart + textBox.SelectionLength, end = -1;
            if (rbUp.Checked)
            {
                options |= RichTextBoxFinds.Reverse;
                // Searching up uses Reverse over 0 to SelectionStart, so from a selection at 10 it
                // looks backward through characters 0 to 10 and passes over the current hit.
                start = 0;
                end = textBox.SelectionStart;
            }
            // The dialog must have been shown with a SupperUartTermial as Owner, since Owner is
            // cast to it here.
            int result = ((SupperUartTermial)Owner).Find(FindContent, start, end, options);
            lbMessage.Text = result == -1 ? string.Format("找不到“{0}”。", FindContent) : "";
        }

        protected override void OnFormClosing(FormClosingEventArgs e)
        {
            base.OnFormClosing(e);
            // Only a close by the user is turned into hiding; closing for other reasons, such as
            // the owner closing, goes ahead.
            if (e.CloseReason == CloseReason.UserClosing)
            {
                e.Cancel = true;
                Hide();
            }
        }
    }
}
