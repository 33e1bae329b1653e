Partial Class Form1
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents cboPort As System.Windows.Forms.ComboBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents btnPrintText As System.Windows.Forms.Button
    Friend WithEvents btnPrintBitmap As System.Windows.Forms.Button
    Friend WithEvents btnPrintSample As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnPrintBarCode As System.Windows.Forms.Button
    Friend WithEvents btnPrint2DBarcode As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtIP As System.Windows.Forms.TextBox

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOpen = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.cboPort = New System.Windows.Forms.ComboBox
        Me.btnPrintText = New System.Windows.Forms.Button
        Me.btnPrintBitmap = New System.Windows.Forms.Button
        Me.btnPrintBarCode = New System.Windows.Forms.Button
        Me.btnPrintSample = New System.Windows.Forms.Button
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnPrint2DBarcode = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtIP = New System.Windows.Forms.TextBox
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(24, 16)
        Me.Label1.Size = New System.Drawing.Size(64, 16)
        Me.Label1.Text = "Port : "
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(128, 8)
        Me.btnOpen.Size = New System.Drawing.Size(80, 24)
        Me.btnOpen.Text = "Open"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(128, 40)
        Me.btnClose.Size = New System.Drawing.Size(80, 24)
        Me.btnClose.Text = "Close"
        '
        'cboPort
        '
        Me.cboPort.Location = New System.Drawing.Point(24, 40)
        Me.cboPort.Size = New System.Drawing.Size(80, 20)
        '
        'btnPrintText
        '
        Me.btnPrintText.Location = New System.Drawing.Point(24, 104)
        Me.btnPrintText.Size = New System.Drawing.Size(184, 24)
        Me.btnPrintText.Text = "Print Text"
        '
        'btnPrintBitmap
        '
        Me.btnPrintBitmap.Location = New System.Drawing.Point(24, 136)
        Me.btnPrintBitmap.Size = New System.Drawing.Size(184, 24)
        Me.btnPrintBitmap.Text = "Print Bitmap"
        '
        'btnPrintBarCode
        '
        Me.btnPrintBarCode.Location = New System.Drawing.Point(24, 168)
        Me.btnPrintBarCode.Size = New System.Drawing.Size(96, 24)
        Me.btnPrintBarCode.Text = "Print Barcode"
        '
        'btnPrintSample
        '
        Me.btnPrintSample.Location = New System.Drawing.Point(128, 168)
        Me.btnPrintSample.Size = New System.Drawing.Size(80, 24)
        Me.btnPrintSample.Text = "Print TTF"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(24, 232)
        Me.btnExit.Size = New System.Drawing.Size(184, 32)
        Me.btnExit.Text = "Exit"
        '
        'btnPrint2DBarcode
        '
        Me.btnPrint2DBarcode.Location = New System.Drawing.Point(24, 200)
        Me.btnPrint2DBarcode.Size = New System.Drawing.Size(184, 24)
        Me.btnPrint2DBarcode.Text = "Print 2D Barcode"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(24, 76)
        Me.Label2.Size = New System.Drawing.Size(32, 16)
        Me.Label2.Text = "IP : "
        '
        'txtIP
        '
        Me.txtIP.Location = New System.Drawing.Point(64, 72)
        Me.txtIP.Size = New System.Drawing.Size(128, 21)
        Me.txtIP.Text = ""
        '
        'Form1
        '
        Me.ClientSize = New System.Drawing.Size(226, 270)
        Me.Controls.Add(Me.txtIP)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnPrint2DBarcode)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnPrintSample)
        Me.Controls.Add(Me.btnPrintBarCode)
        Me.Controls.Add(Me.btnPrintBitmap)
        Me.Controls.Add(Me.btnPrintText)
        Me.Controls.Add(Me.cboPort)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.Label1)
        Me.Menu = Me.MainMenu1
        Me.Text = "Form1"

    End Sub
#End Region

End Class
