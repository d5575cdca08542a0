/*
 * Lets the user pick a .bin firmware file at startup, and on a button press passes its name to the
 * native MWL_Execute_DFU_USB routine to program a device over USB DFU. Form1_Load sets up the
 * dialog, timer and worker, and records the chosen file in binname and had_load_binfile.
 * Button1_Click checks that both DLLs exist, starts an empty BackgroundWorker, then calls the
 * native routine synchronously and stores its byte result in x_result. The worker's completion
 * handler reads x_result to report success or failure and ends the application. Timer1_Tick counts
 * ticks once bar_count is nonzero and hides the progress bar when the count reaches 10.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.ComponentModel;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.IO.Ports;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Text;
using System.Threading;
using System.Windows.Forms;

namespace VALMEREX
{
	[DesignerGenerated]
	public class Form1 : Form
	{
		private IContainer components;

		[AccessedThroughProperty("ImageList1")]
		private ImageList _ImageList1;

		[AccessedThroughProperty("RS232")]
		private SerialPort _RS232;

		[AccessedThroughProperty("Button1")]
		private Button _Button1;

		[AccessedThroughProperty("Timer1")]
		private System.Windows.Forms.Timer _Timer1;

		[AccessedThroughProperty("txtReceive")]
		private TextBox _txtReceive;

		[AccessedThroughProperty("OpenFileDialog")]
		private OpenFileDialog _OpenFileDialog;

		[AccessedThroughProperty("GroupBox4")]
		private GroupBox _GroupBox4;

		[AccessedThroughProperty("BackgroundWorker1")]
		private BackgroundWorker _BackgroundWorker1;

		[AccessedThroughProperty("ProgressBar1")]
		private ProgressBar _ProgressBar1;

		[AccessedThroughProperty("ImageList2")]
		private ImageList _ImageList2;

		[AccessedThroughProperty("Button2")]
		private Button _Button2;

		[AccessedThroughProperty("Label1")]
		private Label _Label1;

		/// <summary>
		/// File name only, without its directory, of the .bin chosen at startup; it is passed by
		/// reference to the native routine.
		/// </summary>
		private string binname;

		/// <summary>
		/// Set to 1 only when the startup file dialog returns OK; while it is 0, Button1_Click
		/// shows a message and ends the application instead of upgrading.
		/// </summary>
		private int had_load_binfile;

		/// <summary>
		/// Byte returned by the native DFU routine; the completion handler treats zero as success.
		/// It starts nonzero, so before any call it does not count as success.
		/// </summary>
		private byte x_result;

		private string[] ExistArray;

		private int real_exist_com_ports;

		private int scan_index;

		private int find_vfd;

		private int baudrate_select;

		private int clr_first;

		/// <summary>
		/// Zero means idle; any nonzero value makes each Timer1 tick advance it until it reaches
		/// 10.
		/// </summary>
		private int bar_count;

		internal virtual ImageList ImageList1
		{
			get
			{
				return this._ImageList1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._ImageList1 = value;
			}
		}

		/// <summary>
		/// Replacing the port object detaches DataReceived from the old port and attaches it to the
		/// new one, so only the current port feeds RS232_DataReceived.
		/// </summary>
		internal virtual SerialPort RS232
		{
			get
			{
				return this._RS232;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				SerialDataReceivedEventHandler value2 = new SerialDataReceivedEventHandler(this.RS232_DataReceived);
				if (this._RS232 != null)
				{
					this._RS232.DataReceived -= value2;
				}
				this._RS232 = value;
				if (this._RS232 != null)
				{
					this._RS232.DataReceived += value2;
				}
			}
		}

		internal virtual Button Button1
		{
			get
			{
				return this._Button1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler value2 = new EventHandler(this.Button1_Click);
				if (this._Button1 != null)
				{
					this._Button1.Click -= value2;
				}
				this._Button1 = value;
				if (this._Button1 != null)
				{
					this._Button1.Click += value2;
				}
			}
		}

		internal virtual System.Windows.Forms.Timer Timer1
		{
			get
			{
				return this._Timer1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler value2 = new EventHandler(this.Timer1_Tick);
				if (this._Timer1 != null)
				{
					this._Timer1.Tick -= value2;
				}
				this._Timer1 = value;
				if (this._Timer1 != null)
				{
					this._Timer1.Tick += value2;
				}
			}
		}

		internal virtual TextBox txtReceive
		{
			get
			{
				return this._txtReceive;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._txtReceive = value;
			}
		}

		internal virtual OpenFileDialog OpenFileDialog
		{
			get
			{
				return this._OpenFileDialog;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				CancelEventHandler value2 = new CancelEventHandler(this.OpenFileDialog1_FileOk);
				if (this._OpenFileDialog != null)
				{
					this._OpenFileDialog.FileOk -= value2;
				}
				this._OpenFileDialog = value;
				if (this._OpenFileDialog != null)
				{
					this._OpenFileDialog.FileOk += value2;
				}
			}
		}

		internal virtual GroupBox GroupBox4
		{
			get
			{
				return this._GroupBox4;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._GroupBox4 = value;
			}
		}

		/// <summary>
		/// All three worker handlers move together to the new instance, so completion and progress
		/// events stay wired to whichever worker is current.
		/// </summary>
		internal virtual BackgroundWorker BackgroundWorker1
		{
			get
			{
				return this._BackgroundWorker1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				DoWorkEventHandler value2 = new DoWorkEventHandler(this.BackgroundWorker1_DoWork);
				RunWorkerCompletedEventHandler value3 = new RunWorkerCompletedEventHandler(this.BackgroundWorker1_RunWorkerCompleted);
				ProgressChangedEventHandler value4 = new ProgressChangedEventHandler(this.BackgroundWorker1_ProgressChanged);
				if (this._BackgroundWorker1 != null)
				{
					this._BackgroundWorker1.DoWork -= value2;
					this._BackgroundWorker1.RunWorkerCompleted -= value3;
					this._BackgroundWorker1.ProgressChanged -= value4;
				}
				this._BackgroundWorker1 = value;
				if (this._BackgroundWorker1 != null)
				{
					this._BackgroundWorker1.DoWork += value2;
					this._BackgroundWorker1.RunWorkerCompleted += value3;
					this._BackgroundWorker1.ProgressChanged += value4;
				}
			}
		}

		internal virtual ProgressBar ProgressBar1
		{
			get
			{
				return this._ProgressBar1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				EventHandler value2 = new EventHandler(this.ProgressBar1_Click);
				if (this._ProgressBar1 != null)
				{
					this._ProgressBar1.Click -= value2;
				}
				this._ProgressBar1 = value;
				if (this._ProgressBar1 != null)
				{
					this._ProgressBar1.Click += value2;
				}
			}
		}

		internal virtual ImageList ImageList2
		{
			get
			{
				return this._ImageList2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._ImageList2 = value;
			}
		}

		internal virtual Button Button2
		{
			get
			{
				return this._Button2;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._Button2 = value;
			}
		}

		internal virtual Label Label1
		{
			get
			{
				return this._Label1;
			}
			[MethodImpl(MethodImplOptions.Synchronized)]
			set
			{
				this._Label1 = value;
			}
		}

		/// <summary>
		/// Loaded from a fixed absolute path when first called, which happens only after
		/// Button1_Click confirms the file exists. VBByRefStr marshals binname as a by-reference
		/// ANSI string, so the native side can write back into it.
		/// </summary>
		[DllImport("C:\\VALMEREX_PL-200_VFD\\lmdfu.dll", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
		private static extern byte MWL_Execute_DFU_USB([MarshalAs(UnmanagedType.VBByRefStr)] ref string binname);

		public Form1()
		{
			base.Load += this.Form1_Load;
			this.had_load_binfile = 0;
			this.x_result = 170;
			this.ExistArray = new string[11];
			this.real_exist_com_ports = 0;
			this.scan_index = 0;
			this.find_vfd = 0;
			this.baudrate_select = 0;
			this.clr_first = 0;
			this.bar_count = 0;
			this.InitializeComponent();
		}

		[DebuggerNonUserCode]
		protected override void Dispose(bool disposing)
		{
			try
			{
				if (disposing && this.components != null)
				{
					this.components.Dispose();
				}
			}
			finally
			{
				base.Dispose(disposing);
			}
		}

		[DebuggerStepThrough]
		private void InitializeComponent()
		{
			this.components = new Container();
			ComponentResourceManager resources = new ComponentResourceManager(typeof(Form1));
			this.ImageList1 = new ImageList(this.components);
			this.RS232 = new SerialPort(this.components);
			this.Button1 = new Button();
			this.Timer1 = new System.Windows.Forms.Timer(this.components);
			this.txtReceive = new TextBox();
			this.OpenFileDialog = new OpenFileDialog();
			this.GroupBox4 = new GroupBox();
			this.ProgressBar1 = new ProgressBar();
			this.BackgroundWorker1 = new BackgroundWorker();
			this.ImageList2 = new ImageList(this.components);
			this.Button2 = new Button();
			this.Label1 = new Label();
			this.GroupBox4.SuspendLayout();
			base.SuspendLayout();
			this.ImageList1.ImageStream = (ImageListStreamer)resources.GetObject("ImageList1.ImageStream");
			this.ImageList1.TransparentColor = Color.Transparent;
			this.ImageList1.Images.SetKeyName(0, "I.ico");
			this.ImageList1.Images.SetKeyName(1, "Idea 2.ico");
			this.ImageList1.Images.SetKeyName(2, "Index Cards.ico");
			this.ImageList1.Images.SetKeyName(3, "Mike 3.ico");
			this.ImageList1.Images.SetKeyName(4, "MISC02.ICO");
			this.ImageList1.Images.SetKeyName(5, "MISC26.ICO");
			this.ImageList1.Images.SetKeyName(6, "MISC27.ICO");
			this.ImageList1.Images.SetKeyName(7, "SECUR08.ICO");
			this.ImageList1.Images.SetKeyName(8, "Time 1.ico");
			this.ImageList1.Images.SetKeyName(9, "Time 2.ico");
			this.ImageList1.Images.SetKeyName(10, "Time 3.ico");
			this.ImageList1.Images.SetKeyName(11, "Time 4.ico");
			this.ImageList1.Images.SetKeyName(12, "Time 5.ico");
			this.ImageList1.Images.SetKeyName(13, "Time 6.ico");
			this.ImageList1.Images.SetKeyName(14, "TIMER.ICO");
			this.ImageList1.Images.SetKeyName(15, "Tools 1.ico");
			this.ImageList1.Images.SetKeyName(16, "Tools 2.ico");
			this.ImageList1.Images.SetKeyName(17, "Tools 3.ico");
			this.ImageList1.Images.SetKeyName(18, "Tools.ico");
			this.ImageList1.Images.SetKeyName(19, "TRAFFIC.ICO");
			this.ImageList1.Images.SetKeyName(20, "TRFFC10A.ICO");
			this.ImageList1.Images.SetKeyName(21, "TRFFC10B.ICO");
			this.ImageList1.Images.SetKeyName(22, "TRFFC10C.ICO");
			this.ImageList1.Images.SetKeyName(23, "Unknown Comic.ico");
			this.ImageList1.Images.SetKeyName(24, "VOLUME01.ICO");
			this.ImageList1.Images.SetKeyName(25, "Waste Paper.ico");
			this.ImageList1.Images.SetKeyName(26, "WATCH01.ICO");
			this.ImageList1.Images.SetKeyName(27, "WAYOUT.ICO");
			this.ImageList1.Images.SetKeyName(28, "Woofer.ico");
			this.ImageList1.Images.SetKeyName(29, "SECUR08.ICO");
			this.ImageList1.Images.SetKeyName(30, "A Blaze.ico");
			this.ImageList1.Images.SetKeyName(31, "LINK.ICO");
			this.ImageList1.Images.SetKeyName(32, "PORT2.ICO");
			this.ImageList1.Images.SetKeyName(33, "PORT.ICO");
			this.Button1.BackColor = Color.WhiteSmoke;
			this.Button1.Cursor = Cursors.Default;
			this.Button1.Enabled = false;
			this.Button1.Location = new Point(33, 30);
			this.Button1.Name = "Button1";
			this.Button1.Size = new Size(132, 100);
			this.Button1.TabIndex = 38;
			this.Button1.Text = "VFD Firmware \r\nUpgrade";
			this.Button1.UseVisualStyleBackColor = false;
			this.Timer1.Interval = 3000;
			this.txtReceive.Font = new Font("新細明體", 12f);
			this.txtReceive.Location = new Point(12, 12);
			this.txtReceive.Multiline = true;
			this.txtReceive.Name = "txtReceive";
			this.txtReceive.ScrollBars = ScrollBars.Vertical;
			this.txtReceive.Size = new Size(65, 23);
			this.txtReceive.TabIndex = 32;
			this.txtReceive.Visible = false;
			this.GroupBox4.Controls.Add(this.Button1);
			this.GroupBox4.Location = new Point(111, 38);
			this.GroupBox4.Name = "GroupBox4";
			this.GroupBox4.Size = new Size(194, 147);
			this.GroupBox4.TabIndex = 243;
			this.GroupBox4.TabStop = false;
			this.GroupBox4.Text = "USB DFU Operate";
			this.ProgressBar1.BackColor = Color.Blue;
			this.ProgressBar1.ForeColor = SystemColors.MenuBar;
			this.ProgressBar1.Location = new Point(12, 213);
			this.ProgressBar1.Maximum = 1;
			this.ProgressBar1.Name = "ProgressBar1";
			this.ProgressBar1.Size = new Size(74, 10);
			this.ProgressBar1.TabIndex = 249;
			this.ImageList2.ColorDepth = ColorDepth.Depth8Bit;
			this.ImageList2.ImageSize = new Size(16, 16);
			this.ImageList2.TransparentColor = Color.Transparent;
			this.Button2.BackColor = Color.White;
			this.Button2.Font = new Font("Calibri", 60f, FontStyle.Bold, GraphicsUnit.Point, 0);
			this.Button2.ForeColor = Color.Black;
			this.Button2.Image = VALMEREX.My.Resources.Resources.new_valmerex1;
			this.Button2.ImageAlign = ContentAlignment.MiddleLeft;
			this.Button2.Location = new Point(12, 229);
			this.Button2.Name = "Button2";
			this.Button2.Size = new Size(402, 105);
			this.Button2.TabIndex = 245;
			this.Button2.Text = "PL - 200";
			this.Button2.UseVisualStyleBackColor = false;
			this.Label1.AutoSize = true;
			this.Label1.Location = new Point(12, 198);
			this.Label1.Name = "Label1";
			this.Label1.Size = new Size(68, 12);
			this.Label1.TabIndex = 250;
			this.Label1.Text = "Bin File Path:";
			base.AutoScaleDimensions = new SizeF(6f, 12f);
			base.AutoScaleMode = AutoScaleMode.Font;
			this.BackColor = SystemColors.Control;
			base.ClientSize = new Size(426, 346);
			base.Controls.Add(this.Label1);
			base.Controls.Add(this.ProgressBar1);
			base.Controls.Add(this.Button2);
			base.Controls.Add(this.GroupBox4);
			base.Controls.Add(this.txtReceive);
			base.Cursor = Cursors.Default;
			base.Icon = (Icon)resources.GetObject("$this.Icon");
			base.Margin = new Padding(2);
			base.Name = "Form1";
			this.Text = "VALMEREX PL-200 USB DFU Programmer - Build 0205";
			this.GroupBox4.ResumeLayout(false);
			base.ResumeLayout(false);
			base.PerformLayout();
		}

		private void Form1_Load(object sender, EventArgs e)
		{
			this.Button1.Enabled = true;
			this.ProgressBar1.Visible = false;
			this.Label1.Visible = false;
			this.BackgroundWorker1.WorkerReportsProgress = true;
			this.Timer1.Interval = 200;
			this.Timer1.Enabled = true;
			this.OpenFileDialog.Title = "Open File";
			this.OpenFileDialog.InitialDirectory = "C:\\VALMEREX_PL-200_VFD\\";
			this.OpenFileDialog.Filter = "Bin files(*.bin)|*.bin";
			// If the dialog is cancelled, had_load_binfile stays 0 and Label1 stays hidden.
			if (this.OpenFileDialog.ShowDialog() == DialogResult.OK)
			{
				// Opening a reader throws if the chosen file cannot be opened; nothing is read
				// from it before it is closed.
				StreamReader sr = new StreamReader(this.OpenFileDialog.FileName);
				this.binname = Path.GetFileName(this.OpenFileDialog.FileName);
				this.had_load_binfile = 1;
				sr.Close();
				this.Label1.Visible = true;
				this.Label1.Text = this.OpenFileDialog.InitialDirectory + this.binname;
			}
		}

		/// <summary>
		/// Runs on a serial-port thread; only character events are read, and their text goes to
		/// DisplayText, which handles the thread switch.
		/// </summary>
		private void RS232_DataReceived(object sender, SerialDataReceivedEventArgs e)
		{
			if (e.EventType == SerialData.Chars)
			{
				string indata = this.RS232.ReadExisting();
				this.DisplayText(indata);
			}
		}

		private void DisplayText(string comData)
		{
			// When called off the UI thread, this method calls itself again through Invoke, so the
			// conversion runs on the thread that owns txtReceive.
			if (this.txtReceive.InvokeRequired)
			{
				SetTextCallback d = new SetTextCallback(this.DisplayText);
				this.Invoke(d, new object[] { comData });
			}
			else
			{
				// Each byte of the text, encoded in the system default code page, becomes two
				// lowercase hex digits; for "A\r" the bytes 0x41 and 0x0D give "41" and "0d".
				byte[] str_data = Encoding.Default.GetBytes(comData);
				string[] strArray = new string[str_data.Length];
				for (int k = 0; k < str_data.Length; k++)
				{
					strArray[k] = str_data[k].ToString("x2");
				}
				string.Join(" ", strArray);
			}
		}

		private void cmbCOM_KeyPress(object sender, KeyPressEventArgs e)
		{
			// Replacing every typed character with NUL blocks keyboard input to the combo box.
			e.KeyChar = '\0';
		}

		[MethodImpl(MethodImplOptions.NoOptimization | MethodImplOptions.NoInlining)]
		private void Button1_Click(object sender, EventArgs e)
		{
			if (this.had_load_binfile == 1)
			{
				this.Button1.BackColor = Color.Red;
				MsgBoxResult r1 = Interaction.MsgBox("Use " + this.binname + "\r File To Upgrade VFD Firmware?", MsgBoxStyle.OkCancel | MsgBoxStyle.Information, "PL-200 VFD");
				if (r1 == MsgBoxResult.Ok)
				{
					// FileSystem.Dir returns an empty string when no matching file exists, so a
					// zero comparison means lmdfu.dll is missing and the application ends.
					if (Operators.CompareString(FileSystem.Dir("C:\\VALMEREX_PL-200_VFD\\lmdfu.dll", FileAttribute.Normal), "", false) == 0)
					{
						this.Button1.BackColor = Color.WhiteSmoke;
						Interaction.MsgBox("Not Found C:\\VALMEREX_PL-200_VFD\\lmdfu.dll!!", MsgBoxStyle.OkOnly, "PL-200 VFD");
						ProjectData.EndApp();
					}
					else
					{
						// The second DLL is checked the same way, and the application also ends if
						// it is absent.
						if (Operators.CompareString(FileSystem.Dir("C:\\VALMEREX_PL-200_VFD\\lmusbdll.dll", FileAttribute.Normal), "", false) == 0)
						{
							this.Button1.BackColor = Color.WhiteSmoke;
							Interaction.MsgBox("Not Found C:\\VALMEREX_PL-200_VFD\\lmusbdll.dll!!", MsgBoxStyle.OkOnly, "PL-200 VFD");
							ProjectData.EndApp();
						}
						else
						{
							Interaction.MsgBox("Don't Unplug USB Connect During The Upgrade!!", MsgBoxStyle.Information, "PL-200 VFD");
							// DoWork is empty, but RunWorkerCompleted is posted back to the UI
							// thread, which stays busy in the native call below. The completion
							// handler therefore runs only after this method returns, when x_result
							// is already set.
							this.BackgroundWorker1.RunWorkerAsync();
							// Blocks the UI thread until the native routine finishes; the
							// completion handler decides the outcome from this return value.
							this.x_result = MWL_Execute_DFU_USB(ref this.binname);
							if (this.x_result == 0)
							{
								this.ProgressBar1.Visible = true;
							}
							// Maximum is 1, so a Value of 1 fills the bar.
							this.ProgressBar1.Value = 1;
							Thread.Sleep(10);
						}
					}
				}
				else
				{
					this.Button1.BackColor = Color.WhiteSmoke;
				}
			}
			else
			{
				Interaction.MsgBox("No Select Bin File, Can't Upgrade!!", MsgBoxStyle.Information, "PL-200 VFD");
				ProjectData.EndApp();
			}
		}

		private void OpenFileDialog1_FileOk(object sender, CancelEventArgs e)
		{
		}

		private void BackgroundWorker1_DoWork(object sender, DoWorkEventArgs e)
		{
		}

		private void BackgroundWorker1_ProgressChanged(object sender, ProgressChangedEventArgs e)
		{
		}

		[MethodImpl(MethodImplOptions.NoOptimization | MethodImplOptions.NoInlining)]
		private void BackgroundWorker1_RunWorkerCompleted(object sender, RunWorkerCompletedEventArgs e)
		{
			// A nonzero bar_count starts the timer's count toward hiding the progress bar.
			this.bar_count = 1;
			// A zero result means success: the button turns green, and the application ends after
			// the message.
			if (this.x_result == 0)
			{
				this.Button1.BackColor = Color.LimeGreen;
				Interaction.MsgBox("Firmware Upgrade O.K.! Please Restart VFD!", MsgBoxStyle.Information, "PL-200 VFD");
				ProjectData.EndApp();
			}
			// Any nonzero result, once a file was chosen, is reported as failure and also ends the
			// application.
			if (this.x_result != 0 && this.had_load_binfile == 1)
			{
				this.Button1.BackColor = Color.Blue;
				Interaction.MsgBox("Firmware Upgrade Fail!!\rPlease Restart VFD And Upgrade Again!!", MsgBoxStyle.Information, "PL-200 VFD");
				ProjectData.EndApp();
			}
		}

		private void ProgressBar1_Click(object sender, EventArgs e)
		{
		}

		private void Timer1_Tick(object sender, EventArgs e)
		{
			if (this.bar_count != 0)
			{
				this.bar_count = checked(this.bar_count + 1);
				// With the 200 ms interval set in Form1_Load, going from 1 to 10 takes nine ticks,
				// about 1.8 seconds, before the bar is hidden and the counter returns to idle.
				if (this.bar_count == 10)
				{
					this.ProgressBar1.Visible = false;
					this.bar_count = 0;
				}
			}
		}

		/// <summary>
		/// Matches DisplayText's signature, so Invoke can call it back on the UI thread.
		/// </summary>
		public delegate void SetTextCallback(string text);
	}
}
