Imports BELLANO.NETSamplePrint

Public Class Sample002Tests
    <Fact>
    Public Sub OpenCloseAndExit()
        Using printer As New StandIn(), form = Show(New Form1())
            Choose(form, "TCP/IP")
            Ui.OpenCloseAndExit(form, "Open", "Close", "Print 2D Barcode")
        End Using
    End Sub

    Private Shared ReadOnly ESC As String = ChrW(27), GS As String = ChrW(29)

    Private Shared Function Print(ByVal caption As String) As String
        Using printer As New StandIn(), form = Show(New Form1())
            Choose(form, "TCP/IP")
            Click(form, "Open")
            Assert.Empty(Click(form, caption))
            Dim rec = printer.Text
            Assert.EndsWith(GS & "VA" & ChrW(0), rec)
            Return rec
        End Using
    End Function

    <Fact>
    Public Sub PrintTextSendsBothReceipts()
        Dim rec = Print("Print Text")
        Assert.Contains(ESC & "a" & ChrW(1) & ESC & "E" & ChrW(1) & GS & "!" & ChrW(16) & "Receipt" & vbCrLf & ESC & "a" & ChrW(0) & ESC & "E" & ChrW(0) & GS & "!" & ChrW(0) & "----", rec)
        Assert.Contains(ESC & "-" & ChrW(1) & "Tax(5%)                             $7.50" & vbCrLf & ESC & "-" & ChrW(0), rec)
        ' The second receipt's heading has no ESC E pair and is followed by three line breaks,
        ' which tells it apart from the first.
        Assert.Contains(ESC & "a" & ChrW(1) & GS & "!" & ChrW(16) & "Receipt" & vbCrLf & vbCrLf & vbCrLf & ESC & "a" & ChrW(0) & GS & "!" & ChrW(0), rec)
        Assert.Contains(ESC & "a" & ChrW(2) & "TEL (123)-456-7890" & vbCrLf & ESC & "a" & ChrW(0), rec)
        Assert.Contains(GS & "!" & ChrW(16) & "Total            $157.50" & vbCrLf & vbCrLf & GS & "!" & ChrW(0), rec)
        ' Splitting on a word that occurs exactly twice yields three pieces, so this proves one
        ' Chicken line per receipt.
        Assert.Equal(3, rec.Split({"Chicken"}, StringSplitOptions.None).Length)
    End Sub

    <Fact>
    Public Sub PrintBarcodeSendsEachSymbologyAndItsData()
        Dim rec = Print("Print Barcode")
        Assert.Contains("Interleaved 2 of 5 barcode" & vbCrLf & ESC & "a" & ChrW(1) & GS & "h(" & GS & "w" & ChrW(5) & GS & "H" & ChrW(2) & GS & "kF" & ChrW(10) & "0987654321", rec)
        Assert.Contains(GS & "kI" & ChrW(10) & "{BCode 128", rec)
        Assert.Contains(GS & "kH" & ChrW(10) & "0123498765", rec)
    End Sub

    <Fact>
    Public Sub Print2DBarcodeSendsPdf417AndQrCodeWithTheirAlignment()
        Dim rec = Print("Print 2D Barcode")
        ' Both PDF417 checks end with this symbol. Its length prefix 25, 0 covers 25 bytes: the
        ' three of 0P0 plus the 22-character text.
        Dim symbol = GS & "(k" & ChrW(25) & ChrW(0) & "0P0TELRADOR MOBILEPRINTER" & GS & "(k" & ChrW(3) & ChrW(0) & "0Q0" & vbLf
        Assert.Contains("PDF417 Column=4, Cell Width = 2" & vbCrLf & GS & "(k" & ChrW(3) & ChrW(0) & "0A" & ChrW(4) & GS & "(k" & ChrW(3) & ChrW(0) & "0C" & ChrW(2) & symbol, rec)
        ' The caption's numbers reappear as the 0A and 0C arguments: 4 and 2 above, 3 and 4 here.
        ' Only this symbol is preceded by ESC a 2.
        Assert.Contains("PDF417 Column=3, Cell Width = 4" & vbCrLf & ESC & "a" & ChrW(2) & GS & "(k" & ChrW(3) & ChrW(0) & "0A" & ChrW(3) & GS & "(k" & ChrW(3) & ChrW(0) & "0C" & ChrW(4) & symbol, rec)
        Assert.Contains("QRCode Center Alignment" & vbCrLf & ESC & "a" & ChrW(1) & GS & "(k" & ChrW(3) & ChrW(0) & "1C" & ChrW(3) & GS & "(k" & ChrW(3) & ChrW(0) & "1E0" & GS & "(k" & ChrW(25) & ChrW(0) & "1P0TELRADOR MOBILEPRINTER", rec)
    End Sub

    <Fact>
    Public Sub PrintBitmapPrintsTheLogoOfTheWorkingDirectory()
        ' Print Bitmap depends on the working directory, so the test binaries' folder is made
        ' current. The one image expected is 200 dots wide and 50 high, with no dot set.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Assert.Equal({Tuple.Create(200, 50, False)}, Images(Print("Print Bitmap")))
    End Sub

    <Fact>
    Public Sub PrintTtfPrintsEachSampleAsAnImage()
        Dim images = Ui.Images(Print("Print TTF"))
        Assert.Equal(45, images.Count)
        Assert.All(images, Sub(image) Assert.True(image.Item3))
    End Sub

    <Fact>
    Public Sub OpenOnCom1AndUsbPrintsThroughTheDevice()
        For Each port In {"COM1:|/dev/ttyS0", "USB|/dev/usb/lp0"}
            Using printer As New StandIn("-l " & port.Split("|"c)(1)), form = Show(New Form1())
                Choose(form, port.Split("|"c)(0))
                Assert.Empty(Click(form, "Open"))
                Assert.Empty(Click(form, "Print Text"))
                Assert.Empty(Click(form, "Close"))
                Assert.Contains("Hamburger                                 $20.00", printer.Text)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub ANonzeroStatusPrintsNothing()
        Using printer As New StandIn("-s 16"), form = Show(New Form1())
            Choose(form, "TCP/IP")
            Click(form, "Open")
            Assert.Equal({"Printer Status get Error ErrorCode = 16"}, Click(form, "Print Barcode"))
            ' The lowercase word occurs in barcode captions such as the Interleaved 2 of 5 one, so
            ' its absence shows no barcode job was sent.
            Assert.DoesNotContain("barcode", printer.Text)
        End Using
    End Sub
End Class
