/*
 * Drives the terminal's main window with no device attached, one xUnit fact per area: start-up
 * layout and settings that survive a close and reopen, port settings, find, edit and view
 * commands, and the caption dialog. Each test opens its own form and reaches its controls and
 * private fields by name through the Terminal helpers, so a renamed designer field breaks these
 * tests even when the UI still works. The two settings tests delete the settings file in their
 * finally blocks, so no saved state reaches the other tests.
 */
using System;
using System.IO;
using System.IO.Ports;
using System.Linq;
using System.Windows.Forms;
using Tech.Windows.Forms;
using UTermial.ASCII;
using Xunit;
using static UTermial.Tests.Terminal;

namespace UTermial.Tests
{
    /// <summary>
    /// What the terminal does without a device: start, port settings, find, edit and view,
    /// through the main window as Main builds it.
    /// </summary>
    public class TerminalTests
    {
        [Fact]
        public void StartsWithItsWindowsAndRestoresTheSettingsSavedOnClose()
        {
            // The first form is opened without keepSettings, so the assertions below start from
            // the default layout rather than from a file left behind.
            SupperUartTermial form = Open();
            try
            {
                Assert.Equal(5, Get<MenuStrip>(form, "menuStrip1").Items.Count);
                Assert.True(Get<ToolStripEx>(form, "tseToolsBar").Visible && Get<ToolStripEx>(form, "tseControlPanelToolsBar").Visible);
                Assert.True(Get<StatusStrip>(form, "statusStrip1").Visible);
                ToolWindowHost right = Get<ToolWindowHost>(form, "toolWindowHost1");
                // The right-hand host must list exactly these three tab titles in this order, with
                // the port panel on the selected tab.
                Assert.Equal(new[] { "端口设置", "文件下载", "ASCII 码设置" }, right.TabPages.Cast<TabPage>().Select(p => p.Text));
                Assert.Same(Get<PortConfigurePanel>(form, "portConfigurePanel1"), right.SelectedTab.Controls[0]);
                Assert.Same(Get<ManualControlPanel>(form, "manualControlPanel1"), Get<ToolWindowHost>(form, "toolWindowHost2").SelectedTab.Controls[0]);

                // Only values changed from their defaults are set here, so the reopened form
                // proves they came back from the file written on Close and were not defaults.
                PortConfigurePanel port = Get<PortConfigurePanel>(form, "portConfigurePanel1");
                port.PortName = "/dev/ttyTEST";
                port.BaudRate = 19200;
                port.Parity = Parity.Even;
                Get<AsciiSetupPanel>(form, "asciiSetupPanel1").WordWrap = true;
                Get<AsciiSetupPanel>(form, "asciiSetupPanel1").DisplayLocalChar = true;
                form.Close();

                // The form variable is reassigned here, so the finally block closes and cleans up
                // the second form.
                form = Open(keepSettings: true);
                port = Get<PortConfigurePanel>(form, "portConfigurePanel1");
                Assert.Equal("/dev/ttyTEST", port.PortName);
                Assert.Equal(19200, port.BaudRate);
                Assert.Equal(Parity.Even, port.Parity);
                Assert.True(Get<AsciiSetupPanel>(form, "asciiSetupPanel1").DisplayLocalChar);
                // Word wrap was set on the ASCII panel but is read back from the terminal text
                // box, so the restored setting must also reach the text box.
                Assert.True(Get<TextBoxEx>(form, "tbTerminalData").WordWrap);
                // The status label joins port name and baud rate with a space, then parity
                // initial, data bits and stop bits with commas; the E, 8 and 1 come from Even and
                // the unchanged data and stop bits.
                Assert.Equal("/dev/ttyTEST 19200,E,8,1", Get<ToolStripStatusLabel>(form, "tsslPortConfigure").Text);
            }
            finally
            {
                form.Close();
                // Deleting the file in finally keeps any saved port settings out of the other
                // tests, even when an assertion fails.
                File.Delete(SettingsFile(form));
            }
        }

        [Fact]
        public void AFileOfAnotherKindLeavesTheDefaults()
        {
            // This form is created only to get the settings path and is disposed before the file
            // is loaded.
            SupperUartTermial probe = new SupperUartTermial();
            File.WriteAllText(SettingsFile(probe), "not settings");
            probe.Dispose();
            // LoadFile must return null for text that is not a settings file, so the form below
            // falls back to the default baud rate of 9600.
            Assert.Null(Environment.LoadFile(SettingsFile(probe)));
            SupperUartTermial form = Open(keepSettings: true);
            try
            {
                Assert.Equal(9600, Get<PortConfigurePanel>(form, "portConfigurePanel1").BaudRate);
            }
            finally
            {
                form.Close();
                File.Delete(SettingsFile(form));
            }
        }

        [Fact]
        public void PortSettingsShowInTheStatusBarAndTheModeSwitches()
        {
            using (SupperUartTermial form = Open())
            {
                PortConfigurePanel port = Get<PortConfigurePanel>(form, "portConfigurePanel1");
                PortConfigureParameterChangeEvent last = null;
                // Only the last event is kept, so the assertions check the state after the final
                // change, handshake included.
                port.PortParametersChanged += (s, e) => last = e;
                port.PortName = "/dev/ttyS3";
                port.BaudRate = 115200;
                port.DataBits = 7;
                port.Parity = Parity.Odd;
                port.StopBits = StopBits.Two;
                port.Handshake = Handshake.RequestToSend;
                Assert.Equal(Handshake.RequestToSend, last.Hadshake);
                Assert.Equal("/dev/ttyS3", last.PortName);
                // Handshake does not appear in the label: 115200 baud, Odd, 7 data bits and Two
                // stop bits give "115200,O,7,2".
                Assert.Equal("/dev/ttyS3 115200,O,7,2", Get<ToolStripStatusLabel>(form, "tsslPortConfigure").Text);

                Assert.False(port.IsOutspread);
                // Each click toggles the panel between collapsed and expanded, and the menu text
                // always names the other mode.
                Click(form, "tsmiPortConfigurePanel");
                Assert.True(port.IsOutspread);
                Assert.Equal("常规(&D)", Get<ToolStripMenuItem>(form, "tsmiPortConfigurePanel").Text);
                Click(form, "tsmiPortConfigurePanel");
                Assert.False(port.IsOutspread);
                Assert.Equal("高级(&A)", Get<ToolStripMenuItem>(form, "tsmiPortConfigurePanel").Text);

                port.Enabled = false;
                Assert.True(port.ControlButton.Enabled);
                // Disabling the panel must leave its control button usable while every combo box
                // is off.
                Assert.DoesNotContain(port.Controls.OfType<ComboBox>(), c => c.Enabled);
            }
        }

        [Fact]
        public void FindsForwardBackwardByCaseAndWholeWordAndSaysWhenNotFound()
        {
            using (SupperUartTermial form = Open())
            {
                TextBoxEx text = Get<TextBoxEx>(form, "tbTerminalData");
                // Matches of "abc" start at 0, 4 (Abc), 8 (inside abcd) and 13; the caret at 0
                // makes the search start there.
                text.Text = "abc Abc abcd abc";
                text.Select(0, 0);
                Click(form, "tsmiFind");
                FindDialog dialog = Get<FindDialog>(form, "findDialog");
                Assert.True(dialog.Visible);
                Assert.Same(form, dialog.Owner);
                dialog.FindContent = "abc";
                dialog.FindNext();
                Assert.Equal(0, text.SelectionStart);
                Assert.Equal(3, text.SelectionLength);
                dialog.FindNext();
                // Without match case the second search finds "Abc" at 4.
                Assert.Equal(4, text.SelectionStart);

                Get<CheckBox>(dialog, "cbMatchCase").Checked = true;
                dialog.FindNext();
                // With match case on, the search moves past 4 and skips "Abc", so it lands on
                // "abcd" at 8.
                Assert.Equal(8, text.SelectionStart);
                Get<CheckBox>(dialog, "cbWholeWord").Checked = true;
                dialog.FindNext();
                // Whole word then rules out "abcd", leaving 13.
                Assert.Equal(13, text.SelectionStart);

                Get<RadioButton>(dialog, "rbUp").Checked = true;
                dialog.FindNext();
                // Searching up from 13 with both options still on skips 8 and 4 and returns to 0.
                Assert.Equal(0, text.SelectionStart);

                dialog.FindContent = "xyz";
                dialog.FindNext();
                // A failed search leaves the selection where it was and names the missing text in
                // the dialog's message label.
                Assert.Equal(0, text.SelectionStart);
                Assert.Contains("xyz", Get<Label>(dialog, "lbMessage").Text);
                Assert.Equal(-1, form.Find("xyz", 0, -1, RichTextBoxFinds.None));
                // Find searches from 1 to 3 only, and no match lies wholly in that range, so it
                // returns -1.
                Assert.Equal(-1, form.Find("abc", 1, 3, RichTextBoxFinds.None));
                // Reverse from 5 to the end returns the last match, 13, not the one at 8.
                Assert.Equal(13, form.Find("abc", 5, -1, RichTextBoxFinds.Reverse | RichTextBoxFinds.NoHighlight));

                dialog.Close();
                Assert.False(dialog.Visible);
                // After Close the menu command must show the find dialog again.
                Click(form, "tsmiFind");
                Assert.True(Get<FindDialog>(form, "findDialog").Visible);
            }
        }

        [Fact]
        public void EditAndViewCommandsWorkOnTheTerminal()
        {
            using (SupperUartTermial form = Open())
            {
                TextBoxEx text = Get<TextBoxEx>(form, "tbTerminalData");
                text.Text = "line one";
                Click(form, "tsmiEditSelectAll");
                // Select All must select the whole text length before Clear Screen empties it.
                Assert.Equal(text.TextLength, text.SelectionLength);
                Click(form, "tsmiClearScreen");
                Assert.Equal(0, text.TextLength);

                Click(form, "tsmiViewToolBar");
                Assert.False(Get<ToolStripEx>(form, "tseToolsBar").Visible);
                Assert.False(Get<ToolStripMenuItem>(form, "tsmiViewToolBar").Checked);
                Click(form, "tsmiViewStatusBar");
                Assert.False(Get<StatusStrip>(form, "statusStrip1").Visible);
                Click(form, "tsmiTopmost");
                Assert.True(form.TopMost);
                Click(form, "tsmiBinaryDisplay");
                Assert.True(Get<ToolStripButton>(form, "tsbBinaryDisplay").Checked);

                // Nonzero counters make the reset observable.
                Set(form, "RxCounter", 5L);
                Set(form, "TxCounter", 7L);
                Click(form, "tsmiResetCounter");
                Assert.Equal(0L, Get<long>(form, "RxCounter") + Get<long>(form, "TxCounter"));
                Assert.Same(Get<ContextMenuStrip>(form, "contextMenuStrip1"), text.ContextMenuStrip);

                WithModal<AboutDialog>(() => Click(form, "tsmiHelpAbout"), about =>
                {
                    string[] lines = about.Controls.OfType<Label>().Select(l => l.Text).ToArray();
                    // The About dialog holds exactly two labels: the window title and a fixed
                    // contact line.
                    Assert.Equal(new[] { form.Text, "QQ: 10000001" }, lines);
                    about.Close();
                });
            }
        }

        [Fact]
        public void CaptionDialogHandsBackItsUnitsOnOkAndLeavesThemOnCancel()
        {
            using (SupperUartTermial form = Open())
            {
                WithModal<CaptionConfigureDialog>(() => Click(form, "tsmiCaptionConfigure"), dialog =>
                {
                    // Two units are added and one removed, so the list handed back on OK must keep
                    // only "OK", with cnCount and the dialog's default option coContain.
                    Get<TextBox>(dialog, "tbText").Text = "OK";
                    Get<ComboBox>(dialog, "cbNotes").SelectedIndex = (int)CaptionNotes.cnCount;
                    Get<Button>(dialog, "bnAdd").PerformClick();
                    Get<TextBox>(dialog, "tbText").Text = "ERR";
                    Get<Button>(dialog, "bnAdd").PerformClick();
                    Get<Button>(dialog, "bnRemove").PerformClick();
                    ((Button)dialog.AcceptButton).PerformClick();
                });
                CaptionUnitList<CaptionUnit> units = Get<CaptionUnitList<CaptionUnit>>(form, "CaptionUnitLists");
                Assert.Equal(new CaptionUnit("OK", CaptionOptions.coContain, CaptionNotes.cnCount), units.Single());
                // Accepting the dialog also turns caption capture on and switches the start menu
                // item to its stop text.
                Assert.True(Get<bool>(form, "startCaptionData"));
                Assert.Equal("停止(&S)", Get<ToolStripMenuItem>(form, "tsmiCaptionStart").Text);

                // Capture is stopped first, so the Cancel below must leave it off.
                Click(form, "tsmiCaptionStart");
                WithModal<CaptionConfigureDialog>(() => Click(form, "tsmiCaptionConfigure"), dialog =>
                {
                    Get<TextBox>(dialog, "tbText").Text = "changed";
                    Get<Button>(dialog, "bnModify").PerformClick();
                    Get<Button>(dialog, "bnAdd").PerformClick();
                    ((Button)dialog.CancelButton).PerformClick();
                });
                // Cancel discards both the change and the added unit; the list object read before
                // Cancel still holds only "OK".
                Assert.Equal("OK", units.Single().Text);
                Assert.False(Get<bool>(form, "startCaptionData"));
            }
        }
    }
}
