Imports System.Linq
Imports BELLANO.NETSampleMSR

Public Class Sample004Tests
    Private Const Card As String = "-c ""%B4111111111111111^DOE/JOHN^29121010000?|;4111111111111111=29121010000?|;011234567890123456789?"""

    ''' <summary>
    ''' Shows a form, picks the port and requires Open to raise no message box. The caller disposes
    ''' the form.
    ''' </summary>
    Private Shared Function Opened(ByVal port As String) As Form1
        Dim form = Show(New Form1())
        Choose(form, port)
        Assert.Empty(Click(form, "Open"))
        Return form
    End Function

    Private Shared Function Box(ByVal form As Form, ByVal caption As String) As CheckBox
        Return form.Controls.OfType(Of CheckBox)().Single(Function(c) c.Text = caption)
    End Function

    ''' <summary>Clicks the check box as a user does.</summary>
    Private Shared Sub Tick(ByVal form As Form, ByVal caption As String)
        Dim box = form.Controls.OfType(Of CheckBox)().Single(Function(c) c.Text = caption)
        ' The non-public OnClick is invoked by reflection so the box reacts and its Click handlers
        ' run as for a user's click, rather than only Checked changing.
        box.GetType().GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
    End Sub

    ''' <summary>The texts of the three track boxes, without the unused bytes of their buffers.</summary>
    Private Shared Function Tracks(ByVal form As Form) As String()
        ' Orders the text boxes top to bottom, skips the topmost one and trims the NUL padding, so
        ' the result is tracks one to three in order.
        Return form.Controls.OfType(Of TextBox)().OrderBy(Function(t) t.Top).Skip(1).Select(Function(t) t.Text.TrimEnd(ChrW(0))).ToArray()
    End Function

    <Fact>
    Public Sub OpenCloseAndExit()
        Using printer As New StandIn(), form = Show(New Form1())
            Choose(form, "TCP/IP")
            Ui.OpenCloseAndExit(form, "Open", "Close", "MSR Read")
        End Using
    End Sub

    <Fact>
    Public Sub MsrReadShowsTheSelectedTracksOfTheCard()
        Using printer As New StandIn(Card), form = Opened("TCP/IP")
            Assert.Empty(Click(form, "MSR Read"))
            Assert.True(Box(form, "MSR Read").Checked)
            ' The button is enabled again once the read has finished. Wait pumps events so that
            ' the form's timers can get there.
            Assert.True(Wait(Function() Button(form, "MSR Read").Enabled))
            Assert.Equal({"%B4111111111111111^DOE/JOHN^29121010000?", ";4111111111111111=29121010000?", ""}, Tracks(form))
            ' Track1 starts ticked and Track3 is refused while it is, so Track1 is unticked first.
            ' The next read then shows tracks 2 and 3.
            Tick(form, "Track1")
            Tick(form, "Track3")
            Assert.Empty(Click(form, "MSR Read"))
            Assert.True(Wait(Function() Button(form, "MSR Read").Enabled))
            Assert.Equal({"", ";4111111111111111=29121010000?", ";011234567890123456789?"}, Tracks(form))
        End Using
    End Sub

    <Fact>
    Public Sub MsrReadWithoutACardShowsTimeoutsAndKeepsPolling()
        Using printer As New StandIn(), form = Opened("TCP/IP")
            Assert.Empty(Click(form, "MSR Read"))
            ' More than two pieces means FS mR was recorded at least twice, so the form kept
            ' polling after a timeout.
            Assert.True(Wait(Function() printer.Text.Split({ChrW(28) & "mR"}, StringSplitOptions.None).Length > 2))
            Assert.Equal({"Timeout Error...", "Timeout Error...", "Timeout Error..."}, Tracks(form))
            Assert.False(Button(form, "MSR Read").Enabled)
            Click(form, "MSR Cancel")
        End Using
    End Sub

    <Fact>
    Public Sub MsrCancelStopsPolling()
        Using printer As New StandIn(), form = Opened("TCP/IP")
            Click(form, "MSR Read")
            Assert.Empty(Click(form, "MSR Cancel"))
            Assert.Equal("- Cancel to MSR Read", Tracks(form)(0))
            Assert.True(Button(form, "MSR Read").Enabled)
            ' For three seconds no FS mR may appear in the recording at all, and the last bytes
            ' sent must be FS mC.
            Assert.False(Wait(Function() printer.Text.Contains(ChrW(28) & "mR"), 3))
            Assert.EndsWith(ChrW(28) & "mC", printer.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Track1AndTrack3CannotBeChosenTogether()
        Using form = Show(New Form1())
            ' With Track1 ticked, ticking Track3 raises one message box and leaves it unticked.
            ' After Track1 is cleared the same holds the other way round.
            Assert.Equal({"Track1 and Track3 Setting's Error"}, Answer(Sub() Tick(form, "Track3")))
            Assert.False(Box(form, "Track3").Checked)
            Tick(form, "Track1")
            Assert.Empty(Answer(Sub() Tick(form, "Track3")))
            Assert.Equal({"Track1 and Track3 Setting's Error"}, Answer(Sub() Tick(form, "Track1")))
            Assert.False(Box(form, "Track1").Checked)
            Assert.True(Box(form, "Track3").Checked)
        End Using
    End Sub

    <Fact>
    Public Sub OpenOnCom1ReadsTheCardThroughTheSerialPort()
        ' The card is served with -l /dev/ttyS0 while the form opens COM1:, and track 2 must
        ' arrive.
        Using printer As New StandIn(Card & " -l /dev/ttyS0"), form = Opened("COM1:")
            Click(form, "MSR Read")
            Assert.True(Wait(Function() Button(form, "MSR Read").Enabled))
            Assert.Equal(";4111111111111111=29121010000?", Tracks(form)(1))
            Assert.Empty(Click(form, "Close"))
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
