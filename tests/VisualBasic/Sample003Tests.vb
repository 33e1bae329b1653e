Imports BELLANO.NETSampleBM

Public Class Sample003Tests
    <Fact>
    Public Sub ConnectAndDisconnectSwitchTheButtons()
        Using printer As New StandIn(), form = Show(New Form1())
            Choose(form, Nothing)
            Assert.Empty(Click(form, "Connect"))
            Assert.False(Button(form, "Exit").Enabled)
            Assert.True(Button(form, "Print TTF").Enabled)
            Assert.Empty(Click(form, "Disconnect"))
            Assert.True(Button(form, "Connect").Enabled)
            Assert.False(Button(form, "Print TTF").Enabled)
        End Using
    End Sub
End Class
