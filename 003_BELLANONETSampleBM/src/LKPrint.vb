''' <summary>
''' Declares the constants and native entry points the program uses to drive a printer through
''' CITIZEN3.dll. The constants are the integer codes those functions take or return: results,
''' status bits, alignment, bitmap, font, text size, barcode, card-track and page-layout values.
''' Each Declare maps a DLL export onto a shared module function that callers use directly. No
''' character set is given, so VB marshals every String argument as ANSI.
''' </summary>
Module LKPrint

    '-------------------------------------------------------------------------------
    ' LKPrint.vb     Import Function Declare file include Notation Constance
    '  BELLANO.VB library.
    '-------------------------------------------------------------------------------

    ' Dll Definition 
    Public Const CITIZEN3DIR As String = "CITIZEN3.dll"

    ' Return Value Definition
    '--- Function Return Value
    Public Const LK_SUCCESS As Integer = 0
    ''' <summary>
    ''' Success is zero and every failure code is nonzero, so callers should compare against
    ''' LK_SUCCESS rather than test the sign.
    ''' </summary>
    Public Const LK_CREATE_ERROR As Integer = 1
    Public Const LK_NOT_OPENED As Integer = 2
    Public Const LK_FAIL As Integer = -1

    '--- Status Return Value
    Public Const LK_STS_PRINTEROFF As Integer = 128
    ''' <summary>
    ''' Each status value is a distinct single bit (128, 64, 32, 16, 8), so a status result can be
    ''' tested with And for several conditions at once; LK_STS_NORMAL (0) means no bit is set.
    ''' </summary>
    Public Const LK_STS_MSR_READ As Integer = 64
    Public Const LK_STS_PAPER_EMPTY As Integer = 32
    Public Const LK_STS_COVER_OPEN As Integer = 16
    Public Const LK_STS_BATTERY_LOW As Integer = 8
    Public Const LK_STS_NORMAL As Integer = 0

    ' Print Function Argument and Configureation Value Definition 
    '--- Alignment Argument
    Public Const LK_ALIGNMENT_LEFT As Integer = 0
    ''' <summary>
    ''' These alignment codes are shared by PrintText, PrintBitmap, PrintBarCode, PrintText2Image,
    ''' PrintPDF417 and PrintQRCode.
    ''' </summary>
    Public Const LK_ALIGNMENT_CENTER As Integer = 1
    Public Const LK_ALIGNMENT_RIGHT As Integer = 2

    '--- Bitmap Mode 
    Public Const LK_BITMAP_NORMAL As Integer = 0
    ''' <summary>
    ''' Width doubling is bit 1 and height doubling is bit 2, so LK_BITMAP_WIDTH_HEIGHT_DOUBLE is 1
    ''' Or 2 = 3.
    ''' </summary>
    Public Const LK_BITMAP_WIDTH_DOUBLE As Integer = 1
    Public Const LK_BITMAP_HEIGHT_DOUBLE As Integer = 2
    Public Const LK_BITMAP_WIDTH_HEIGHT_DOUBLE As Integer = 3

    '--- Bitmap Image Processing
    Public Const LK_BITMAP_NO_DITHER As Integer = 0
    Public Const LK_BITMAP_ERROR_DIFFUSION As Integer = 1
    Public Const LK_BITMAP_ORDERED_DITHER As Integer = 2

    '--- Print Text Attribute
    Public Const LK_FNT_DEFAULT As Integer = &H0
    ''' <summary>
    ''' The attribute values are separate bits and are combined with Or, so bold plus underline
    ''' passes &amp;H8 Or &amp;H80 = &amp;H88 as PrintText's Attribute argument.
    ''' </summary>
    Public Const LK_FNT_FONTB As Integer = &H1
    Public Const LK_FNT_BOLD As Integer = &H8
    Public Const LK_FNT_UNDERLINE As Integer = &H80

    '--- Text Size
    Public Const LK_TXT_1WIDTH As Integer = 0
    ''' <summary>
    ''' Width multipliers occupy the high nibble in steps of 16, and height multipliers occupy the
    ''' low nibble. Or one of each to form TextSize. For example, LK_TXT_2WIDTH Or LK_TXT_3HEIGHT =
    ''' 16 Or 2 = 18.
    ''' </summary>
    Public Const LK_TXT_2WIDTH As Integer = 16
    Public Const LK_TXT_3WIDTH As Integer = 32
    Public Const LK_TXT_4WIDTH As Integer = 48
    Public Const LK_TXT_5WIDTH As Integer = 64
    Public Const LK_TXT_6WIDTH As Integer = 80
    Public Const LK_TXT_7WIDTH As Integer = 96
    Public Const LK_TXT_8WIDTH As Integer = 112
    Public Const LK_TXT_1HEIGHT As Integer = 0
    Public Const LK_TXT_2HEIGHT As Integer = 1
    Public Const LK_TXT_3HEIGHT As Integer = 2
    Public Const LK_TXT_4HEIGHT As Integer = 3
    Public Const LK_TXT_5HEIGHT As Integer = 4
    Public Const LK_TXT_6HEIGHT As Integer = 5
    Public Const LK_TXT_7HEIGHT As Integer = 6
    Public Const LK_TXT_8HEIGHT As Integer = 7

    '--- Barcode Symbology
    Public Const LK_BCS_PDF417 As Integer = 200
    ''' <summary>
    ''' Two-dimensional symbologies are numbered from 200, and linear ones from 101 to 112.
    ''' </summary>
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

    '--- Barcode HRI
    Public Const LK_HRI_TEXT_NONE As Integer = 0
    ''' <summary>
    ''' This value is passed as PrintBarCode's TextPosition argument.
    ''' </summary>
    Public Const LK_HRI_TEXT_ABOVE As Integer = 1
    Public Const LK_HRI_TEXT_BELOW As Integer = 2

    '--- MSR Error Type
    Public Const LK_CHECKSUM_ERROR As Integer = 1
    Public Const LK_TIMEOUT_ERROR As Integer = 2

    '--- Print mode  
    Public Const LK_NORMAL_MODE As Integer = 0
    ''' <summary>
    ''' These integer modes are not what SetPageMode takes. That function takes a Boolean, so map
    ''' LK_PAGE_MODE to True yourself.
    ''' </summary>
    Public Const LK_PAGE_MODE As Integer = 1

    '--- Print Direction
    Public Const LK_NORMAL_DIRECTION As Integer = 0
    ''' <summary>
    ''' These direction codes are passed to SetPrintDirection.
    ''' </summary>
    Public Const LK_LEFT90_DIRECTION As Integer = 1
    Public Const LK_RIGHT180_DIRECTION As Integer = 2
    Public Const LK_RIGHT90_DIRECTION As Integer = 3

    '' Import Function Declare  
    Declare Function OpenPort Lib "CITIZEN3.dll" (ByVal PortName As String, _
                    ByVal BaudRate As Integer) As Integer

    ''' <summary>
    ''' Each Lib clause must be a literal, so it repeats the DLL name held in CITIZEN3DIR. Renaming
    ''' the library means editing the constant and every declaration.
    ''' </summary>
    Declare Function ClosePort Lib "CITIZEN3.dll" () As Integer

    Declare Function PrintNormal Lib "CITIZEN3.dll" (ByVal Data As String) As Integer

    ''' <summary>
    ''' TextSize is the combined width and height byte described above, and Attribute is an Or of
    ''' the LK_FNT_ bits.
    ''' </summary>
    Declare Function PrintText Lib "CITIZEN3.dll" (ByVal Data As String, _
                    ByVal Alignment As Integer, _
                    ByVal Attribute As Integer, _
                    ByVal TextSize As Integer) As Integer

    Declare Function PrintString Lib "CITIZEN3.dll" (ByVal Data As String) As Integer

    Declare Function PrintBitmap Lib "CITIZEN3.dll" (ByVal BitmapFile As String, _
                    ByVal Alignment As Integer, _
                    ByVal Mode As Integer) As Integer

    ''' <summary>
    ''' Symbology takes one of the LK_BCS_ codes, and TextPosition takes one of the LK_HRI_ codes.
    ''' </summary>
    Declare Function PrintBarCode Lib "CITIZEN3.dll" (ByVal Data As String, _
                        ByVal Symbology As Integer, _
                        ByVal Height As Integer, _
                        ByVal Width As Integer, _
                        ByVal Alignment As Integer, _
                        ByVal TextPosition As Integer) As Integer

    Declare Function PrinterCheck Lib "CITIZEN3.dll" () As Integer

    ''' <summary>
    ''' The function is named status in lower case. Its result is checked against the LK_STS_ bits.
    ''' </summary>
    Declare Function status Lib "CITIZEN3.dll" () As Integer

    Declare Function LineFeed Lib "CITIZEN3.dll" (ByVal LFCount As Integer) As Integer

    Declare Function PrintNVBitmap Lib "CITIZEN3.dll" (ByVal NVImageNumber As Integer) As Integer

    Declare Function MSRSelectTrack Lib "CITIZEN3.dll" (ByVal SelectTrack As Integer) As Integer

    ''' <summary>
    ''' The arrays go to the DLL as pointers to their existing storage. The caller therefore
    ''' allocates each buffer beforehand, and the native side cannot resize it.
    ''' </summary>
    Declare Function MSRReadTrack Lib "CITIZEN3.dll" (ByVal DataTrack1() As Byte, _
                        ByVal DataTrack2() As Byte, _
                        ByVal DataTrack3() As Byte) As Integer

    ''' <summary>
    ''' This call uses the same buffer rules as MSRReadTrack, with a fourth track buffer.
    ''' </summary>
    Declare Function MSRReadTrackDual Lib "CITIZEN3.dll" (ByVal DataTrack1() As Byte, _
                        ByVal DataTrack2() As Byte, _
                        ByVal DataTrack3() As Byte, _
                        ByVal DataTrack4() As Byte) As Integer

    Declare Function MSRReadCancel Lib "CITIZEN3.dll" () As Integer

    '--- CITIZEN High Speed Printer SDK User Manual selected
    Declare Function PrintText2Image Lib "CITIZEN3.dll" (ByVal TextData As String, _
                        ByVal FontFace As String, _
                        ByVal FontStyle As Integer, _
                        ByVal FontSize As Integer, _
                        ByVal Alignment As Integer) As Integer

    Declare Function BlackMarkON Lib "CITIZEN3.dll" (ByVal FeedCount As Integer) As Integer

    Declare Function BlackMarkSearch Lib "CITIZEN3.dll" () As Integer

    ''' <summary>
    ''' DataLength is passed separately from the string, so the caller must keep it consistent with
    ''' PdfData.
    ''' </summary>
    Declare Function PrintPDF417 Lib "CITIZEN3.dll" (ByVal PdfData As String, _
                   ByVal DataLength As Integer, _
                   ByVal ModuleSize As Integer, _
                   ByVal ECLevel As Integer, _
                   ByVal Alignment As Integer) As Integer

    ''' <summary>
    ''' As with PrintPDF417, the caller supplies DataLength explicitly alongside Data.
    ''' </summary>
    Declare Function PrintQRCode Lib "CITIZEN3.dll" (ByVal Data As String, _
                ByVal DataLength As Integer, _
                ByVal NumberOfColumns As Integer, _
                ByVal CellWidth As Integer, _
                ByVal Alignment As Integer) As Integer

    ''' <summary>
    ''' Under Declare, a Boolean is marshaled as a four-byte Win32 BOOL.
    ''' </summary>
    Declare Function SetPageMode Lib "CITIZEN3.dll" (ByVal IsPageMode As Boolean) As Integer

    Declare Function SetPrintDirection Lib "CITIZEN3.dll" (ByVal pDirect As Integer) As Integer

    ''' <summary>
    ''' SetPrintingArea and the two vertical-position setters that follow take integer positions.
    ''' </summary>
    Declare Function SetPrintingArea Lib "CITIZEN3.dll" (ByVal PageHeight As Integer) As Integer

    Declare Function SetAbsoluteVertical Lib "CITIZEN3.dll" (ByVal AbsolutePosition As Integer) As Integer

    Declare Function SetRelativeVertical Lib "CITIZEN3.dll" (ByVal RelativePosition As Integer) As Integer

End Module
