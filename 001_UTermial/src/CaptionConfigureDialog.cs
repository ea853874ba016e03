/*
 * Edits a private list of capture units, which the caller fills through Items before showing the
 * dialog and reads back after OK. The list box mirrors that list: RefreshUnits rebuilds it and
 * selects a row, and the selection change copies the chosen unit into the editor controls through
 * ShowUnit. Add, Modify and Remove each build a unit from the editor with EditedUnit, change the
 * list, then call RefreshUnits, which keeps rows and list entries in step by index.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace UTermial
{
    /// <summary>
    /// 捕捉关键字配置: 添加、修改、删除捕捉单元。修改时换上新的单元而不改动原单元,
    /// 所以取消时调用者的单元保持原样; 确定时由 Items 交回新的列表。
    /// </summary>
    class CaptionConfigureDialog : Form
    {
        /// <summary>
        /// Readonly and handed out by reference through Items, so callers add to this very list;
        /// list-box rows and list entries must share indices, because the buttons edit items at
        /// lbUnits.SelectedIndex.
        /// </summary>
        private readonly CaptionUnitList<CaptionUnit> items = new CaptionUnitList<CaptionUnit>();
        private readonly ListBox lbUnits = new ListBox();
        private readonly TextBox tbText = new TextBox();
        private readonly ComboBox cbOptions = new ComboBox();
        private readonly ComboBox cbNotes = new ComboBox();
        private readonly CheckBox cbSelect = new CheckBox();
        private readonly Button bnAdd = new Button();
        private readonly Button bnModify = new Button();
        private readonly Button bnRemove = new Button();

        public CaptionConfigureDialog()
        {
            Text = "捕捉设置";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            ClientSize = new Size(420, 230);
            lbUnits.DisplayMember = "Text";
            lbUnits.SetBounds(8, 8, 180, 214);
            // When the selection becomes -1, SelectedItem is null and ShowUnit leaves the editor
            // as it was.
            lbUnits.SelectedIndexChanged += delegate { ShowUnit(lbUnits.SelectedItem as CaptionUnit); };
            Controls.Add(new Label { Text = "关键字:", AutoSize = true, Location = new Point(196, 12) });
            tbText.SetBounds(260, 8, 150, 21);
            Controls.Add(new Label { Text = "匹配:", AutoSize = true, Location = new Point(196, 40) });
            cbOptions.DropDownStyle = ComboBoxStyle.DropDownList;
            cbOptions.Items.AddRange(new object[] { "包含", "前端匹配", "后端匹配", "完全匹配" });
            cbOptions.SetBounds(260, 36, 150, 20);
            Controls.Add(new Label { Text = "注释:", AutoSize = true, Location = new Point(196, 68) });
            cbNotes.DropDownStyle = ComboBoxStyle.DropDownList;
            cbNotes.Items.AddRange(new object[] { "记时", "个数", "长度" });
            cbNotes.SetBounds(260, 64, 150, 20);
            cbSelect.Text = "选中";
            cbSelect.SetBounds(260, 90, 150, 20);
            bnAdd.Text = "添加(&A)";
            bnAdd.SetBounds(196, 120, 68, 23);
            bnAdd.Click += delegate { items.Add(EditedUnit()); RefreshUnits(items.Count - 1); };
            bnModify.Text = "修改(&M)";
            bnModify.SetBounds(270, 120, 68, 23);
            bnModify.Click += delegate
            {
                int index = lbUnits.SelectedIndex;
                if (index < 0) return;
                items[index] = EditedUnit();
                RefreshUnits(index);
            };
            bnRemove.Text = "删除(&R)";
            bnRemove.SetBounds(344, 120, 68, 23);
            bnRemove.Click += delegate
            {
                int index = lbUnits.SelectedIndex;
                if (index < 0) return;
                items.RemoveAt(index);
                // Keeps a row selected where possible: removing index 2 of three units leaves two,
                // and Math.Min(2, 1) selects the new last row; removing the only unit gives
                // Math.Min(0, -1), so nothing is selected.
                RefreshUnits(Math.Min(index, items.Count - 1));
            };
            Button bnOK = new Button { Text = "确定", DialogResult = DialogResult.OK, Bounds = new Rectangle(270, 199, 68, 23) };
            Button bnCancel = new Button { Text = "取消", DialogResult = DialogResult.Cancel, Bounds = new Rectangle(344, 199, 68, 23) };
            Controls.AddRange(new Control[] { lbUnits, tbText, cbOptions, cbNotes, cbSelect, bnAdd, bnModify, bnRemove, bnOK, bnCancel });
            AcceptButton = bnOK;
            CancelButton = bnCancel;
            // Fills the editor from a default-constructed unit so the combo boxes show a choice
            // before the first Add.
            ShowUnit(new CaptionUnit());
        }

        /// <summary>
        /// 捕捉单元列表; 打开前由调用者填入, 确定后读回。
        /// </summary>
        public CaptionUnitList<CaptionUnit> Items
        {
            get { return items; }
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);
            // The list box is built here rather than in the constructor because the caller fills
            // Items between construction and showing.
            RefreshUnits(items.Count > 0 ? 0 : -1);
        }

        private void RefreshUnits(int selectedIndex)
        {
            lbUnits.Items.Clear();
            lbUnits.Items.AddRange(items.ToArray());
            lbUnits.SelectedIndex = selectedIndex;
        }

        private void ShowUnit(CaptionUnit unit)
        {
            if (unit == null) return;
            tbText.Text = unit.Text;
            // The enum value is used as the combo index, so the item order of each combo box must
            // follow the numeric order of its enum.
            cbOptions.SelectedIndex = (int)unit.Options;
            cbNotes.SelectedIndex = (int)unit.Notes;
            cbSelect.Checked = unit.Select;
        }

        private CaptionUnit EditedUnit()
        {
            return new CaptionUnit(tbText.Text, (CaptionOptions)cbOptions.SelectedIndex, (CaptionNotes)cbNotes.SelectedIndex, cbSelect.Checked);
        }
    }
}
