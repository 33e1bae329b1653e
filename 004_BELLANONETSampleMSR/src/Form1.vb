' Opens a printer connection through LKPrint, selects which magnetic card tracks to read, checks
' printer status, and polls with a timer until a card read finishes. Form load fills the port list
' and the default track choices. Opening uses TCP port 9100 for the TCP/IP entry and 19200 for
' every other entry. The MSR Read button starts a one-second Timer1 cycle only when the status
' reports MSR read mode. Each tick either shows the track data and ends read mode, or re-arms
' after a checksum or timeout error. m_bMode is shared by the read, cancel, close and tick
' handlers: it is False only while a read is pending.
Partial Public Class Form1

    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(New Form1)
    End Sub

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region " Properties "
    ''' <summary>
    ''' Starts False, the Boolean default, but Timer1 is first enabled only by btnMSRRead_Click,
    ''' which sets it False itself. Cancel, close and a successful read set it True, and Timer1_Tick
    ''' then shows cancel text instead of track data.
    ''' </summary>
    Private m_bMode As Boolean
#End Region
#Region " Methods "
#Region " Open Port "
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        Dim nResult As Long
        Dim nRetSel As Integer
        nRetSel = cboPort.SelectedIndex
        ' Index 10 is "TCP/IP", the eleventh item added in Form1_Load. "USB" at index 9 takes the
        ' Else branch and is passed as a port name at 19200.
        If nRetSel = 10 Then
            nResult = LKPrint.OpenPort(txtIP.Text, 9100)
        Else
            nResult = LKPrint.OpenPort(cboPort.Text, 19200)
        End If
        ' Any nonzero result counts as failure, so the button states stay as they were.
        If nResult <> 0 Then
            MessageBox.Show("Open Port Failed")
            Return
        End If
        btnOpen.Enabled = False
        btnClose.Enabled = True
        btnMSRRead.Enabled = True
        btnMSRCancel.Enabled = True
        ' Exit stays disabled while the port is open, so the port has to be closed before the form
        ' can be disposed.
        btnExit.Enabled = False
    End Sub
#End Region
#Region " Close Port "
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Dim nResult As Long
        nResult = LKPrint.ClosePort()
        If nResult <> 0 Then
            MessageBox.Show("Close Port Failed!!!")
            Return
        End If
        ' Turning off the timer and setting m_bMode True ends any pending poll before the read
        ' buttons are disabled.
        Timer1.Enabled = False
        m_bMode = True
        btnOpen.Enabled = True
        btnClose.Enabled = False
        btnMSRRead.Enabled = False
        btnMSRCancel.Enabled = False
        btnExit.Enabled = True
    End Sub
#End Region
#Region " MSRRead "
    Private Sub btnMSRRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMSRRead.Click
        Dim nResult As Long
        Dim nStatus As Integer
        Dim nTrack As Integer
        ' The track bits are 1, 2 and 4. With the defaults of tracks 1 and 2 the mask is 1 Or 2 =
        ' 3. The check handlers keep tracks 1 and 3 from both being set, so 5 and 7 do not come
        ' from the checkboxes.
        nTrack = 0
        ' MSR Track Setting 
        If m_bTrackCheck1.Checked = True Then
            nTrack = nTrack Or 1
        End If
        If m_bTrackCheck2.Checked = True Then
            nTrack = nTrack Or 2
        End If
        If m_bTrackCheck3.Checked = True Then
            nTrack = nTrack Or 4
        End If
        LKPrint.MSRSelectTrack(nTrack)
        ' Printer Status Check 
        nResult = LKPrint.PrinterCheck()
        ' Only -1 and -2 stop here. Any other result goes on to read the status.
        Select Case nResult
            Case -1
                MessageBox.Show("Write Error")
                Return
            Case -2
                MessageBox.Show("Fail to Read Printer Status")
                Return
        End Select
        nStatus = LKPrint.status()
        ' Only CheckBox1 is cleared here. CheckBox2 is cleared by cancel or by a successful read.
        CheckBox1.Checked = False
        ' Printer off, paper empty, cover open and low battery all tick "Printer OFF", and MSR
        ' read mode ticks "MSR Read". Only the first matching bit in this order is shown.
        If (nStatus And LKPrint.LK_STS_PRINTEROFF) = LKPrint.LK_STS_PRINTEROFF Then
            CheckBox1.Checked = True
        ElseIf (nStatus And LKPrint.LK_STS_MSR_READ) = LKPrint.LK_STS_MSR_READ Then
            CheckBox2.Checked = True
        ElseIf (nStatus And LKPrint.LK_STS_PAPER_EMPTY) = LKPrint.LK_STS_PAPER_EMPTY Then
            CheckBox1.Checked = True
        ElseIf (nStatus And LKPrint.LK_STS_COVER_OPEN) = LKPrint.LK_STS_COVER_OPEN Then
            CheckBox1.Checked = True
        ElseIf (nStatus And LKPrint.LK_STS_BATTERY_LOW) = LKPrint.LK_STS_BATTERY_LOW Then
            CheckBox1.Checked = True
        End If
        ' Polling starts only when the status reports MSR read mode.
        If (nStatus And LKPrint.LK_STS_MSR_READ) <> LKPrint.LK_STS_MSR_READ Then
            txtMSRDATA1.Text = "MSR Not Read Mode"
            Return
        End If
        ' Disabling the timer before setting Interval and enabling it again restarts the
        ' one-second count from this click.
        Timer1.Enabled = False
        m_bMode = False
        btnMSRRead.Enabled = False
        btnMSRCancel.Enabled = True
        Timer1.Interval = 1000
        Timer1.Enabled = True

    End Sub
#End Region
#Region " MSR Cancel "
    Private Sub btnMSRCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMSRCancel.Click
        ' Setting m_bMode True lets a later tick show cancel text instead of track data. The
        ' Cancel button itself stays enabled.
        m_bMode = True
        CheckBox2.Checked = False
        Timer1.Enabled = False
        txtMSRDATA1.Text = "- Cancel to MSR Read"
        btnMSRRead.Enabled = True
        LKPrint.MSRReadCancel()
    End Sub
#End Region
#Region " Exit "
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Dispose(True)
    End Sub
#End Region
#Region " Time Event "
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The timer is stopped at the start of each tick, so a slow read cannot overlap the next
        ' tick. Only the error branches re-arm it.
        Timer1.Enabled = False
        Dim szResult As String
        Dim nResult As Long
        ' A VB bound of 256 gives 257 bytes (indices 0 to 256). GetString decodes only the first
        ' 256, and unused zero bytes become NUL characters in the text boxes.
        Dim baTrack1(256) As Byte
        Dim baTrack2(256) As Byte
        Dim baTrack3(256) As Byte
        nResult = LKPrint.MSRReadTrack(baTrack1, baTrack2, baTrack3)
        Select Case nResult
            ' On success the data is shown once, the buttons return to their idle state, and
            ' MSRReadCancel leaves read mode on the device.
            Case LKPrint.LK_SUCCESS
                If m_bMode = False Then
                    'Makes data of three tracks to valid String
                    Dim ascii As New System.Text.ASCIIEncoding
                    szResult = ascii.GetString(baTrack1, 0, 256)
                    txtMSRDATA1.Text = szResult
                    szResult = ascii.GetString(baTrack2, 0, 256)
                    txtMSRDATA2.Text = szResult
                    szResult = ascii.GetString(baTrack3, 0, 256)
                    txtMSRDATA3.Text = szResult
                    m_bMode = True
                    CheckBox2.Checked = False
                    Timer1.Enabled = False
                    btnMSRRead.Enabled = True
                    btnMSRCancel.Enabled = False
                    LKPrint.MSRReadCancel()
                Else
                    txtMSRDATA1.Text = "Cancel to MSR Read"
                End If
            ' A checksum error keeps read mode and retries one second later. Any result that
            ' matches no Case leaves the timer off, so polling ends with no message.
            Case LKPrint.LK_CHECKSUM_ERROR
                If m_bMode = False Then
                    txtMSRDATA1.Text = "Check-Sum Error..."
                    Timer1.Interval = 1000
                    Timer1.Enabled = True
                Else
                    txtMSRDATA1.Text = "Cancel to MSR Read"
                End If
            Case LKPrint.LK_TIMEOUT_ERROR
                If m_bMode = False Then
                    txtMSRDATA1.Text = "Timeout Error..."
                    txtMSRDATA2.Text = "Timeout Error..."
                    txtMSRDATA3.Text = "Timeout Error..."
                    Timer1.Interval = 1000
                    Timer1.Enabled = True
                Else
                    txtMSRDATA1.Text = "Cancel to MSR Read"
                End If
        End Select
    End Sub
#End Region
#Region " Form Load "
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order of the items sets the indices: "TCP/IP" must stay at index 10 to match
        ' btnOpen_Click and cboPort_SelectedIndexChanged.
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
        ' This assignment raises SelectedIndexChanged, which already disables txtIP. The explicit
        ' disable below repeats that.
        cboPort.SelectedIndex = 0
        txtIP.Text = "192.168.0.100"
        txtIP.Enabled = False
        btnClose.Enabled = False
        btnMSRRead.Enabled = False
        btnMSRCancel.Enabled = False
        'Set Track Setting default 
        m_bTrackCheck1.Checked = True
        m_bTrackCheck2.Checked = True
        m_bTrackCheck3.Checked = False

    End Sub
#End Region
#Region " Track Setting Checked "
    ''' <summary>
    ''' Tracks 1 and 3 are mutually exclusive. Checking one while the other is set shows an error
    ''' and unchecks the box just checked. That raises this event again with Checked False, and the
    ''' handler ends there.
    ''' </summary>
    Private Sub m_bTrackCheck1_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_bTrackCheck1.CheckStateChanged

        Dim bCheck As Boolean
        bCheck = m_bTrackCheck1.Checked
        If bCheck = True Then
            If m_bTrackCheck3.Checked = True Then
                MessageBox.Show("Track1 and Track3 Setting's Error", "Error")
                m_bTrackCheck1.Checked = False
            Else
                m_bTrackCheck1.Checked = True
            End If
        Else
            m_bTrackCheck1.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' Assigning the value the box already has changes nothing, so track 2 has no constraint.
    ''' </summary>
    Private Sub m_bTrackCheck2_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_bTrackCheck2.CheckStateChanged
        Dim bCheck As Boolean
        bCheck = m_bTrackCheck2.Checked
        If bCheck = True Then
            m_bTrackCheck2.Checked = True
        Else
            m_bTrackCheck2.Checked = False
        End If
    End Sub
    Private Sub m_bTrackCheck3_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles m_bTrackCheck3.CheckStateChanged
        Dim bCheck As Boolean
        bCheck = m_bTrackCheck3.Checked
        If bCheck = True Then
            If m_bTrackCheck1.Checked = True Then
                MessageBox.Show("Track1 and Track3 Setting's Error", "Error")
                m_bTrackCheck3.Checked = False
            Else
                m_bTrackCheck3.Checked = True
            End If
        Else
            m_bTrackCheck3.Checked = False
        End If
    End Sub
#End Region
#Region " Port Setting "
    Private Sub cboPort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboPort.SelectedIndexChanged

        Dim nIndex As Integer
        nIndex = cboPort.SelectedIndex
        ' The IP box can be edited only for the TCP/IP entry, the only one whose open uses
        ' txtIP.Text.
        If nIndex = 10 Then
            txtIP.Enabled = True
        Else
            txtIP.Enabled = False
        End If
    End Sub
#End Region
#End Region
End Class
