Imports System.Diagnostics
Imports System.Linq
Imports BELLANO.NETSampleBM

Public Class Sample003Tests
    ''' <summary>Each program starts into its window as a user starts it, 003 through Visual Basic's own start.</summary>
    <Fact>
    Public Sub TheProgramsStart()
        ' Each program is run under mono from the test binaries' folder and must still be running
        ' after four seconds. Kill then ends it.
        Dim programs = {"BELLANONETSamplePrint.exe", "BELLANONETSampleBM.exe", "BELLANONETSampleMSR.exe"}.Select(
            Function(exe) Process.Start(New ProcessStartInfo("mono", IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, exe)) With {.UseShellExecute = False})).ToList()
        Threading.Thread.Sleep(4000)
        For Each program In programs
            Assert.False(program.HasExited)
            program.Kill()
        Next
    End Sub

    <Fact>
    Public Sub ConnectDisconnectAndExit()
        Using printer As New StandIn(), form = Show(New Form1())
            Choose(form, Nothing)
            OpenCloseAndExit(form, "Connect", "Disconnect", "Print TTF")
        End Using
    End Sub

    Private Shared ReadOnly BlackMarkOn As String = ChrW(29) & "(F" & ChrW(4) & ChrW(0) & ChrW(1) & ChrW(0) & ChrW(24) & ChrW(1)

    ''' <summary>
    ''' Returns the recording from the first BlackMarkOn onward. Something must precede that
    ''' sequence, and the job must end in GS FF, so callers' asserts only see bytes after it.
    ''' </summary>
    Private Shared Function Print(ByVal caption As String, Optional ByVal onDialog As Action(Of Form) = Nothing) As String
        Using printer As New StandIn(), form = Show(New Form1())
            Choose(form, Nothing)
            Click(form, "Connect")
            Assert.Empty(Click(form, caption, onDialog))
            Dim rec = printer.Text
            Assert.True(rec.IndexOf(BlackMarkOn) > 0)
            Assert.EndsWith(ChrW(29) & ChrW(12), rec)
            Return rec.Substring(rec.IndexOf(BlackMarkOn))
        End Using
    End Function

    <Fact>
    Public Sub PrintTextSendsTheReceiptBetweenTheBlackMarkCommands()
        Dim rec = Print("Print Text")
        Assert.Contains(ChrW(27) & "a" & ChrW(1) & "Thank you for coming to our shop!" & vbCrLf & ChrW(27) & "a" & ChrW(0) & "Chicken", rec)
        Assert.Contains(ChrW(27) & "-" & ChrW(1) & "Tax(5%)", rec)
    End Sub

    <Fact>
    Public Sub PrintBarcodeSendsTheBarcodesBetweenTheBlackMarkCommands()
        Dim rec = Print("Print Barcode")
        Assert.Contains(ChrW(29) & "kI" & ChrW(10) & "{ACODE 128", rec)
        Assert.Contains(ChrW(29) & "kG" & ChrW(12) & "A1029384756A", rec)
    End Sub

    <Fact>
    Public Sub PrintBitmapPrintsTheChosenFileBetweenTheBlackMarkCommands()
        ' Pick answers the file dialog with a generated 48 by 24 bitmap. Its 12 by 12 black square
        ' makes Images report a set dot.
        Dim rec = Print("Print Bitmap", Pick(Bitmap(48, 24)))
        Assert.Equal({Tuple.Create(48, 24, True)}, Images(rec))
        ' The picture must be the first thing after the sequence, preceded only by ESC a 1.
        Assert.StartsWith(BlackMarkOn & ChrW(27) & "a" & ChrW(1) & ChrW(29) & "v0", rec)
    End Sub

    <Fact>
    Public Sub PrintTtfPrintsTheSamplesThenTheChosenBitmap()
        Dim images = Ui.Images(Print("Print TTF", Pick(Bitmap(48, 24))))
        ' 46 counts the sample images plus the chosen bitmap, which must come last.
        Assert.Equal(46, images.Count)
        Assert.All(images, Sub(image) Assert.True(image.Item3))
        Assert.Equal(Tuple.Create(48, 24, True), images.Last())
    End Sub
End Class
