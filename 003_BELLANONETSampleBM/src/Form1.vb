' Drives a network printer from one Windows form, using print routines declared elsewhere.
' Form1_Load disables Close and every print button, and btnOpen_Click and btnClose_Click swap the
' button states only when OpenPort or ClosePort returns 0. As a result, the print handlers can run
' only between a successful open and a successful close. Each print handler first passes the same
' two checks, PrinterCheck and then status, and returns early with a message if either fails. It
' then wraps its text, bitmap, barcode or TrueType output between BlackMarkON(280) and
' BlackMarkSearch.
Partial Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Fills in a default address and disables Close and the four print buttons, so no print
    ''' routine can run from this form until OpenPort succeeds.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtIP.Text = "192.168.0.192"
        btnClose.Enabled = False
        btnPrintText.Enabled = False
        btnPrintBitmap.Enabled = False
        btnPrintBarCode.Enabled = False
        btnPrintSample.Enabled = False
    End Sub

    Private Sub btnOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim ret As Long
        ' OpenPort receives the text box contents without any checking, plus the fixed port 9100.
        ' Any nonzero return counts as failure and leaves every button as it was.
        ret = OpenPort(txtIP.Text, 9100)
        If (0 <> ret) Then
            MessageBox.Show("Open Port Failed")
        Else
            ' On success every button flips state: Open and Exit are disabled, and Close and the
            ' print buttons are enabled. Exit becomes usable again only after ClosePort returns 0.
            btnOpen.Enabled = False
            btnClose.Enabled = True
            btnPrintText.Enabled = True
            btnPrintBitmap.Enabled = True
            btnPrintBarCode.Enabled = True
            btnPrintSample.Enabled = True
            btnExit.Enabled = False
        End If
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Dim ret As Long
        ret = ClosePort()
        ' A nonzero ClosePort result changes no buttons, so Close and the print buttons stay
        ' enabled and Close can be clicked again.
        If (0 <> ret) Then
            MessageBox.Show("Close Port Failed")
        Else
            btnOpen.Enabled = True
            btnClose.Enabled = False
            btnPrintText.Enabled = False
            btnPrintBitmap.Enabled = False
            btnPrintBarCode.Enabled = False
            btnPrintSample.Enabled = False
            btnExit.Enabled = True
        End If
    End Sub

    Private Sub btnPrintText_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintText.Click
        Dim ret As Long
        Dim errmsg As String
        ' PrinterCheck is checked first. The values -1 and -2 abort with their own messages, and
        ' any other value, including positive ones, falls through to status().
        ret = PrinterCheck()
        Select Case ret
            Case -1
                MessageBox.Show("Write Error")
                Exit Sub
            Case -2
                MessageBox.Show("Fail to Read Printer Status")
                Exit Sub
        End Select

        ' Printing continues only when status() returns 0. For example, a return of 3 shows
        ' "Printer Status get Error ErrorCode = 3", and neither BlackMarkON nor any print call is
        ' sent.
        ret = status()
        If (0 <> ret) Then
            errmsg = String.Format("Printer Status get Error ErrorCode = {0}", ret)
            MessageBox.Show(errmsg)
            Exit Sub
        End If

        ' Black Mark Setting for Black Mark Media, 'step is font size(if font press is 1, '24 dot) * line count
        BlackMarkON(280)

        ' The receipt figures are fixed strings, not computed values. The items 10+20+30+40+50
        ' give $150.00, 5% of that is $7.50, the total is $157.50, and $200.00 paid leaves $42.50
        ' change. Changing one amount means editing the others by hand.
        PrintText("Receipt" & vbCrLf & vbCrLf & vbCrLf, 1, 0, 16)
        PrintText("TEL (123)-456-7890" & vbCrLf, 2, 0, 0)
        PrintText("Thank you for coming to our shop!" & vbCrLf, 1, 0, 0)
        PrintText("Chicken                                   $10.00" & vbCrLf, 0, 0, 0)
        PrintText("Hamburger                                 $20.00" & vbCrLf, 0, 0, 0)
        PrintText("Pizza                                     $30.00" & vbCrLf, 0, 0, 0)
        PrintText("Lemons                                    $40.00" & vbCrLf, 0, 0, 0)
        PrintText("Drink                                     $50.00" & vbCrLf & vbCrLf, 0, 0, 0)
        PrintText("Excluded tax                             $150.00" & vbCrLf, 0, 0, 0)
        PrintText("Tax(5%)                                    $7.50" & vbCrLf, 0, 128, 0)
        PrintText("Total            $157.50" & vbCrLf & vbCrLf, 0, 0, 16)
        PrintText("Payment                                  $200.00" & vbCrLf, 0, 0, 0)
        PrintText("Change                                    $42.50" & vbCrLf & vbCrLf, 0, 0, 0)

        ' Pairs with BlackMarkON(280) above. Every print handler sends these two calls in this
        ' order around its output, and an early Exit Sub skips both.
        BlackMarkSearch()
    End Sub

    Private Sub btnPrintBitmap_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintBitmap.Click
        Dim ret As Long
        Dim errmsg As String
        Dim fn As String = Nothing

        ret = PrinterCheck()
        Select Case ret
            Case -1
                MessageBox.Show("Write Error")
                Exit Sub
            Case -2
                MessageBox.Show("Fail to Read Printer Status")
                Exit Sub
        End Select

        ret = status()
        If 0 <> ret Then
            errmsg = String.Format("Printer Status get Error ErrorCode = {0}", ret)
            MessageBox.Show(errmsg)
            Exit Sub
        End If
        ' The file is chosen only after both printer checks pass. Cancelling the dialog prints
        ' nothing and skips both black mark calls.
        Dim openFileDialog1 As OpenFileDialog = New OpenFileDialog()

        openFileDialog1.InitialDirectory = ".\"
        ' FilterIndex 1 selects the first filter pair, so .bmp files are listed by default and All
        ' files is the alternative.
        openFileDialog1.Filter = "Bitmap files (*.bmp)|*.bmp|All files (*.*)|*.*"
        openFileDialog1.FilterIndex = 1
        If (openFileDialog1.ShowDialog() = DialogResult.OK) Then
            Try
                fn = openFileDialog1.FileName
                ' This guard keeps the black mark and bitmap calls from running when the dialog
                ' returns an empty name.
                If fn.Length <> 0 Then
                    ' Black Mark Setting for Black Mark Media, 'step is font size(if font press is 1, '24 dot) * line count
                    BlackMarkON(280)
                    ' Exceptions thrown by BlackMarkON, PrintBitmap or BlackMarkSearch also reach
                    ' the Catch below and are reported with the same disk-read wording.
                    PrintBitmap(fn, LK_ALIGNMENT_CENTER, LK_BITMAP_NORMAL)
                    BlackMarkSearch()
                End If
            Catch myException As Exception
                'Catch any exception, but especially IO.FileNotFoundException.
                MessageBox.Show("Cannot read file from disk. Original error: " & myException.Message)
            End Try
        End If
        ' Dispose runs after either dialog outcome, including after the Catch has handled an
        ' exception from inside the Try.
        openFileDialog1.Dispose()
    End Sub
    Private Sub btnPrintBarCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintBarCode.Click
        Dim ret As Long
        Dim errmsg As String
        ret = PrinterCheck()
        Select Case ret
            Case -1
                MessageBox.Show("Write Error")
                Exit Sub
            Case -2
                MessageBox.Show("Fail to Read Printer Status")
                Exit Sub
        End Select
        ret = status()
        If (0 <> ret) Then
            errmsg = String.Format("Printer Status get Error ErrorCode = {0}", ret)
            MessageBox.Show(errmsg)
            Exit Sub
        End If

        ' Black Mark Setting for Black Mark Media, 'step is font size(if font press is 1, '24 dot) * line count
        BlackMarkON(280)

        ' The Code 39, Code 93, ITF and Codabar calls all pass height 40 and width 576, which
        ' matches the printable width in the comment below. Only the symbology constant and the
        ' data change between them.
        PrintNormal("-----start of barcode-----" & vbCrLf)
        '3 of 9 bar code recommand(150, 490) and printable paper width is 576
        PrintNormal("3 of 9 barcode" & vbCrLf)
        PrintBarCode("1234567890", LK_BCS_Code39, 40, 576, LK_ALIGNMENT_CENTER, LK_HRI_TEXT_BELOW)
        '93 bar code recommand(90,230)
        PrintNormal("Code 93 barcode" & vbCrLf)
        PrintBarCode("0123498765", LK_BCS_Code93, 40, 576, LK_ALIGNMENT_CENTER, LK_HRI_TEXT_BELOW)
        'Interleaved 2 of 5 bar code recommand(145,480)
        PrintNormal("Interleaved 2 of 5 barcode" & vbCrLf)
        PrintBarCode("0987654321", LK_BCS_ITF, 40, 576, LK_ALIGNMENT_CENTER, LK_HRI_TEXT_BELOW)
        'Code 128(A-C) bar code recommand(90,300)
        PrintNormal("Code 128 A barcode" & vbCrLf)
        ' The three Code 128 calls share one symbology constant. Their data differs in a leading
        ' brace-and-letter pair, and that letter matches the A, B or C in the label printed just
        ' before each call.
        PrintBarCode("{ACODE 128", LK_BCS_Code128, 40, 576, LK_ALIGNMENT_CENTER, LK_HRI_TEXT_BELOW)
        PrintNormal("Code 128 B barcode" & vbCrLf)
        PrintBarCode("{BCode 128", LK_BCS_Code128, 40, 576, LK_ALIGNMENT_CENTER, LK_HRI_TEXT_BELOW)
        PrintNormal("Code 128 C barcode" & vbCrLf)
        PrintBarCode("{C123456", LK_BCS_Code128, 40, 576, LK_ALIGNMENT_CENTER, LK_HRI_TEXT_BELOW)

        'Codabar bar code recommand(130,420)
        PrintNormal("Codabar barcode" & vbCrLf)
        PrintBarCode("A1029384756A", LK_BCS_Codabar, 40, 576, LK_ALIGNMENT_CENTER, LK_HRI_TEXT_BELOW)
        PrintNormal("-----end of barcode-----" & vbCrLf)
        BlackMarkSearch()
    End Sub

    Private Sub btnPrintSample_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrintSample.Click
        Dim ret As Long
        Dim errmsg As String
        ' An Integer used as a flag. It is set to 1 only when the dialog returns OK with a
        ' non-empty name, and the final If treats any nonzero value as True.
        Dim contain_bitmap As Integer = 0
        Dim fn As String = Nothing

        ret = PrinterCheck()
        Select Case ret
            Case -1
                MessageBox.Show("Write Error")
                Exit Sub
            Case -2
                MessageBox.Show("Fail to Read Printer Status")
                Exit Sub
        End Select
        ret = status()
        If (0 <> ret) Then
            errmsg = String.Format("Printer Status get Error ErrorCode = {0}", ret)
            MessageBox.Show(errmsg)
            Exit Sub
        End If


        ' Unlike btnPrintBitmap_Click, this handler chooses the file before printing anything, and
        ' cancelling does not abort. The TrueType section still prints and only the bitmap is left
        ' out.
        Dim openFileDialog1 As OpenFileDialog = New OpenFileDialog()

        openFileDialog1.InitialDirectory = ".\"
        openFileDialog1.Filter = "Bitmap files (*.bmp)|*.bmp|All files (*.*)|*.*"
        openFileDialog1.FilterIndex = 1
        If (openFileDialog1.ShowDialog() = DialogResult.OK) Then
            Try
                fn = openFileDialog1.FileName
                If fn.Length <> 0 Then
                    contain_bitmap = 1
                End If
            Catch myException As Exception
                'Catch any exception, but especially IO.FileNotFoundException.
                MessageBox.Show("Cannot read file from disk. Original error: " & myException.Message)
            End Try
        End If
        openFileDialog1.Dispose()


        ' Black Mark Setting for Black Mark Media, 'step is font size(if font press is 1, '24 dot) * line count
        BlackMarkON(280)

        ' Each group of five PrintText2Image calls prints the same text with style values 0, 5, 6,
        ' 8 and 136. The italic group adds 16 to each (5 becomes 21) and the underline group adds
        ' 32 (5 becomes 37). The last argument steps from 2 to 1 to 0 as the size goes from 24 to
        ' 28 to 32.
        PrintNormal("----True-Type Font Printing.----" & vbCrLf)
        PrintNormal("Print Normal(24x24)" & vbCrLf)
        PrintText2Image("Tahoma Font", "Tahoma", 0, 24, 2)
        PrintText2Image("Tahoma Font", "Tahoma", 5, 24, 2)
        PrintText2Image("Tahoma Font", "Tahoma", 6, 24, 2)
        PrintText2Image("Tahoma Font", "Tahoma", 8, 24, 2)
        PrintText2Image("Tahoma Font", "Tahoma", 136, 24, 2)
        PrintNormal("Print Italic(24x24)" & vbCrLf)
        '----- setting : Fonttype , Italic , style(Bold,Italic) , position(L,C,R)
        PrintText2Image("Tahoma Font", "Tahoma", 16, 24, 2)
        PrintText2Image("Tahoma Font", "Tahoma", 21, 24, 2)
        PrintText2Image("Tahoma Font", "Tahoma", 22, 24, 2)
        PrintText2Image("Tahoma Font", "Tahoma", 24, 24, 2)
        PrintText2Image("Tahoma Font", "Tahoma", 152, 24, 2)
        PrintNormal("Print Underline(24x24)" & vbCrLf)
        '----- setting : Fonttype , Italic , style(Bold,Italic) , position(L,C,R)
        PrintText2Image("Tahoma Font", "Tahoma", 32, 24, 2)
        PrintText2Image("Tahoma Font", "Tahoma", 37, 24, 2)
        PrintText2Image("Tahoma Font", "Tahoma", 38, 24, 2)
        PrintText2Image("Tahoma Font", "Tahoma", 40, 24, 2)
        PrintText2Image("Tahoma Font", "Tahoma", 168, 24, 2)
        PrintNormal("Print Normal(28x28)" & vbCrLf)
        '----- setting : Fonttype , Italic , style(Bold,Italic) , position(L,C,R)
        PrintText2Image("Tahoma Font", "Tahoma", 0, 28, 1)
        PrintText2Image("Tahoma Font", "Tahoma", 5, 28, 1)
        PrintText2Image("Tahoma Font", "Tahoma", 6, 28, 1)
        PrintText2Image("Tahoma Font", "Tahoma", 8, 28, 1)
        PrintText2Image("Tahoma Font", "Tahoma", 136, 28, 1)
        PrintNormal("Print Italic(28x28)" & vbCrLf)
        '----- setting : Fonttype , Italic , style(Bold,Italic) , position(L,C,R)
        PrintText2Image("Tahoma Font", "Tahoma", 16, 28, 1)
        PrintText2Image("Tahoma Font", "Tahoma", 21, 28, 1)
        PrintText2Image("Tahoma Font", "Tahoma", 22, 28, 1)
        PrintText2Image("Tahoma Font", "Tahoma", 24, 28, 1)
        PrintText2Image("Tahoma Font", "Tahoma", 152, 28, 1)
        PrintNormal("Print Underline(28x28)" & vbCrLf)
        '----- setting : Fonttype , Italic , style(Bold,Italic) , position(L,C,R)
        PrintText2Image("Tahoma Font", "Tahoma", 32, 28, 1)
        PrintText2Image("Tahoma Font", "Tahoma", 37, 28, 1)
        PrintText2Image("Tahoma Font", "Tahoma", 38, 28, 1)
        PrintText2Image("Tahoma Font", "Tahoma", 40, 28, 1)
        PrintText2Image("Tahoma Font", "Tahoma", 168, 28, 1)
        PrintNormal("Print Normal(32x32)" & vbCrLf)
        '----- setting : Fonttype , Italic , style(Bold,Italic) , position(L,C,R)
        PrintText2Image("Tahoma Font", "Tahoma", 0, 32, 0)
        PrintText2Image("Tahoma Font", "Tahoma", 5, 32, 0)
        PrintText2Image("Tahoma Font", "Tahoma", 6, 32, 0)
        PrintText2Image("Tahoma Font", "Tahoma", 8, 32, 0)
        PrintText2Image("Tahoma Font", "Tahoma", 136, 32, 0)
        PrintNormal("Print Italic(32x32)" & vbCrLf)
        '----- setting : Fonttype , Italic , style(Bold,Italic) , position(L,C,R)
        PrintText2Image("Tahoma Font", "Tahoma", 16, 32, 0)
        PrintText2Image("Tahoma Font", "Tahoma", 21, 32, 0)
        PrintText2Image("Tahoma Font", "Tahoma", 22, 32, 0)
        PrintText2Image("Tahoma Font", "Tahoma", 24, 32, 0)
        PrintText2Image("Tahoma Font", "Tahoma", 152, 32, 0)
        PrintNormal("Print Underline(32x32)" & vbCrLf)
        '----- setting : Fonttype , Italic , style(Bold,Italic) , position(L,C,R)
        PrintText2Image("Tahoma Font", "Tahoma", 32, 32, 0)
        PrintText2Image("Tahoma Font", "Tahoma", 37, 32, 0)
        PrintText2Image("Tahoma Font", "Tahoma", 38, 32, 0)
        PrintText2Image("Tahoma Font", "Tahoma", 40, 32, 0)
        PrintText2Image("Tahoma Font", "Tahoma", 168, 32, 0)
        PrintNormal("--True-Type Font Printing End.--" & vbCrLf)
        ' The bitmap prints after the font section and before BlackMarkSearch, so it falls between
        ' the same black mark calls as the text.
        If contain_bitmap Then
            PrintBitmap(fn, LK_ALIGNMENT_CENTER, LK_BITMAP_NORMAL)
        End If
        BlackMarkSearch()
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ' Because Exit is disabled while the port is open, this handler runs only before Open has
        ' succeeded or after Close has succeeded.
        Me.Close()
    End Sub

End Class
