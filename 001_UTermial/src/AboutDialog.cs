/*
 * Shows a fixed-size about box that borrows its text from the running main window: the title of
 * the first open SupperUartTermial and the text of the tsslAuthor item in its statusStrip1. With
 * no such window open, the product line falls back to Application.ProductName and the author line
 * is left empty.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace UTermial
{
    /// <summary>
    /// 关于: 主窗体标题中的程序名称和版本, 以及状态栏上的作者信息。
    /// </summary>
    class AboutDialog : Form
    {
        public AboutDialog()
        {
            Text = "关于";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(300, 110);
            Form main = Application.OpenForms.OfType<SupperUartTermial>().FirstOrDefault();
            StatusStrip status = main == null ? null : main.Controls.Find("statusStrip1", true).FirstOrDefault() as StatusStrip;
            Label lbProduct = new Label { Text = main == null ? Application.ProductName : main.Text, AutoSize = true, Location = new Point(16, 16) };
            Label lbAuthor = new Label { Text = status == null ? "" : status.Items["tsslAuthor"].Text, AutoSize = true, Location = new Point(16, 44) };
            Button bnOK = new Button { Text = "确定", DialogResult = DialogResult.OK, Bounds = new Rectangle(212, 78, 75, 23) };
            Controls.AddRange(new Control[] { lbProduct, lbAuthor, bnOK });
            // Using one button as both accept and cancel button lets Enter and Esc each close the
            // box with OK.
            AcceptButton = CancelButton = bnOK;
        }
    }
}
