using System;
using System.IO;
using System.IO.Ports;
using System.IO.Compression;
using System.Collections;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;

namespace UTermial
{
	/// <summary>
	/// Summary description for DownLoadDialog.
	/// </summary>
	class DownLoadDialog : System.Windows.Forms.Form
	{
		#region XMODEM控制字符
		/// <summary>
		/// 操作控制信号
		/// </summary> 
		private readonly byte XMODEM_NUL = 0x00;
		private readonly byte XMODEM_SOH = 0x01;	//	文件头
		private readonly byte XMODEM_STX = 0x02;
		private readonly byte XMODEM_EOT = 0x04;
		private readonly byte XMODEM_ACK = 0x06;
		private readonly byte XMODEM_NAK = 0x15;
		private readonly byte XMODEM_CAN = 0x18;
		private readonly byte XMODEM_EOF = 0x1a;
		private readonly byte XMODEM_RECIEVING_WAIT_CHAR = 0x43;	//	文件接受等待字符
		#endregion

		private System.Windows.Forms.ProgressBar progressBar1;
		private Tech.Windows.Forms.PanelEx panelEx1;
		private System.Windows.Forms.Label lbInformation;
		private SerialPort seriaPort = null;
		private string fileName = "" ;

		private bool isRun = false ;			//	是否正在进行文件的传输
		#region Xmodem相关变量
		private bool isXmodem = false ;			//	是否以Xmodem协议传送
		private int file_count = 0 ;				//	文件的大小
		private int data_index = 0 ;				//	执行读取的下标
		private byte[] file_data_buffer = null ;	//	数据缓冲区
		#endregion

		private System.ComponentModel.IContainer components = null;

		#region DownLoadDialog

		/// <summary>
		/// Constructor
		/// </summary>
		public DownLoadDialog()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			this.lbInformation.Text = "" ;
		}


		/// <summary>
		/// Constructor
		/// (直接传输Bin文件)
		/// </summary>
		/// <param name="fileName"></param>
		/// <param name="serialport"></param>
		public DownLoadDialog(string fileName, SerialPort serialport):this(fileName, serialport, false)
		{
		}


		/// <summary>
		/// Constructor
		/// (XMODEM模式)
		/// </summary>
		/// <param name="fileName"></param>
		/// <param name="serialport"></param>
		/// <param name="xmodem"></param>
		public DownLoadDialog(string fileName, SerialPort serialport, bool xmodem):this() 
		{
			this.isXmodem = xmodem ;
			this.seriaPort = serialport ;
			this.fileName = fileName ;
			this.Text =	String.Format("正在下载文件 - {0}", this.fileName) ;
		}
		#endregion DownLoadDialog

		/// <summary>
		/// OnLoad事件句柄
		/// </summary>
		/// <param name="e"></param>
		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad (e);
			if(fileName.Length > 0)
			{
				System.Threading.Thread thread = null ;
				if(this.isXmodem)
					thread = new System.Threading.Thread(new System.Threading.ThreadStart(this.DownLoadFileByXmodem)) ;
				else
					thread = new System.Threading.Thread(new System.Threading.ThreadStart(this.DownLoadFileByUart)) ;
				thread.Start() ;
			}
		}

		/// <summary>
		/// 界面关闭事件
		/// </summary>
		/// <param name="e"></param>
		protected override void OnClosing(CancelEventArgs e)
		{
			if(this.isRun)
			{
				this.isRun = false ;
				if(this.isXmodem)
				{
					//	通知下载平台停止传送
					this.seriaPort.Write(new byte[]{this.XMODEM_CAN}, 0, 1) ;
				}
			}
			base.OnClosing (e);
		}

		//	直接通过串口下载
		private void DownLoadFileByUart()
		{
			this.isRun = true ;
			try
			{
				using(FileStream fs = new FileStream(this.fileName, FileMode.Open, FileAccess.Read))
				{
					// 设置进度信息
					String fileLengthDescription = "" ;
					int data_length = (int)fs.Length + 6 ;	//	将文件长度加6 字节的长度也计算在内
					//显示文件信息
					if(data_length > 1048576)
						fileLengthDescription = String.Format("{0} Bytes ({1:N} MB)", data_length, data_length / 1048576.0f) ;
					else
						fileLengthDescription = String.Format("{0} Bytes({1:N} KB)", data_length, data_length / 1024.0f) ;

					this.Invoke(new MethodInvoker(delegate { this.progressBar1.Maximum = data_length ; })) ;
					byte[] fileBuffer = new byte[4096] ;
						
					MemoryStream ms = new MemoryStream();
					UInt16 sum = 0 ;

					try
					{
						// 发送文件大小
						byte[] sizeBuff = new byte[4] ;
						sizeBuff[0] = (byte)(data_length & 0xFF) ;
						sizeBuff[1] = (byte)((data_length >> 8) & 0xFF) ;
						sizeBuff[2] = (byte)((data_length >> 16) & 0xFF) ;
						sizeBuff[3] = (byte)((data_length >> 24) & 0xFF) ;
						this.seriaPort.Write(sizeBuff, 0, sizeBuff.Length) ;

						// 读文件
						fs.Seek(0, SeekOrigin.Begin) ;
						int nRead = 0 ;
						try
						{
							// 循环发送
							nRead = fs.Read(fileBuffer, 0, 4096) ;
							while(nRead > 0)
							{
								this.Invoke(new MethodInvoker(delegate
								{
									this.progressBar1.Value += nRead ;	//	更新进度条
									lbInformation.Text = String.Format("文件大小:{0}, 已完成:{1}", fileLengthDescription, ( this.progressBar1.Value * 1.0 / this.progressBar1.Maximum ).ToString("P")) ;
								})) ;
								// 计算校检和
								byte[] sendData = null ;
								if(nRead < 4096)
								{
									ms.Write(fileBuffer, 0, nRead) ;
									sendData = ms.ToArray() ;
									ms.SetLength(0) ;
								}
								else
									sendData = fileBuffer ;
								foreach(byte b in sendData)	//	计算校验和, 必须计算整个数组的长度, 与通讯协议对应
									sum += b ;
								seriaPort.Write(sendData, 0, sendData.Length);
								nRead = fs.Read(fileBuffer, 0, 4096) ;
								if(!this.isRun)
									break ;
							}
							// 发送校检和
							this.seriaPort.Write(new byte[]{(byte)(sum & 0xFF), (byte)((sum >> 8) & 0xFF)}, 0, 2) ;
						}
						catch(Exception err)
						{
							// 读取错误
							MessageBox.Show(String.Format("传输文件失败...\n{0}", err.Message), "错误", MessageBoxButtons.OK) ;
						}
					}
					catch(Exception err)
					{
						// 读取错误
						MessageBox.Show(String.Format("传输文件失败...\n{0}", err.Message), "错误", MessageBoxButtons.OK) ;
					}
					// 关闭流
					ms.Close() ;
					ms.Dispose() ;
				}
			}
			catch(Exception err)
			{
				// 打开文件错误
				MessageBox.Show(String.Format("打开文件失败...\n{0}", err.Message), "错误", MessageBoxButtons.OK) ;
			}
			if(this.isRun)
			{
				this.Invoke(new MethodInvoker(this.Close)) ;
			}
		}
		
		#region "XMODEM 协议通讯"

		//	XMODEM 计算CRC校验和的算法
		private ushort calcrc(byte[] buffer, int count)
		{
			int pc = 0 ;
			ushort z = 0 ;

			while(--count >= 0)
			{
				z ^= (ushort)(buffer[pc++] << 8) ;
				ushort rr = 8 ;
				do
				{
					if((z & 0x8000)>0)
						z = (ushort)((z << 1) ^ 0x1021) ;
					else
						z <<=1 ;
				}
				while((rr = (ushort)(rr - 1)) > 0) ;
			}
			return z ;
		}

		private byte uart_waitchar()
		{
			return System.Convert.ToByte(this.seriaPort.ReadByte()) ;
		}

		//	Xmodem取得数据
		private int GetDatas(FileStream fs, ref byte[] buff)
		{
			int iCount = 0 ;
			int nStep = 0 ;
			if(this.file_data_buffer == null)
			{
				//	软件自动4096字节一包, 并作为数据缓冲区
				this.file_data_buffer = new byte[4096] ;
			}

			if(this.file_count == 0)
			{
				//	取得数据
				this.file_count = fs.Read(this.file_data_buffer, 0, 4096) ;
			}

			if(this.data_index < this.file_count)
			{
				nStep = this.file_count - this.data_index >= 128 ? 128 : this.file_count - this.data_index ;
				Array.Copy(this.file_data_buffer, this.data_index, buff, 0, nStep) ;	//	拷贝一段数据
				this.data_index += nStep ;	//	更新下标位置
				iCount = nStep ;
			}

			if(this.data_index >= this.file_count)
			{
				this.file_count = 0 ;
				this.data_index = 0 ;
			}
			return iCount ;
		}

		//	通过XMODEM下载代码
		private void DownLoadFileByXmodem()
		{
			this.isRun = true ;
			bool isCanceled = false ;
			bool isTransfer = false ;

			try
			{
				this.Invoke(new MethodInvoker(delegate { this.lbInformation.Text = "正在准备进行通讯....!" ; })) ;
				if(!this.seriaPort.IsOpen)
					this.seriaPort.Open() ;
				using(FileStream fs = new FileStream(this.fileName, FileMode.Open, FileAccess.Read))
				{
					// 设置进度信息
					byte bPacketNo = 1 ;	//	第几包
					String fileLengthDescription = "" ;
					int data_length = (int)fs.Length + 6 ;	//	将文件长度加6 字节的长度也计算在内

					//显示文件信息
					if(data_length > 1048576)
						fileLengthDescription = String.Format("{0} Bytes ({1:N} MB)", data_length, data_length / 1048576.0f) ;
					else
						fileLengthDescription = String.Format("{0} Bytes({1:N} KB)", data_length, data_length / 1024.0f) ;

					this.Invoke(new MethodInvoker(delegate { this.progressBar1.Maximum = data_length ; })) ;
					try
					{
						fs.Seek(0, SeekOrigin.Begin) ;
						try
						{
							byte[] buff = new byte[128] ;
							byte[] send_buff = new byte[128 + 5] ; 
							ArrayList arr = new ArrayList() ;
							int reed_count = this.GetDatas(fs, ref buff) ;
							while( reed_count > 0 && this.isRun)
							{                                       // 当传输文件未结束的情况
								byte c = this.uart_waitchar() ;    // 接收控制字符
								if(c == this.XMODEM_CAN)             // 假如接收到的字符是cancel，结束读取文件
								{
									isCanceled = true ;
									break ;
								}
								else if(c == this.XMODEM_NAK || c == this.XMODEM_RECIEVING_WAIT_CHAR) // 准备通过XMODEM协议传输熟据
								{
									if(arr.Count > 0)
										arr.CopyTo(send_buff, 0) ;
									else
									{
										send_buff[0] = this.XMODEM_SOH ;
										send_buff[1] = bPacketNo ;
										send_buff[2] = (byte)(~bPacketNo) ;
										ushort calc_ushort = this.calcrc(buff, 128) ;
										send_buff[131] = (byte)(calc_ushort / 256);
										send_buff[132] = (byte)(calc_ushort % 256);
										Array.Copy(buff, 0, send_buff, 3, buff.Length) ;
										// 进行CRC校验
										arr.InsertRange(0, send_buff) ;
									}
									this.seriaPort.Write(send_buff, 0, send_buff.Length) ;	//	发送一个数据包
								}
								else if(c == this.XMODEM_ACK)
								{
									if(isTransfer)	//	数据已经传输结束
										break ;										
									// 数据发送正常,读取下一段字符
									this.Invoke(new MethodInvoker(delegate
									{
										this.progressBar1.Value += reed_count ;     // 更新进度条
										lbInformation.Text = String.Format("文件大小:{0}, 已完成:{1}", fileLengthDescription, ( this.progressBar1.Value * 1.0 / this.progressBar1.Maximum).ToString("P")) ;
									})) ;
									arr.Clear() ;
									reed_count = this.GetDatas(fs, ref buff) ;
									if(reed_count == 0 || !this.isRun)
									{
										isTransfer = true ;
										seriaPort.Write(new byte[]{this.XMODEM_EOT}, 0, 1) ;   // 发送文件传输结束字符
										continue ;	//	EOT 之后只等接收方的 ACK, 不再发送数据包
									}
									else
									{
										if(reed_count < 128)	//	最后一包数据
										{
											for(int i = reed_count; i < 128; i++)
												buff[i] = this.XMODEM_EOT ;
										}
										bPacketNo++ ;
										#if DEBUG
										System.Diagnostics.Debug.WriteLine(bPacketNo);
										#endif
									
										// 重扭文件
										send_buff[0] = this.XMODEM_SOH ;
										send_buff[1] = bPacketNo ;
										send_buff[2] = (byte)(~bPacketNo) ;
										
										ushort calc_ushort = this.calcrc(buff, 128) ;
										send_buff[131] = (byte)(calc_ushort / 256);
										send_buff[132] = (byte)(calc_ushort % 256);
										Array.Copy(buff, 0, send_buff, 3, buff.Length) ;
										// 进行CRC校验
										arr.InsertRange(0, send_buff) ;
									}
									this.seriaPort.Write(send_buff, 0, send_buff.Length) ;	//	发送一个数据包
								}
							}
						}
						catch(TimeoutException err)
						{
							MessageBox.Show(this, String.Format("传输文件失败...\n{0}\n请查看\"通讯端口\"是否连接正确。", err.Message), "错误", MessageBoxButtons.OK) ;
						}
						catch(Exception err)
						{
							MessageBox.Show(this, String.Format("传输文件失败...\n{0}", err.Message), "错误", MessageBoxButtons.OK) ;
						}
					}
					catch(TimeoutException err)
					{
						MessageBox.Show(this, String.Format("传输文件失败...\n{0}\n请查看\"通讯端口\"是否连接正确。", err.Message), "错误", MessageBoxButtons.OK) ;
					}
					catch(Exception err)
					{
						MessageBox.Show(this, String.Format("传输文件失败...\n{0}", err.Message), "错误", MessageBoxButtons.OK) ;
					}
				}
			}
			catch(TimeoutException err)
			{
				MessageBox.Show(this, String.Format("传输文件失败...\n{0}\n请查看\"通讯端口\"是否连接正确。", err.Message), "错误", MessageBoxButtons.OK) ;
			}
			catch(Exception err)
			{
				MessageBox.Show(this, String.Format("打开文件失败...\n{0}", err.Message), "错误", MessageBoxButtons.OK) ;
			}
			if(isCanceled)
			{
				MessageBox.Show(this, "下载被中断，请重新下载。", "提示", MessageBoxButtons.OK) ;
			}
			if(this.isRun)
			{
				this.isRun = false ;
				this.Invoke(new MethodInvoker(this.Close)) ;
			}
		}		
		#endregion "XMODEM 协议通讯"


		
		#region 组件设计器生成的代码
		/// <summary> 
		/// 清理所有正在使用的资源。
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if( components != null )
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Windows 窗体设计器生成的代码
		/// <summary> 
		/// 设计器支持所需的方法 - 不要使用代码编辑器修改
		/// 此方法的内容。
		/// </summary>
		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.progressBar1 = new System.Windows.Forms.ProgressBar();
			this.panelEx1 = new Tech.Windows.Forms.PanelEx(this.components);
			this.lbInformation = new System.Windows.Forms.Label();
			this.panelEx1.SuspendLayout();
			this.SuspendLayout();
			// 
			// progressBar1
			// 
			this.progressBar1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.progressBar1.Location = new System.Drawing.Point(7, 34);
			this.progressBar1.Name = "progressBar1";
			this.progressBar1.Size = new System.Drawing.Size(421, 19);
			this.progressBar1.TabIndex = 0;
			// 
			// panelEx1
			// 
			this.panelEx1.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
				| System.Windows.Forms.AnchorStyles.Right)));
			this.panelEx1.BevelInner = Tech.Windows.Forms.BevelStyles.Lowered;
			this.panelEx1.BevelOuter = Tech.Windows.Forms.BevelStyles.Flat;
			this.panelEx1.Controls.Add(this.lbInformation);
			this.panelEx1.Location = new System.Drawing.Point(7, 7);
			this.panelEx1.Name = "panelEx1";
			this.panelEx1.Padding = new System.Windows.Forms.Padding(2);
			this.panelEx1.Size = new System.Drawing.Size(421, 24);
			this.panelEx1.TabIndex = 4;
			// 
			// lbInformation
			// 
			this.lbInformation.Dock = System.Windows.Forms.DockStyle.Fill;
			this.lbInformation.Location = new System.Drawing.Point(2, 2);
			this.lbInformation.Name = "lbInformation";
			this.lbInformation.Size = new System.Drawing.Size(417, 20);
			this.lbInformation.TabIndex = 4;
			this.lbInformation.TextAlign = System.Drawing.ContentAlignment.MiddleLeft;
			// 
			// DownLoadDialog
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 12F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(436, 61);
			this.Controls.Add(this.panelEx1);
			this.Controls.Add(this.progressBar1);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "DownLoadDialog";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
			this.Text = "下载文件";
			this.panelEx1.ResumeLayout(false);
			this.ResumeLayout(false);

		}
		#endregion
		#endregion
	}
}
