Partial Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnMSRRead As System.Windows.Forms.Button
    Friend WithEvents btnMSRCancel As System.Windows.Forms.Button
    Friend WithEvents cboPort As System.Windows.Forms.ComboBox
    Friend WithEvents txtMSRDATA1 As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtMSRDATA2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMSRDATA3 As System.Windows.Forms.TextBox
    Friend WithEvents m_bTrackCheck1 As System.Windows.Forms.CheckBox
    Friend WithEvents m_bTrackCheck3 As System.Windows.Forms.CheckBox
    Friend WithEvents m_bTrackCheck2 As System.Windows.Forms.CheckBox
    Friend WithEvents txtIP As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOpen = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.CheckBox2 = New System.Windows.Forms.CheckBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtMSRDATA1 = New System.Windows.Forms.TextBox
        Me.btnMSRRead = New System.Windows.Forms.Button
        Me.btnMSRCancel = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer
        Me.cboPort = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtMSRDATA2 = New System.Windows.Forms.TextBox
        Me.txtMSRDATA3 = New System.Windows.Forms.TextBox
        Me.m_bTrackCheck1 = New System.Windows.Forms.CheckBox
        Me.m_bTrackCheck3 = New System.Windows.Forms.CheckBox
        Me.m_bTrackCheck2 = New System.Windows.Forms.CheckBox
        Me.txtIP = New System.Windows.Forms.TextBox
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(16, 12)
        Me.Label1.Size = New System.Drawing.Size(40, 16)
        Me.Label1.Text = "Port : "
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(144, 8)
        Me.btnOpen.Size = New System.Drawing.Size(88, 24)
        Me.btnOpen.Text = "Open"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(144, 36)
        Me.btnClose.Size = New System.Drawing.Size(88, 24)
        Me.btnClose.Text = "Close"
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(16, 56)
        Me.CheckBox1.Size = New System.Drawing.Size(104, 18)
        Me.CheckBox1.Text = "Printer OFF"
        '
        'CheckBox2
        '
        Me.CheckBox2.Location = New System.Drawing.Point(16, 72)
        Me.CheckBox2.Size = New System.Drawing.Size(104, 18)
        Me.CheckBox2.Text = "MSR Read"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 168)
        Me.Label2.Size = New System.Drawing.Size(80, 16)
        Me.Label2.Text = "MSR Data1"
        '
        'txtMSRDATA1
        '
        Me.txtMSRDATA1.Location = New System.Drawing.Point(24, 184)
        Me.txtMSRDATA1.Size = New System.Drawing.Size(208, 21)
        Me.txtMSRDATA1.Text = ""
        '
        'btnMSRRead
        '
        Me.btnMSRRead.Location = New System.Drawing.Point(144, 112)
        Me.btnMSRRead.Size = New System.Drawing.Size(88, 24)
        Me.btnMSRRead.Text = "MSR Read"
        '
        'btnMSRCancel
        '
        Me.btnMSRCancel.Location = New System.Drawing.Point(144, 144)
        Me.btnMSRCancel.Size = New System.Drawing.Size(88, 24)
        Me.btnMSRCancel.Text = "MSR Cancel"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(24, 296)
        Me.btnExit.Size = New System.Drawing.Size(208, 24)
        Me.btnExit.Text = "Exit"
        '
        'cboPort
        '
        Me.cboPort.Location = New System.Drawing.Point(64, 8)
        Me.cboPort.Size = New System.Drawing.Size(64, 20)
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(24, 208)
        Me.Label3.Size = New System.Drawing.Size(80, 16)
        Me.Label3.Text = "MSR Data2"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(24, 248)
        Me.Label4.Size = New System.Drawing.Size(80, 16)
        Me.Label4.Text = "MSR Data3"
        '
        'txtMSRDATA2
        '
        Me.txtMSRDATA2.Location = New System.Drawing.Point(24, 224)
        Me.txtMSRDATA2.Size = New System.Drawing.Size(208, 21)
        Me.txtMSRDATA2.Text = ""
        '
        'txtMSRDATA3
        '
        Me.txtMSRDATA3.Location = New System.Drawing.Point(24, 264)
        Me.txtMSRDATA3.Size = New System.Drawing.Size(208, 21)
        Me.txtMSRDATA3.Text = ""
        '
        'm_bTrackCheck1
        '
        Me.m_bTrackCheck1.Location = New System.Drawing.Point(24, 100)
        Me.m_bTrackCheck1.Size = New System.Drawing.Size(60, 18)
        Me.m_bTrackCheck1.Text = "Track1"
        '
        'm_bTrackCheck3
        '
        Me.m_bTrackCheck3.Location = New System.Drawing.Point(24, 144)
        Me.m_bTrackCheck3.Size = New System.Drawing.Size(60, 18)
        Me.m_bTrackCheck3.Text = "Track3"
        '
        'm_bTrackCheck2
        '
        Me.m_bTrackCheck2.Location = New System.Drawing.Point(24, 120)
        Me.m_bTrackCheck2.Size = New System.Drawing.Size(60, 18)
        Me.m_bTrackCheck2.Text = "Track2"
        '
        'txtIP
        '
        Me.txtIP.Location = New System.Drawing.Point(24, 32)
        Me.txtIP.Size = New System.Drawing.Size(104, 21)
        Me.txtIP.Text = ""
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(240, 328)
        Me.Controls.Add(Me.txtIP)
        Me.Controls.Add(Me.m_bTrackCheck2)
        Me.Controls.Add(Me.m_bTrackCheck3)
        Me.Controls.Add(Me.m_bTrackCheck1)
        Me.Controls.Add(Me.txtMSRDATA3)
        Me.Controls.Add(Me.txtMSRDATA2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cboPort)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnMSRCancel)
        Me.Controls.Add(Me.btnMSRRead)
        Me.Controls.Add(Me.txtMSRDATA1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.Label1)
        Me.Menu = Me.MainMenu1
        Me.Text = "Form1"

    End Sub
#End Region
End Class
