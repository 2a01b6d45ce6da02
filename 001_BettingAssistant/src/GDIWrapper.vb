''' <summary>
''' Lets callers draw lines, rectangles and text with raw Win32 GDI pens, brushes and fonts on the
''' device context of a .NET Graphics object. BeginGDI must come first, because it takes the
''' Graphics' HDC that every drawing member then uses. EndGDI must follow to release that HDC before
''' the Graphics draws again. Pens, brushes and fonts made here are GDI handles that the caller
''' selects with SelectObject and frees with DeleteOBJECT_.
''' </summary>
Public Class GDIWrapper

    ''' <summary>
    ''' The public members below pass the stored hdc into these calls. Where a public member shares
    ''' a name with one of them, the differing parameter count picks the overload.
    ''' </summary>
    Private Declare Function SetROP2 Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal fnDrawMode As drawingMode) As Integer
    Private Declare Function SetBkMode Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal nBkMode As Integer) As Integer
    Private Declare Function SetTextColor Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal crColor As Integer) As Integer
    Private Declare Function SetTextAlign Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal wFlags As Integer) As Integer
    ''' <summary>
    ''' The last argument is passed as 0, so the previous position is not returned.
    ''' </summary>
    Private Declare Function MoveToEx Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal X As Integer, ByVal Y As Integer, ByVal oldp As Integer) As Boolean
    Private Declare Function LineTo Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal nXEnd As Integer, ByVal nYEnd As Integer) As Boolean
    Private Declare Function Rectangle Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer) As Boolean
    Private Declare Function TextOut Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal lpString As String, ByVal nCount As Integer) As Boolean
    Private Declare Function CreatePen Lib "gdi32.dll" (ByVal fnPenStyle As PenStyles, ByVal nWidth As Integer, ByVal crColor As Integer) As IntPtr
    Private Declare Function CreateSolidBrush Lib "gdi32.dll" (ByVal crColor As Integer) As IntPtr
    Private Declare Function CreateFont Lib "gdi32.dll" (ByVal nHeight As Integer, ByVal nWidth As Integer, ByVal nEscapement As Integer, ByVal nOrientation As Integer, ByVal fnWeight As Integer, ByVal fdwItalic As Integer, ByVal fdwUnderline As Integer, ByVal fdwStrikeout As Integer, ByVal fdwCharset As Integer, ByVal fdwOutputPrecision As Integer, ByVal fdwClipPrecision As Integer, ByVal fdwQuality As Integer, ByVal fdwPitchAndFamily As Integer, ByVal lpszFace As String) As IntPtr
    Private Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Boolean
    Private Declare Function SelectObject Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal hgdiobj As IntPtr) As IntPtr

    ''' <summary>
    ''' Values for the weight, charset, precision, quality and pitch arguments of CreateFont.
    ''' </summary>
    Const FW_DONTCARE = 0
    Const FW_THIN = 100
    Const FW_EXTRALIGHT = 200
    Const FW_LIGHT = 300
    Const FW_NORMAL = 400
    Const FW_MEDIUM = 500
    Const FW_SEMIBOLD = 600
    Const FW_BOLD = 700
    Const FW_EXTRABOLD = 800
    Const FW_HEAVY = 900
    Const FW_BLACK = 900
    Const FW_DEMIBOLD = 600
    Const FW_REGULAR = 400
    Const FW_ULTRABOLD = 800
    Const FW_ULTRALIGHT = 200

    Const ANSI_CHARSET = 0
    Const DEFAULT_CHARSET = 1
    Const SYMBOL_CHARSET = 2
    Const SHIFTJIS_CHARSET = 128
    Const HANGEUL_CHARSET = 129
    Const CHINESEBIG5_CHARSET = 136
    Const OEM_CHARSET = 255

    Const OUT_CHARACTER_PRECIS = 2
    Const OUT_DEFAULT_PRECIS = 0
    Const OUT_DEVICE_PRECIS = 5

    Const CLIP_DEFAULT_PRECIS = 0
    Const CLIP_CHARACTER_PRECIS = 1
    Const CLIP_STROKE_PRECIS = 2

    Const DEFAULT_QUALITY = 0
    Const DRAFT_QUALITY = 1
    Const PROOF_QUALITY = 2

    Const DEFAULT_PITCH = 0
    Const FIXED_PITCH = 1
    Const VARIABLE_PITCH = 2

    ''' <summary>
    ''' Pen style bits: a base style in the low nibble, then end cap, join and cosmetic or geometric
    ''' type in higher groups, each with its own mask.
    ''' </summary>
    Enum PenStyles
        PS_SOLID = 0
        PS_DASH = 1
        PS_DOT = 2
        PS_DASHDOT = 3
        PS_DASHDOTDOT = 4
        PS_NULL = 5
        PS_INSIDEFRAME = 6
        PS_USERSTYLE = 7
        PS_ALTERNATE = 8
        PS_STYLE_MASK = &HF
        PS_ENDCAP_ROUND = &H0
        PS_ENDCAP_SQUARE = &H100
        PS_ENDCAP_FLAT = &H200
        PS_ENDCAP_MASK = &HF00
        PS_JOIN_ROUND = &H0
        PS_JOIN_BEVEL = &H1000
        PS_JOIN_MITER = &H2000
        PS_JOIN_MASK = &HF000
        PS_COSMETIC = &H0
        PS_GEOMETRIC = &H10000
        PS_TYPE_MASK = &HF0000
    End Enum

    ''' <summary>
    ''' Raster operations that decide how pen pixels combine with those already drawn. R2_XORPEN,
    ''' for example, draws a line that drawing it a second time erases.
    ''' </summary>
    Enum drawingMode
        R2_BLACK = 1
        R2_NOTMERGEPEN = 2
        R2_MASKNOTPEN = 3
        R2_NOTCOPYPEN = 4
        R2_MASKPENNOT = 5
        R2_NOT = 6
        R2_XORPEN = 7
        R2_NOTMASKPEN = 8
        R2_MASKPEN = 9
        R2_NOTXORPEN = 10
        R2_NOP = 11
        R2_MERGENOTPEN = 12
        R2_COPYPEN = 13
        R2_MERGEPENNOT = 14
        R2_MERGEPEN = 15
        R2_WHITE = 16
        R2_LAST = 16
    End Enum

    ''' <summary>
    ''' Background modes for setBackGroundMode. TRANSPARENT draws text without filling behind it.
    ''' </summary>
    Public Const OPAQUE = 2
    Public Const TRANSPARENT = 1

    ''' <summary>
    ''' Taken from grp by BeginGDI and valid only until EndGDI.
    ''' </summary>
    Dim hdc As IntPtr
    Dim grp As Drawing.Graphics

    Public Sub BeginGDI(g As Drawing.Graphics)
        grp = g
        hdc = grp.GetHdc()
    End Sub

    Public Sub EndGDI()
        grp.ReleaseHdc(hdc)
    End Sub

    Public Function CreatePEN_(ByVal fnPenStyle As PenStyles, ByVal nWidth As Integer, ByVal crColor As Integer) As IntPtr
        CreatePEN_ = CreatePen(fnPenStyle, nWidth, crColor)
    End Function

    Public Function CreateSolidBrush_(ByVal crColor As Integer) As IntPtr
        CreateSolidBrush_ = CreateSolidBrush(crColor)
    End Function

    Public Function createFont_(ByVal h As Integer, ByVal w As Integer, ByVal fontName As String) As IntPtr

        ' Height and width are in logical units. Weight, charset, precision and pitch are left at
        ' their defaults, with proof quality requested.
        createFont_ = CreateFont(h, w, 0, 0, FW_DONTCARE, 0, 0, 0, DEFAULT_CHARSET, OUT_DEFAULT_PRECIS, CLIP_DEFAULT_PRECIS, PROOF_QUALITY, DEFAULT_PITCH, fontName)

    End Function

    Public Function DeleteOBJECT_(ByVal hObject As IntPtr) As Boolean
        DeleteOBJECT_ = DeleteObject(hObject)
    End Function

    ''' <summary>
    ''' Returns the object of the same kind that was selected before.
    ''' </summary>
    Public Function SelectObject(ByVal hgdiobj As IntPtr) As IntPtr
        SelectObject = SelectObject(hdc, hgdiobj)
    End Function

    Public Sub MoveTo(X As Integer, Y As Integer)
        MoveToEx(hdc, X, Y, 0)
    End Sub

    Public Sub LineTo(X As Integer, Y As Integer)
        LineTo(hdc, X, Y)
    End Sub

    Public Sub rectangle_(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal X2 As Integer, ByVal Y2 As Integer)
        Rectangle(hdc, X1, Y1, X2, Y2)
    End Sub

    Public Sub textOut_(ByVal x As Integer, ByVal y As Integer, ByVal s As String)
        ' Len(s) gives the character count that TextOut expects.
        TextOut(hdc, x, y, s, Len(s))
    End Sub

    Public Function SetROP2(ByVal fnDrawMode As drawingMode) As Integer
        SetROP2 = SetROP2(hdc, fnDrawMode)
    End Function

    Public Sub setBackGroundMode(mde As Integer)
        SetBkMode(hdc, mde)
    End Sub

    Public Sub setTextColor_(ByVal col As Integer)
        SetTextColor(hdc, col)
    End Sub

    Public Sub setTextAlign_(ByVal wFlags As Integer)
        SetTextAlign(hdc, wFlags)
    End Sub

    ''' <summary>
    ''' Packs a Win32 COLORREF with red in the low byte. For example, RGB(255, 128, 0) = 255 +
    ''' 128×256 = 33023. Each component must be 0 to 255, because nothing masks it.
    ''' </summary>
    Public Shared Function RGB(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer) As Integer
        RGB = R Or (CInt(G) << 8) Or (CInt(B) << 16)
    End Function

End Class
