Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents txtIP As System.Windows.Forms.TextBox
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnPrintSample As System.Windows.Forms.Button
    Friend WithEvents btnPrintBarCode As System.Windows.Forms.Button
    Friend WithEvents btnPrintBitmap As System.Windows.Forms.Button
    Friend WithEvents btnPrintText As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents btnOpen As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.txtIP = New System.Windows.Forms.TextBox
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnPrintSample = New System.Windows.Forms.Button
        Me.btnPrintBarCode = New System.Windows.Forms.Button
        Me.btnPrintBitmap = New System.Windows.Forms.Button
        Me.btnPrintText = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.btnOpen = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        '
        'txtIP
        '
        Me.txtIP.Location = New System.Drawing.Point(60, 21)
        Me.txtIP.Size = New System.Drawing.Size(152, 21)
        Me.txtIP.Text = ""
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(28, 217)
        Me.btnExit.Size = New System.Drawing.Size(184, 32)
        Me.btnExit.Text = "Exit"
        '
        'btnPrintSample
        '
        Me.btnPrintSample.Location = New System.Drawing.Point(28, 187)
        Me.btnPrintSample.Size = New System.Drawing.Size(184, 24)
        Me.btnPrintSample.Text = "Print TTF"
        '
        'btnPrintBarCode
        '
        Me.btnPrintBarCode.Location = New System.Drawing.Point(28, 157)
        Me.btnPrintBarCode.Size = New System.Drawing.Size(184, 24)
        Me.btnPrintBarCode.Text = "Print Barcode"
        '
        'btnPrintBitmap
        '
        Me.btnPrintBitmap.Location = New System.Drawing.Point(28, 127)
        Me.btnPrintBitmap.Size = New System.Drawing.Size(184, 24)
        Me.btnPrintBitmap.Text = "Print Bitmap"
        '
        'btnPrintText
        '
        Me.btnPrintText.Location = New System.Drawing.Point(28, 97)
        Me.btnPrintText.Size = New System.Drawing.Size(184, 24)
        Me.btnPrintText.Text = "Print Text"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(124, 57)
        Me.btnClose.Size = New System.Drawing.Size(88, 24)
        Me.btnClose.Text = "Disconnect"
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(28, 57)
        Me.btnOpen.Size = New System.Drawing.Size(88, 24)
        Me.btnOpen.Text = "Connect"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(28, 25)
        Me.Label1.Size = New System.Drawing.Size(24, 16)
        Me.Label1.Text = "IP : "
        '
        'Form1
        '
        Me.Controls.Add(Me.txtIP)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnPrintSample)
        Me.Controls.Add(Me.btnPrintBarCode)
        Me.Controls.Add(Me.btnPrintBitmap)
        Me.Controls.Add(Me.btnPrintText)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnOpen)
        Me.Controls.Add(Me.Label1)
        Me.Menu = Me.MainMenu1
        Me.Text = "Form1"

    End Sub

End Class
