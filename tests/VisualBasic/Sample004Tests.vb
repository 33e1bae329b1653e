Imports BELLANO.NETSampleMSR

Public Class Sample004Tests
    <Fact>
    Public Sub OpenAndCloseSwitchTheButtons()
        Using printer As New StandIn(), form = Show(New Form1())
            Choose(form, "TCP/IP")
            Assert.Empty(Click(form, "Open"))
            Assert.True(Button(form, "MSR Read").Enabled)
            Assert.False(Button(form, "Exit").Enabled)
            Assert.Empty(Click(form, "Close"))
            Assert.False(Button(form, "MSR Read").Enabled)
            Assert.True(Button(form, "Exit").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub OpenWithNothingListeningFails()
        Using form = Show(New Form1())
            Choose(form, "TCP/IP")
            Assert.Equal({"Open Port Failed"}, Click(form, "Open"))
            Assert.True(Button(form, "Open").Enabled)
        End Using
    End Sub
End Class
