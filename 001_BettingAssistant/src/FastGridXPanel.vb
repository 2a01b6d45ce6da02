''' <summary>
''' A Panel whose drawing goes through native functions imported from RaldadorDirectX.dll, each
''' taking the panel's window handle as a 64-bit integer. Declare statements are implicitly Shared,
''' so these imports are called without an instance. initDirectX sets up graphics for the handle and
''' creates three fonts, storing the integers that initFont returns in fontLeft, fontCentre and
''' fontRight.
''' </summary>
Public Class FastGridXPanel : Inherits Panel
    Public Declare Function initGraphics Lib "RaldadorDirectX.dll" (ByVal windowHandle As Int64) As Boolean
    Public Declare Sub releaseGraphics Lib "RaldadorDirectX.dll" (ByVal windowHandle As Int64)
    Public Declare Sub bindDC Lib "RaldadorDirectX.dll" (ByVal windowHandle As Int64, ByVal dc As Int64, ByVal x As Int32, ByVal y As Int32, ByVal width As Int32, ByVal height As Int32)
    Public Declare Sub beginDraw Lib "RaldadorDirectX.dll" (ByVal windowHandle As Int64)
    Public Declare Sub endDraw Lib "RaldadorDirectX.dll" (ByVal windowHandle As Int64)
    Public Declare Sub clearScreen Lib "RaldadorDirectX.dll" (ByVal windowHandle As Int64, ByVal r As Int32, ByVal g As Int32, ByVal b As Int32)
    ''' <summary>
    ''' Colour is passed as separate r, g, b and alpha integers, as in the rectangle and line calls.
    ''' </summary>
    Public Declare Sub drawString Lib "RaldadorDirectX.dll" (ByVal windowHandle As Int64, ByVal id As Int32, ByVal s As String, ByVal x As Int32, ByVal y As Int32, ByVal w As Int32, ByVal h As Int32, ByVal r As Int32, ByVal g As Int32, ByVal b As Int32, ByVal a As Int32)
    ''' <summary>
    ''' strokeWidth can be left out and then defaults to 1.
    ''' </summary>
    Public Declare Sub drawRect Lib "RaldadorDirectX.dll" (ByVal windowHandle As Int64, ByVal x As Int32, ByVal y As Int32, ByVal w As Int32, ByVal h As Int32, ByVal r As Int32, ByVal g As Int32, ByVal b As Int32, ByVal a As Int32, Optional ByVal strokeWidth As Int32 = 1)
    Public Declare Sub drawLine Lib "RaldadorDirectX.dll" (ByVal windowHandle As Int64, ByVal x As Int32, ByVal y As Int32, ByVal x1 As Int32, ByVal y1 As Int32, ByVal r As Int32, ByVal g As Int32, ByVal b As Int32, ByVal a As Int32, Optional ByVal strokeWidth As Int32 = 1)
    Public Declare Sub fillRect Lib "RaldadorDirectX.dll" (ByVal windowHandle As Int64, ByVal x As Int32, ByVal y As Int32, ByVal w As Int32, ByVal h As Int32, ByVal r As Int32, ByVal g As Int32, ByVal b As Int32, ByVal a As Int32)
    Public Declare Function initFont Lib "RaldadorDirectX.dll" (ByVal windowHandle As Int64, ByVal name As String, ByVal size As Single, ByVal align As Integer, ByVal paragraphAlign As Integer) As Integer

    Public fontLeft As Integer
    Public fontCentre As Integer
    Public fontRight As Integer

    Public Sub initDirectX()
        ' Reading Me.Handle creates the window handle if it does not exist yet.
        initGraphics(Me.Handle)
        ' Only the left font uses the control's Font.Size; the centre and right fonts are fixed at
        ' size 12.
        fontLeft = initFont(Me.Handle, Me.Font.Name, Me.Font.Size, 0, 1)
        fontCentre = initFont(Me.Handle, Me.Font.Name, 12, 1, 1)
        fontRight = initFont(Me.Handle, Me.Font.Name, 12, 2, 1)
    End Sub

    Sub New()
        Me.DoubleBuffered = True
    End Sub

End Class
