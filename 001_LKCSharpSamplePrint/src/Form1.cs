/*
 * A Windows Forms demo that connects to a network receipt printer through the LKPrint library and
 * prints fixed sample jobs. The user enters an address and presses Connect, which opens the
 * printer's port and enables the print buttons; Disconnect closes the port and disables them
 * again. Each print handler first calls PrinterCheck and status, and only sends output when status
 * returns 0. It then issues a fixed series of PrintNormal, barcode, image or page-mode calls and
 * ends with the full-cut sequence. The open port lives inside LKPrint, and the buttons' Enabled
 * flags are the form's only record of whether it is open.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using LKCSharpSampleBM;


namespace LKCSharpSamplePrint
{
	/// <summary>
	/// Summary description for Form1.
	/// </summary>
	public class Form1 : System.Windows.Forms.Form
	{
		/// <summary>
		/// Each print button is enabled only while the port is open, so its handler never runs
		/// before OpenPort has succeeded.
		/// </summary>
		private System.Windows.Forms.Label label1;
		private System.Windows.Forms.Button btnOpen;
		private System.Windows.Forms.Button btnClose;
		private System.Windows.Forms.Button btnPrintText;
		private System.Windows.Forms.Button btnPrintBitmap;
		private System.Windows.Forms.Button btnPrintBarCode;
		private System.Windows.Forms.Button btnPrintSample;
		private System.Windows.Forms.Button btnExit;
		private System.Windows.Forms.TextBox txtIP;
		private System.Windows.Forms.Button btnPrint2DBarcode;
        private System.Windows.Forms.Button btnPrintPageMode;
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.Windows.Forms.MainMenu mainMenu1;

		/// <summary>
		/// Builds the controls, then starts the form in the disconnected state: only Connect and
		/// Exit are usable until a port is opened.
		/// </summary>
		public Form1()
		{
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();
			// This prefilled address is only a default; the box is read once, at the moment
			// Connect is pressed, so the user can edit it first.
			txtIP.Text = "192.168.10.200";
			// Disconnect and every print button start disabled, matching the state btnClose_Click
			// restores after a successful ClosePort.
			btnClose.Enabled = false;
			btnPrintText.Enabled = false;
			btnPrintBitmap.Enabled = false;
			btnPrintBarCode.Enabled = false;
			btnPrintSample.Enabled = false;
			btnPrint2DBarcode.Enabled = false;
            btnPrintPageMode.Enabled = false;
		}

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			// Nothing beyond the base disposal is released here; the printer port is closed only
			// through btnClose_Click.
			base.Dispose( disposing );
		}

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.mainMenu1 = new System.Windows.Forms.MainMenu();
			this.label1 = new System.Windows.Forms.Label();
			this.btnOpen = new System.Windows.Forms.Button();
			this.btnClose = new System.Windows.Forms.Button();
			this.btnPrintText = new System.Windows.Forms.Button();
			this.btnPrintBitmap = new System.Windows.Forms.Button();
			this.btnPrintBarCode = new System.Windows.Forms.Button();
			this.btnPrintSample = new System.Windows.Forms.Button();
			this.btnExit = new System.Windows.Forms.Button();
			this.txtIP = new System.Windows.Forms.TextBox();
			this.btnPrint2DBarcode = new System.Windows.Forms.Button();
            this.btnPrintPageMode = new System.Windows.Forms.Button();
			// 
			// label1
			// 
			this.label1.Location = new System.Drawing.Point(16, 24);
			this.label1.Size = new System.Drawing.Size(56, 16);
			this.label1.Text = "IP : ";
			// 
			// btnOpen
			// 
			this.btnOpen.Location = new System.Drawing.Point(128, 16);
			this.btnOpen.Size = new System.Drawing.Size(80, 24);
			this.btnOpen.Text = "Connect";
			this.btnOpen.Click += new System.EventHandler(this.btnOpen_Click);
			// 
			// btnClose
			// 
			this.btnClose.Location = new System.Drawing.Point(128, 48);
			this.btnClose.Size = new System.Drawing.Size(80, 24);
			this.btnClose.Text = "Disconnect";
			this.btnClose.Click += new System.EventHandler(this.btnClose_Click);
			// 
			// btnPrintText
			// 
			this.btnPrintText.Location = new System.Drawing.Point(16, 88);
			this.btnPrintText.Size = new System.Drawing.Size(96, 24);
			this.btnPrintText.Text = "Print Text";
			this.btnPrintText.Click += new System.EventHandler(this.btnPrintText_Click);
			// 
			// btnPrintBitmap
			// 
			this.btnPrintBitmap.Location = new System.Drawing.Point(120, 88);
			this.btnPrintBitmap.Size = new System.Drawing.Size(87, 24);
			this.btnPrintBitmap.Text = "Print Bitmap";
			this.btnPrintBitmap.Click += new System.EventHandler(this.btnPrintBitmap_Click);
			// 
			// btnPrintBarCode
			// 
			this.btnPrintBarCode.Location = new System.Drawing.Point(16, 120);
			this.btnPrintBarCode.Size = new System.Drawing.Size(96, 24);
			this.btnPrintBarCode.Text = "Print BarCode";
			this.btnPrintBarCode.Click += new System.EventHandler(this.btnPrintBarCode_Click);
			// 
			// btnPrintSample
			// 
			this.btnPrintSample.Location = new System.Drawing.Point(120, 120);
			this.btnPrintSample.Size = new System.Drawing.Size(88, 24);
			this.btnPrintSample.Text = "Print TTF";
			this.btnPrintSample.Click += new System.EventHandler(this.btnPrintSample_Click);
			// 
			// btnExit
			// 
			this.btnExit.Location = new System.Drawing.Point(16, 216);
			this.btnExit.Size = new System.Drawing.Size(192, 32);
			this.btnExit.Text = "Exit";
			this.btnExit.Click += new System.EventHandler(this.btnExit_Click);
			// 
			// txtIP
			// 
			this.txtIP.Location = new System.Drawing.Point(16, 48);
			this.txtIP.Size = new System.Drawing.Size(104, 21);
			this.txtIP.Text = "";
			// 
			// btnPrint2DBarcode
			// 
			this.btnPrint2DBarcode.Location = new System.Drawing.Point(16, 152);
			this.btnPrint2DBarcode.Size = new System.Drawing.Size(192, 24);
			this.btnPrint2DBarcode.Text = "Print 2D Barcode";
			this.btnPrint2DBarcode.Click += new System.EventHandler(this.btnPrint2DBarcode_Click);
			// 
			// btnPrintPageMode
			// 
			this.btnPrintPageMode.Location = new System.Drawing.Point(17, 184);
			this.btnPrintPageMode.Size = new System.Drawing.Size(192, 24);
			this.btnPrintPageMode.Text = "Print Page Mode(Right 90)";
			this.btnPrintPageMode.Click += new System.EventHandler(this.btnPrintPageMode_Click);
			// 
			// Form1
			// 
			this.ClientSize = new System.Drawing.Size(226, 270);
			this.Controls.Add(this.btnPrintPageMode);
			this.Controls.Add(this.btnPrint2DBarcode);
			this.Controls.Add(this.txtIP);
			this.Controls.Add(this.btnExit);
			this.Controls.Add(this.btnPrintSample);
			this.Controls.Add(this.btnPrintBarCode);
			this.Controls.Add(this.btnPrintBitmap);
			this.Controls.Add(this.btnPrintText);
			this.Controls.Add(this.btnClose);
			this.Controls.Add(this.btnOpen);
			this.Controls.Add(this.label1);
			this.Menu = this.mainMenu1;
			this.Text = "Form1";
		}



		/// <summary>
		/// Windows Forms needs a single-threaded apartment on the UI thread, which the common file
		/// dialog opened in btnPrintBitmap_Click relies on.
		/// </summary>
		[STAThread]
		static void Main() 
		{
			Application.Run(new Form1());
		}

		/// <summary>
		/// Opens the printer connection and flips the buttons into the connected state. The buttons
		/// change only on success, so a failed attempt leaves Connect enabled for a retry with a
		/// corrected address.
		/// </summary>
		private void btnOpen_Click(object sender, System.EventArgs e)
		{
			// Uses whatever text is in the address box, with port 9100; LKPrint reports success as
			// 0.
			long ret = LKPrint.OpenPort(txtIP.Text, 9100);    
		
			// Any nonzero result counts as failure; its value is not shown to the user.
			if(ret != 0)
				MessageBox.Show("Open Port Failed");
			else
			{
				// This block is the exact inverse of the disable block in btnClose_Click; a new
				// print button must be added to both, and to the constructor.
				btnOpen.Enabled = false;
				btnClose.Enabled = true;
				btnPrintText.Enabled = true;
				btnPrintBitmap.Enabled = true;
				btnPrintBarCode.Enabled = true;
				btnPrintSample.Enabled = true;
				btnPrint2DBarcode.Enabled = true;
                btnPrintPageMode.Enabled = true;
               
			}
		}

		/// <summary>
		/// Closes the connection and returns the buttons to the disconnected layout, but only if
		/// ClosePort returns 0. On failure the form stays in the connected state.
		/// </summary>
		private void btnClose_Click(object sender, System.EventArgs e)
		{
			long ret = LKPrint.ClosePort();

			if(ret != 0)
				MessageBox.Show("Close Port Failed!!!");
			else
			{
				btnOpen.Enabled = true;
				btnClose.Enabled = false;
				btnPrintText.Enabled = false;
				btnPrintBitmap.Enabled = false;
				btnPrintBarCode.Enabled = false;
				btnPrintSample.Enabled = false;
				btnPrint2DBarcode.Enabled = false;
                btnPrintPageMode.Enabled = false;
			}
		}

		/// <summary>
		/// Prints a sample receipt as plain text lines with inline escape sequences for alignment
		/// and styling. It ends with a cut.
		/// </summary>
		private void btnPrintText_Click(object sender, System.EventArgs e)
		{
			// PrinterCheck returns 0 on success, -1 on a write error and -2 if the status cannot
			// be read. Here a failure only shows a message and falls through to the status query,
			// which then decides whether printing goes ahead.
			long ret = LKPrint.PrinterCheck();
			string strMsg;
            // Return values other than 0, -1 and -2 match no case and pass silently.
            switch(ret)
            {
                case 0://function success
                    break;
                case -2://fail to read printer status
                    MessageBox.Show("Fail to Read Printer Status");
                    break;
                case -1: //write error
                    MessageBox.Show("Write Error");
                    break;
            }

			// Any nonzero status stops the handler before anything is sent, and its code is shown
			// in the message.
			ret = LKPrint.status();

			if(ret != 0) 
			{
				strMsg = string.Format("Printer Status get Error ErrorCode = {0}", ret);
				MessageBox.Show(strMsg);
				return;
			}
			//Normal Print ( rAnk )
			LKPrint.PrintNormal("\x1b|rATEL (123)-456-7890\n\n\n");//right
			LKPrint.PrintNormal("\x1b|cAThank you for coming to our shop!\n");//center
			LKPrint.PrintNormal("\x1b|cADate\n\n");
			// The item lines are padded with spaces by hand so the prices line up in one column;
			// the text itself carries the layout.
			LKPrint.PrintNormal("Chicken                                   $10.00\n");
			LKPrint.PrintNormal("Hamburger                                 $20.00\n");
			LKPrint.PrintNormal("Pizza                                     $30.00\n");
			LKPrint.PrintNormal("Lemons                                    $40.00\n");
			LKPrint.PrintNormal("Drink                                     $50.00\n");
			LKPrint.PrintNormal("Excluded tax                             $150.00\n");
			LKPrint.PrintNormal("\x1b|uCTax(5%)                                    $7.50\n");//underline
			// Two escape prefixes are stacked on one line, so both styles apply to the Total text.
			LKPrint.PrintNormal("\x1b|bC\x1b|2CTotal            $157.50\n\n");//bold & bold d-width
			LKPrint.PrintNormal("Payment                                  $200.00\n");
			LKPrint.PrintNormal("Change                                    $42.50\n\n");
			
			LKPrint.PrintNormal("\x1b|fP"); //full cut															
		}

		/// <summary>
		/// Lets the user pick a bitmap file and prints it centred, then cuts. It runs the same
		/// printer check and status gate as the other handlers before the dialog opens.
		/// </summary>
		private void btnPrintBitmap_Click(object sender, System.EventArgs e)
		{
			long ret;
			string strMsg;
            string filename = null;
            OpenFileDialog dlg;  
			ret = LKPrint.PrinterCheck();
            
            switch(ret)
            {
                case 0://function success
                    break;
                case -2://fail to read printer status
                    MessageBox.Show("Fail to Read Printer Status");
                    break;
                case -1: //write error
                    MessageBox.Show("Write Error");
                    break;
            }

			ret = LKPrint.status();

			if(ret != 0) 
			{
				strMsg = string.Format("Printer Status get Error ErrorCode = {0}", ret);
				MessageBox.Show(strMsg);
				return;
			}

            // The dialog opens only after the printer has passed the status gate, so a bad status
            // never prompts for a file.
            dlg = new OpenFileDialog();
            // Starts browsing in the process's current directory. Filter index 1 selects the first
            // filter pair, the *.bmp entry.
            dlg.InitialDirectory = ".\\" ;
            dlg.Filter = "Bitmap files (*.bmp)|*.bmp|All files (*.*)|*.*" ;
            dlg.FilterIndex = 1 ;
            // On Cancel nothing is printed, but the cut below is still sent.
            if ( dlg.ShowDialog() == System.Windows.Forms.DialogResult.OK )
            {
                try
                {
                    // The file name is assigned and tested in one expression. Any exception thrown
                    // while printing the file is caught below and reported with its message.
                    if (( filename = dlg.FileName) != null)                    
                        LKPrint.PrintBitmap(filename, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_BITMAP_NORMAL);                                                         
                }                
                catch (Exception e2)
                {
                    MessageBox.Show( "Error: Could not read file from disk. Original error: " + e2.Message);
                }
            }
            // The dialog is disposed by hand once the file has been printed or skipped.
            dlg.Dispose();
			// The cut is sent whether or not a bitmap was printed.
			LKPrint.PrintNormal("\x1b|fP"); //full cut															
		}

		/// <summary>
		/// Prints one labelled sample of each one-dimensional symbology, all with the same size
		/// arguments (40, 576), centred, with the readable text below the bars.
		/// </summary>
		private void btnPrintBarCode_Click(object sender, System.EventArgs e)
		{

			long ret = LKPrint.PrinterCheck();
			string strMsg;
            switch(ret)
            {
                case 0://function success
                    break;
                case -2://fail to read printer status
                    MessageBox.Show("Fail to Read Printer Status");
                    break;
                case -1: //write error
                    MessageBox.Show("Write Error");
                    break;
            }

			ret = LKPrint.status();

			if(ret != 0)
			{
				strMsg = string.Format("Printer Status get Error ErrorCode = {0}", ret);
				MessageBox.Show(strMsg);
				return;
			}
				
			LKPrint.PrintNormal("-----start of barcode-----\n");
			LKPrint.PrintNormal("3 of 9 barcode\n");
			// The arguments are the data, the symbology, 40, 576, the alignment and the placement
			// of the readable text; only the data and symbology change from line to line.
			LKPrint.PrintBarCode("1234567890", LKPrint.LK_BCS_Code39, 40, 576, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_HRI_TEXT_BELOW);
			LKPrint.PrintNormal("Code 93 barcode\n");
			LKPrint.PrintBarCode("0123498765", LKPrint.LK_BCS_Code93, 40, 576, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_HRI_TEXT_BELOW);
			LKPrint.PrintNormal("Interleaved 2 of 5 barcode\n");
			LKPrint.PrintBarCode("0987654321", LKPrint.LK_BCS_ITF, 40, 576, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_HRI_TEXT_BELOW);
			LKPrint.PrintNormal("Code 128 A barcode\n");
			// Each Code 128 payload begins with '{' and the same letter as its caption, A, B or C.
			LKPrint.PrintBarCode("{ACODE 128", LKPrint.LK_BCS_Code128, 40, 576, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_HRI_TEXT_BELOW);
			LKPrint.PrintNormal("Code 128 B barcode\n");
			LKPrint.PrintBarCode("{BCode 128", LKPrint.LK_BCS_Code128, 40, 576, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_HRI_TEXT_BELOW);
			LKPrint.PrintNormal("Code 128 C barcode\n");
			// Code 128 set C packs digits in pairs, so this payload is six digits.
			LKPrint.PrintBarCode("{C123456", LKPrint.LK_BCS_Code128, 40, 576, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_HRI_TEXT_BELOW);
			LKPrint.PrintNormal("Codabar barcode\n");
			LKPrint.PrintBarCode("A1029384756A", LKPrint.LK_BCS_Codabar, 40, 576, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_HRI_TEXT_BELOW);
			LKPrint.PrintNormal("\n-----end of barcode-----\n\n");
			LKPrint.PrintNormal("\x1b|fP"); //full cut															
		
		}

		/// <summary>
		/// Prints the same "Tahoma Font" text as images in three sizes, 24, 28 and 32. For each
		/// size there are Normal, Italic and Underline groups. Unlike the earlier handlers, a
		/// failed PrinterCheck returns before anything is printed.
		/// </summary>
		private void btnPrintSample_Click(object sender, System.EventArgs e)
		{
			long ret = LKPrint.PrinterCheck();
			string strMsg;
            switch(ret)
            {
                case 0://function success
                    break;
                case -2://fail to read printer status
                    MessageBox.Show("Fail to Read Printer Status");
                    return;
                case -1: //write error
                    MessageBox.Show("Write Error");
                    return;
            }

			ret = LKPrint.status();

			if(ret != 0)
			{
				strMsg = string.Format("Printer Status get Error ErrorCode = {0}", ret);
				MessageBox.Show(strMsg);
				return;
			}
			LKPrint.PrintNormal("----True-Type Font Printing.----\n");
			LKPrint.PrintNormal("Print Normal(24x24)\n");
			// The third argument changes within each group; the fourth is the size in the heading,
			// and the fifth is 2 for size 24, 1 for 28 and 0 for 32.
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 0, 24, 2);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				5, 24, 2);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				6, 24, 2);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				8, 24, 2);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				136, 24, 2);
			
			LKPrint.PrintNormal("Print Italic(24x24)\n");
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				16, 24, 2);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				21, 24, 2);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				22, 24, 2);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				24, 24, 2);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				152, 24, 2);
			
			LKPrint.PrintNormal("Print Underline(24x24)\n");
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				32, 24, 2);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				37, 24, 2);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				38, 24, 2);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				40, 24, 2);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				168, 24, 2);
			// The 28 and 32 blocks repeat the 24 block's third-argument values in the same order:
			// 0, 5, 6, 8, 136; then 16, 21, 22, 24, 152; then 32, 37, 38, 40, 168.
			LKPrint.PrintNormal("Print Normal(28x28)\n");
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				0, 28, 1);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				5, 28, 1);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				6, 28, 1);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				8, 28, 1);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				136, 28, 1);

			LKPrint.PrintNormal("Print Italic(28x28)\n");
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				16, 28, 1);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				21, 28, 1);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				22, 28, 1);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				24, 28, 1);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				152, 28, 1);
			
			LKPrint.PrintNormal("Print Underline(28x28)\n");
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				32, 28, 1);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				37, 28, 1);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				38, 28, 1);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				40, 28, 1);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				168, 28, 1);
			LKPrint.PrintNormal("Print Normal(32x32)\n");
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				0, 32, 0);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				5, 32, 0);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				6, 32, 0);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				8, 32, 0);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				136, 32, 0);

			LKPrint.PrintNormal("Print Italic(32x32)\n");
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				16, 32, 0);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				21, 32, 0);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				22, 32, 0);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				24, 32, 0);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				152, 32, 0);
			
			LKPrint.PrintNormal("Print Underline(32x32)\n");
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				32, 32, 0);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma",
				37, 32, 0);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				38, 32, 0);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				40, 32, 0);
			LKPrint.PrintText2Image("Tahoma Font", "Tahoma", 
				168, 32, 0);
			LKPrint.PrintNormal("--True-Type Font Printing End.--\n\n");
			LKPrint.PrintNormal("\x1b|fP"); //full cut															
		}

		/// <summary>
		/// Disposes the form, which closes its window and lets Application.Run in Main return. It
		/// does not call ClosePort.
		/// </summary>
		private void btnExit_Click(object sender, System.EventArgs e)
		{
			 Dispose(true);
		}

		/// <summary>
		/// Prints PDF417 symbols at several column counts and cell widths, then one QR code for
		/// each alignment. A failed PrinterCheck stops it early.
		/// </summary>
		private void btnPrint2DBarcode_Click(object sender, System.EventArgs e)
		{
			long ret = LKPrint.PrinterCheck();
			string strMsg;
            switch(ret)
            {
                case 0://function success
                    break;
                case -2://fail to read printer status
                    MessageBox.Show("Fail to Read Printer Status");
                    return;
                case -1: //write error
                    MessageBox.Show("Write Error");
                    return;
            }

			ret = LKPrint.status();

			if(ret != 0)
			{
				strMsg = string.Format("Printer Status get Error ErrorCode = {0}", ret);
				MessageBox.Show(strMsg);
				return;
			}

			// For PrintPDF417, the third and fourth arguments match the caption's Column and Cell
			// Width, e.g. "Column=4, Cell Width = 3" passes 4, 3.
			LKPrint.PrintNormal("PDF417 Column=3, Cell Width = 2\n");
			LKPrint.PrintPDF417("SAMPLE MOBILEPRINTER", 0, 3, 2, 1); 	
			LKPrint.PrintNormal("PDF417 Column=4, Cell Width = 2\n");
			LKPrint.PrintPDF417("SAMPLE MOBILEPRINTER", 0, 4, 2, 1); 
			LKPrint.PrintNormal("PDF417 Column=5, Cell Width = 2\n");
			LKPrint.PrintPDF417("SAMPLE MOBILEPRINTER", 0, 5, 2, 1); 
			LKPrint.PrintNormal("PDF417 Column=6, Cell Width = 2\n");
			LKPrint.PrintPDF417("SAMPLE MOBILEPRINTER", 0, 6, 2, 1); 
			LKPrint.PrintNormal("PDF417 Column=7, Cell Width=2\n");
			LKPrint.PrintPDF417("SAMPLE MOBILEPRINTER", 0, 7, 2, 1 ); 
			LKPrint.PrintNormal("PDF417 Column=8, Cell Width=2\n");
			LKPrint.PrintPDF417("SAMPLE MOBILEPRINTER", 0, 8, 2, 1); 
			// This caption and call repeat the Column=4, Cell Width = 2 sample printed two steps
			// above.
			LKPrint.PrintNormal("PDF417 Column=4, Cell Width = 2\n");
			LKPrint.PrintPDF417("SAMPLE MOBILEPRINTER", 0, 4, 2, 1); 
			LKPrint.PrintNormal("PDF417 Column=4, Cell Width = 3\n");
			LKPrint.PrintPDF417("SAMPLE MOBILEPRINTER", 0, 4, 3, 1); 
			LKPrint.PrintNormal("PDF417 Column=3, Cell Width = 4\n");
			LKPrint.PrintPDF417("SAMPLE MOBILEPRINTER", 0, 3, 4, 1); 
			
			// The last QR argument is 0, 1 or 2, following the captions Left, Center and Right;
			// the other arguments stay the same.
			LKPrint.PrintNormal("QRCode Left Alignment\n");
			LKPrint.PrintQRCode("SAMPLE MOBILEPRINTER", 0, 3,
				0, 0);	

			LKPrint.PrintNormal("QRCode Center Alignment\n");
			LKPrint.PrintQRCode("SAMPLE MOBILEPRINTER", 0, 3,
				0, 1);	

			LKPrint.PrintNormal("QRCode Right Alignment\n");
			LKPrint.PrintQRCode("SAMPLE MOBILEPRINTER", 0, 3,
				0, 2);	

			LKPrint.PrintNormal("\x1b|fP"); //full cut	
		}

        /// <summary>
        /// Builds a rotated page-mode layout, then leaves page mode and prints a footer and a Code
        /// 128 barcode, ending with a cut. A failed PrinterCheck returns before any output.
        /// </summary>
        private void btnPrintPageMode_Click(object sender, System.EventArgs e)
        {
            long ret = LKPrint.PrinterCheck();
            string strMsg;
            switch(ret)
            {
                case 0://function success
                    break;
                case -2://fail to read printer status
                    MessageBox.Show("Fail to Read Printer Status");
                    return;
                case -1: //write error
                    MessageBox.Show("Write Error");
                    return;
            }

            ret = LKPrint.status();

            if(ret != 0)
            {
                strMsg = string.Format("Printer Status get Error ErrorCode = {0}", ret);
                MessageBox.Show(strMsg);
                return;
            }

            //setup pagemode
            LKPrint.SetPageMode(true) ;
            // Page mode is switched on first. Everything from here up to SetPageMode(false) is
            // composed in that mode with the area and direction set here.
            LKPrint.SetPrintingArea(80);
            // LK_RIGHT90_DIRECTION matches the button caption "Right 90"; every page-mode line
            // below is laid out in this rotated direction.
            LKPrint.SetPrintDirection(LKPrint.LK_RIGHT90_DIRECTION);
            //normal
            LKPrint.PrintNormal("\x1b|3CDouble Height\n");
            LKPrint.PrintNormal("\x1b|2CDouble Width\n");
            LKPrint.PrintNormal("Normal\n");
            LKPrint.PrintNormal("============================================\r\n");
            //Normal Printing in Page mode
            LKPrint.PrintNormal("\x1b|3CDouble Height\r\n");
            // PrintText takes the text plus three numeric arguments; all three are 0 for this
            // plain line.
            LKPrint.PrintText("PrintText normal printing data\r\n", 0, 0, 0);
            // This call differs from the one above only in its last argument, 16, used for the
            // "Double Width" line.
            LKPrint.PrintText("Double Width\r\n", 0, 0, 16);
            
            //HRI Char
            LKPrint.PrintBarCode("1234567890", LKPrint.LK_BCS_Code39, 30, 512, LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_HRI_TEXT_BELOW);
            
            //this command to move the printing position to start point then print next data
            LKPrint.SetRelativeVertical(3);
            
            //Print the characters according to RVP 3 character height
            LKPrint.PrintNormal("HHHHHHHHHHHHHHHHHHHHHHHHHHHHHHHHHHHHHHHHHHHHH\r\n");
            //Move the position to vertical 33 dot
            LKPrint.SetAbsoluteVertical(33);
        
            LKPrint.PrintNormal("%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%%\r\n");
            // Leaves page mode. The lines after this are sent as ordinary output, outside the
            // rotated area.
            LKPrint.SetPageMode(false) ;
            LKPrint.PrintNormal("================================\r\n");
            LKPrint.PrintNormal("http://www.printer-demo.example\r\n");
            LKPrint.PrintNormal("================================\r\n\r\n");

            // Same Code 128 set A form as in btnPrintBarCode_Click, but with 512 in place of 576
            // as the fourth argument.
            LKPrint.PrintBarCode("{A18091028-424-2", LKPrint.LK_BCS_Code128, 40, 512, 
                LKPrint.LK_ALIGNMENT_CENTER, LKPrint.LK_HRI_TEXT_BELOW);

            // The cut is sent last, after both the page-mode block and the footer.
            LKPrint.PrintNormal("\x1b|fP"); //full cut															
        }
	}
}
