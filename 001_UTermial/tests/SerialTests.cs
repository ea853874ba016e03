/*
 * Drives the real main window end to end against a device on the other end of the serial port
 * named by Terminal.DevicePort. Each test builds a form with Terminal's Open or Connected and acts
 * through keystrokes, button clicks or panel fields. It then polls with WaitFor until the terminal
 * text or the private RxCounter and TxCounter reach the expected state. Controls, fields and
 * handlers are reached by name through reflection, so renaming one in the form or its panels
 * breaks these tests. The expected texts rely on the device echoing back what the terminal sends.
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
    /// Connecting, typing, receiving, sending, downloading, capturing and clearing the screen
    /// against the device stand-in at the far end of the virtual serial pair.
    /// </summary>
    public class SerialTests
    {
        /// <summary>
        /// The terminal text box's text, which most assertions compare against.
        /// </summary>
        static string Shown(SupperUartTermial form)
        {
            return Get<TextBoxEx>(form, "tbTerminalData").Text;
        }

        [Fact]
        public void ConnectsAndDisconnectsWithTheCountsInTheStatusBar()
        {
            using (SupperUartTermial form = Connected())
            {
                PortConfigurePanel port = Get<PortConfigurePanel>(form, "portConfigurePanel1");
                Assert.Equal("断开", port.ControlButton.Text);
                Assert.False(port.Enabled);
                // While connected, the port panel is disabled, but its button, now reading 断开,
                // stays usable for disconnecting.
                Assert.True(port.ControlButton.Enabled);
                Type(form, "ab");
                WaitFor(() => Shown(form) == "ab");
                // The status line shows the time connected; matching only the prefix leaves the
                // changing last digit out of the check.
                WaitFor(() => Get<ToolStripStatusLabel>(form, "tsslMessage").Text.StartsWith("已连接 00:00:0"));
                port.ControlButton.PerformClick();
                Assert.False(Get<SerialPort>(form, "serialPort1").IsOpen);
                // Two bytes each way: "ab" as typed and its echo.
                Assert.Equal("断开 接收:2 发送:2", Get<ToolStripStatusLabel>(form, "tsslMessage").Text);
                Assert.True(port.Enabled);
            }
        }

        [Fact]
        public void APortThatCannotOpenGivesTheErrorAndStaysDisconnected()
        {
            using (SupperUartTermial form = Open())
            {
                // Appending a suffix gives a port name that cannot be opened.
                Get<PortConfigurePanel>(form, "portConfigurePanel1").PortName = DevicePort + ".missing";
                string caption = null;
                // The failed connect shows a modal error box; WithModal records its caption and
                // closes it so that the click can return.
                WithModal<Form>(() => Click(form, "tsbSerialPortConcrol"), box => { caption = box.Text; box.Close(); });
                Assert.Equal("错误 - 连接" + DevicePort + ".missing", caption);
                Assert.False(Get<SerialPort>(form, "serialPort1").IsOpen);
                Assert.Equal("连接", Get<ToolStripButton>(form, "tsbSerialPortConcrol").Text);
            }
        }

        [Fact]
        public void ReceivedTextShowsAsTextHexWithNewlinesAndNotWhilePaused()
        {
            using (SupperUartTermial form = Connected())
            {
                Type(form, "A\n");
                WaitFor(() => Shown(form) == "A\n");
                Click(form, "tsbBinaryDisplay");
                Type(form, "A\n");
                // In binary display, each received byte shows as two hex digits and a space after
                // the earlier text, so "A\n" adds "41 0A ".
                WaitFor(() => Shown(form) == "A\n41 0A ");
                Click(form, "tsbBinaryDisplay");
                Get<TextBoxEx>(form, "tbTerminalData").Clear();
                // With NewLineCharIntoEndOfLine on, a received "\r" shows as "\r\n".
                Get<AsciiSetupPanel>(form, "asciiSetupPanel1").NewLineCharIntoEndOfLine = true;
                Type(form, "B\r");
                WaitFor(() => Shown(form) == "B\r\n");
                Click(form, "tsbPauseDataDisplay");
                // Writing straight to serialPort1 bypasses the terminal. RxCounter 7 is the 2 + 2
                // + 2 bytes received earlier plus this echo, so the byte arrived while paused, yet
                // the text stays unchanged.
                Get<SerialPort>(form, "serialPort1").Write("C");
                WaitFor(() => Get<long>(form, "RxCounter") == 7);
                Assert.Equal("B\r\n", Shown(form));
            }
        }

        [Fact]
        public void BackspaceIsAnsweredByTheDeviceAndNotShown()
        {
            using (SupperUartTermial form = Connected())
            {
                Type(form, "xy");
                WaitFor(() => Shown(form) == "xy");
                Type(form, "\b");
                // TxCounter 3 counts x, y and the backspace.
                WaitFor(() => Get<long>(form, "TxCounter") == 3);
                // Pumping messages on both sides of a pause gives the device's reply time to
                // arrive and be handled before the checks.
                Application.DoEvents();
                System.Threading.Thread.Sleep(200);
                Application.DoEvents();
                Assert.Equal("xy", Shown(form));
                // RxCounter is still 2: the reply to the backspace is neither shown nor counted.
                Assert.Equal(2L, Get<long>(form, "RxCounter"));
            }
        }

        [Fact]
        public void SendPanelSendsTextHexHistoryAndOnItsTimer()
        {
            using (SupperUartTermial form = Connected())
            {
                ManualControlPanel panel = Get<ManualControlPanel>(form, "manualControlPanel1");
                TextBox buffer = Get<TextBox>(panel, "tbSendBuffer");
                buffer.Text = "hi";
                Get<Button>(panel, "bnSend").PerformClick();
                WaitFor(() => Shown(form) == "hi");
                Get<CheckBox>(panel, "cbHex").Checked = true;
                buffer.Text = "41 42 0d";
                Get<Button>(panel, "bnSend").PerformClick();
                // Hex mode sends the bytes 41 42 0d, shown as "AB\r" after the earlier "hi".
                WaitFor(() => Shown(form) == "hiAB\r");

                buffer.Text = "41 zz";
                string caption = null;
                // Text that isn't hex gives an error box and sends nothing, so TxCounter stays at
                // 2 + 3 = 5.
                WithModal<Form>(() => Get<Button>(panel, "bnSend").PerformClick(), box => { caption = box.Text; box.Close(); });
                Assert.Equal("错误", caption);
                Assert.Equal(5L, Get<long>(form, "TxCounter"));
                ComboBox history = Get<ComboBox>(panel, "cbHistory");
                // History keeps each sent buffer text in order, including the failed one.
                Assert.Equal(new[] { "hi", "41 42 0d", "41 zz" }, history.Items.Cast<object>().Select(i => i.ToString()));

                Get<CheckBox>(panel, "cbDirectSend").Checked = true;
                // With direct send on, picking history entry 0 sends "hi" at once as text; the
                // buffer text is left alone and the hex box ends up cleared.
                history.SelectedIndex = 0;
                WaitFor(() => Shown(form) == "hiAB\rhi");
                Assert.False(Get<CheckBox>(panel, "cbHex").Checked);
                Assert.Equal("41 zz", buffer.Text);
                caption = null;
                // Picking the hex entry turns the hex box back on and fails as before.
                WithModal<Form>(() => history.SelectedIndex = 2, box => { caption = box.Text; box.Close(); });
                Assert.Equal("错误", caption);
                Assert.True(Get<CheckBox>(panel, "cbHex").Checked);

                // Hex auto-send of text that isn't hex reports it once and stops.
                buffer.Text = "t";
                Get<NumericUpDown>(panel, "nudAutoSendTime").Value = 100;
                Get<CheckBox>(panel, "cbAutoSend").Checked = true;
                caption = null;
                // Setting Checked raises no Click, so the handler is called directly. The failing
                // timer tick must come while show runs, so show waits until the panel clears the
                // box itself, and WithModal's timer closes the error box in the meantime.
                WithModal<Form>(() => { Call(panel, "cbAutoSend_Click", panel, EventArgs.Empty); WaitFor(() => !Get<CheckBox>(panel, "cbAutoSend").Checked); },
                    box => { caption = box.Text; box.Close(); });
                Assert.Equal("错误", caption);
                Assert.False(Get<Timer>(panel, "timer1").Enabled);

                Get<CheckBox>(panel, "cbHex").Checked = false;
                Get<CheckBox>(panel, "cbAutoSend").Checked = true;
                Call(panel, "cbAutoSend_Click", panel, EventArgs.Empty);
                // In text mode, the 100 ms timer sends "t" repeatedly; two echoes in a row show
                // that it runs.
                WaitFor(() => Shown(form).EndsWith("tt"));
                // Auto-send pauses while disconnected and goes on once connected again.
                PortConfigurePanel port = Get<PortConfigurePanel>(form, "portConfigurePanel1");
                port.ControlButton.PerformClick();
                Assert.False(Get<Timer>(panel, "timer1").Enabled);
                port.ControlButton.PerformClick();
                Assert.True(Get<Timer>(panel, "timer1").Enabled);
                Get<CheckBox>(panel, "cbAutoSend").Checked = false;
                Call(panel, "cbAutoSend_Click", panel, EventArgs.Empty);

                Get<AsciiSetupPanel>(form, "asciiSetupPanel1").DisplayLocalChar = true;
                Get<TextBoxEx>(form, "tbTerminalData").Clear();
                Get<Button>(panel, "bnSend").PerformClick();
                // With DisplayLocalChar on, one send of "t" shows twice: once locally and once as
                // the echo.
                WaitFor(() => Shown(form) == "tt");
            }
        }

        [Fact]
        public void ClearScreenSendsOneBackspacePerCharacterOfTheLastLine()
        {
            using (SupperUartTermial form = Connected())
            {
                Type(form, "ab\rxyz");
                WaitFor(() => Shown(form) == "ab\rxyz");
                // Setting the text directly makes the last line "xyz", three characters, which
                // sets the number of backspaces sent.
                Get<TextBoxEx>(form, "tbTerminalData").Text = "ab\r\nxyz";
                Get<ToolStripButton>(form, "tsbClearScreen").PerformClick();
                Assert.Equal("", Shown(form));
                // Nothing reads the port until the window runs again: the device's answers to the
                // three backspaces, "\b \b" each, are all there is.
                System.Threading.Thread.Sleep(300);
                SerialPort port = Get<SerialPort>(form, "serialPort1");
                Assert.Equal("\b \b\b \b\b \b", port.ReadExisting());
            }
        }

        [Fact]
        public void DownloadsAFileDirectlyAndByXmodem()
        {
            string file = Path.GetTempFileName();
            // i * 7 cast to byte wraps around; for example, i = 37 gives 259, stored as 3, so the
            // bytes vary across the file.
            byte[] data = Enumerable.Range(0, 5000).Select(i => (byte)(i * 7)).ToArray();
            File.WriteAllBytes(file, data);
            try
            {
                using (SupperUartTermial form = Connected())
                {
                    UTermial.DownLoad.DownloadPanel panel = Get<UTermial.DownLoad.DownloadPanel>(form, "downloadPanel1");
                    Click(form, "tsbDownload");
                    // The download tool button brings the tab holding the download panel to the
                    // front.
                    Assert.Same(panel, Get<ToolWindowHost>(form, "toolWindowHost1").SelectedTab.Controls[0]);
                    ComboBox files = Get<ComboBox>(panel, "cbFileNames");
                    files.Items.Add(file);
                    files.SelectedIndex = 0;
                    Assert.Contains("5000 Bytes", Get<Label>(panel, "lbSelectedFileName").Text);
                    Get<CheckBox>(panel, "cbAccessional").Checked = true;
                    Get<Button>(panel, "bnDownload").Enabled = true;
                    Get<Button>(panel, "bnDownload").PerformClick();
                    // The device reports the byte count it got and keeps the data in DeviceStore,
                    // here as direct.bin.
                    WaitFor(() => Shown(form).Contains("OK 5000"));
                    Assert.Equal(data, File.ReadAllBytes(Path.Combine(DeviceStore, "direct.bin")));

                    // 1280 bytes fill exactly ten 128-byte XMODEM blocks.
                    byte[] blocks = data.Take(1280).ToArray();
                    File.WriteAllBytes(file, blocks);
                    Get<CheckBox>(panel, "cbXmodem").Checked = true;
                    Get<Button>(panel, "bnDownload").PerformClick();
                    WaitFor(() => Shown(form).Contains("OK 1280"), () => Shown(form));
                    Assert.Equal(blocks, File.ReadAllBytes(Path.Combine(DeviceStore, "xmodem.bin")));

                    // A file that can't be opened when the transfer starts gives an error box.
                    Get<CheckBox>(panel, "cbXmodem").Checked = false;
                    Get<CheckBox>(panel, "cbAccessional").Checked = false;
                    // Holding the file open with FileShare.None makes opening it for the transfer
                    // fail.
                    using (new FileStream(file, FileMode.Open, FileAccess.Read, FileShare.None))
                    {
                        WithModal<Form>(() => Get<Button>(panel, "bnDownload").PerformClick(), box => box.Close(), "错误");
                    }
                    // After the failure, the panel is no longer marked as downloading.
                    Assert.False(panel.Downloading);
                }
                using (UTermial.DownLoad.DownloadPanel alone = new UTermial.DownLoad.DownloadPanel())
                {
                    // A panel given no port refuses, as for a closed one.
                    ComboBox names = Get<ComboBox>(alone, "cbFileNames");
                    names.Items.Add(file);
                    names.SelectedIndex = 0;
                    Get<CheckBox>(alone, "cbAccessional").Checked = true;
                    // The handler is called directly because this panel sits in no form and has no
                    // shown button to click.
                    WithModal<Form>(() => Call(alone, "OnDownLoadFile", alone, EventArgs.Empty), box => box.Close(), "错误");
                }
            }
            finally
            {
                File.Delete(file);
            }
        }

        [Fact]
        public void WhileADownloadRunsTheTerminalLeavesThePortToIt()
        {
            using (SupperUartTermial form = Connected())
            {
                UTermial.DownLoad.DownloadPanel panel = Get<UTermial.DownLoad.DownloadPanel>(form, "downloadPanel1");
                SerialPort port = Get<SerialPort>(form, "serialPort1");
                // Sets the backing field of the auto-property Downloading, marking a download as
                // running without starting one.
                Set(panel, "<Downloading>k__BackingField", true);
                Type(form, "C");
                // The echo of "C" sits unread in the port buffer.
                WaitFor(() => port.BytesToRead == 1);
                for (int i = 0; i < 10; i++) { Application.DoEvents(); System.Threading.Thread.Sleep(10); }
                // After ten rounds of message pumping, the byte is still unread, so the terminal
                // did not read the port while Downloading held.
                Assert.Equal(1, port.BytesToRead);
                Assert.Equal("", Shown(form));
                Set(panel, "<Downloading>k__BackingField", false);
                // Once the flag is cleared, the terminal reads and shows the waiting byte.
                WaitFor(() => Shown(form) == "C");
            }
        }

        [Fact]
        public void CaptureInsertsTimeCountAndLengthNotesAfterTheReceivedText()
        {
            using (SupperUartTermial form = Connected())
            {
                // Replaces the form's capture list directly through its field: two units match
                // "OK", one matches the "xx" front, and "ERR" never matches "xxOK".
                Set(form, "CaptionUnitLists", new CaptionUnitList<CaptionUnit>
                {
                    new CaptionUnit("OK", CaptionOptions.coContain, CaptionNotes.cnTime),
                    new CaptionUnit("OK", CaptionOptions.coBackMatch, CaptionNotes.cnLength),
                    new CaptionUnit("xx", CaptionOptions.coFrontMatch, CaptionNotes.cnCount),
                    new CaptionUnit("ERR", CaptionOptions.coContain, CaptionNotes.cnCount),
                });
                Click(form, "tsmiCaptionStart");
                Get<SerialPort>(form, "serialPort1").Write("xxOK");
                // Each note follows the received text on its own tab-led line, in the order count,
                // length, time; length 4 is the length of "xxOK", and "ERR" adds nothing.
                WaitFor(() => System.Text.RegularExpressions.Regex.IsMatch(Shown(form), @"^xxOK\t捕捉\[个数\]当前值:\d+\r\n\t捕捉\[长度\]当前值:4\r\n\t捕捉\[记时\]当前值:.+\r\n$"), () => Shown(form));
                // RxCounter counts only the four received bytes, not the notes.
                Assert.Equal(4L, Get<long>(form, "RxCounter"));
            }
        }

        [Fact]
        public void SevenBitAndLineEndOptionsTakeEffect()
        {
            using (SupperUartTermial form = Connected())
            {
                ManualControlPanel panel = Get<ManualControlPanel>(form, "manualControlPanel1");
                AsciiSetupPanel ascii = Get<AsciiSetupPanel>(form, "asciiSetupPanel1");
                // NewLineCharByEndOfLine adds "\n" to sent text, so "hi" comes back as "hi\n".
                ascii.NewLineCharByEndOfLine = true;
                Get<TextBox>(panel, "tbSendBuffer").Text = "hi";
                Get<Button>(panel, "bnSend").PerformClick();
                WaitFor(() => Shown(form) == "hi\n", () => Shown(form));

                ascii.ConvertASCII = true;
                Get<CheckBox>(panel, "cbHex").Checked = true;
                Get<TextBox>(panel, "tbSendBuffer").Text = "C1";
                Get<Button>(panel, "bnSend").PerformClick();
                // ConvertASCII clears the high bit: 0xC1 & 0x7F = 0x41, shown as "A".
                WaitFor(() => Shown(form) == "hi\nA", () => Shown(form));
            }
        }

        [Fact]
        public void ThePortModeMenuIsUsableWhileThePortPanelIsShown()
        {
            using (SupperUartTermial form = Open())
            {
                ToolStripMenuItem mode = Get<ToolStripMenuItem>(form, "tsmiViewPortConfigureMode");
                Click(form, "tsmiViewPortConfigurePanel");
                Assert.True(Get<ToolStripMenuItem>(form, "tsmiViewPortConfigurePanel").Checked);
                // Showing the port panel sets this minimum window size.
                Assert.Equal(new System.Drawing.Size(570, 466), form.MinimumSize);
                // Raising Idle lets the form's idle handling update the menu state before the
                // check.
                Application.RaiseIdle(EventArgs.Empty);
                Assert.True(mode.Enabled);
                Click(form, "tsmiViewAsciiSetup");
                Application.RaiseIdle(EventArgs.Empty);
                // Switching to the ASCII setup view unchecks the port panel item and disables the
                // mode item.
                Assert.False(mode.Enabled);
                Assert.False(Get<ToolStripMenuItem>(form, "tsmiViewPortConfigurePanel").Checked);
            }
        }
    }
}
