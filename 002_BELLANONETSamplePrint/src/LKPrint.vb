' Declares the constants and native entry points used to drive a printer through LKESCAPI.dll, and
' holds no logic of its own. Each Function has an empty body, and its DllImport attribute sends
' the call to the DLL export named in EntryPoint. The constants are the values callers pass as
' alignment, attribute, size, symbology and HRI arguments, or compare against returned results.
' Callers send text, bitmaps, barcodes, magnetic-stripe reads and raw commands through these
' declarations.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Module LKPrint
    ''' <summary>
    ''' Every DllImport in the module names this constant, so changing it redirects all declarations
    ''' to another library at once.
    ''' </summary>
    Public Const SEWOODIR As String = "LKESCAPI.dll"

    ' Return ID
    Public Const LK_SUCCESS As Integer = 0
    Public Const LK_CREATE_ERROR As Integer = 1
    Public Const LK_NOT_OPENED As Integer = 2
    ''' <summary>
    ''' Failure is the only negative code, so it stays distinct from the positive error codes and
    ''' from LK_SUCCESS.
    ''' </summary>
    Public Const LK_FAIL As Integer = -1
    ' Printer Status
    Public Const LK_STS_PRINTEROFF As Integer = 128 ''&H80
    Public Const LK_STS_MSR_READ As Integer = 64 '&H40
    Public Const LK_STS_PAPER_EMPTY As Integer = 32 '&H20
    Public Const LK_STS_COVER_OPEN As Integer = 16 '&H10
    Public Const LK_STS_BATTERY_LOW As Integer = 8 '&H8		
    Public Const LK_STS_NORMAL As Integer = 0
    ' Alignment
    Public Const LK_ALIGNMENT_LEFT As Integer = 0
    Public Const LK_ALIGNMENT_CENTER As Integer = 1
    Public Const LK_ALIGNMENT_RIGHT As Integer = 2
    ' Bitmap Print Mode
    Public Const LK_BITMAP_NORMAL As Integer = 0
    Public Const LK_BITMAP_WIDTH_DOUBLE As Integer = 1
    Public Const LK_BITMAP_HEIGHT_DOUBLE As Integer = 2
    Public Const LK_BITMAP_WIDTH_HEIGHT_DOUBLE As Integer = 3
    ' Halftoning
    Public Const LK_BITMAP_NO_DITHER As Integer = 0
    Public Const LK_BITMAP_ERROR_DIFFUSION As Integer = 1
    Public Const LK_BITMAP_ORDERED_DITHER As Integer = 2
    ' Text Attribute
    Public Const LK_FNT_DEFAULT As Integer = 0
    Public Const LK_FNT_FONTB As Integer = 1
    ''' <summary>
    ''' These attribute values are separate bits that can be combined with Or, so FONTB Or BOLD
    ''' gives 9.
    ''' </summary>
    Public Const LK_FNT_BOLD As Integer = 8
    Public Const LK_FNT_UNDERLINE As Integer = 128 ' &H80
    ' Text Size ; Width x Height
    Public Const LK_TXT_1WIDTH As Integer = &H0
    Public Const LK_TXT_2WIDTH As Integer = &H10
    Public Const LK_TXT_3WIDTH As Integer = &H20
    Public Const LK_TXT_4WIDTH As Integer = &H30
    Public Const LK_TXT_5WIDTH As Integer = &H40
    Public Const LK_TXT_6WIDTH As Integer = &H50
    Public Const LK_TXT_7WIDTH As Integer = &H60
    Public Const LK_TXT_8WIDTH As Integer = &H70
    Public Const LK_TXT_1HEIGHT As Integer = &H0
    Public Const LK_TXT_2HEIGHT As Integer = &H1
    Public Const LK_TXT_3HEIGHT As Integer = &H2
    Public Const LK_TXT_4HEIGHT As Integer = &H3
    Public Const LK_TXT_5HEIGHT As Integer = &H4
    Public Const LK_TXT_6HEIGHT As Integer = &H5
    Public Const LK_TXT_7HEIGHT As Integer = &H6
    Public Const LK_TXT_8HEIGHT As Integer = &H7
    ' Bar Code Type
    Public Const LK_BCS_PDF417 As Integer = 200
    Public Const LK_BCS_MAXICODE As Integer = 201
    Public Const LK_BCS_QRCODE As Integer = 202
    Public Const LK_BCS_DATAMATRIX As Integer = 203
    Public Const LK_BCS_UPCA As Integer = 101
    Public Const LK_BCS_UPCE As Integer = 102
    Public Const LK_BCS_EAN8 As Integer = 103
    Public Const LK_BCS_EAN13 As Integer = 104
    Public Const LK_BCS_JAN8 As Integer = 105
    Public Const LK_BCS_JAN13 As Integer = 106
    Public Const LK_BCS_ITF As Integer = 107
    Public Const LK_BCS_Codabar As Integer = 108
    Public Const LK_BCS_Code39 As Integer = 109
    Public Const LK_BCS_Code93 As Integer = 110
    Public Const LK_BCS_Code128 As Integer = 111
    Public Const LK_BCS_3OF5 As Integer = 112
    ' HRI Text Position
    Public Const LK_HRI_TEXT_NONE As Integer = 0
    Public Const LK_HRI_TEXT_ABOVE As Integer = 1
    Public Const LK_HRI_TEXT_BELOW As Integer = 2
    ' MSRRead error
    Public Const LK_CHECKSUM_ERROR As Integer = 1
    Public Const LK_TIMEOUT_ERROR As Integer = 2


    ' Communication function

    <DllImport(SEWOODIR, EntryPoint:="OpenPort")>
    Public Function OpenPort(ByVal PortName As String, ByVal BaudRate As Integer) As Integer
    End Function

    ''' <summary>
    ''' As with OpenPort, no managed code runs here; the call goes straight to the export of the
    ''' same name.
    ''' </summary>
    <DllImport(SEWOODIR, EntryPoint:="ClosePort")>
    Public Function ClosePort() As Integer
    End Function


    ' Print function

    <DllImport(SEWOODIR, EntryPoint:="PrintNormal")>
    Public Function PrintNormal(ByVal Data As String) As Integer
    End Function

    ''' <summary>
    ''' Alignment takes an LK_ALIGNMENT value, Attribute an Or of LK_FNT bits, and TextSize an Or of
    ''' one LK_TXT width and one LK_TXT height. Strings are marshaled with the default VB DllImport
    ''' character set, which is ANSI.
    ''' </summary>
    <DllImport(SEWOODIR, EntryPoint:="PrintText")>
    Public Function PrintText(ByVal Data As String, ByVal Alignment As Integer, ByVal Attribute As Integer, ByVal TextSize As Integer) As Integer
    End Function

    <DllImport(SEWOODIR, EntryPoint:="PrintString")>
    Public Function PrintString(ByVal Data As String) As Integer
    End Function

    <DllImport(SEWOODIR, EntryPoint:="PrintBitmap")>
    Public Function PrintBitmap(ByVal BitmapFile As String, ByVal Alignment As Integer, ByVal Mode As Integer) As Integer
    End Function

    ''' <summary>
    ''' Symbology takes an LK_BCS value and TextPosition takes an LK_HRI_TEXT value.
    ''' </summary>
    <DllImport(SEWOODIR, EntryPoint:="PrintBarCode")>
    Public Function PrintBarCode(ByVal Data As String, ByVal Symbology As Integer, ByVal Height As Integer, ByVal Width As Integer, ByVal Alignment As Integer, ByVal TextPosition As Integer) As Integer
    End Function


    ' Status function

    <DllImport(SEWOODIR, EntryPoint:="PrinterCheck")>
    Public Function PrinterCheck() As Integer
    End Function

    ''' <summary>
    ''' The export name is lowercase, and EntryPoint must keep that exact spelling for the lookup to
    ''' find it.
    ''' </summary>
    <DllImport(SEWOODIR, EntryPoint:="status")>
    Public Function status() As Integer
    End Function

    <DllImport(SEWOODIR, EntryPoint:="LineFeed")>
    Public Function LineFeed(ByVal LFCount As Integer) As Integer
    End Function


    ' MSR function

    <DllImport(SEWOODIR, EntryPoint:="PrintNVBitmap")>
    Public Function PrintNVBitmap(ByVal NVImageNumber As Integer) As Integer
    End Function

    <DllImport(SEWOODIR, EntryPoint:="MSRSelectTrack")>
    Public Function MSRSelectTrack(ByVal SelectTrack As Integer) As Integer
    End Function

    ''' <summary>
    ''' Byte arrays are blittable and passed as pointers, so the native side writes into the
    ''' caller's arrays. The arrays must therefore be allocated before the call.
    ''' </summary>
    <DllImport(SEWOODIR, EntryPoint:="MSRReadTrack")>
    Public Function MSRReadTrack(ByVal DataTrack1 As Byte(), ByVal DataTrack2 As Byte(), ByVal DataTrack3 As Byte()) As Integer
    End Function

    ''' <summary>
    ''' This takes the same approach as MSRReadTrack but with four caller-allocated buffers.
    ''' </summary>
    <DllImport(SEWOODIR, EntryPoint:="MSRReadTrackDual")>
    Public Function MSRReadTrackDual(ByVal DataTrack1 As Byte(), ByVal DataTrack2 As Byte(), ByVal DataTrack3 As Byte(), ByVal DataTrack4 As Byte()) As Integer
    End Function

    <DllImport(SEWOODIR, EntryPoint:="MSRReadCancel")>
    Public Function MSRReadCancel() As Integer
    End Function


    ' Extended function

    <DllImport(SEWOODIR, EntryPoint:="PrintText2Image")>
    Public Function PrintText2Image(ByVal TextData As String, ByVal FontFace As String, ByVal FontStyle As Integer, ByVal FontSize As Integer, ByVal Alignment As Integer) As Integer
    End Function

    <DllImport(SEWOODIR, EntryPoint:="BlackMarkON")>
    Public Function BlackMarkON(ByVal FeedCount As Integer) As Integer
    End Function

    <DllImport(SEWOODIR, EntryPoint:="BlackMarkSearch")>
    Public Function BlackMarkSearch() As Integer
    End Function

    ''' <summary>
    ''' DataLength is passed separately rather than taken from the string, so the caller must keep
    ''' it consistent with PdfData.
    ''' </summary>
    <DllImport(SEWOODIR, EntryPoint:="PrintPDF417")>
    Public Function PrintPDF417(ByVal PdfData As String, ByVal DataLength As Integer, ByVal ModuleSize As Integer, ByVal ECLevel As Integer, ByVal Alignment As Integer) As Integer
    End Function

    <DllImport(SEWOODIR, EntryPoint:="PrintQRCode")>
    Public Function PrintQRCode(ByVal Data As String, ByVal DataLength As Integer, ByVal NumberOfColumns As Integer, ByVal CellWidth As Integer, ByVal Alignment As Integer) As Integer
    End Function

    ''' <summary>
    ''' The bytes are sent as given, and cmdlen tells the native side how many of them to use.
    ''' </summary>
    <DllImport(SEWOODIR, EntryPoint:="UserCommand")>
    Public Function UserCommand(ByVal usercmd As Byte(), ByVal cmdlen As Integer) As Integer
    End Function

    <DllImport(SEWOODIR, EntryPoint:="UserString")>
    Public Function UserString(ByVal customstring As String) As Integer
    End Function
End Module
