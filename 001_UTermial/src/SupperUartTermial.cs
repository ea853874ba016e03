/*
 * Main window of a serial-port terminal: it opens a SerialPort with the settings from the port
 * configure panel, shows incoming data in a text box, and sends typed keys and manual text or
 * bytes. Received bytes are read on the port's own thread, optionally masked to seven bits,
 * decoded with a decoder that keeps partial characters between events, turned into text or hex,
 * extended by any capture units, and then appended through BeginInvoke. A 500 ms timer counts
 * online time and writes it with the receive and send counters to the status bar on the UI thread.
 * Settings of the port and ASCII panels are restored from a file next to the executable on load
 * and saved there on close.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

using Tech.Windows.Forms;


using UTermial.DownLoad;
using UTermial.ASCII;
using UTermial.Properties;

using System.IO.Ports;
using System.IO;
using System.Diagnostics;

namespace UTermial
{
    /// <summary>
    /// 超级串口终端类，提供标准的串口服务，这个主窗体。
    /// 可以进行数字和字符串终端。
    /// </summary>
    public class SupperUartTermial : Form
    {
        #region 常量
        /// <summary>
        /// 提示字符
        /// </summary>
        private readonly string helpString = "小提示：通讯“连接”后，在这里可以进行指令操作了；或在“指令发送区”中手工发送。";
        /// <summary>
        /// 保存环境配置的文件名
        /// </summary>
        private readonly string envFileName = Path.Combine(Application.StartupPath,typeof(SupperUartTermial).Name);
        #endregion

        #region 字段
        /// <summary>
        /// 数据暂停显示标志
        /// </summary>
        private bool IsPauseDataDisplay = false;
        /// <summary>
        /// 数据二进制显示标志。意思是以十六进制字符形式显示数据。
        /// </summary>
        private bool IsBinaryDesplay = false;
        /// <summary>
        /// 接收到的数据计数
        /// </summary>
        private long RxCounter = 0;
        /// <summary>
        /// 发送的数据计数
        /// </summary>
        private long TxCounter = 0;

        /// <summary>
        /// 联机时间计数
        /// </summary>
        private long onlineTimeValue=0;
        /// <summary>
        /// 联机时间计数定时器
        /// </summary>
        private System.Timers.Timer onlineTimer = null;
        /// <summary>
        /// Created on the first Find command and reused afterwards, so the dialog keeps its state
        /// between searches.
        /// </summary>
        private FindDialog findDialog = null;
        private PortConfigurePanel portConfigurePanel1 = null;
        private DownloadPanel downloadPanel1 = null;
        private AsciiSetupPanel asciiSetupPanel1 = null;
        private ManualControlPanel manualControlPanel1 = null;
        /// <summary>
        /// Stays null until the capture configure dialog is first opened; the receive handler
        /// checks for null before using it.
        /// </summary>
        private CaptionUnitList<CaptionUnit> CaptionUnitLists = null;
        /// <summary>
        /// Capture runs only while this is true and pauseCaptionData is false; the start menu item
        /// toggles it, and pause and continue set the other flag.
        /// </summary>
        private bool startCaptionData = false;
        private bool pauseCaptionData = false;
        /// <summary>
        /// 接收数据的解码器，保留跨两次接收事件的多字节字符
        /// </summary>
        private Decoder decoder = null;
        #endregion

        #region 构造函数
        /// <summary>
        /// InitializeComponent must run first, because the download panel is handed serialPort1,
        /// which is only created there.
        /// </summary>
        public SupperUartTermial()
        {
            InitializeComponent();


            onlineTimer = new System.Timers.Timer();
            // The Elapsed handler adds exactly 500 to onlineTimeValue, so online time is counted
            // in ticks; changing the interval without changing that step would make the shown time
            // wrong.
            onlineTimer.Interval = 500;
            onlineTimer.Elapsed += new System.Timers.ElapsedEventHandler(onlineTimer_Elapsed);

            portConfigurePanel1 = new PortConfigurePanel();
            portConfigurePanel1.ControlButton.Text = "连接";
            portConfigurePanel1.PanelOutspreadChanged += new Tech.Windows.Forms.PortConfigurePanelOutspreadEventHandler(portConfigurePanel1_PanelOutspreadChanged);
            portConfigurePanel1.PortParametersChanged += new PortConfigureParameterEventHandler(portConfigurePanel1_PortParamsChanged);
            // The panel's button, the menu item and the toolbar button all reach
            // OnCommunicationControl, so each of them toggles the connection.
            portConfigurePanel1.ControlButtonClick += new EventHandler(OnCommunicationControl);

            downloadPanel1 = new UTermial.DownLoad.DownloadPanel(serialPort1);
            asciiSetupPanel1 = new UTermial.ASCII.AsciiSetupPanel();
            asciiSetupPanel1.NewLineCharByEndOfLineChanged += new EventHandler(asciiSetupPanel1_NewLineCharByEndOfLineChanged);
            asciiSetupPanel1.DisplayLocalCharChanged += new EventHandler(asciiSetupPanel1_DisplayLocalCharChanged);
            asciiSetupPanel1.NewLineCharIntoEndOfLineChanged += new EventHandler(asciiSetupPanel1_NewLineCharIntoEndOfLineChanged);
            asciiSetupPanel1.ConvertASCIIChanged += new EventHandler(asciiSetupPanel1_ConvertASCIIChanged);
            asciiSetupPanel1.WordWrapChanged += new EventHandler(asciiSetupPanel1_WordWrapChanged);
            // The panel gets this form, whose internal Send overloads send text or bytes through
            // the open port.
            manualControlPanel1 = new ManualControlPanel(this);

            // Enabled and checked states of menu items are refreshed whenever the UI goes idle,
            // not at each change.
            Application.Idle += new EventHandler(Application_Idle);

        }
        #endregion

        protected override void OnActivated(EventArgs e)
        {
            base.OnActivated(e);
            // Gives focus back to the terminal and drops any selection, so keys typed after
            // switching windows go to the port.
            if (!tbTerminalData.Focused)
            {
                tbTerminalData.Focus();
                tbTerminalData.SelectionLength = 0;
            }
        }

        #region 重载方法
        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            // The hint stays read-only until a connection is made; OnCommunicationControl clears
            // it only while the text still equals helpString.
            tbTerminalData.Text = helpString;
            tbTerminalData.ReadOnly = true;

            this.tsmiViewToolBar.Checked = this.tseToolsBar.Visible;
            this.tsmiViewControlPanToolsBar.Checked = this.tseControlPanelToolsBar.Visible;
            this.tsmiViewStatusBar.Checked = statusStrip1.Visible;
            tsslPortConfigure.Text = portConfigurePanel1.ToString();

            toolWindowHost1.AddToolWindow(portConfigurePanel1);
            toolWindowHost1.AddToolWindow(downloadPanel1);
            toolWindowHost1.AddToolWindow(asciiSetupPanel1);

            toolWindowHost1.ShowToolWindow(portConfigurePanel1);
            toolWindowHost1.ShowToolWindow(downloadPanel1);
            toolWindowHost1.ShowToolWindow(asciiSetupPanel1);

            // The port panel is shown once more at the end, so it is the last tool window brought
            // up in the right-hand host.
            toolWindowHost1.ShowToolWindow(portConfigurePanel1);

            toolWindowHost2.AddToolWindow(manualControlPanel1);
            toolWindowHost2.ShowToolWindow(manualControlPanel1);

            // Saved settings are applied only when the file exists and loads as an Environment
            // object; otherwise the panels keep their own defaults.
            if (File.Exists(envFileName))
            {
                Environment env = Environment.LoadFile(envFileName) as Environment;
                if (env!=null)
                {
                    env.RestoreEnvironment(portConfigurePanel1);
                    env.RestoreEnvironment(asciiSetupPanel1);
                }

            }
        }
        /// <summary>
        /// The timer is closed before the port, then the panel settings are saved; the file is
        /// written even when no connection was ever made.
        /// </summary>
        protected override void OnClosed(EventArgs e)
        {
            onlineTimer.Close();

            if (serialPort1.IsOpen)
            {
                serialPort1.Close();
            }

            Environment env = new Environment();
            env.SaveEnvironment(portConfigurePanel1);
            env.SaveEnvironment(asciiSetupPanel1);
            Environment.SaveFile(envFileName, env);

            base.OnClosed(e);
        }
        #endregion


        #region 定时器
        /// <summary>
        /// 定时器事件处理
        /// </summary>
        private void onlineTimer_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
        {
            // Each tick adds 500 ms; after 7 ticks the value is 3500 and the status bar shows
            // 00:00:03.
            onlineTimeValue += 500;
            TimeSpan ts = TimeSpan.FromMilliseconds(onlineTimeValue);
            // ts.Hours leaves out whole days, so after 24 hours the shown time starts again from
            // 00. The status bar is set on the UI thread, unless the port was closed meanwhile.
            this.BeginInvoke(new MethodInvoker(delegate
            {
                if (serialPort1.IsOpen)
                    tsslMessage.Text = string.Format("已连接 {0:00}:{1:00}:{2:00}    接收:{3} 发送:{4}",
                        ts.Hours, ts.Minutes, ts.Seconds, this.RxCounter, this.TxCounter);
            }));
        }
        #endregion


        #region 事件处理函数
        private void asciiSetupPanel1_WordWrapChanged(object sender, EventArgs e)
        {
            // Keeps the text box wrapping in step with the ASCII panel's option.
            tbTerminalData.WordWrap = asciiSetupPanel1.WordWrap;
        }

        private void asciiSetupPanel1_ConvertASCIIChanged(object sender, EventArgs e)
        {
        }

        private void asciiSetupPanel1_NewLineCharIntoEndOfLineChanged(object sender, EventArgs e)
        {
        }

        private void asciiSetupPanel1_DisplayLocalCharChanged(object sender, EventArgs e)
        {
        }

        private void asciiSetupPanel1_NewLineCharByEndOfLineChanged(object sender, EventArgs e)
        {

        }
        /// <summary>
        /// 端口设置完成事件处理函数，测试<see cref="Tech.Windows.Forms.PortConfigurePanel"/>
        /// </summary>
        private void portConfigurePanel1_PortParamsChanged(object sender, PortConfigureParameterChangeEvent e)
        {
            // The status bar shows the panel's own text form of the current port settings.
            tsslPortConfigure.Text = portConfigurePanel1.ToString();
        }



        /// <summary>
        /// 端口设置区域展开或隐藏事件处理函数
        /// </summary>
        private void portConfigurePanel1_PanelOutspreadChanged(object sender, PortConfigurePanelOutspreadEvent e)
        {
            // The menu text names the mode the click switches to: with the panel outspread it
            // offers the normal view, otherwise the advanced one.
            if (e.Outspread) tsmiPortConfigurePanel.Text = "常规(&D)"; else tsmiPortConfigurePanel.Text = "高级(&A)";
        }


        /// <summary>
        /// 用户界面空闲处理函数
        /// </summary>
        private void Application_Idle(object sender, EventArgs e)
        {
            // Copy is enabled only when text is selected, pause only while the port is open, and
            // the mode submenu only while the port panel is visible.
            tsmiCMCopy.Enabled = tsmiEditCopy.Enabled = !string.IsNullOrEmpty(tbTerminalData.SelectedText);
            tsmiCMPauseDataDisplay.Enabled=tsbPauseDataDisplay.Enabled=tsmiPauseDataDisplay.Enabled = serialPort1.IsOpen;
            tsmiViewPortConfigurePanel.Checked = portConfigurePanel1.Visible;
            tsmiViewPortConfigureMode.Enabled = tsmiViewPortConfigurePanel.Checked;
        }

        /// <summary>
        /// 控制端口连接/断开的事件处理函数
        /// </summary>
        private void OnCommunicationControl(object sender,EventArgs e)
        {
            // The online time restarts at zero on both connect and disconnect.
            onlineTimeValue = 0;
            if (!serialPort1.IsOpen)
            {
                serialPort1.Encoding = System.Text.Encoding.Default;
                // A fresh decoder holds no partial character from an earlier session; it uses the
                // system default code page set just above.
                decoder = serialPort1.Encoding.GetDecoder();
                serialPort1.PortName = portConfigurePanel1.PortName;
                serialPort1.BaudRate = portConfigurePanel1.BaudRate;
                serialPort1.DataBits = portConfigurePanel1.DataBits;
                serialPort1.Parity = portConfigurePanel1.Parity;
                serialPort1.StopBits = portConfigurePanel1.StopBits;
                serialPort1.Handshake = portConfigurePanel1.Handshake;

                try
                {
                    serialPort1.Open();
                    // Counters are reset only after Open succeeds, so a failed attempt leaves the
                    // previous counts visible.
                    RxCounter = TxCounter = 0;
                    onlineTimer.Start();
                }
                catch (System.Exception ex)
                {
                    // On a failed open the message box names the port that was tried, and the code
                    // below still runs, updating the UI from IsOpen, which is false.
                    onlineTimer.Stop();
                    MessageBox.Show(ex.Message, string.Format("错误 - 连接{0}", serialPort1.PortName), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
            else
            {
                serialPort1.Close();
                onlineTimer.Stop();
                // After disconnecting, the status bar keeps the final receive and send counts.
                tsslMessage.Text = string.Format("断开 接收:{0} 发送:{1}", this.RxCounter, this.TxCounter);
            }

            // All control states are derived from IsOpen after the attempt, so a failed open
            // leaves every control in its disconnected state.
            tsmiSerialPortConcrol.Text = serialPort1.IsOpen ? "断开(&D)" : "连接(&C)";
            portConfigurePanel1.ControlButton.Text = tsbSerialPortConcrol.Text = serialPort1.IsOpen ? "断开" : "连接";
            // ReadOnly doubles as the connected flag for the key handler: keys are sent only while
            // the text box is writable, i.e. while the port is open; port settings can be edited
            // only while it is closed.
            portConfigurePanel1.Enabled = tbTerminalData.ReadOnly = !serialPort1.IsOpen;
            tsmiCaptionStart.Enabled = manualControlPanel1.Enabled= serialPort1.IsOpen;


            if (serialPort1.IsOpen)
            {
                tsmiSerialPortConcrol.Image=tsbSerialPortConcrol.Image = Resources.port3;
                // The hint is removed only if it was left untouched; other text stays in place.
                if (tbTerminalData.Text == this.helpString)
                {
                    tbTerminalData.Clear();
                }
                tbTerminalData.ForeColor = Color.Black;
                tbTerminalData.BackColor = Color.White;
                tbTerminalData.Focus();

            }
            else
            {
                tsmiSerialPortConcrol.Image=tsbSerialPortConcrol.Image = Resources.port1;
                tbTerminalData.BackColor = Color.White;
                tbTerminalData.ForeColor = Color.Black;
            }
        }
        /// <summary>
        /// 退出系统
        /// </summary>
        private void OnExit(object sender, EventArgs e)
        {
            this.Close();
        }
        /// <summary>
        /// 编辑[复制/粘贴/查找/替换]处理函数统一完成
        /// </summary>
        private void OnEditCopy(object sender, EventArgs e)
        {
            tbTerminalData.Copy();
        }
        private void OnEditSelectAll(object sender, EventArgs e)
        {
            tbTerminalData.SelectAll();
        }
        private void OnEditFind(object sender, EventArgs e)
        {
            if (findDialog == null)
            {
                findDialog = new FindDialog(tbTerminalData);
            }
            if (!findDialog.Visible)
            {
                findDialog.Show(this);
            }
            else
            {
                findDialog.Focus();
            }
            // Each time the dialog is opened or focused, the search box is filled with the current
            // selection, which may be empty.
            findDialog.FindContent = tbTerminalData.SelectedText;
        }

        /// <summary>
        /// 存储查找到的字符串，在<see cref="FindDialog"/>中回调此功能。
        /// </summary>
        public int Find(string str, int start, int end, RichTextBoxFinds options)
        {
            // Passes the search straight to the terminal text box; the dialog calls this to search
            // the shown data.
            return tbTerminalData.Find(str, start, end, options);
        }

        private void OnDisplayControl(object sender, EventArgs e)
        {
            // One handler serves all display commands; it picks the action by sender, and items
            // that share an action have their checked states set together.
            if (sender == tsmiViewToolBar)//显示/隐藏工具栏
            {

                tseToolsBar.Visible = !tseToolsBar.Visible;
                tsmiViewToolBar.Checked = tseToolsBar.Visible;
            }
            else if (sender == tsmiViewControlPanToolsBar)//显示/隐藏控制面板工具栏
            {
                tseControlPanelToolsBar.Visible = !tseControlPanelToolsBar.Visible;
                tsmiViewControlPanToolsBar.Checked = tseControlPanelToolsBar.Visible;
            }

            else if (sender == tsmiViewStatusBar)//显示/隐藏状态栏
            {

                statusStrip1.Visible = !statusStrip1.Visible;
                tsmiViewStatusBar.Checked = statusStrip1.Visible;
            }
            else if (sender == tsmiViewPortConfigurePanel || sender == tsbViewPortConfigurePanel)//显示/隐藏端口配置面板
            {

                toolWindowHost1.ShowToolWindow(portConfigurePanel1);
                tsmiViewPortConfigurePanel.Checked = portConfigurePanel1.Visible;
                // A larger minimum size is used while the port panel is shown (570 x 466) than
                // when it is hidden (300 x 200).
                this.MinimumSize = tsmiViewPortConfigurePanel.Checked ? new Size(570, 466) : new Size(300, 200);
            }
            else if (sender == tsmiPortConfigurePanel)//显示高级窗体还是常规窗体
            {
                portConfigurePanel1.OutspreadPortConfigurePanel(!portConfigurePanel1.IsOutspread);
            }
            else if (sender == tsmiViewAsciiSetup || sender == tsbAsciiSetup)//ASCII码设置窗体
            {
                toolWindowHost1.ShowToolWindow(asciiSetupPanel1);
            }
            else if (sender == tsbBinaryDisplay || sender == tsmiBinaryDisplay || sender == tsmiCMBinaryDisplay)//二进制显示数据
            {
                IsBinaryDesplay = !IsBinaryDesplay;
                tsmiCMBinaryDisplay.Checked = tsmiBinaryDisplay.Checked = tsbBinaryDisplay.Checked = IsBinaryDesplay;
                // Hex output contains no line breaks, so word wrap is turned on with hex display
                // and off when it is switched back.
                tbTerminalData.WordWrap = IsBinaryDesplay;
                
            }
            else if (sender == tsmiPauseDataDisplay || sender == tsbPauseDataDisplay || sender == tsmiCMPauseDataDisplay)//暂停数据显示
            {
                IsPauseDataDisplay = !IsPauseDataDisplay;
                tsmiCMPauseDataDisplay.Checked = tsmiPauseDataDisplay.Checked = tsbPauseDataDisplay.Checked = IsPauseDataDisplay;
            }
            else if (sender == tsmiTopmost)//窗口置顶
            {
                tsmiTopmost.Checked = !tsmiTopmost.Checked;
                this.TopMost = tsmiTopmost.Checked;
                // The menu image follows the checked state, as a visual toggle.
                if (tsmiTopmost.Checked)
                    tsmiTopmost.Image = Resources.toggle_1;
                else tsmiTopmost.Image = Resources.toggle_2;
            }
        }
        /// <summary>
        /// 设置终端数据显示字体
        /// </summary>
        private void OnSetupFont(object sender, EventArgs e)
        {
            // The dialog starts from the current font; the text box changes only on OK.
            fontDialog1.Font = tbTerminalData.Font;
            if (fontDialog1.ShowDialog(this) == DialogResult.OK)
            {
                tbTerminalData.Font = fontDialog1.Font;
            }
        }
        /// <summary>
        /// 清空显示区域，以激活端口为前提，保证发送过数据，并且没有使用二进制显示数据时，
        /// 实现通过向端口传输珳特殊字符(\x8)清空目标系统的显示缓存。否则清除计算机本身的显示缓存。
        /// </summary>
        private void OnClearScreen(object sender, EventArgs e)
        {
            // Backspaces are sent only when connected, data has been sent, text is shown and hex
            // display is off; TextLength > 0 also makes sure Lines has a last element.
            if (serialPort1.IsOpen && tbTerminalData.TextLength > 0 && TxCounter > 0
                && !tsbBinaryDisplay.Checked)
            {
                // One backspace is written per character of the last shown line: if it reads
                // "abc", three "\x8" characters go out; afterwards the local text is cleared in
                // every case.
                for (int i = tbTerminalData.Lines[tbTerminalData.Lines.Length - 1].Length; i > 0; i--)
                {
                    serialPort1.Write("\x8");
                }
            }
            tbTerminalData.Clear();
        }
        #region 捕捉
        /// <summary>
        /// 字符捕捉配置
        /// </summary>
        private void tsmiCaptionConfigure_Click(object sender, EventArgs e)
        {
            if (CaptionUnitLists == null)
            {
                // The list is created lazily on first use and then kept for the life of the
                // window.
                CaptionUnitLists = new CaptionUnitList<CaptionUnit>();
            }

            CaptionConfigureDialog dialog = new CaptionConfigureDialog();
            if (CaptionUnitLists.Count > 0)
            {
                // The dialog starts with the current units so they can be edited rather than
                // re-entered.
                dialog.Items.AddRange(CaptionUnitLists);
            }
            if (dialog.ShowDialog() == DialogResult.OK)
            {
                CaptionUnitLists.Clear();
                CaptionUnitLists.AddRange(dialog.Items);
                // Calling the start handler toggles startCaptionData; since this menu is disabled
                // while capture runs, accepting the dialog starts capture.
                OnCaptionDataOperate(tsmiCaptionStart, e);
            }

        }
        #endregion
        /// <summary>
        /// 显示关于窗口
        /// </summary>
        private void OnHelpAbout(object sender, EventArgs e)
        {
            // The about box is shown modally and gets no owner.
            AboutDialog dlg = new AboutDialog();
            dlg.ShowDialog();
        }

        private void textBox1_KeyDown(object sender, KeyEventArgs e)
        {
            // Every key except the four arrow keys is marked handled, so only the arrows keep
            // their default caret movement; KeyPress is still raised for character keys.
            e.Handled = e.KeyCode != Keys.Left && e.KeyCode != Keys.Right && e.KeyCode != Keys.Down && e.KeyCode != Keys.Up ;
        }
        /// <summary>
        /// Shared between the key handler and the receive handler; each receive event sets it to
        /// false.
        /// </summary>
        bool handled = true;
        /// <summary>
        /// 发送键值数据；处理名为在特定模式下操作可移动的光标（如菜单驱使移动，制表编辑等）
        /// 但是用户又手动连接到标准系统上，那么，键盘上左右上下的字母键值“Q/J/H/K”均不会传递到
        /// 远程系统上去，导致按下这些键时，光标不移动。这里采用退而求其次的方法，当标准系统
        /// 对退格符\x8做出响应时，这里就不能Cancel退格符的传递了，否则会造成标准系统的响应
        /// 消息的超时；如果没有响应，就自动采用Cancel退格符传递。
        /// </summary>
        private void textBox1_KeyPress(object sender, KeyPressEventArgs e)
        {
            // ReadOnly is false only while the port is open, so nothing is sent before a
            // connection is made.
            if (!tbTerminalData.ReadOnly)
            {
                try
                {
                    if (!IsPauseDataDisplay)
                    {
                        // Each key goes out as a one-character string in the port's encoding and
                        // counts as one sent unit; while display is paused keys are not sent.
                        serialPort1.Write(new string(e.KeyChar, 1));
                        TxCounter++;
                    }

                    if (e.KeyChar == 8)//退格键发送后，不做处理
                    {
                        handled = true;
                        long val = onlineTimeValue;
                        while (handled && onlineTimeValue - val < 50);
                    }
                    else//指示字串发送后，暂时Cancel退格字符传递
                    {
                        handled = true;
                    }
                    // When handled is true the typed character is not placed in the text box, so
                    // what is shown comes from the remote side.
                    e.Handled = handled;

                }
                catch (System.Exception ex)
                {
                    // Write failures, such as a port lost while connected, are logged and shown to
                    // the user.
                    Debug.WriteLine(ex.Message);
                    MessageBox.Show(ex.Message, "错误", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }


        /// <summary>
        /// Accumulates captured text in OnCaptionData until a NewLine sequence has arrived.
        /// </summary>
        StringBuilder sb = new StringBuilder();
        /// <summary>
        /// 接收<see cref="SerialPort.DataReceived"/>事件，根据事件的种类做不同的处理。一般的事件处理如下：
        /// 1、如果检查到\x8退格键，（<see cref="textBox1_KeyPress"/>函数）认定为远程处理过，马上终端键盘数据的
        /// 本地显示及传递，否则由返回向端口主动发送的退格符+空格+退格符，将本地终端画面清空.
        /// 2、删除换行符——\r\n，如果EnterKeyDefaults=Environment.NewLine则将其替换成Environment.NewLine
        /// 3、捕捉功能实现，一般的在特定的帧中包含了关键字，那么提取由按下回车等功能键引起的换行符，并画蛇添足
        /// 的追加在本地终端数据的最后。理论研究待考查。
        /// </summary>
        private void serialPort1_DataReceived(object sender, SerialDataReceivedEventArgs e)
        {
            // Only character events are handled; end-of-file events are ignored. While a download
            // runs, its dialog reads the port itself.
            if ( e.EventType == SerialData.Chars && !downloadPanel1.Downloading )
            {
                try
                {
                    // Marks that data has arrived, which the key handler reads.
                    handled = false;
                    // Reads exactly the bytes waiting now; when none are waiting the arrays are
                    // empty and nothing visible is appended.
                    int bufferLength = serialPort1.BytesToRead;
                    byte[] buffer = new byte[bufferLength];
                    serialPort1.Read(buffer, 0, bufferLength);
                    if (asciiSetupPanel1.ConvertASCII)
                    {
                        // Clears the top bit of each byte, e.g. 0xC1 becomes 0x41 ('A'), so only
                        // 7-bit codes are decoded.
                        for (int i = 0; i < bufferLength; i++) buffer[i] &= 0x7F;
                    }
                    // The decoder keeps a trailing incomplete multi-byte sequence: if a two-byte
                    // character is split across two events, the first yields no character and the
                    // second yields the whole one.
                    char[] chars = new char[decoder.GetCharCount(buffer, 0, bufferLength)];
                    decoder.GetChars(buffer, 0, bufferLength, chars, 0);
                    string data = new string(chars);

                    // A chunk that contains a backspace is neither shown nor added to RxCounter.
                    if (!data.Contains("\x8"))//处理退格终端哟个键\
                    {
                        if (IsBinaryDesplay )//已二进制即16字符显示终端数据
                        {
                            string poDataStr = "";
                            // Hex output is built from the raw, possibly masked bytes, not from
                            // the decoded text: bytes 0x41 0x42 give "41 42 ".
                            foreach (byte val in buffer)  poDataStr += string.Format("{0:X2} ", val);
                            data = poDataStr;
                        }
                        else if (asciiSetupPanel1.NewLineCharIntoEndOfLine)
                        {
                            // Each carriage return is followed by the port's NewLine; with the
                            // default NewLine of "\n", a lone "\r" becomes "\r\n".
                            data = data.Replace("\r", "\r" + serialPort1.NewLine);
                        }

                        // While display is paused, data is still read and counted but not shown or
                        // captured.
                        if (!IsPauseDataDisplay)
                        {
                            if (CaptionUnitLists != null && startCaptionData && !pauseCaptionData)//捕捉数据操作
                            {
                                string originalText = data;
                                foreach (CaptionUnit unit in CaptionUnitLists)
                                {
                                    string text = unit.Captioned(originalText);
                                    if (text.Length > 0)
                                    {
                                        // Each unit's result is inserted right after the original
                                        // text, so later results land before earlier ones: units
                                        // giving "A" then "B" turn "xy" into "xyBA".
                                        data = data.Insert(originalText.Length, text);
                                    }
                                }
                            }

                            // The port raises this event on its own thread; the text box is
                            // changed on the UI thread.
                            this.BeginInvoke(new MethodInvoker(delegate { tbTerminalData.AppendText(data); }));

                        }
                        // RxCounter counts bytes received, not decoded characters.
                        this.RxCounter += bufferLength;
                    }
                }
                catch (System.Exception ex)
                {
                    // Receive errors are only written to the debug output; the terminal keeps
                    // running.
                    Debug.WriteLine(ex.ToString());
                }
            }
        }

        private void serialPort1_ErrorReceived(object sender, SerialErrorReceivedEventArgs e)
        {
        }
        /// <summary>
        /// 捕捉关键数据并执行设定的操作
        /// </summary>
        private delegate void CaptionDataEventHandler(string data);
        /// <summary>
        /// 捕捉关键数据并执行设定的操作
        /// </summary>
        private void OnCaptionData(string text)
        {
            // Text is collected across calls and examined only once the buffer contains the port's
            // NewLine; the buffer is emptied afterwards.
            sb.Append(text);
            string str = sb.ToString();
            if (str.Contains(serialPort1.NewLine))
            {
                foreach (CaptionUnit unit in CaptionUnitLists)
                {
                    string v = unit.Captioned(str);
                    if (v.Length > 0)
                    {
                        int index = tbTerminalData.Text.IndexOf(unit.Text, tbTerminalData.GetFirstCharIndexOfCurrentLine());
                        if (index != -1)
                        {
                            tbTerminalData.Text.Insert(index + str.Length, v);
                        }

                        Debug.WriteLine(v);
                    }
                }

                sb.Length = 0;
            }

        }
        #endregion

        #region 下载文件

        private void OnDownloadFile(object sender, EventArgs e)
        {
            // Only brings the download panel forward; the panel itself works with the port passed
            // in the constructor.
            toolWindowHost1.ShowToolWindow(downloadPanel1);
        }
        /// <summary>
        /// 手动向端口传输特定的文行
        /// </summary>
        internal bool Send(string text)
        {
            // Null or empty text sends nothing and still returns true; false comes only from a
            // closed port.
            if (!string.IsNullOrEmpty(text))
            {
                if (!serialPort1.IsOpen)
                {
                    MessageBox.Show("通讯没有连接，不能进行数据发送操作。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
                else
                {
                    if (this.asciiSetupPanel1.NewLineCharByEndOfLine)
                    {
                        // With the end-of-line option on, NewLine is appended before counting, so
                        // "AT" with NewLine "\n" adds 3 to TxCounter.
                        text += serialPort1.NewLine;
                    }
                    // TxCounter grows by characters here, while the byte overload counts bytes.
                    TxCounter += text.Length;
                    serialPort1.Write(text);
                    if (this.asciiSetupPanel1.DisplayLocalChar)
                    {
                        // Local echo is added directly, since this method is called on the UI
                        // thread by the manual panel.
                        this.tbTerminalData.AppendText(text);
                    }
                }
            }
            return true;
        }
        /// <summary>
        /// 手动向端口传输二进制数据
        /// </summary>
        internal bool Send(byte[] buffer)
        {
            // A null or empty buffer sends nothing and returns true.
            if (buffer != null && buffer.Length > 0)
            {
                if (!serialPort1.IsOpen)
                {
                    MessageBox.Show("通讯没有连接，不能进行数据发送操作。", "提示", MessageBoxButtons.OK, MessageBoxIcon.Error);
                    return false;
                }
                else
                {
                    TxCounter += buffer.Length;
                    serialPort1.Write(buffer, 0, buffer.Length);
                    if (this.asciiSetupPanel1.DisplayLocalChar)
                    {
                        string text = "";
                        if (this.IsBinaryDesplay)
                        {
                            // With hex display on, the echo uses the same "XX " format as received
                            // data.
                            foreach (byte b in buffer) text += string.Format("{0:X2} ", b);
                        }
                        else
                        {
                            // Local echo decodes with the port's encoding, as its string traffic.
                            text = serialPort1.Encoding.GetString(buffer);
                        }
                        this.tbTerminalData.AppendText(text);
                    }
                }
            }
            return true;
        }
        #endregion

        private void OnCaptionDataOperate(object sender, EventArgs e)
        {
            if (sender == tsmiCaptionStart)
            {
                // Start toggles, so the same item both starts and stops capture.
                startCaptionData = !startCaptionData;
            }
            else if (sender == tsmiCaptionPause)
            {
                pauseCaptionData = true;
                tsmiCaptionContinue.Enabled = true;
                tsmiCaptionPause.Enabled = false;
            }
            else if (sender == tsmiCaptionContinue)
            {
                pauseCaptionData = false;
                tsmiCaptionPause.Enabled = true;
                tsmiCaptionContinue.Enabled = false;
            }

            // Menu states are recomputed after every command: pause is enabled only while capture
            // runs unpaused, continue only while paused, and configuration only while capture is
            // stopped.
            tsmiCaptionPause.Enabled = startCaptionData && !pauseCaptionData;
            tsmiCaptionContinue.Enabled = pauseCaptionData;
            tsmiCaptionStart.Text = startCaptionData ? "停止(&S)" : "开始(&S)";
            tsmiCaptionConfigure.Enabled = !startCaptionData;
        }
        /// <summary>
        /// 计数器复位，包括发送/接收/联机时间计数器
        /// </summary>
        private void OnResetCounter(object sender, EventArgs e)
        {
            // The time reset clears only the online time; the counter reset clears both receive
            // and send counts.
            if (sender == tsmiResetTimeCounter)
            {
                this.onlineTimeValue = 0;
            }
            else if (sender == tsmiResetCounter)
            {
                this.RxCounter = 0;
                this.TxCounter = 0;
            }
        }

        #region Designer Code
        #region Properties / Indexers / Events
        private System.Windows.Forms.MenuStrip menuStrip1;
        private ToolStripMenuItem tsmiComm;
        private ToolStripMenuItem tsmiSerialPortConcrol;
        private ToolStripSeparator toolStripSeparator6;
        private ToolStripMenuItem tsmiExit;
        private ToolStripMenuItem tsmiEdit;
        private ToolStripMenuItem tsmiEditCopy;
        private ToolStripMenuItem tsmiEditSelectAll;
        private ToolStripSeparator toolStripSeparator8;
        private ToolStripMenuItem tsmiFind;
        private ToolStripMenuItem tsmiView;
        private ToolStripMenuItem tsmiViewPortConfigurePanel;
        private ToolStripMenuItem tsmiViewToolBar;
        private ToolStripMenuItem tsmiViewStatusBar;
        private ToolStripSeparator toolStripSeparator1;
        private ToolStripMenuItem tsmiFont;
        private ToolStripMenuItem tsmiBinaryDisplay;
        private ToolStripMenuItem tsmiPauseDataDisplay;
        private ToolStripMenuItem tsmiClearScreen;
        private ToolStripSeparator toolStripSeparator5;
        private ToolStripMenuItem tsmiViewPortConfigureMode;
        private ToolStripMenuItem tsmiPortConfigurePanel;
        private ToolStripSeparator toolStripSeparator3;
        private ToolStripMenuItem tsmiTopmost;
        private ToolStripMenuItem tsmiData;
        private ToolStripMenuItem tsmiCaptionConfigure;
        private ToolStripMenuItem tsmiCaptioning;
        private ToolStripMenuItem tsmiCaptionStart;
        private ToolStripMenuItem tsmiCaptionPause;
        private ToolStripMenuItem tsmiHelp;
        private ToolStripMenuItem tsmiHelpAbout;
        private Tech.Windows.Forms.ToolStripEx tseToolsBar;
        private ToolStripButton tsbFont;
        private ToolStripButton tsbBinaryDisplay;
        private ToolStripButton tsbPauseDataDisplay;
        private ToolStripButton tsbClearScreen;
        private ToolStripContainer toolStripContainer1;
        private StatusStrip statusStrip1;
        private ToolStripStatusLabel tsslMessage;
        private ToolStripStatusLabel tsslPortConfigure;
        private ToolStripStatusLabel tsslAuthor;
        private Splitter splitter1;
        private Tech.Windows.Forms.ToolWindowHost toolWindowHost1;
        private Panel panel2;
        private ContextMenuStrip contextMenuStrip1;
        private ToolStripMenuItem tsmiCMCopy;
        private ToolStripMenuItem tsmiCMSelectAll;
        private ToolStripSeparator toolStripSeparator4;
        private ToolStripMenuItem tsmiCMFind;
        private ToolStripSeparator toolStripSeparator7;
        private ToolStripMenuItem tsmiCMFont;
        private ToolStripMenuItem tsmiCMBinaryDisplay;
        private ToolStripMenuItem tsmiCMPauseDataDisplay;
        private ToolStripMenuItem tsmiCMClearScreen;
        /// <summary>
        /// Created with the components container, so Dispose releases it; its settings are applied
        /// on each connect.
        /// </summary>
        private System.IO.Ports.SerialPort serialPort1;
        private FontDialog fontDialog1;
        private ToolStripButton tsbSerialPortConcrol;
        private ToolStripSeparator toolStripSeparator10;
        private ToolStripMenuItem tsmiDownload;
        private ToolStripSeparator toolStripSeparator11;
        private Tech.Windows.Forms.ToolStripEx tseControlPanelToolsBar;
        private ToolStripButton tsbViewPortConfigurePanel;
        private ToolStripButton tsbDownload;
        private ToolStripMenuItem tsmiViewControlPanToolsBar;
        private ToolStripMenuItem tsmiViewAsciiSetup;
        private ToolStripSeparator toolStripSeparator2;
        private ToolStripButton tsbAsciiSetup;
        private Splitter splitter2;
        private Tech.Windows.Forms.ToolWindowHost toolWindowHost2;
        /// <summary>
        /// Terminal area: received data is appended here, and typed keys are sent from here while
        /// connected.
        /// </summary>
        private TextBoxEx tbTerminalData;
        private ToolStripMenuItem tsmiCaptionContinue;
        private ToolStripDropDownButton toolStripSplitButton1;
        private ToolStripMenuItem tsmiResetTimeCounter;
        private ToolStripMenuItem tsmiResetCounter;
        private IContainer components = null;
        #endregion
        protected override void Dispose(bool disposing)
        {
            // Releases designer-created components, including the serial port.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        /// <summary>
        /// Builds menus, toolbars, status bar, tool window hosts and the terminal text box, and
        /// wires their Click, key and serial port events to the handlers above.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(SupperUartTermial));
            this.menuStrip1 = new System.Windows.Forms.MenuStrip();
            this.tsmiComm = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiSerialPortConcrol = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator6 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmiExit = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiEdit = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiEditCopy = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiEditSelectAll = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator8 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmiFind = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiView = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiViewToolBar = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiViewControlPanToolsBar = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiViewStatusBar = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmiViewPortConfigurePanel = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiViewPortConfigureMode = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiPortConfigurePanel = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator5 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmiViewAsciiSetup = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator3 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmiFont = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiBinaryDisplay = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiPauseDataDisplay = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiClearScreen = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmiTopmost = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiData = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiCaptionConfigure = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiCaptioning = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiCaptionStart = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiCaptionPause = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiCaptionContinue = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator10 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmiDownload = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiHelp = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiHelpAbout = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripContainer1 = new System.Windows.Forms.ToolStripContainer();
            this.statusStrip1 = new System.Windows.Forms.StatusStrip();
            this.toolStripSplitButton1 = new System.Windows.Forms.ToolStripDropDownButton();
            this.tsmiResetTimeCounter = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiResetCounter = new System.Windows.Forms.ToolStripMenuItem();
            this.tsslMessage = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsslPortConfigure = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsslAuthor = new System.Windows.Forms.ToolStripStatusLabel();
            this.panel2 = new System.Windows.Forms.Panel();
            this.tbTerminalData = new TextBoxEx();
            this.contextMenuStrip1 = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmiCMCopy = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiCMSelectAll = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator4 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmiCMFind = new System.Windows.Forms.ToolStripMenuItem();
            this.toolStripSeparator7 = new System.Windows.Forms.ToolStripSeparator();
            this.tsmiCMFont = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiCMBinaryDisplay = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiCMPauseDataDisplay = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiCMClearScreen = new System.Windows.Forms.ToolStripMenuItem();
            this.splitter2 = new System.Windows.Forms.Splitter();
            this.toolWindowHost2 = new Tech.Windows.Forms.ToolWindowHost();
            this.splitter1 = new System.Windows.Forms.Splitter();
            this.toolWindowHost1 = new Tech.Windows.Forms.ToolWindowHost();
            this.tseControlPanelToolsBar = new Tech.Windows.Forms.ToolStripEx();
            this.tsbViewPortConfigurePanel = new System.Windows.Forms.ToolStripButton();
            this.tsbDownload = new System.Windows.Forms.ToolStripButton();
            this.tsbAsciiSetup = new System.Windows.Forms.ToolStripButton();
            this.tseToolsBar = new Tech.Windows.Forms.ToolStripEx();
            this.tsbSerialPortConcrol = new System.Windows.Forms.ToolStripButton();
            this.toolStripSeparator11 = new System.Windows.Forms.ToolStripSeparator();
            this.tsbFont = new System.Windows.Forms.ToolStripButton();
            this.tsbBinaryDisplay = new System.Windows.Forms.ToolStripButton();
            this.tsbPauseDataDisplay = new System.Windows.Forms.ToolStripButton();
            this.tsbClearScreen = new System.Windows.Forms.ToolStripButton();
            this.serialPort1 = new System.IO.Ports.SerialPort(this.components);
            this.fontDialog1 = new System.Windows.Forms.FontDialog();
            this.menuStrip1.SuspendLayout();
            this.toolStripContainer1.BottomToolStripPanel.SuspendLayout();
            this.toolStripContainer1.ContentPanel.SuspendLayout();
            this.toolStripContainer1.TopToolStripPanel.SuspendLayout();
            this.toolStripContainer1.SuspendLayout();
            this.statusStrip1.SuspendLayout();
            this.panel2.SuspendLayout();
            this.contextMenuStrip1.SuspendLayout();
            this.tseControlPanelToolsBar.SuspendLayout();
            this.tseToolsBar.SuspendLayout();
            this.SuspendLayout();
            // 
            // menuStrip1
            // 
            this.menuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiComm,
            this.tsmiEdit,
            this.tsmiView,
            this.tsmiData,
            this.tsmiHelp});
            this.menuStrip1.Location = new System.Drawing.Point(0, 0);
            this.menuStrip1.Name = "menuStrip1";
            this.menuStrip1.ShowItemToolTips = true;
            this.menuStrip1.Size = new System.Drawing.Size(751, 24);
            this.menuStrip1.TabIndex = 0;
            this.menuStrip1.Text = "menuStrip1";
            // 
            // tsmiComm
            // 
            this.tsmiComm.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiSerialPortConcrol,
            this.toolStripSeparator6,
            this.tsmiExit});
            this.tsmiComm.Name = "tsmiComm";
            this.tsmiComm.Size = new System.Drawing.Size(59, 20);
            this.tsmiComm.Text = "通讯(&C)";
            // 
            // tsmiSerialPortConcrol
            // 
            this.tsmiSerialPortConcrol.Image = ((System.Drawing.Image)(resources.GetObject("tsmiSerialPortConcrol.Image")));
            this.tsmiSerialPortConcrol.Name = "tsmiSerialPortConcrol";
            this.tsmiSerialPortConcrol.ShortcutKeys = ((System.Windows.Forms.Keys)(((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.Shift)
            | System.Windows.Forms.Keys.C)));
            this.tsmiSerialPortConcrol.Size = new System.Drawing.Size(189, 22);
            this.tsmiSerialPortConcrol.Text = "连接(&O)";
            this.tsmiSerialPortConcrol.ToolTipText = "连接/断开通讯";
            this.tsmiSerialPortConcrol.Click += new System.EventHandler(this.OnCommunicationControl);
            // 
            // toolStripSeparator6
            // 
            this.toolStripSeparator6.Name = "toolStripSeparator6";
            this.toolStripSeparator6.Size = new System.Drawing.Size(186, 6);
            // 
            // tsmiExit
            // 
            this.tsmiExit.Image = global::UTermial.Properties.Resources.ShutDown;
            this.tsmiExit.Name = "tsmiExit";
            this.tsmiExit.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.F4 | System.Windows.Forms.Keys.Alt)));
            this.tsmiExit.Size = new System.Drawing.Size(189, 22);
            this.tsmiExit.Text = "退出(&X)";
            this.tsmiExit.ToolTipText = "退出程序";
            this.tsmiExit.Click += new System.EventHandler(this.OnExit);
            // 
            // tsmiEdit
            // 
            this.tsmiEdit.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiEditCopy,
            this.tsmiEditSelectAll,
            this.toolStripSeparator8,
            this.tsmiFind});
            this.tsmiEdit.Name = "tsmiEdit";
            this.tsmiEdit.Size = new System.Drawing.Size(59, 20);
            this.tsmiEdit.Text = "编辑(&E)";
            // 
            // tsmiEditCopy
            // 
            this.tsmiEditCopy.Image = global::UTermial.Properties.Resources.CopyHS;
            this.tsmiEditCopy.Name = "tsmiEditCopy";
            this.tsmiEditCopy.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.C)));
            this.tsmiEditCopy.Size = new System.Drawing.Size(171, 22);
            this.tsmiEditCopy.Text = "复制(&C)";
            this.tsmiEditCopy.Click += new System.EventHandler(this.OnEditCopy);
            // 
            // tsmiEditSelectAll
            // 
            this.tsmiEditSelectAll.Name = "tsmiEditSelectAll";
            this.tsmiEditSelectAll.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.A)));
            this.tsmiEditSelectAll.Size = new System.Drawing.Size(171, 22);
            this.tsmiEditSelectAll.Text = "全选(&A)";
            this.tsmiEditSelectAll.Click += new System.EventHandler(this.OnEditSelectAll);
            // 
            // toolStripSeparator8
            // 
            this.toolStripSeparator8.Name = "toolStripSeparator8";
            this.toolStripSeparator8.Size = new System.Drawing.Size(168, 6);
            // 
            // tsmiFind
            // 
            this.tsmiFind.Image = global::UTermial.Properties.Resources.FindHS;
            this.tsmiFind.Name = "tsmiFind";
            this.tsmiFind.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.F)));
            this.tsmiFind.Size = new System.Drawing.Size(171, 22);
            this.tsmiFind.Text = "查找(&F)...";
            this.tsmiFind.Click += new System.EventHandler(this.OnEditFind);
            // 
            // tsmiView
            // 
            this.tsmiView.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiViewToolBar,
            this.tsmiViewControlPanToolsBar,
            this.tsmiViewStatusBar,
            this.toolStripSeparator1,
            this.tsmiViewPortConfigurePanel,
            this.tsmiViewPortConfigureMode,
            this.toolStripSeparator5,
            this.tsmiViewAsciiSetup,
            this.toolStripSeparator3,
            this.tsmiFont,
            this.tsmiBinaryDisplay,
            this.tsmiPauseDataDisplay,
            this.tsmiClearScreen,
            this.toolStripSeparator2,
            this.tsmiTopmost});
            this.tsmiView.Name = "tsmiView";
            this.tsmiView.Size = new System.Drawing.Size(59, 20);
            this.tsmiView.Text = "查看(&V)";
            // 
            // tsmiViewToolBar
            // 
            this.tsmiViewToolBar.Name = "tsmiViewToolBar";
            this.tsmiViewToolBar.Size = new System.Drawing.Size(189, 22);
            this.tsmiViewToolBar.Text = "工具栏(&T)";
            this.tsmiViewToolBar.ToolTipText = "显示/隐藏工具栏";
            this.tsmiViewToolBar.Click += new System.EventHandler(this.OnDisplayControl);
            // 
            // tsmiViewControlPanToolsBar
            // 
            this.tsmiViewControlPanToolsBar.Name = "tsmiViewControlPanToolsBar";
            this.tsmiViewControlPanToolsBar.Size = new System.Drawing.Size(189, 22);
            this.tsmiViewControlPanToolsBar.Text = "控制面板工具栏(&C)";
            this.tsmiViewControlPanToolsBar.ToolTipText = "显示/隐藏控制面板工具栏";
            this.tsmiViewControlPanToolsBar.Click += new System.EventHandler(this.OnDisplayControl);
            // 
            // tsmiViewStatusBar
            // 
            this.tsmiViewStatusBar.Name = "tsmiViewStatusBar";
            this.tsmiViewStatusBar.Size = new System.Drawing.Size(189, 22);
            this.tsmiViewStatusBar.Text = "状态栏(&S)";
            this.tsmiViewStatusBar.ToolTipText = "显示/隐藏状态栏";
            this.tsmiViewStatusBar.Click += new System.EventHandler(this.OnDisplayControl);
            // 
            // toolStripSeparator1
            // 
            this.toolStripSeparator1.Name = "toolStripSeparator1";
            this.toolStripSeparator1.Size = new System.Drawing.Size(186, 6);
            // 
            // tsmiViewPortConfigurePanel
            // 
            this.tsmiViewPortConfigurePanel.Image = global::UTermial.Properties.Resources.port;
            this.tsmiViewPortConfigurePanel.Name = "tsmiViewPortConfigurePanel";
            this.tsmiViewPortConfigurePanel.Size = new System.Drawing.Size(189, 22);
            this.tsmiViewPortConfigurePanel.Text = "端口设置(&C)";
            this.tsmiViewPortConfigurePanel.ToolTipText = "显示端口设置控制面板";
            this.tsmiViewPortConfigurePanel.Click += new System.EventHandler(this.OnDisplayControl);
            // 
            // tsmiViewPortConfigureMode
            // 
            this.tsmiViewPortConfigureMode.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiPortConfigurePanel});
            this.tsmiViewPortConfigureMode.Name = "tsmiViewPortConfigureMode";
            this.tsmiViewPortConfigureMode.Size = new System.Drawing.Size(189, 22);
            this.tsmiViewPortConfigureMode.Text = "端口设置模式";
            // 
            // tsmiPortConfigurePanel
            // 
            this.tsmiPortConfigurePanel.Name = "tsmiPortConfigurePanel";
            this.tsmiPortConfigurePanel.Size = new System.Drawing.Size(112, 22);
            this.tsmiPortConfigurePanel.Text = "高级(&A)";
            this.tsmiPortConfigurePanel.Click += new System.EventHandler(this.OnDisplayControl);
            // 
            // toolStripSeparator5
            // 
            this.toolStripSeparator5.Name = "toolStripSeparator5";
            this.toolStripSeparator5.Size = new System.Drawing.Size(186, 6);
            // 
            // tsmiViewAsciiSetup
            // 
            this.tsmiViewAsciiSetup.Image = global::UTermial.Properties.Resources.compareversionsHS;
            this.tsmiViewAsciiSetup.Name = "tsmiViewAsciiSetup";
            this.tsmiViewAsciiSetup.Size = new System.Drawing.Size(189, 22);
            this.tsmiViewAsciiSetup.Text = "&ASCII 码设置";
            this.tsmiViewAsciiSetup.ToolTipText = "ASCII 码设置参数";
            this.tsmiViewAsciiSetup.Click += new System.EventHandler(this.OnDisplayControl);
            // 
            // toolStripSeparator3
            // 
            this.toolStripSeparator3.Name = "toolStripSeparator3";
            this.toolStripSeparator3.Size = new System.Drawing.Size(186, 6);
            // 
            // tsmiFont
            // 
            this.tsmiFont.Image = global::UTermial.Properties.Resources.FontDialogHS;
            this.tsmiFont.Name = "tsmiFont";
            this.tsmiFont.Size = new System.Drawing.Size(189, 22);
            this.tsmiFont.Text = "字体(&F)...";
            this.tsmiFont.ToolTipText = "设置终端显示字体";
            this.tsmiFont.Click += new System.EventHandler(this.OnSetupFont);
            // 
            // tsmiBinaryDisplay
            // 
            this.tsmiBinaryDisplay.Name = "tsmiBinaryDisplay";
            this.tsmiBinaryDisplay.Size = new System.Drawing.Size(189, 22);
            this.tsmiBinaryDisplay.Text = "十六进制(&H)";
            this.tsmiBinaryDisplay.Click += new System.EventHandler(this.OnDisplayControl);
            // 
            // tsmiPauseDataDisplay
            // 
            this.tsmiPauseDataDisplay.Image = global::UTermial.Properties.Resources.BreakpointHS;
            this.tsmiPauseDataDisplay.Name = "tsmiPauseDataDisplay";
            this.tsmiPauseDataDisplay.ShortcutKeys = ((System.Windows.Forms.Keys)(((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.Shift)
            | System.Windows.Forms.Keys.P)));
            this.tsmiPauseDataDisplay.Size = new System.Drawing.Size(189, 22);
            this.tsmiPauseDataDisplay.Text = "暂停(&P)";
            this.tsmiPauseDataDisplay.Click += new System.EventHandler(this.OnDisplayControl);
            // 
            // tsmiClearScreen
            // 
            this.tsmiClearScreen.Image = global::UTermial.Properties.Resources.DeleteHS;
            this.tsmiClearScreen.Name = "tsmiClearScreen";
            this.tsmiClearScreen.ShortcutKeys = ((System.Windows.Forms.Keys)(((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.Shift)
            | System.Windows.Forms.Keys.E)));
            this.tsmiClearScreen.Size = new System.Drawing.Size(189, 22);
            this.tsmiClearScreen.Text = "清屏(&E)";
            this.tsmiClearScreen.Click += new System.EventHandler(this.OnClearScreen);
            // 
            // toolStripSeparator2
            // 
            this.toolStripSeparator2.Name = "toolStripSeparator2";
            this.toolStripSeparator2.Size = new System.Drawing.Size(186, 6);
            // 
            // tsmiTopmost
            // 
            this.tsmiTopmost.Image = global::UTermial.Properties.Resources.toggle_2;
            this.tsmiTopmost.Name = "tsmiTopmost";
            this.tsmiTopmost.Size = new System.Drawing.Size(189, 22);
            this.tsmiTopmost.Text = "窗口置顶(&U)";
            this.tsmiTopmost.ToolTipText = "显示窗口最顶层";
            this.tsmiTopmost.Click += new System.EventHandler(this.OnDisplayControl);
            // 
            // tsmiData
            // 
            this.tsmiData.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiCaptionConfigure,
            this.tsmiCaptioning,
            this.toolStripSeparator10,
            this.tsmiDownload});
            this.tsmiData.Name = "tsmiData";
            this.tsmiData.Size = new System.Drawing.Size(59, 20);
            this.tsmiData.Text = "数据(&D)";
            // 
            // tsmiCaptionConfigure
            // 
            this.tsmiCaptionConfigure.Name = "tsmiCaptionConfigure";
            this.tsmiCaptionConfigure.Size = new System.Drawing.Size(154, 22);
            this.tsmiCaptionConfigure.Text = "捕捉设置(&C)...";
            this.tsmiCaptionConfigure.ToolTipText = "设置包含终端所有传入数据的跟踪捕捉参数";
            this.tsmiCaptionConfigure.Click += new System.EventHandler(this.tsmiCaptionConfigure_Click);
            // 
            // tsmiCaptioning
            // 
            this.tsmiCaptioning.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiCaptionStart,
            this.tsmiCaptionPause,
            this.tsmiCaptionContinue});
            this.tsmiCaptioning.Name = "tsmiCaptioning";
            this.tsmiCaptioning.Size = new System.Drawing.Size(154, 22);
            this.tsmiCaptioning.Text = "捕捉";
            this.tsmiCaptioning.ToolTipText = "捕捉操作";
            // 
            // tsmiCaptionStart
            // 
            this.tsmiCaptionStart.Name = "tsmiCaptionStart";
            this.tsmiCaptionStart.Size = new System.Drawing.Size(112, 22);
            this.tsmiCaptionStart.Text = "开始(&S)";
            this.tsmiCaptionStart.Click += new System.EventHandler(this.OnCaptionDataOperate);
            // 
            // tsmiCaptionPause
            // 
            this.tsmiCaptionPause.Name = "tsmiCaptionPause";
            this.tsmiCaptionPause.Size = new System.Drawing.Size(112, 22);
            this.tsmiCaptionPause.Text = "暂停(&P)";
            this.tsmiCaptionPause.Click += new System.EventHandler(this.OnCaptionDataOperate);
            // 
            // tsmiCaptionContinue
            // 
            this.tsmiCaptionContinue.Name = "tsmiCaptionContinue";
            this.tsmiCaptionContinue.Size = new System.Drawing.Size(112, 22);
            this.tsmiCaptionContinue.Text = "继续(&C)";
            this.tsmiCaptionContinue.Click += new System.EventHandler(this.OnCaptionDataOperate);
            // 
            // toolStripSeparator10
            // 
            this.toolStripSeparator10.Name = "toolStripSeparator10";
            this.toolStripSeparator10.Size = new System.Drawing.Size(151, 6);
            // 
            // tsmiDownload
            // 
            this.tsmiDownload.Image = global::UTermial.Properties.Resources.download;
            this.tsmiDownload.Name = "tsmiDownload";
            this.tsmiDownload.Size = new System.Drawing.Size(154, 22);
            this.tsmiDownload.Text = "下载";
            this.tsmiDownload.Click += new System.EventHandler(this.OnDownloadFile);
            // 
            // tsmiHelp
            // 
            this.tsmiHelp.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiHelpAbout});
            this.tsmiHelp.Name = "tsmiHelp";
            this.tsmiHelp.Size = new System.Drawing.Size(59, 20);
            this.tsmiHelp.Text = "帮助(&H)";
            // 
            // tsmiHelpAbout
            // 
            this.tsmiHelpAbout.Name = "tsmiHelpAbout";
            this.tsmiHelpAbout.Size = new System.Drawing.Size(130, 22);
            this.tsmiHelpAbout.Text = "关于(&A)...";
            this.tsmiHelpAbout.Click += new System.EventHandler(this.OnHelpAbout);
            // 
            // toolStripContainer1
            // 
            this.toolStripContainer1.BottomToolStripPanel.Controls.Add(this.statusStrip1);
            this.toolStripContainer1.ContentPanel.Controls.Add(this.panel2);
            this.toolStripContainer1.ContentPanel.Controls.Add(this.splitter1);
            this.toolStripContainer1.ContentPanel.Controls.Add(this.toolWindowHost1);
            this.toolStripContainer1.ContentPanel.Size = new System.Drawing.Size(751, 411);
            this.toolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.toolStripContainer1.Location = new System.Drawing.Point(0, 24);
            this.toolStripContainer1.Name = "toolStripContainer1";
            this.toolStripContainer1.Size = new System.Drawing.Size(751, 461);
            this.toolStripContainer1.TabIndex = 1;
            this.toolStripContainer1.Text = "toolStripContainer1";
            // 
            // toolStripContainer1.TopToolStripPanel
            // 
            this.toolStripContainer1.TopToolStripPanel.Controls.Add(this.tseToolsBar);
            // 
            // statusStrip1
            // 
            this.statusStrip1.Dock = System.Windows.Forms.DockStyle.None;
            this.statusStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.toolStripSplitButton1,
            this.tsslMessage,
            this.tsslPortConfigure,
            this.tsslAuthor});
            this.statusStrip1.Location = new System.Drawing.Point(0, 0);
            this.statusStrip1.Name = "statusStrip1";
            this.statusStrip1.Size = new System.Drawing.Size(751, 25);
            this.statusStrip1.TabIndex = 0;
            this.statusStrip1.Text = "statusStrip1";
            // 
            // toolStripSplitButton1
            // 
            this.toolStripSplitButton1.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiResetTimeCounter,
            this.tsmiResetCounter});
            this.toolStripSplitButton1.Name = "toolStripSplitButton1";
            this.toolStripSplitButton1.Size = new System.Drawing.Size(42, 23);
            this.toolStripSplitButton1.Text = "高级";
            // 
            // tsmiResetTimeCounter
            // 
            this.tsmiResetTimeCounter.Image = global::UTermial.Properties.Resources.ExpirationHS;
            this.tsmiResetTimeCounter.Name = "tsmiResetTimeCounter";
            this.tsmiResetTimeCounter.Size = new System.Drawing.Size(148, 22);
            this.tsmiResetTimeCounter.Text = "复位计时器(&T)";
            this.tsmiResetTimeCounter.Click += new System.EventHandler(this.OnResetCounter);
            // 
            // tsmiResetCounter
            // 
            this.tsmiResetCounter.Image = global::UTermial.Properties.Resources.CalculatorHS;
            this.tsmiResetCounter.Name = "tsmiResetCounter";
            this.tsmiResetCounter.Size = new System.Drawing.Size(148, 22);
            this.tsmiResetCounter.Text = "复位计数器(&C)";
            this.tsmiResetCounter.Click += new System.EventHandler(this.OnResetCounter);
            // 
            // tsslMessage
            // 
            this.tsslMessage.AutoSize = false;
            this.tsslMessage.AutoToolTip = true;
            this.tsslMessage.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All;
            this.tsslMessage.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter;
            this.tsslMessage.DoubleClickEnabled = true;
            this.tsslMessage.Image = global::UTermial.Properties.Resources.RadialChartHS;
            this.tsslMessage.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.tsslMessage.Margin = new System.Windows.Forms.Padding(0, 3, 1, 2);
            this.tsslMessage.Name = "tsslMessage";
            this.tsslMessage.Size = new System.Drawing.Size(448, 20);
            this.tsslMessage.Spring = true;
            this.tsslMessage.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            // 
            // tsslPortConfigure
            // 
            this.tsslPortConfigure.AutoSize = false;
            this.tsslPortConfigure.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All;
            this.tsslPortConfigure.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter;
            this.tsslPortConfigure.Image = ((System.Drawing.Image)(resources.GetObject("tsslPortConfigure.Image")));
            this.tsslPortConfigure.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.tsslPortConfigure.Margin = new System.Windows.Forms.Padding(1, 3, 1, 2);
            this.tsslPortConfigure.Name = "tsslPortConfigure";
            this.tsslPortConfigure.Size = new System.Drawing.Size(140, 20);
            // 
            // tsslAuthor
            // 
            this.tsslAuthor.AutoSize = false;
            this.tsslAuthor.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All;
            this.tsslAuthor.BorderStyle = System.Windows.Forms.Border3DStyle.SunkenOuter;
            this.tsslAuthor.DoubleClickEnabled = true;
            this.tsslAuthor.Image = global::UTermial.Properties.Resources.m16;
            this.tsslAuthor.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.tsslAuthor.Margin = new System.Windows.Forms.Padding(1, 3, 2, 2);
            this.tsslAuthor.Name = "tsslAuthor";
            this.tsslAuthor.Size = new System.Drawing.Size(100, 20);
            this.tsslAuthor.Text = "QQ: 10000001";
            this.tsslAuthor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
            this.tsslAuthor.ToolTipText = "Emial:user@mail.example";
            this.tsslAuthor.DoubleClick += new System.EventHandler(this.OnHelpAbout);
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.tbTerminalData);
            this.panel2.Controls.Add(this.splitter2);
            this.panel2.Controls.Add(this.toolWindowHost2);
            this.panel2.Dock = System.Windows.Forms.DockStyle.Fill;
            this.panel2.Location = new System.Drawing.Point(0, 0);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(469, 411);
            this.panel2.TabIndex = 11;
            // 
            // tbTerminalData
            // 
            this.tbTerminalData.AcceptsTab = true;
            this.tbTerminalData.BackColor = System.Drawing.Color.White;
            this.tbTerminalData.ContextMenuStrip = this.contextMenuStrip1;
            this.tbTerminalData.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tbTerminalData.Font = new System.Drawing.Font("宋体", 9F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tbTerminalData.HideSelection = false;
            this.tbTerminalData.Location = new System.Drawing.Point(0, 0);
            this.tbTerminalData.Multiline = true;
            this.tbTerminalData.Name = "tbTerminalData";
            this.tbTerminalData.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.tbTerminalData.Size = new System.Drawing.Size(469, 249);
            this.tbTerminalData.TabIndex = 2;
            this.tbTerminalData.WordWrap = false;
            this.tbTerminalData.KeyDown += new System.Windows.Forms.KeyEventHandler(this.textBox1_KeyDown);
            this.tbTerminalData.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.textBox1_KeyPress);
            // 
            // contextMenuStrip1
            // 
            this.contextMenuStrip1.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiCMCopy,
            this.tsmiCMSelectAll,
            this.toolStripSeparator4,
            this.tsmiCMFind,
            this.toolStripSeparator7,
            this.tsmiCMFont,
            this.tsmiCMBinaryDisplay,
            this.tsmiCMPauseDataDisplay,
            this.tsmiCMClearScreen});
            this.contextMenuStrip1.Name = "contextMenuStrip1";
            this.contextMenuStrip1.Size = new System.Drawing.Size(190, 170);
            // 
            // tsmiCMCopy
            // 
            this.tsmiCMCopy.Image = global::UTermial.Properties.Resources.CopyHS;
            this.tsmiCMCopy.Name = "tsmiCMCopy";
            this.tsmiCMCopy.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.C)));
            this.tsmiCMCopy.Size = new System.Drawing.Size(189, 22);
            this.tsmiCMCopy.Text = "复制(&C)";
            this.tsmiCMCopy.Click += new System.EventHandler(this.OnEditCopy);
            // 
            // tsmiCMSelectAll
            // 
            this.tsmiCMSelectAll.Name = "tsmiCMSelectAll";
            this.tsmiCMSelectAll.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.A)));
            this.tsmiCMSelectAll.Size = new System.Drawing.Size(189, 22);
            this.tsmiCMSelectAll.Text = "全选(&A)";
            this.tsmiCMSelectAll.Click += new System.EventHandler(this.OnEditSelectAll);
            // 
            // toolStripSeparator4
            // 
            this.toolStripSeparator4.Name = "toolStripSeparator4";
            this.toolStripSeparator4.Size = new System.Drawing.Size(186, 6);
            // 
            // tsmiCMFind
            // 
            this.tsmiCMFind.Image = global::UTermial.Properties.Resources.FindHS;
            this.tsmiCMFind.Name = "tsmiCMFind";
            this.tsmiCMFind.ShortcutKeys = ((System.Windows.Forms.Keys)((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.F)));
            this.tsmiCMFind.Size = new System.Drawing.Size(189, 22);
            this.tsmiCMFind.Text = "查找(&F)...";
            this.tsmiCMFind.Click += new System.EventHandler(this.OnEditFind);
            // 
            // toolStripSeparator7
            // 
            this.toolStripSeparator7.Name = "toolStripSeparator7";
            this.toolStripSeparator7.Size = new System.Drawing.Size(186, 6);
            // 
            // tsmiCMFont
            // 
            this.tsmiCMFont.Image = global::UTermial.Properties.Resources.FontDialogHS;
            this.tsmiCMFont.Name = "tsmiCMFont";
            this.tsmiCMFont.Size = new System.Drawing.Size(189, 22);
            this.tsmiCMFont.Text = "字体(&F)...";
            this.tsmiCMFont.ToolTipText = "设置终端显示字体";
            this.tsmiCMFont.Click += new System.EventHandler(this.OnSetupFont);
            // 
            // tsmiCMBinaryDisplay
            // 
            this.tsmiCMBinaryDisplay.Name = "tsmiCMBinaryDisplay";
            this.tsmiCMBinaryDisplay.Size = new System.Drawing.Size(189, 22);
            this.tsmiCMBinaryDisplay.Text = "十六进制(&H)";
            this.tsmiCMBinaryDisplay.Click += new System.EventHandler(this.OnDisplayControl);
            // 
            // tsmiCMPauseDataDisplay
            // 
            this.tsmiCMPauseDataDisplay.Image = global::UTermial.Properties.Resources.BreakpointHS;
            this.tsmiCMPauseDataDisplay.Name = "tsmiCMPauseDataDisplay";
            this.tsmiCMPauseDataDisplay.ShortcutKeys = ((System.Windows.Forms.Keys)(((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.Shift)
            | System.Windows.Forms.Keys.P)));
            this.tsmiCMPauseDataDisplay.Size = new System.Drawing.Size(189, 22);
            this.tsmiCMPauseDataDisplay.Text = "暂停(&P)";
            this.tsmiCMPauseDataDisplay.Click += new System.EventHandler(this.OnDisplayControl);
            // 
            // tsmiCMClearScreen
            // 
            this.tsmiCMClearScreen.Image = global::UTermial.Properties.Resources.DeleteHS;
            this.tsmiCMClearScreen.Name = "tsmiCMClearScreen";
            this.tsmiCMClearScreen.ShortcutKeys = ((System.Windows.Forms.Keys)(((System.Windows.Forms.Keys.Control | System.Windows.Forms.Keys.Shift)
            | System.Windows.Forms.Keys.E)));
            this.tsmiCMClearScreen.Size = new System.Drawing.Size(189, 22);
            this.tsmiCMClearScreen.Text = "清屏(&E)";
            this.tsmiCMClearScreen.Click += new System.EventHandler(this.OnClearScreen);
            // 
            // splitter2
            // 
            this.splitter2.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.splitter2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.splitter2.Location = new System.Drawing.Point(0, 249);
            this.splitter2.MinSize = 160;
            this.splitter2.Name = "splitter2";
            this.splitter2.Size = new System.Drawing.Size(469, 2);
            this.splitter2.TabIndex = 1;
            this.splitter2.TabStop = false;
            // 
            // toolWindowHost2
            // 
            this.toolWindowHost2.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.toolWindowHost2.Location = new System.Drawing.Point(0, 251);
            this.toolWindowHost2.Name = "toolWindowHost2";
            this.toolWindowHost2.Size = new System.Drawing.Size(469, 160);
            this.toolWindowHost2.TabIndex = 1;
            // 
            // splitter1
            // 
            this.splitter1.BackColor = System.Drawing.SystemColors.ControlLightLight;
            this.splitter1.Dock = System.Windows.Forms.DockStyle.Right;
            this.splitter1.Location = new System.Drawing.Point(469, 0);
            this.splitter1.MinSize = 280;
            this.splitter1.Name = "splitter1";
            this.splitter1.Size = new System.Drawing.Size(2, 411);
            this.splitter1.TabIndex = 1;
            this.splitter1.TabStop = false;
            // 
            // toolWindowHost1
            // 
            this.toolWindowHost1.Dock = System.Windows.Forms.DockStyle.Right;
            this.toolWindowHost1.Location = new System.Drawing.Point(471, 0);
            this.toolWindowHost1.Name = "toolWindowHost1";
            this.toolWindowHost1.Size = new System.Drawing.Size(280, 411);
            this.toolWindowHost1.TabIndex = 2;
            // 
            // tseControlPanelToolsBar
            // 
            this.tseControlPanelToolsBar.Dock = System.Windows.Forms.DockStyle.None;
            this.tseControlPanelToolsBar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsbViewPortConfigurePanel,
            this.tsbDownload,
            this.tsbAsciiSetup});
            this.tseControlPanelToolsBar.Location = new System.Drawing.Point(288, 24);
            this.tseControlPanelToolsBar.Name = "tseControlPanelToolsBar";
            this.tseControlPanelToolsBar.Size = new System.Drawing.Size(245, 25);
            this.tseControlPanelToolsBar.TabIndex = 1;
            this.tseControlPanelToolsBar.TabStop = true;
            this.tseControlPanelToolsBar.Text = "控制面板工具栏";
            // 
            // tsbViewPortConfigurePanel
            // 
            this.tsbViewPortConfigurePanel.Image = ((System.Drawing.Image)(resources.GetObject("tsbViewPortConfigurePanel.Image")));
            this.tsbViewPortConfigurePanel.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbViewPortConfigurePanel.Name = "tsbViewPortConfigurePanel";
            this.tsbViewPortConfigurePanel.Size = new System.Drawing.Size(73, 22);
            this.tsbViewPortConfigurePanel.Text = "端口设置";
            this.tsbViewPortConfigurePanel.ToolTipText = "显示端口设置面板";
            this.tsbViewPortConfigurePanel.Click += new System.EventHandler(this.OnDisplayControl);
            // 
            // tsbDownload
            // 
            this.tsbDownload.Image = global::UTermial.Properties.Resources.download;
            this.tsbDownload.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbDownload.Name = "tsbDownload";
            this.tsbDownload.Size = new System.Drawing.Size(49, 22);
            this.tsbDownload.Text = "下载";
            this.tsbDownload.ToolTipText = "显示下载文件面板";
            this.tsbDownload.Click += new System.EventHandler(this.OnDownloadFile);
            // 
            // tsbAsciiSetup
            // 
            this.tsbAsciiSetup.Image = global::UTermial.Properties.Resources.compareversionsHS;
            this.tsbAsciiSetup.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbAsciiSetup.Name = "tsbAsciiSetup";
            this.tsbAsciiSetup.Size = new System.Drawing.Size(97, 22);
            this.tsbAsciiSetup.Text = "ASCII 码设置";
            this.tsbAsciiSetup.ToolTipText = "ASCII 码设置参数";
            this.tsbAsciiSetup.Click += new System.EventHandler(this.OnDisplayControl);
            // 
            // tseToolsBar
            // 
            this.tseToolsBar.Dock = System.Windows.Forms.DockStyle.None;
            this.tseToolsBar.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsbSerialPortConcrol,
            this.toolStripSeparator11,
            this.tsbFont,
            this.tsbBinaryDisplay,
            this.tsbPauseDataDisplay,
            this.tsbClearScreen});
            this.tseToolsBar.Location = new System.Drawing.Point(3, 0);
            this.tseToolsBar.Name = "tseToolsBar";
            this.tseToolsBar.Size = new System.Drawing.Size(285, 25);
            this.tseToolsBar.TabIndex = 0;
            this.tseToolsBar.TabStop = true;
            this.tseToolsBar.Text = "工具栏";
            // 
            // tsbSerialPortConcrol
            // 
            this.tsbSerialPortConcrol.Image = ((System.Drawing.Image)(resources.GetObject("tsbSerialPortConcrol.Image")));
            this.tsbSerialPortConcrol.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbSerialPortConcrol.Name = "tsbSerialPortConcrol";
            this.tsbSerialPortConcrol.Size = new System.Drawing.Size(49, 22);
            this.tsbSerialPortConcrol.Text = "连接";
            this.tsbSerialPortConcrol.ToolTipText = "连接/断开通讯";
            this.tsbSerialPortConcrol.Click += new System.EventHandler(this.OnCommunicationControl);
            // 
            // toolStripSeparator11
            // 
            this.toolStripSeparator11.Name = "toolStripSeparator11";
            this.toolStripSeparator11.Size = new System.Drawing.Size(6, 25);
            // 
            // tsbFont
            // 
            this.tsbFont.Image = global::UTermial.Properties.Resources.FontDialogHS;
            this.tsbFont.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbFont.Name = "tsbFont";
            this.tsbFont.Size = new System.Drawing.Size(49, 22);
            this.tsbFont.Text = "字体";
            this.tsbFont.ToolTipText = "设置终端显示字体";
            this.tsbFont.Click += new System.EventHandler(this.OnSetupFont);
            // 
            // tsbBinaryDisplay
            // 
            this.tsbBinaryDisplay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text;
            this.tsbBinaryDisplay.Image = ((System.Drawing.Image)(resources.GetObject("tsbBinaryDisplay.Image")));
            this.tsbBinaryDisplay.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbBinaryDisplay.Name = "tsbBinaryDisplay";
            this.tsbBinaryDisplay.Size = new System.Drawing.Size(57, 22);
            this.tsbBinaryDisplay.Text = "十六进制";
            this.tsbBinaryDisplay.ToolTipText = "十六进制显示终端数据";
            this.tsbBinaryDisplay.Click += new System.EventHandler(this.OnDisplayControl);
            // 
            // tsbPauseDataDisplay
            // 
            this.tsbPauseDataDisplay.Image = global::UTermial.Properties.Resources.BreakpointHS;
            this.tsbPauseDataDisplay.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbPauseDataDisplay.Name = "tsbPauseDataDisplay";
            this.tsbPauseDataDisplay.Size = new System.Drawing.Size(49, 22);
            this.tsbPauseDataDisplay.Text = "暂停";
            this.tsbPauseDataDisplay.ToolTipText = "暂停/继续显示终端数据";
            this.tsbPauseDataDisplay.Click += new System.EventHandler(this.OnDisplayControl);
            // 
            // tsbClearScreen
            // 
            this.tsbClearScreen.Image = global::UTermial.Properties.Resources.DeleteHS;
            this.tsbClearScreen.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbClearScreen.Name = "tsbClearScreen";
            this.tsbClearScreen.Size = new System.Drawing.Size(49, 22);
            this.tsbClearScreen.Text = "清屏";
            this.tsbClearScreen.ToolTipText = "清空显示区域中的数据";
            this.tsbClearScreen.Click += new System.EventHandler(this.OnClearScreen);
            // 
            // serialPort1
            // 
            this.serialPort1.DataReceived += new System.IO.Ports.SerialDataReceivedEventHandler(this.serialPort1_DataReceived);
            this.serialPort1.ErrorReceived += new System.IO.Ports.SerialErrorReceivedEventHandler(this.serialPort1_ErrorReceived);
            // 
            // SupperUartTermial
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(751, 485);
            this.Controls.Add(this.tseControlPanelToolsBar);
            this.Controls.Add(this.toolStripContainer1);
            this.Controls.Add(this.menuStrip1);
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MinimumSize = new System.Drawing.Size(300, 200);
            this.Name = "SupperUartTermial";
            this.Text = "超级串口终端调试器 V1.2";
            this.menuStrip1.ResumeLayout(false);
            this.menuStrip1.PerformLayout();
            this.toolStripContainer1.BottomToolStripPanel.ResumeLayout(false);
            this.toolStripContainer1.BottomToolStripPanel.PerformLayout();
            this.toolStripContainer1.ContentPanel.ResumeLayout(false);
            this.toolStripContainer1.TopToolStripPanel.ResumeLayout(false);
            this.toolStripContainer1.TopToolStripPanel.PerformLayout();
            this.toolStripContainer1.ResumeLayout(false);
            this.toolStripContainer1.PerformLayout();
            this.statusStrip1.ResumeLayout(false);
            this.statusStrip1.PerformLayout();
            this.panel2.ResumeLayout(false);
            this.panel2.PerformLayout();
            this.contextMenuStrip1.ResumeLayout(false);
            this.tseControlPanelToolsBar.ResumeLayout(false);
            this.tseControlPanelToolsBar.PerformLayout();
            this.tseToolsBar.ResumeLayout(false);
            this.tseToolsBar.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion



    }
}
