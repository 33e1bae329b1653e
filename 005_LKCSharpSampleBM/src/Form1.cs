/*
 * Drives a networked receipt printer from a small Windows Forms window through native functions
 * exported by CITIZEN3.dll. LKPrint holds the P/Invoke declarations and the integer codes they
 * take and return, and Form1 supplies the buttons that call them. Connect opens the port with the
 * typed address and, only on success, enables Disconnect and the four print buttons; Disconnect
 * reverses that. Each print button first checks PrinterCheck and status, then sends its output
 * between BlackMarkON and BlackMarkSearch. The only shared state is the open port inside the
 * native library, which the buttons' Enabled flags track.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Runtime.InteropServices;

namespace LKCSharpSampleBM
{
	/// <summary>
	/// Groups the codes and entry points of the native library; every member is a constant or a
	/// static extern, so it is used only through the type name.
	/// </summary>
	public class LKPrint
	{
		/// <summary>
		/// File name given to every DllImport below; it is resolved when the first extern is
		/// called, so a missing DLL surfaces as an exception at that call and not at startup.
		/// </summary>
		public const string CITIZEN3DIR = "CITIZEN3.dll";

		/// <summary>
		/// Return codes; the handlers in Form1 compare OpenPort and ClosePort results with the
		/// literal 0 rather than with LK_SUCCESS, which has the same value.
		/// </summary>
		public const int  LK_SUCCESS            = 0;       // Execution of success.
		public const int  LK_CREATE_ERROR       = 1;       // Object creation error.
		public const int  LK_NOT_OPENED         = 2;       // The port is not opened.
		public const int  LK_FAIL               = (-1);    // Execution of failure.


		// Printer status definition.
		public const int  LK_STS_PRINTEROFF     = 0x80;    // power off
		public const int  LK_STS_MSR_READ       = 0x40;    // MSR data
		public const int  LK_STS_PAPER_EMPTY    = 0x20;    // paper empty
		public const int  LK_STS_COVER_OPEN     = 0x10;    // cover open
		public const int  LK_STS_BATTERY_LOW    = 0x08;    // low battery
		/// <summary>
		/// The status values are distinct bits, so several can be set at once; paper empty plus
		/// cover open gives 0x20 | 0x10 = 0x30, which the handlers would report as ErrorCode = 48
		/// because they format the whole value in decimal.
		/// </summary>
		public const int  LK_STS_NORMAL         = 0x00;    // no problem

		// Printing position of the file of the bitmap designated by "PrintBitmap".
		public const int  LK_ALIGNMENT_LEFT     = 0x00000000;		// Arranged on the left. (default)
		/// <summary>
		/// Form1 passes these names to PrintBitmap and PrintBarCode, and the bare values 2, 1 and 0
		/// to the Alignment parameter of PrintText2Image.
		/// </summary>
		public const int  LK_ALIGNMENT_CENTER   = 0x00000001;		// Arranged on the center.
		public const int  LK_ALIGNMENT_RIGHT    = 0x00000002;		// Arranged on the right.

		// Magnification printing of the bitmap which "PrintBitmap" executes.
		public const int  LK_BITMAP_NORMAL              = 0x00000000;	// Normal (default)
		public const int  LK_BITMAP_WIDTH_DOUBLE        = 0x00000001;	// A horizontal direction
		public const int  LK_BITMAP_HEIGHT_DOUBLE       = 0x00000002;	// A vertical direction
		/// <summary>
		/// Equals LK_BITMAP_WIDTH_DOUBLE | LK_BITMAP_HEIGHT_DOUBLE, that is 1 | 2 = 3.
		/// </summary>
		public const int  LK_BITMAP_WIDTH_HEIGHT_DOUBLE = 0x00000003;	// Vertical and horizontal

		// Paint color system after magnification of bitmap which "PrintBitmap" prints.
		public const int  LK_BITMAP_NO_DITHER           = 0x00000000;	// It pastes together in the color which is most similar.(default)
		public const int  LK_BITMAP_ERROR_DIFFUSION     = 0x00000001;	// Error is distributed after pasting together.
		public const int  LK_BITMAP_ORDERED_DITHER      = 0x00000002;	// To perform dithered display ( The color is shown that it is near )

		// A character decoration.
		public const int  LK_FNT_DEFAULT             = 0x00000000;	// Normal (default)
		public const int  LK_FNT_FONTB               = 0x00000001;   // This is effective with API+ solely.
		// The character size of FONTB is reduced 1 inch.
		// print example of FONTB(12-dot configuration, 80 lines are printed on 1 inch, 48 dots of the printing dot per line is required.)
		public const int  LK_FNT_BOLD                = 0x00000008;	// Bold characters
		public const int  LK_FNT_UNDERLINE           = 0x00000080;	// Underline

		//*Horizontal multiplication (X 1 to 8)	:Horizontal LK_TXT_1WIDTH to the 8 directions
		//*Length multiplication (X 1 to 8)		:Vertical LK_TXT_1HEIGHT to the 8 directions
		public const int  LK_TXT_1WIDTH                  = 0x00000000;
		/// <summary>
		/// Width values step by 0x10 and use bits 4 to 6, while the height values below use bits 0
		/// to 2, so OR-ing one of each gives a distinct value; LK_TXT_2WIDTH | LK_TXT_3HEIGHT =
		/// 0x10 | 2 = 0x12, and the 1x width and height are both 0.
		/// </summary>
		public const int  LK_TXT_2WIDTH                  = 0x00000010;
		public const int  LK_TXT_3WIDTH                  = 0x00000020;
		public const int  LK_TXT_4WIDTH                  = 0x00000030;
		public const int  LK_TXT_5WIDTH                  = 0x00000040;
		public const int  LK_TXT_6WIDTH                  = 0x00000050;
		public const int  LK_TXT_7WIDTH                  = 0x00000060;
		public const int  LK_TXT_8WIDTH                  = 0x00000070;
		public const int  LK_TXT_1HEIGHT                 = 0;
		public const int  LK_TXT_2HEIGHT                 = 1;
		public const int  LK_TXT_3HEIGHT                 = 2;
		public const int  LK_TXT_4HEIGHT                 = 3;
		public const int  LK_TXT_5HEIGHT                 = 4;
		public const int  LK_TXT_6HEIGHT                 = 5;
		public const int  LK_TXT_7HEIGHT                 = 6;
		public const int  LK_TXT_8HEIGHT                 = 7;


		// bar code's type
		public const int  LK_BCS_PDF417           = 200;
		/// <summary>
		/// Two-dimensional symbologies are numbered from 200 and linear ones from 101; Form1 uses
		/// only Code39, Code93, ITF, Code128 and Codabar.
		/// </summary>
		public const int  LK_BCS_MAXICODE         = 201;
		public const int  LK_BCS_QRCODE           = 202;
		public const int  LK_BCS_DATAMATRIX       = 203;
		public const int  LK_BCS_UPCA             = 101;
		public const int  LK_BCS_UPCE             = 102;
		public const int  LK_BCS_EAN8             = 103;
		public const int  LK_BCS_EAN13            = 104;
		public const int  LK_BCS_JAN8             = 105;
		public const int  LK_BCS_JAN13            = 106;
		public const int  LK_BCS_ITF              = 107;
		public const int  LK_BCS_Codabar          = 108;
		public const int  LK_BCS_Code39           = 109;
		public const int  LK_BCS_Code93           = 110;
		public const int  LK_BCS_Code128          = 111;
		public const int  LK_BCS_3OF5             = 112;

		// HRI Position for PrintBarCode
		public const int  LK_HRI_TEXT_NONE        = 0;    // Don't print text
		public const int  LK_HRI_TEXT_ABOVE       = 1;    // Print text above bar code
		public const int  LK_HRI_TEXT_BELOW       = 2;    // Print text under bar code


		// MSR ERROR CHECK
		public const int  LK_CHECKSUM_ERROR       = 1;    // MSR SUM ERROR
		public const int  LK_TIMEOUT_ERROR        = 2;    // MSR READ TIMEOUT ERROR

		// for page mode
		public const int  LK_NORMAL_MODE	      = 0x00000000;		// Normal
		/// <summary>
		/// None of the page-mode or direction constants are used by Form1; SetPageMode below takes
		/// a bool, while SetPrintDirection takes an int.
		/// </summary>
		public const int  LK_PAGE_MODE		      = 0x00000001;	    // Page


		// for page mode's print direction
		public const int  LK_NORMAL_DIRECTION     = 0x00000000;		// Normal
		public const int  LK_LEFT90_DIRECTION     = 0x00000001;	    // 90
        public const int  LK_RIGHT180_DIRECTION   = 0x00000002;		// 180
        public const int  LK_RIGHT90_DIRECTION    = 0x00000003;	    // 270

		/// <summary>
		/// Each import uses the default ANSI string marshaling, so .NET strings reach the library
		/// as null-terminated byte strings in the system code page; SetLastError lets
		/// Marshal.GetLastWin32Error be read after a call, though nothing here reads it.
		/// </summary>
		[DllImport(LKPrint.CITIZEN3DIR, SetLastError=true)]
		public static extern int OpenPort(string PortName, int BaudRate);

		[DllImport(LKPrint.CITIZEN3DIR, SetLastError=true)]
		public static extern int ClosePort();

		[DllImport(LKPrint.CITIZEN3DIR, SetLastError=true)]
		public static extern int PrintNormal(string Data);

		[DllImport(LKPrint.CITIZEN3DIR, SetLastError=true)]
		public static extern int PrintText(string Data, int Alignment, int Options, int TextSize);

		[DllImport(LKPrint.CITIZEN3DIR, SetLastError=true)]
		public static extern int PrintString(string Data);

		[DllImport(LKPrint.CITIZEN3DIR, SetLastError=true)]
		public static extern int PrintBitmap(string BitmapFile, int Alignment, int Mode);

		[DllImport(LKPrint.CITIZEN3DIR, SetLastError=true)]
		public static extern int PrintBarCode(String  Data, int Symbology, int Height, int Width, int Alignment, int TextPosition);

		/// <summary>
		/// PrinterCheck runs before status in every print handler, and only its -1 and -2 results
		/// are treated as errors there.
		/// </summary>
		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int PrinterCheck();

		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int status();

		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int LineFeed(int LFCount);

		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int PrintNVBitmap(int NVImageNumber);

		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int MSRSelectTrack (int SelectTrack);

		/// <summary>
		/// Byte arrays are passed as bare pointers with no lengths, so a caller must allocate each
		/// track buffer large enough for what the library writes; Form1 calls none of the MSR
		/// functions.
		/// </summary>
		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int MSRReadTrack(byte[] DataTrack1, byte[] DataTrack2, byte[] DataTrack3);

		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int MSRReadTrackDual(byte[] DataTrack1, byte[] DataTrack2, byte[] DataTrack3, byte[] DataTrack4);

		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int MSRReadCancel();


		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int PrintText2Image(string TextData, string FontFace, int FontStyle, int FontSize, int Alignment);


		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int BlackMarkON(int FeedCount);


		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int BlackMarkSearch();

		// These functions are available only with BM API+ .
		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int PrintPDF417(string PdfData, int DataLength, int ModuleSize, int ECLevel, int Alignment);

		/// <summary>
		/// As with PrintPDF417, the data length is passed separately from the string, and nothing
		/// in the declaration ties the two together.
		/// </summary>
		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int PrintQRCode(string Data, int DataLength, int NumberOfColumns, int CellWidth, int Alignment);

		/// <summary>
		/// A C# bool is marshaled by default as a 4-byte Win32 BOOL.
		/// </summary>
		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int SetPageMode(bool IsPageMode);

		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int SetPrintDirection(int pDirect);

		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int SetPrintingArea(int PageHeight);

		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int SetAbsoluteVertical(int AbsolutePosition);

		[DllImport(LKPrint.CITIZEN3DIR, SetLastError = true)]
		public static extern int SetRelativeVertical(int RelativePosition);

		/// <summary>
		/// Private constructor: the type has only static members and is never instantiated.
		/// </summary>
		private LKPrint()
		{
		}
	}

	/// <summary>
	/// Main window: a text box for the printer address, Connect and Disconnect buttons, and four
	/// print buttons whose Enabled flags follow whether OpenPort has succeeded.
	/// </summary>
	public class Form1 : System.Windows.Forms.Form
	{
		#region - Initialization -
		private System.Windows.Forms.TextBox txtIP;
		private System.Windows.Forms.Button btnExit;
		private System.Windows.Forms.Button btnPrintSample;
		private System.Windows.Forms.Button btnPrintBarCode;
		private System.Windows.Forms.Button btnPrintBitmap;
		private System.Windows.Forms.Button btnPrintText;
		private System.Windows.Forms.Button btnClose;
		private System.Windows.Forms.Button btnOpen;
		private System.Windows.Forms.Label label1;
		/// <summary>
		/// Empty menu assigned to the form's Menu property in InitializeComponent.
		/// </summary>
		private System.Windows.Forms.MainMenu mainMenu1;

		public Form1()
		{
			// Must run first, because it creates the controls the following lines touch and sets
			// txtIP.Text to empty, which the next line then overrides.
			InitializeComponent();

			// Default address shown at startup; the user can edit it before pressing Connect.
			txtIP.Text = "192.168.0.192";
			// Only Connect is usable until a port is open, so no print call can be issued before
			// OpenPort succeeds.
			btnClose.Enabled = false;
			btnPrintText.Enabled = false;
			btnPrintBitmap.Enabled = false;
			btnPrintBarCode.Enabled = false;
			btnPrintSample.Enabled = false;

		}

		/// <summary>
		/// Adds no cleanup of its own; base Form disposal releases the child controls. It is also
		/// reached directly from btnExit_Click.
		/// </summary>
		protected override void Dispose(bool disposing)
		{
			base.Dispose( disposing );
		}  

		/// <summary>
		/// Creates each control, sets its position, size and caption, wires the Click handlers and
		/// adds the controls to the form; it holds no logic beyond layout.
		/// </summary>
		private void InitializeComponent()
		{
			mainMenu1 = new System.Windows.Forms.MainMenu();
			txtIP = new System.Windows.Forms.TextBox();
			btnExit = new System.Windows.Forms.Button();
			btnPrintSample = new System.Windows.Forms.Button();
			btnPrintBarCode = new System.Windows.Forms.Button();
			btnPrintBitmap = new System.Windows.Forms.Button();
			btnPrintText = new System.Windows.Forms.Button();
			btnClose = new System.Windows.Forms.Button();
			btnOpen = new System.Windows.Forms.Button();
			label1 = new System.Windows.Forms.Label();

			// 
			// txtIP
			// 
			this.txtIP.Location = new System.Drawing.Point(64, 15);
			this.txtIP.Size = new System.Drawing.Size(152, 21);
			this.txtIP.Text = "";
			// 
			// btnExit
			// 
			this.btnExit.Location = new System.Drawing.Point(24, 223);
			this.btnExit.Size = new System.Drawing.Size(192, 32);
			this.btnExit.Text = "Exit";
			this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
			// 
			// btnPrintSample
			// 
			this.btnPrintSample.Location = new System.Drawing.Point(24, 191);
			this.btnPrintSample.Size = new System.Drawing.Size(192, 24);
			this.btnPrintSample.Text = "Print TTF";
			this.btnPrintSample.Click += new System.EventHandler(this.btnPrintSample_Click);
			// 
			// btnPrintBarCode
			// 
			this.btnPrintBarCode.Location = new System.Drawing.Point(24, 159);
			this.btnPrintBarCode.Size = new System.Drawing.Size(192, 24);
			this.btnPrintBarCode.Text = "Print BarCode";
			this.btnPrintBarCode.Click += new System.EventHandler(this.btnPrintBarCode_Click);
			// 
			// btnPrintBitmap
			// 
			this.btnPrintBitmap.Location = new System.Drawing.Point(25, 127);
			this.btnPrintBitmap.Size = new System.Drawing.Size(192, 24);
			this.btnPrintBitmap.Text = "Print Bitmap";
			this.btnPrintBitmap.Click += new System.EventHandler(this.btnPrintBitmap_Click);
			// 
			// btnPrintText
			// 
			this.btnPrintText.Location = new System.Drawing.Point(24, 95);
			this.btnPrintText.Size = new System.Drawing.Size(192, 24);
			this.btnPrintText.Text = "Print Text";
			this.btnPrintText.Click += new System.EventHandler(this.btnPrintText_Click);
			// 
			// btnClose
			// 
			this.btnClose.Location = new System.Drawing.Point(128, 47);
			this.btnClose.Size = new System.Drawing.Size(88, 24);
			this.btnClose.Text = "Disconnect";
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// btnOpen
			// 
			this.btnOpen.Location = new System.Drawing.Point(24, 47);
			this.btnOpen.Size = new System.Drawing.Size(88, 24);
			this.btnOpen.Text = "Connect";
			this.btnOpen.Click += new System.EventHandler(this.btnOpen_Click);
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(24, 19);
			this.label1.Size = new System.Drawing.Size(32, 16);
			this.label1.Text = "IP : ";
			this.label1.TextAlign = System.Drawing.ContentAlignment.TopRight;

			// 
			// Form1
			// 
			this.Controls.Add(this.txtIP);
			this.Controls.Add(this.btnExit);
			this.Controls.Add(this.btnPrintSample);
			this.Controls.Add(this.btnPrintBarCode);
			this.Controls.Add(this.btnPrintBitmap);
			this.Controls.Add(this.btnPrintText);
			this.Controls.Add(this.btnClose);
			this.Controls.Add(this.btnOpen);
			this.Controls.Add(this.label1);
			this.Menu = mainMenu1;
			this.Text = "Form1";

		}
		#endregion

		/// <summary>
		/// Entry point: runs the message loop on a new Form1 until that form closes or is disposed.
		/// </summary>
		static void Main()
		{
			Application.Run(new Form1());
		}

		#region - button action -
		// Open Port
		private void btnOpen_Click(object sender, System.EventArgs e)
		{
			// The int result widens to long; any nonzero value, not only LK_FAIL, counts as
			// failure.
			long rt;
			// The address text goes in PortName and 9100 in the parameter named BaudRate.
			rt = LKPrint.OpenPort(txtIP.Text, 9100);
			// On failure the buttons keep their previous state, so the user can retry with another
			// address.
			if(rt != 0) {
				MessageBox.Show("Open Port Failed");
				return;
			}

			// Connect is disabled so a second OpenPort cannot be issued while the port is open,
			// and only now do Disconnect and the print buttons become usable.
			btnOpen.Enabled = false;
			btnClose.Enabled = true;
			btnPrintText.Enabled = true;
			btnPrintBitmap.Enabled = true;
			btnPrintBarCode.Enabled = true;
			btnPrintSample.Enabled = true;
		}

		// Close Port
		private void btnClose_Click(object sender, System.EventArgs e)
		{
			long rt;
			rt = LKPrint.ClosePort();
			// If ClosePort returns nonzero the buttons stay in the connected state.
			if(rt != 0) {
				MessageBox.Show("Close Port Failed!!!");
				return;
			}

			// Back to the state the constructor set up.
			btnOpen.Enabled = true;
			btnClose.Enabled = false;
			btnPrintText.Enabled = false;
			btnPrintBitmap.Enabled = false;
			btnPrintBarCode.Enabled = false;
			btnPrintSample.Enabled = false;
		}

		// Print Text
		private void btnPrintText_Click(object sender, System.EventArgs e)
		{
			long rt;
			string eMessage;

			// Printer Check
			rt = LKPrint.PrinterCheck();
			// Only -1 and -2 abort; any other result, including other negative values, falls
			// through to the status check.
			switch(rt) {
				case -1:
					MessageBox.Show("Write Error");
					return;
				case -2:
					MessageBox.Show("Fail to Read Printer Status");
					return;
			}

			// Get Status
			rt = LKPrint.status();
			// status must be exactly 0; any LK_STS bit, alone or combined, stops the job before
			// anything is sent.
			if(rt != 0) {// 0x00 = Normal
				eMessage = string.Format("Printer Status get Error ErrorCode = {0}", rt);
				MessageBox.Show(eMessage);
				return;
			}

			// Every print handler opens its output with BlackMarkON(280) and ends with
			// BlackMarkSearch(); the results of these and of the print calls are ignored, so a
			// failure mid-job does not stop the remaining calls.
			LKPrint.BlackMarkON(280);

			LKPrint.PrintNormal("\u001B|rATEL (123)-456-7890" + "\n\n\n");
			LKPrint.PrintNormal("\u001B|cAThank you for coming to our shop!" + "\n");
			LKPrint.PrintNormal("\u001B|cADate" + "\n\n");
			// Item amounts are fixed text: 10 + 20 + 30 + 40 + 50 = 150.00 excluded tax.
			LKPrint.PrintNormal("Chicken                                   $10.00" + "\n");
			LKPrint.PrintNormal("Hamburger                                 $20.00" + "\n");
			LKPrint.PrintNormal("Pizza                                     $30.00" + "\n");
			LKPrint.PrintNormal("Lemons                                    $40.00" + "\n");
			LKPrint.PrintNormal("Drink                                     $50.00" + "\n");
			LKPrint.PrintNormal("Excluded tax                             $150.00" + "\n");
			// 5% of 150.00 is 7.50, so the total on the next line is 157.50.
			LKPrint.PrintNormal("\u001B|uCTax(5%)                                    $7.50" + "\n");
			LKPrint.PrintNormal("\u001B|bC\u001B|2CTotal            $157.50" + "\n\n");
			// Change is 200.00 − 157.50 = 42.50; none of these figures are computed at run time.
			LKPrint.PrintNormal("Payment                                  $200.00" + "\n");
			LKPrint.PrintNormal("Change                                    $42.50" + "\n\n");

			// Ends the job after the last line; it is not reached if an earlier call throws.
			LKPrint.BlackMarkSearch();
		}

		// Print Bitmap
		private void btnPrintBitmap_Click(object sender, System.EventArgs e)
		{
			long rt;
			string eMessage;
			string filename = null;

			// Printer Check
			rt = LKPrint.PrinterCheck();
			// Same pre-checks as btnPrintText_Click, repeated in each print handler.
			switch(rt) {
				case -1:
					MessageBox.Show("Write Error");
					return;
				case -2:
					MessageBox.Show("Fail to Read Printer Status");
					return;
			}

			// Get Status
			rt = LKPrint.status();
			if(rt != 0) {// 0x00 = Normal
				eMessage = string.Format("Printer Status get Error ErrorCode = {0}", rt);
				MessageBox.Show(eMessage);
				return;
			}

			OpenFileDialog fileDialog = new OpenFileDialog();
			// A relative path, so it resolves against the process's current directory.
			fileDialog.InitialDirectory = ".\\";
			fileDialog.Filter = "Bitmap files (*.bmp)|*.bmp|All files (*.*)|*.*";
			// FilterIndex is 1-based, so this selects the *.bmp filter.
			fileDialog.FilterIndex = 1 ;


			// On Cancel nothing is sent, BlackMarkON is not issued, and the dialog is still
			// disposed below.
			if (fileDialog.ShowDialog() == DialogResult.OK) {
				try {
					// The chosen path is handed straight to the library, which reads the file
					// itself.
					if ((filename = fileDialog.FileName) != null) { 
						LKPrint.BlackMarkON(280);

						// Prints the file centered at normal size; LK_BITMAP_NORMAL goes in the
						// Mode parameter.
						LKPrint.PrintBitmap(filename, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_BITMAP_NORMAL);

						LKPrint.BlackMarkSearch();
					}

				} catch (Exception ex) {
					// The catch also covers the three library calls, so any exception from them is
					// shown with this message, and BlackMarkSearch is skipped if PrintBitmap
					// throws.
					MessageBox.Show("Error: Could not read file from disk. Original error: " + ex.Message);
				}
			}
			fileDialog.Dispose();
		}


		// Print Bar Code
		private void btnPrintBarCode_Click(object sender, System.EventArgs e)
		{
			long rt;
			string eMessage;

			// Printer Check
			rt = LKPrint.PrinterCheck();
			switch(rt) {
				case -1:
					MessageBox.Show("Write Error");
					return;
				case -2:
					MessageBox.Show("Fail to Read Printer Status");
					return;
			}

			// Get Status
			rt = LKPrint.status();
			if(rt != 0) {// 0x00 = Normal
				eMessage = string.Format("Printer Status get Error ErrorCode = {0}", rt);
				MessageBox.Show(eMessage);
				return;
			}

			// Each barcode is preceded by a PrintNormal caption naming its symbology.
			LKPrint.BlackMarkON(280);

			LKPrint.PrintNormal("-----start of barcode-----" + "\n");
						
			LKPrint.PrintNormal("3 of 9 barcode" + "\n");
			// All six barcodes share height 40, width 576, center alignment and readable text
			// below.
			LKPrint.PrintBarCode("1234567890", LKPrint.LK_BCS_Code39, 40, 576, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_HRI_TEXT_BELOW);
			LKPrint.PrintNormal("Code 93 barcode" + "\n");
			LKPrint.PrintBarCode("0123498765", LKPrint.LK_BCS_Code93, 40, 576, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_HRI_TEXT_BELOW);
			LKPrint.PrintNormal("Interleaved 2 of 5 barcode" + "\n");
			LKPrint.PrintBarCode("0987654321", LKPrint.LK_BCS_ITF, 40, 576, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_HRI_TEXT_BELOW);
			LKPrint.PrintNormal("Code 128 A barcode" + "\n");
			// The three Code 128 strings begin with a two-character prefix whose second letter
			// matches the A, B or C in the caption above; it is part of the data handed to the
			// library.
			LKPrint.PrintBarCode("{ACODE 128", LKPrint.LK_BCS_Code128, 40, 576, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_HRI_TEXT_BELOW);
			LKPrint.PrintNormal("Code 128 B barcode" + "\n");
			LKPrint.PrintBarCode("{BCode 128", LKPrint.LK_BCS_Code128, 40, 576, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_HRI_TEXT_BELOW);
			LKPrint.PrintNormal("Code 128 C barcode" + "\n");
			LKPrint.PrintBarCode("{C123456", LKPrint.LK_BCS_Code128, 40, 576, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_HRI_TEXT_BELOW);
			LKPrint.PrintNormal("Codabar barcode" + "\n");
			// The Codabar data has the letter A at both its start and its end.
			LKPrint.PrintBarCode("A1029384756A", LKPrint.LK_BCS_Codabar, 40, 576, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_HRI_TEXT_BELOW);

			// The newlines separate the last barcode from the footer and the footer from the
			// search that follows.
			LKPrint.PrintNormal("\n-----end of barcode-----\n\n");

			LKPrint.BlackMarkSearch();
		}

		// Print TTF
		private void btnPrintSample_Click(object sender, System.EventArgs e)
		{
			long rt;
			string eMessage;

			// Printer Check
			rt = LKPrint.PrinterCheck();
			switch(rt) {
				case -1:
					MessageBox.Show("Write Error");
					return;
				case -2:
					MessageBox.Show("Fail to Read Printer Status");
					return;
			}

			// Get Status
			rt = LKPrint.status();
			if(rt != 0) {// 0x00 = Normal
				eMessage = string.Format("Printer Status get Error ErrorCode = {0}", rt);
				MessageBox.Show(eMessage);
				return;
			}

            LKPrint.BlackMarkON(280);

            // Each size block prints fifteen images: three groups of five FontStyle values under
            // Normal, Italic and Underline captions.
            LKPrint.PrintNormal("----True-Type Font Printing.----" + "\n");

            LKPrint.PrintNormal("Print Normal(24x24)" + "\n");
            // Arguments are text, face name, style, size and alignment; the size-24 block passes
            // alignment 2, the 28 block 1 and the 32 block 0, the values of LK_ALIGNMENT_RIGHT,
            // CENTER and LEFT.
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 0, 24, 2);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 5, 24, 2);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 6, 24, 2);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 8, 24, 2);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 136, 24, 2);
            LKPrint.PrintNormal("Print Italic(24x24)" + "\n");
            // Each Italic style value is its Normal counterpart plus 16 and each Underline value
            // plus 32, for example 5 → 21 → 37 and 136 → 152 → 168.
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 16, 24, 2);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 21, 24, 2);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 22, 24, 2);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 24, 24, 2);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 152, 24, 2);
            LKPrint.PrintNormal("Print Underline(24x24)" + "\n");
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 32, 24, 2);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 37, 24, 2);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 38, 24, 2);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 40, 24, 2);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 168, 24, 2);
            LKPrint.PrintNormal("Print Normal(28x28)" + "\n");
            // The same fifteen style values at size 28, with alignment 1.
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 0, 28, 1);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 5, 28, 1);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 6, 28, 1);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 8, 28, 1);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 136, 28, 1);
            LKPrint.PrintNormal("Print Italic(28x28)" + "\n");
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 16, 28, 1);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 21, 28, 1);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 22, 28, 1);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 24, 28, 1);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 152, 28, 1);
            LKPrint.PrintNormal("Print Underline(28x28)" + "\n");
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 32, 28, 1);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 37, 28, 1);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 38, 28, 1);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 40, 28, 1);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 168, 28, 1);
            LKPrint.PrintNormal("Print Normal(32x32)" + "\n");
            // The same fifteen style values at size 32, with alignment 0.
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 0, 32, 0);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 5, 32, 0);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 6, 32, 0);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 8, 32, 0);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 136, 32, 0);
            LKPrint.PrintNormal("Print Italic(32x32)" + "\n");
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 16, 32, 0);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 21, 32, 0);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 22, 32, 0);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 24, 32, 0);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 152, 32, 0);
            LKPrint.PrintNormal("Print Underline(32x32)" + "\n");
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 32, 32, 0);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 37, 32, 0);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 38, 32, 0);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 40, 32, 0);
            LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 168, 32, 0);

            LKPrint.PrintNormal("--True-Type Font Printing End.--" + "\n\n");

            LKPrint.BlackMarkSearch();
		}
		#endregion
		// Exit
		private void btnExit_Click(object sender, System.EventArgs e)
		{
			// Disposes the form directly instead of calling Close; this handler does not call
			// ClosePort.
			Dispose(true);
		}
	}
}
