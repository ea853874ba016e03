/*
 * Docked tool panel that lets the user pick a file, shows its size and dates, and sends it over
 * the serial port it was given. Browsing fills the file list and enables Download. Download checks
 * the port, optionally writes a terminal command, then runs a DownLoadDialog modally, either raw
 * or over XMODEM. The Downloading flag is true only while that dialog is open.
 */
using System;
using System.IO;
using System.IO.Ports;
using System.IO.Compression;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using UTermial.Properties ;

namespace UTermial.DownLoad
{
	class DownloadPanel : System.Windows.Forms.UserControl, Tech.Windows.Forms.IToolWindow
	{
		Tech.Windows.Forms.PanelEx panelEx1;
		/// <summary>
		/// This field is null until the port-taking constructor or the SerialPort property sets it,
		/// so OnDownLoadFile must reject null as well as closed.
		/// </summary>
		private SerialPort serialPort1 = null;
		private System.Windows.Forms.TextBox tbAccessionalCommand;
		private System.Windows.Forms.CheckBox cbAccessional;
		private System.Windows.Forms.Button bnDownload;
		private System.Windows.Forms.Button bnBrowseFile;
		private System.Windows.Forms.ComboBox cbFileNames;
		private System.Windows.Forms.Label label3;
		private System.Windows.Forms.OpenFileDialog openFileDialog1;
		private System.Windows.Forms.Label lbSelectedFileName;
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.CheckBox cbXmodem;
		private System.ComponentModel.IContainer components = null;

		public DownloadPanel()
		{
			InitializeComponent();

			// The list is DropDownList, so its text can only come from entries added by
			// OnOpenFile, which is also what enables this button.
			this.bnDownload.Enabled = false ;
		}

		/// <summary>
		/// Chains to the default constructor so the controls exist before the port is stored.
		/// </summary>
		public DownloadPanel(SerialPort serialPort): this()
		{
			this.serialPort1 = serialPort ;
		}

		/// <summary>
		/// 传输对话框运行期间为 true: 这时终端把端口收到的字节留给对话框。
		/// </summary>
		internal bool Downloading { get ; private set ; }

		/// <summary>
		/// 停靠面板的名字
		/// </summary>
		public string Name
		{
			get
			{
				return "文件下载" ;
			}
			// Assignments are discarded, so the caption is fixed.
			set
			{
			}
		}

		/// <summary>
		/// 最小的尺寸
		/// </summary>
		public override System.Drawing.Size MinimumSize
		{
			get
			{
				return new Size(184, 172) ;
			}
			// Assignments are discarded, so the minimum size stays 184 by 172.
			set
			{
			}
		}

		[DefaultValue(null)]
		public SerialPort SerialPort
		{
			get
			{
				return this.serialPort1 ;
			}
			set
			{
				this.serialPort1 = value ;
			}
		}

		#region IToolWindow 成员

		/// <summary>
		/// 运行时的视图对象
		/// </summary>
		[Browsable(false)]
		public System.Windows.Forms.UserControl View
		{
			get
			{
				return this ;
			}
		}

		/// <summary>
		/// 面板的说明
		/// </summary>
		[Browsable(false)]
		public string Description
		{
			get
			{
				return "下载文件" ;
			}
		}

		/// <summary>
		/// 停靠面板的图标
		/// </summary>
		[Browsable(false)]
		public Image Image
		{
			get
			{
				return Resources.download ;
			}
		}
		
		#endregion IToolWindow 成员

		/// <summary>
		/// 选择文件
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void OnOpenFile(object sender, System.EventArgs e)
		{
			if(this.openFileDialog1.ShowDialog() == DialogResult.OK)
			{
				string fileName = this.openFileDialog1.FileName ;
				// New paths go to the top, and the drop-down only ever widens to fit the longest
				// path measured in the combo box's font.
				if(!this.cbFileNames.Items.Contains(fileName))
				{
					this.cbFileNames.Items.Insert(0, fileName) ;
					using(Graphics graphics = Graphics.FromHwnd(this.cbFileNames.Handle))
					{
						int maxWidth = graphics.MeasureString(fileName, this.cbFileNames.Font).ToSize().Width ;
						if(maxWidth > this.cbFileNames.DropDownWidth)
						{
							this.cbFileNames.DropDownWidth = maxWidth ;
						}
					}					
				}

				// IndexOf also finds an entry already listed, so picking it again reselects it,
				// and that raises SelectedIndexChanged to refresh the info label.
				this.cbFileNames.SelectedIndex = this.cbFileNames.Items.IndexOf(fileName) ;
				this.bnDownload.Enabled = this.cbFileNames.SelectedIndex != -1 ;
			}
		}

		/// <summary>
		/// 下载文件
		/// </summary>
		/// <param name="sender"></param>
		/// <param name="e"></param>
		private void OnDownLoadFile(object sender, System.EventArgs e)
		{
			// A missing port is rejected the same as a closed one.
			if(this.serialPort1 == null || !this.serialPort1.IsOpen)
			{
				MessageBox.Show("串行通讯端口没有打开，不能进行文件传输操作。", "错误", MessageBoxButtons.OK, MessageBoxIcon.Question) ;
				return ;
			}

			if(this.cbFileNames.Text.Length > 0)
			{
				if(File.Exists(this.cbFileNames.Text))
				{
					this.lbSelectedFileName.Text = String.Format("正在下载\n\"{0}\"", this.cbFileNames.Text) ;
					// The command ends with a carriage return and is written before the dialog
					// starts, so the device receives it ahead of any file data.
					if(this.cbAccessional.Checked && this.tbAccessionalCommand.Text.Length > 0)
					{
						//	发送终端命令
						this.serialPort1.Write(String.Format("{0}\r", tbAccessionalCommand.Text)) ;
					}
					DownLoadDialog dlgDownLoad = null ;
					if(this.cbXmodem.Checked)
						dlgDownLoad = new UTermial.DownLoadDialog(this.cbFileNames.Text, this.serialPort1, true) ;	//	通过XMODEM下载
					else
						dlgDownLoad = new UTermial.DownLoadDialog(this.cbFileNames.Text, this.serialPort1) ;				//	直接下载
					// ShowDialog blocks until the transfer dialog closes. A form shown this way is
					// not disposed on close, hence the explicit Dispose.
					this.Downloading = true ;
					dlgDownLoad.ShowDialog(this.ParentForm);	//	传输文件
					dlgDownLoad.Dispose() ;
					this.Downloading = false ;
					this.lbSelectedFileName.Text = "" ;
					// ParentForm is null when the panel is not hosted in a form.
					if(this.ParentForm != null)
					{
						this.ParentForm.Activate()	;
					}
				}
				else
				{
					MessageBox.Show(String.Format("无法打开指定的文件\n\"{0}\"", this.cbFileNames.Text), "错误", MessageBoxButtons.OK) ;
					this.lbSelectedFileName.Text = String.Format("当前文件\"{0}\"不存在", this.cbFileNames.Text) ;
				}
			}
		}

		private void cbFileNames_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			FileInfo fileInfo = new FileInfo(this.cbFileNames.Text) ;
			if(fileInfo.Exists)
			{
				string strLength = String.Format("{0} Bytes", fileInfo.Length) ;
				// For example, 2500 bytes gives "2500 Bytes (2.44 KB)". Exactly 1024 bytes is not
				// over the threshold, so only the byte count is shown.
				if(fileInfo.Length > 1048576)
				{
					strLength = String.Format("{0} Bytes ({1:N} MB)", fileInfo.Length, (float)fileInfo.Length / 1048576) ;
				}
				else if(fileInfo.Length > 1024)
				{
					strLength = String.Format("{0} Bytes ({1:N} KB)", fileInfo.Length, (float)fileInfo.Length / 1024) ;
				}

				this.lbSelectedFileName.Text = String.Format("文 件 名:{0}\n大    小:{1}\n创建时间:{2}\n修改时间:{3}\n目    录:{4} ",
					fileInfo.Name, strLength, fileInfo.CreationTime, fileInfo.LastWriteTime, fileInfo.DirectoryName) ;
			}
			else
			{
				// FullName resolves a relative path against the current directory.
				this.lbSelectedFileName.Text = String.Format("文件:{0}不存在 ", fileInfo.FullName) ;
			}
		}

		#region 组件设计器生成的代码
		/// <summary> 
		/// 清理所有正在使用的资源。
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// The components container also owns panelEx1, because it was constructed with that
			// container.
			if( disposing )
			{
				if(components != null)
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary> 
		/// 设计器支持所需的方法 - 不要使用代码编辑器修改
		/// 此方法的内容。
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.panelEx1 = new Tech.Windows.Forms.PanelEx(this.components);
			this.lbSelectedFileName = new System.Windows.Forms.Label();
			this.label1 = new System.Windows.Forms.Label();
			this.tbAccessionalCommand = new System.Windows.Forms.TextBox();
			this.cbAccessional = new System.Windows.Forms.CheckBox();
			this.bnDownload = new System.Windows.Forms.Button();
			this.bnBrowseFile = new System.Windows.Forms.Button();
			this.cbFileNames = new System.Windows.Forms.ComboBox();
			this.label3 = new System.Windows.Forms.Label();
			this.openFileDialog1 = new System.Windows.Forms.OpenFileDialog();
			this.cbXmodem = new System.Windows.Forms.CheckBox();
			this.panelEx1.SuspendLayout();
			this.SuspendLayout();
			// 
			// panelEx1
			// 
			this.panelEx1.BevelInner = Tech.Windows.Forms.BevelStyles.Flat;
			this.panelEx1.Controls.Add(this.cbXmodem);
			this.panelEx1.Controls.Add(this.lbSelectedFileName);
			this.panelEx1.Controls.Add(this.label1);
			this.panelEx1.Controls.Add(this.tbAccessionalCommand);
			this.panelEx1.Controls.Add(this.cbAccessional);
			this.panelEx1.Controls.Add(this.bnDownload);
			this.panelEx1.Controls.Add(this.bnBrowseFile);
			this.panelEx1.Controls.Add(this.cbFileNames);
			this.panelEx1.Controls.Add(this.label3);
			this.panelEx1.Dock = System.Windows.Forms.DockStyle.Fill;
			this.panelEx1.Location = new System.Drawing.Point(0, 0);
			this.panelEx1.Name = "panelEx1";
			this.panelEx1.Size = new System.Drawing.Size(210, 243);
			this.panelEx1.TabIndex = 16;
			// 
			// lbSelectedFileName
			// 
			this.lbSelectedFileName.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
				| System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.lbSelectedFileName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D;
			this.lbSelectedFileName.Location = new System.Drawing.Point(8, 184);
			this.lbSelectedFileName.Name = "lbSelectedFileName";
			this.lbSelectedFileName.Size = new System.Drawing.Size(194, 52);
			this.lbSelectedFileName.TabIndex = 17;
			// 
			// label1
			// 
			this.label1.AutoSize = true;
			this.label1.Location = new System.Drawing.Point(7, 170);
			this.label1.Name = "label1";
			this.label1.Size = new System.Drawing.Size(35, 12);
			this.label1.TabIndex = 17;
			this.label1.Text = "信息:";
			// 
			// tbAccessionalCommand
			// 
			this.tbAccessionalCommand.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.tbAccessionalCommand.Location = new System.Drawing.Point(8, 137);
			this.tbAccessionalCommand.Name = "tbAccessionalCommand";
			this.tbAccessionalCommand.Size = new System.Drawing.Size(194, 21);
			this.tbAccessionalCommand.TabIndex = 20;
			this.tbAccessionalCommand.Text = "comload";
			// 
			// cbAccessional
			// 
			this.cbAccessional.AutoSize = true;
			this.cbAccessional.Location = new System.Drawing.Point(9, 93);
			this.cbAccessional.Name = "cbAccessional";
			this.cbAccessional.Size = new System.Drawing.Size(174, 16);
			this.cbAccessional.TabIndex = 19;
			this.cbAccessional.Text = "下载文件时附加的终端命令:";
			this.cbAccessional.UseVisualStyleBackColor = true;
			// 
			// bnDownload
			// 
			this.bnDownload.Location = new System.Drawing.Point(107, 51);
			this.bnDownload.Name = "bnDownload";
			this.bnDownload.Size = new System.Drawing.Size(75, 23);
			this.bnDownload.TabIndex = 18;
			this.bnDownload.Text = "下载...";
			this.bnDownload.UseVisualStyleBackColor = true;
			this.bnDownload.Click += new System.EventHandler(this.OnDownLoadFile);
			// 
			// bnBrowseFile
			// 
			this.bnBrowseFile.Location = new System.Drawing.Point(10, 51);
			this.bnBrowseFile.Name = "bnBrowseFile";
			this.bnBrowseFile.Size = new System.Drawing.Size(75, 23);
			this.bnBrowseFile.TabIndex = 17;
			this.bnBrowseFile.Text = "浏览...";
			this.bnBrowseFile.UseVisualStyleBackColor = true;
			this.bnBrowseFile.Click += new System.EventHandler(this.OnOpenFile);
			// 
			// cbFileNames
			// 
			this.cbFileNames.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.cbFileNames.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.cbFileNames.FormattingEnabled = true;
			this.cbFileNames.Location = new System.Drawing.Point(8, 25);
			this.cbFileNames.Name = "cbFileNames";
			this.cbFileNames.Size = new System.Drawing.Size(194, 20);
			this.cbFileNames.TabIndex = 16;
			this.cbFileNames.SelectedIndexChanged += new System.EventHandler(this.cbFileNames_SelectedIndexChanged);
			// 
			// label3
			// 
			this.label3.AutoSize = true;
			this.label3.Location = new System.Drawing.Point(8, 9);
			this.label3.Name = "label3";
			this.label3.Size = new System.Drawing.Size(65, 12);
			this.label3.TabIndex = 15;
			this.label3.Text = "文件名(&F):";
			// 
			// openFileDialog1
			// 
			this.openFileDialog1.Filter = "所有 Bin 文件|*.bin|所有文件*.*|*.*";
			// 
			// cbXmodem
			// 
			this.cbXmodem.AutoSize = true;
			this.cbXmodem.Location = new System.Drawing.Point(10, 115);
			this.cbXmodem.Name = "cbXmodem";
			this.cbXmodem.Size = new System.Drawing.Size(108, 16);
			this.cbXmodem.TabIndex = 21;
			this.cbXmodem.Text = "使用&XMODEM协议";
			this.cbXmodem.UseVisualStyleBackColor = true;
			// 
			// DownloadPanel
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.panelEx1);
			this.Name = "DownloadPanel";
			this.Size = new System.Drawing.Size(210, 243);
			this.panelEx1.ResumeLayout(false);
			this.panelEx1.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion
	}
}
