Imports BELLANO.NETSamplePrint

Public Class Sample002Tests
    <Fact>
    Public Sub OpenAndCloseSwitchTheButtons()
        Using printer As New StandIn(), form = Show(New Form1())
            Choose(form, "TCP/IP")
            Assert.Empty(Click(form, "Open"))
            Assert.False(Button(form, "Open").Enabled)
            Assert.False(Button(form, "Exit").Enabled)
            Assert.True(Button(form, "Print 2D Barcode").Enabled)
            Assert.Empty(Click(form, "Close"))
            Assert.True(Button(form, "Open").Enabled)
            Assert.True(Button(form, "Exit").Enabled)
            Assert.False(Button(form, "Print Text").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ANonzeroStatusPrintsNothing()
        Using printer As New StandIn("-s 16"), form = Show(New Form1())
            Choose(form, "TCP/IP")
            Click(form, "Open")
            Assert.Equal({"Printer Status get Error ErrorCode = 16"}, Click(form, "Print Barcode"))
            Assert.DoesNotContain("barcode", printer.Text)
        End Using
    End Sub
End Class
