''' <summary>
''' Opens a printer connection on a port chosen from a list and sends fixed test printouts through
''' external print routines: receipt text, a bitmap, one-dimensional barcodes, TrueType text
''' rendered as images, and PDF417 and QR codes. Open and Close switch which buttons are enabled. As
''' a result, the print buttons work only between a successful OpenPort and a successful ClosePort,
''' and Exit works only while no port is open. Each print handler first calls PrinterCheck, whose -1
''' or -2 results only show a message, and then status(), whose nonzero result stops the handler
''' before anything is sent. Each print handler ends its output with the same ESC-prefixed sequence,
''' and two handlers depend on the order of the port list built at load.
''' </summary>
Public Class Form1

#Region " Windows Form "
    ''' <summary>
    ''' Entry point. Application.Run shows the form and keeps processing window messages until the
    ''' form closes.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(New Form1())
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Fills the port list and puts the form in the disconnected state: Close and every print
    ''' button start disabled, and the IP box is off because the default entry is a serial port.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order of these entries matters. COM1: to COM9: take indexes 0 to 8, USB is 9 and
        ' TCP/IP is 10, and both btnOpen_Click and cboPort_SelectedIndexChanged test for index 10.
        ' Inserting or removing an entry here shifts that index.
        cboPort.Items.Add("COM1:")
        cboPort.Items.Add("COM2:")
        cboPort.Items.Add("COM3:")
        cboPort.Items.Add("COM4:")
        cboPort.Items.Add("COM5:")
        cboPort.Items.Add("COM6:")
        cboPort.Items.Add("COM7:")
        cboPort.Items.Add("COM8:")
        cboPort.Items.Add("COM9:")
        cboPort.Items.Add("USB")
        cboPort.Items.Add("TCP/IP")
        ' Changing the selection from none to 0 also raises SelectedIndexChanged, which disables
        ' txtIP; the explicit assignment below gives the same result either way.
        cboPort.SelectedIndex = 0
        ' Default address shown when TCP/IP is picked. btnOpen_Click reads it only when index 10
        ' is selected.
        txtIP.Text = "192.168.0.100"
        txtIP.Enabled = False
        btnClose.Enabled = False
        btnPrintText.Enabled = False
        btnPrintBitmap.Enabled = False
        btnPrintBarCode.Enabled = False
        btnPrintSample.Enabled = False
        btnPrint2DBarcode.Enabled = False

    End Sub
#End Region

    ''' <summary>
    ''' Opens the connection chosen in the combo box and switches the buttons to the connected state
    ''' only on a zero return. A nonzero return leaves every button as it was.
    ''' </summary>
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim iRet As Long
        Dim iIndex As Integer

        iIndex = cboPort.SelectedIndex

        ' Index 10 is the TCP/IP entry added last in Form1_Load, so the address typed in txtIP is
        ' passed with 9100. Any other entry passes its own text, such as "COM3:" or "USB", with
        ' 19200.
        If iIndex = 10 Then
            'TCP/IP
            iRet = OpenPort(txtIP.Text, 9100)
        Else
            iRet = OpenPort(cboPort.Text, 19200)
        End If
        If iRet <> 0 Then
            MessageBox.Show("Open Port Failed")
        Else
            ' Open is disabled so a second OpenPort cannot be started while connected, and Exit is
            ' disabled until Close succeeds.
            btnOpen.Enabled = False
            btnClose.Enabled = True
            btnPrintText.Enabled = True
            btnPrintBitmap.Enabled = True
            btnPrintBarCode.Enabled = True
            btnPrintSample.Enabled = True
            btnPrint2DBarcode.Enabled = True
            btnExit.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Mirror of btnOpen_Click. On a zero return from ClosePort the form goes back to the state set
    ''' at load; on failure the buttons stay in the connected state, so Close can be tried again.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Dim iRet As Long
        iRet = ClosePort()
        If iRet <> 0 Then
            MessageBox.Show("Close Port Failed")
        Else
            btnOpen.Enabled = True
            btnClose.Enabled = False
            btnPrintText.Enabled = False
            btnPrintBitmap.Enabled = False
            btnPrintBarCode.Enabled = False
            btnPrintSample.Enabled = False
            btnPrint2DBarcode.Enabled = False
            btnExit.Enabled = True

        End If

    End Sub

    ''' <summary>
    ''' Prints the same sample receipt twice: first with PrintNormal and inline ESC sequences, then
    ''' with PrintText and numeric arguments.
    ''' </summary>
    Private Sub btnPrintText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintText.Click

        Dim iRet As Long
        Dim iStatus As Long
        Dim strRet As String
        Dim strCommand As String

        ' Chr(27) is the ESC character. Each styled line puts it before its "|" codes, and the
        ' same ESC sequence ends every print handler in this form.
        strCommand = Chr(27)

        ' A -1 or -2 result only shows a message; whether printing goes ahead is decided by the
        ' status() check below. The other print handlers repeat this pattern.
        iStatus = PrinterCheck

        Select Case iStatus
            Case -1
                MessageBox.Show("Write Error")
            Case -2
                MessageBox.Show("Fail to Read Printer Status")
        End Select

        ' Any nonzero status shows its code and leaves the handler before a single line is sent,
        ' so no partial receipt is printed.
        iStatus = status()
        If iStatus <> 0 Then
            strRet = String.Format("Printer Status get Error ErrorCode = {0}", iStatus)
            MessageBox.Show(strRet)
            Exit Sub
        End If

        ' Several ESC codes can be chained in one string. They come before the text they apply to,
        ' and the line ends with vbCrLf like every receipt line.
        iRet = PrintNormal(strCommand + "|cA" + strCommand + "|bC" + strCommand + "|2CReceipt" + vbCrLf)
        iRet = PrintNormal("------------------------------------------------" & vbCrLf)
        iRet = PrintNormal("Chicken                                   $10.00" & vbCrLf)
        iRet = PrintNormal("Hamburger                                 $20.00" & vbCrLf)
        iRet = PrintNormal("Pizza                                     $30.00" & vbCrLf)
        iRet = PrintNormal("Lemons                                    $40.00" & vbCrLf)
        iRet = PrintNormal("Drink                                     $50.00" & vbCrLf)
        ' The amounts are fixed text, not computed. The items 10+20+30+40+50 give 150.00, 5% of
        ' that is 7.50, the total is 157.50, and 200.00 paid leaves 42.50 change. Changing one
        ' price means editing all these lines in both copies.
        iRet = PrintNormal("Excluded tax                             $150.00" & vbCrLf)
        iRet = PrintNormal(strCommand + "|uCTax(5%)                             $7.50" & vbCrLf)

        iRet = PrintNormal(strCommand + "|bC" + strCommand + "|2CTotal            $157.50" & vbCrLf & vbCrLf)
        iRet = PrintNormal("Payment                                  $200.00" & vbCrLf)
        iRet = PrintNormal("Change                                    $42.50" & vbCrLf & vbCrLf)
        ' Ends the first copy with the same ESC sequence that ends the second copy and every other
        ' handler.
        iRet = PrintNormal(strCommand + "|fP")

        ' Start of the second copy. The three line breaks after the heading add blank space before
        ' the body.
        iRet = PrintText("Receipt" + vbCrLf + vbCrLf + vbCrLf, 1, 0, 16)

        iRet = PrintText("TEL (123)-456-7890" & vbCrLf, 2, 0, 0)
        iRet = PrintText("Thank you for coming to our shop!" & vbCrLf, 1, 0, 0)

        iRet = PrintText("Chicken                                   $10.00" & vbCrLf, 0, 0, 0)
        iRet = PrintText("Hamburger                                 $20.00" & vbCrLf, 0, 0, 0)
        iRet = PrintText("Pizza                                     $30.00" & vbCrLf, 0, 0, 0)
        iRet = PrintText("Lemons                                    $40.00" & vbCrLf, 0, 0, 0)
        iRet = PrintText("Drink                                     $50.00" & vbCrLf & vbCrLf, 0, 0, 0)

        iRet = PrintText("Excluded tax                             $150.00" & vbCrLf, 0, 0, 0)
        ' In the body, only the Tax and Total lines pass a nonzero third or fourth argument. These
        ' are the same two lines that carry extra ESC codes in the first copy.
        iRet = PrintText("Tax(5%)                                    $7.50" & vbCrLf, 0, 128, 0)
        iRet = PrintText("Total            $157.50" & vbCrLf & vbCrLf, 0, 0, 16)
        iRet = PrintText("Payment                                  $200.00" & vbCrLf, 0, 0, 0)
        iRet = PrintText("Change                                    $42.50" & vbCrLf & vbCrLf, 0, 0, 0)

        iRet = PrintNormal(strCommand + "|fP")

    End Sub

    ''' <summary>
    ''' Sends Logo.bmp and then the closing sequence, after the same printer checks as the text
    ''' handler.
    ''' </summary>
    Private Sub btnPrintBitmap_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintBitmap.Click
        Dim iRet As Long
        Dim iStatus As Long
        Dim strRet As String
        Dim strCommand As String

        strCommand = Chr(27)

        iStatus = PrinterCheck

        Select Case iStatus
            Case -1
                MessageBox.Show("Write Error")
            Case -2
                MessageBox.Show("Fail to Read Printer Status")
        End Select

        iStatus = status()
        If iStatus <> 0 Then
            strRet = String.Format("Printer Status get Error ErrorCode = {0}", iStatus)
            MessageBox.Show(strRet)
            Exit Sub
        End If

        ' The path is relative, so the file is looked up from the process's current directory, not
        ' necessarily the program's own folder.
        iRet = PrintBitmap(".\\Logo.bmp", LK_ALIGNMENT_LEFT, LK_BITMAP_NORMAL)
        iRet = PrintNormal(strCommand + "|fP")
    End Sub

    ''' <summary>
    ''' Prints one captioned barcode per symbology. Every call passes the same 40, 576, center
    ''' alignment and text-below settings, so only the data and the type change between samples.
    ''' </summary>
    Private Sub btnPrintBarCode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintBarCode.Click

        Dim iRet As Long
        Dim iStatus As Long
        Dim strRet As String
        Dim strCommand As String

        strCommand = Chr(27)

        iStatus = PrinterCheck

        Select Case iStatus
            Case -1
                MessageBox.Show("Write Error")
            Case -2
                MessageBox.Show("Fail to Read Printer Status")
        End Select

        iStatus = status()
        If iStatus <> 0 Then
            strRet = String.Format("Printer Status get Error ErrorCode = {0}", iStatus)
            MessageBox.Show(strRet)
            Exit Sub
        End If

        iRet = PrintNormal("-----start of barcode-----" & vbCrLf)
        iRet = PrintNormal("3 of 9 barcode" & vbCrLf)
        iRet = PrintBarCode("1234567890", LK_BCS_Code39, 40, 576, LK_ALIGNMENT_CENTER, _
                            LK_HRI_TEXT_BELOW)
        iRet = PrintNormal("Code 93 barcode" & vbCrLf)
        iRet = PrintBarCode("0123498765", LK_BCS_Code93, 40, 576, LK_ALIGNMENT_CENTER, _
                            LK_HRI_TEXT_BELOW)
        iRet = PrintNormal("Interleaved 2 of 5 barcode" & vbCrLf)
        iRet = PrintBarCode("0987654321", LK_BCS_ITF, 40, 576, LK_ALIGNMENT_CENTER, _
                            LK_HRI_TEXT_BELOW)

        iRet = PrintNormal("Code 128 A barcode" & vbCrLf)
        ' The three Code 128 samples differ in the leading "{A", "{B" or "{C" of their data, which
        ' matches the letter in the caption printed just before each.
        iRet = PrintBarCode("{ACODE 128", LK_BCS_Code128, 40, 576, LK_ALIGNMENT_CENTER, _
                            LK_HRI_TEXT_BELOW)
        iRet = PrintNormal("Code 128 B barcode" & vbCrLf)
        iRet = PrintBarCode("{BCode 128", LK_BCS_Code128, 40, 576, LK_ALIGNMENT_CENTER, _
                            LK_HRI_TEXT_BELOW)
        iRet = PrintNormal("Code 128 C barcode" & vbCrLf)
        iRet = PrintBarCode("{C123456", LK_BCS_Code128, 40, 576, LK_ALIGNMENT_CENTER, _
                            LK_HRI_TEXT_BELOW)
        iRet = PrintNormal("Codabar barcode" & vbCrLf)
        iRet = PrintBarCode("A1029384756A", LK_BCS_Codabar, 40, 576, LK_ALIGNMENT_CENTER, _
                            LK_HRI_TEXT_BELOW)

        iRet = PrintNormal("-----end of barcode-----" & vbCrLf & vbCrLf)

        iRet = PrintNormal(strCommand + "|fP")
    End Sub

    ''' <summary>
    ''' Renders the text "Arial Font" through PrintText2Image in nine captioned groups of five
    ''' calls, each group using size 24, 28 or 32.
    ''' </summary>
    Private Sub btnPrintSample_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrintSample.Click
        Dim iRet As Long
        Dim iStatus As Long
        Dim strRet As String
        Dim strCommand As String

        strCommand = Chr(27)

        iStatus = PrinterCheck

        Select Case iStatus
            Case -1
                MessageBox.Show("Write Error")
            Case -2
                MessageBox.Show("Fail to Read Printer Status")
        End Select

        iStatus = status()
        If iStatus <> 0 Then
            strRet = String.Format("Printer Status get Error ErrorCode = {0}", iStatus)
            MessageBox.Show(strRet)
            Exit Sub
        End If
        iRet = PrintNormal("----True-Type Font Printing.----" & vbCrLf)

        iRet = PrintNormal("Print Normal(24x24)" & vbCrLf)
        ' Within a group only the third argument changes. The last argument follows the size: 2
        ' for 24, 1 for 28 and 0 for 32.
        iRet = PrintText2Image("Arial Font", "Arial", 0, 24, 2)
        iRet = PrintText2Image("Arial Font", "Arial", 5, 24, 2)
        iRet = PrintText2Image("Arial Font", "Arial", 6, 24, 2)
        iRet = PrintText2Image("Arial Font", "Arial", 8, 24, 2)
        iRet = PrintText2Image("Arial Font", "Arial", 136, 24, 2)

        iRet = PrintNormal("Print Italic(24x24)" & vbCrLf)
        ' Each value in this group is the matching value from the group above plus 16, so 0, 5, 6,
        ' 8 and 136 become 16, 21, 22, 24 and 152.
        iRet = PrintText2Image("Arial Font", "Arial", 16, 24, 2)
        iRet = PrintText2Image("Arial Font", "Arial", 21, 24, 2)
        iRet = PrintText2Image("Arial Font", "Arial", 22, 24, 2)
        iRet = PrintText2Image("Arial Font", "Arial", 24, 24, 2)
        iRet = PrintText2Image("Arial Font", "Arial", 152, 24, 2)

        iRet = PrintNormal("Print Underline(24x24)" & vbCrLf)
        ' Here the offset is 32 instead of 16, so 0, 5, 6, 8 and 136 become 32, 37, 38, 40 and
        ' 168.
        iRet = PrintText2Image("Arial Font", "Arial", 32, 24, 2)
        iRet = PrintText2Image("Arial Font", "Arial", 37, 24, 2)
        iRet = PrintText2Image("Arial Font", "Arial", 38, 24, 2)
        iRet = PrintText2Image("Arial Font", "Arial", 40, 24, 2)
        iRet = PrintText2Image("Arial Font", "Arial", 168, 24, 2)

        iRet = PrintNormal("Print Normal(28x28)" & vbCrLf)
        ' The 28 and 32 sections reuse the third-argument values of the 24 section, so changing
        ' one of those values means editing all three sizes.
        iRet = PrintText2Image("Arial Font", "Arial", 0, 28, 1)
        iRet = PrintText2Image("Arial Font", "Arial", 5, 28, 1)
        iRet = PrintText2Image("Arial Font", "Arial", 6, 28, 1)
        iRet = PrintText2Image("Arial Font", "Arial", 8, 28, 1)
        iRet = PrintText2Image("Arial Font", "Arial", 136, 28, 1)

        iRet = PrintNormal("Print Italic(28x28)" & vbCrLf)
        iRet = PrintText2Image("Arial Font", "Arial", 16, 28, 1)
        iRet = PrintText2Image("Arial Font", "Arial", 21, 28, 1)
        iRet = PrintText2Image("Arial Font", "Arial", 22, 28, 1)
        iRet = PrintText2Image("Arial Font", "Arial", 24, 28, 1)
        iRet = PrintText2Image("Arial Font", "Arial", 152, 28, 1)
        iRet = PrintNormal("Print Underline(28x28)" & vbCrLf)
        iRet = PrintText2Image("Arial Font", "Arial", 32, 28, 1)
        iRet = PrintText2Image("Arial Font", "Arial", 37, 28, 1)
        iRet = PrintText2Image("Arial Font", "Arial", 38, 28, 1)
        iRet = PrintText2Image("Arial Font", "Arial", 40, 28, 1)
        iRet = PrintText2Image("Arial Font", "Arial", 168, 28, 1)

        iRet = PrintNormal("Print Normal(32x32)" & vbCrLf)
        iRet = PrintText2Image("Arial Font", "Arial", 0, 32, 0)
        iRet = PrintText2Image("Arial Font", "Arial", 5, 32, 0)
        iRet = PrintText2Image("Arial Font", "Arial", 6, 32, 0)
        iRet = PrintText2Image("Arial Font", "Arial", 8, 32, 0)
        iRet = PrintText2Image("Arial Font", "Arial", 136, 32, 0)

        iRet = PrintNormal("Print Italic(32x32)" & vbCrLf)
        iRet = PrintText2Image("Arial Font", "Arial", 16, 32, 0)
        iRet = PrintText2Image("Arial Font", "Arial", 21, 32, 0)
        iRet = PrintText2Image("Arial Font", "Arial", 22, 32, 0)
        iRet = PrintText2Image("Arial Font", "Arial", 24, 32, 0)
        iRet = PrintText2Image("Arial Font", "Arial", 152, 32, 0)

        iRet = PrintNormal("Print Underline(32x32)" & vbCrLf)
        iRet = PrintText2Image("Arial Font", "Arial", 32, 32, 0)
        iRet = PrintText2Image("Arial Font", "Arial", 37, 32, 0)
        iRet = PrintText2Image("Arial Font", "Arial", 38, 32, 0)
        iRet = PrintText2Image("Arial Font", "Arial", 40, 32, 0)
        iRet = PrintText2Image("Arial Font", "Arial", 168, 32, 0)

        iRet = PrintNormal("--True-Type Font Printing End.--" & vbCrLf & vbCrLf)
        iRet = PrintNormal(strCommand + "|fP")

    End Sub


    ''' <summary>
    ''' This button is usable only while no port is open, because btnOpen_Click disables it until
    ''' Close succeeds.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' End Application
        Me.Dispose(True)
    End Sub

    ''' <summary>
    ''' Prints the same data string as PDF417 symbols with varying arguments, then as three QR codes
    ''' that differ only in their last argument.
    ''' </summary>
    Private Sub btnPrint2DBarcode_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint2DBarcode.Click
        Dim strCommand As String
        Dim iRet As Long
        Dim iStatus As Long
        Dim strRet As String

        strCommand = Chr(27)

        'Printer Status Check
        iStatus = PrinterCheck

        Select Case iStatus
            Case -1
                MessageBox.Show("Write Error")
            Case -2
                MessageBox.Show("Fail to Read Printer Status")
        End Select

        ' This is the same status gate as in the other handlers: a nonzero code means no symbol is
        ' printed.
        iStatus = status()
        If iStatus <> 0 Then
            strRet = String.Format("Printer Status get Error ErrorCode = {0}", iStatus)
            MessageBox.Show(strRet)
            Exit Sub
        End If

        iRet = PrintNormal("PDF417 Column=3, Cell Width = 2" & vbCrLf)
        ' The third argument matches the Column value in the caption and the fourth matches the
        ' Cell Width.
        iRet = PrintPDF417("TELRADOR MOBILEPRINTER", 0, 3, 2, 1)

        iRet = PrintNormal("PDF417 Column=4, Cell Width = 2" & vbCrLf)
        iRet = PrintPDF417("TELRADOR MOBILEPRINTER", 0, 4, 2, 1)

        iRet = PrintNormal("PDF417 Column=5, Cell Width = 2" & vbCrLf)
        iRet = PrintPDF417("TELRADOR MOBILEPRINTER", 0, 5, 2, 1)

        iRet = PrintNormal("PDF417 Column=6, Cell Width = 2" & vbCrLf)
        iRet = PrintPDF417("TELRADOR MOBILEPRINTER", 0, 6, 2, 1)

        iRet = PrintNormal("PDF417 Column=7, Cell Width=2" & vbCrLf)
        iRet = PrintPDF417("TELRADOR MOBILEPRINTER", 0, 7, 2, 1)

        iRet = PrintNormal("PDF417 Column=8, Cell Width=2" & vbCrLf)
        iRet = PrintPDF417("TELRADOR MOBILEPRINTER", 0, 8, 2, 1)

        iRet = PrintNormal("PDF417 Column=4, Cell Width = 2" & vbCrLf)
        ' The label repeats the second one above. Only the last argument differs, so the two
        ' printouts are told apart by position, not by caption.
        iRet = PrintPDF417("TELRADOR MOBILEPRINTER", 0, 4, 2, 0)

        iRet = PrintNormal("PDF417 Column=4, Cell Width = 3" & vbCrLf)
        iRet = PrintPDF417("TELRADOR MOBILEPRINTER", 0, 4, 3, 1)

        ' This is the only PDF417 call with 2 as its last argument. The others pass 1, except the
        ' repeated Column=4 call, which passes 0.
        iRet = PrintNormal("PDF417 Column=3, Cell Width = 4" & vbCrLf)
        iRet = PrintPDF417("TELRADOR MOBILEPRINTER", 0, 3, 4, 2)

        iRet = PrintNormal("QRCode Left Alignment" & vbCrLf)
        ' Only the last argument varies across the three QR calls, taking 0, 1 and 2 in the order
        ' of the Left, Center and Right captions.
        iRet = PrintQRCode("TELRADOR MOBILEPRINTER", 0, 3, 0, 0)

        iRet = PrintNormal("QRCode Center Alignment" & vbCrLf)
        iRet = PrintQRCode("TELRADOR MOBILEPRINTER", 0, 3, 0, 1)

        iRet = PrintNormal("QRCode Right Alignment" & vbCrLf)
        iRet = PrintQRCode("TELRADOR MOBILEPRINTER", 0, 3, 0, 2)

        iRet = PrintNormal(strCommand + "|fP")
    End Sub

    ''' <summary>
    ''' Enables the IP box for index 10 only. This must match the index tested in btnOpen_Click;
    ''' otherwise an address could be typed but never used.
    ''' </summary>
    Private Sub cboPort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPort.SelectedIndexChanged
        Select Case cboPort.SelectedIndex
            Case 10
                txtIP.Enabled = True
            Case Else
                txtIP.Enabled = False
        End Select
    End Sub

End Class
