' Opens a live-video player for the current market in a Chrome app window and keeps the saved
' screen position in step with that window. showBetfairVideoPopUpDefaultBrowser picks a player URL
' from the event type, launches Chrome and starts a one-second timer. Each tick calls
' findVideoWindow to look for a top-level Chrome window titled as the player or as an error page.
' The first time the window is found, its z-order is set from the always-on-top setting; on later
' ticks its upper-left corner is written back to settings, with windowPosSet and missingCount
' carrying that state between ticks.
Imports System.Runtime.InteropServices
Imports System.Text
Public Class BetfairLiveVideoChromePopUp

    ''' <summary>
    ''' Matches the Win32 RECT layout that GetWindowRect fills with screen coordinates, Left and Top
    ''' being the window's upper-left corner.
    ''' </summary>
    Public Structure RECT

        Public Left As Integer

        Public Top As Integer

        Public Right As Integer

        Public Bottom As Integer
    End Structure

    <System.Runtime.InteropServices.DllImport("user32", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Public Shared Function GetWindowRect(ByVal HWND As Integer, ByRef lpRect As RECT) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="FindWindowExA", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Private Shared Function FindWindowEx(hWnd1 As IntPtr, hWnd2 As IntPtr, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpsz1 As String, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpsz2 As String) As IntPtr
    End Function

    <System.Runtime.InteropServices.DllImport("user32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Private Shared Function GetDesktopWindow() As IntPtr
    End Function

    <System.Runtime.InteropServices.DllImport("user32", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)>
    Public Shared Function GetWindowText(hWnd As IntPtr, lpString As StringBuilder, cch As Integer) As Integer

    End Function

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="SetWindowTextA", CharSet:=System.Runtime.InteropServices.CharSet.Auto, SetLastError:=True)>
    Public Shared Function SetWindowText(hWnd As IntPtr, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lpString As String) As Integer


    End Function

    <System.Runtime.InteropServices.DllImport("user32", CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True, ExactSpelling:=True)>
    Private Shared Function SetWindowPos(ByVal hwnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
    End Function

    ''' <summary>
    ''' One process object per instance; showBetfairVideoPopUpDefaultBrowser fills its StartInfo and
    ''' starts it.
    ''' </summary>
    Private WithEvents pr As New Process
    ''' <summary>
    ''' Polls for the player window every second once started, and is stopped and disposed after too
    ''' many ticks without a match.
    ''' </summary>
    Private WithEvents getLocationTimer As New Timer
    Private currentMarketName As String
    Const HWND_TOPMOST = -1
    Const HWND_NOTOPMOST = -2
    Const SWP_NOMOVE = 2
    Const SWP_NOSIZE = 1
    Const SWP_NOACTIVATE = 16
    Const SWP_SHOWWINDOW = 64
    ''' <summary>
    ''' Together these bits make SetWindowPos ignore its position and size arguments, so the call in
    ''' the tick handler changes only the z-order.
    ''' </summary>
    Const FLAGS = SWP_NOSIZE Or SWP_NOMOVE
    ''' <summary>
    ''' Counts ticks on which findVideoWindow returned zero; it is never reset, so the misses need
    ''' not be consecutive.
    ''' </summary>
    Private missingCount As Integer
    ''' <summary>
    ''' False until the z-order has been applied once; after that, ticks read the window position
    ''' instead of setting it.
    ''' </summary>
    Private windowPosSet As Boolean

    Public Sub showBetfairVideoPopUpDefaultBrowser(tb As betfairTabPage)
        Try
            Dim sport As sportTypeEnum
            ' Ids 1 and 3000000 both give Soccer, and any id not listed falls back to Other.
            Select Case tb.currentMarketNode.bfEvent.eventTypeId
                Case 1, 3000000
                    sport = sportTypeEnum.Soccer
                Case 2
                    sport = sportTypeEnum.Tennis
                Case 4
                    sport = sportTypeEnum.Cricket
                Case 7
                    sport = sportTypeEnum.HorseRacing
                Case 4339
                    sport = sportTypeEnum.Greyhounds
                Case Else
                    sport = sportTypeEnum.Other
            End Select

            Dim url As String
            ' Horse racing and greyhounds address the player by market, as "mID=1." followed by
            ' the event id; every other sport uses eID with the parent id, and all share the same
            ' trailing options.
            Select Case sport
                Case sportTypeEnum.Soccer
                    url = "https://videoplayer.betfair.com/GetPlayer.do?&eID=" & tb.currentMarketNode.bfEvent.parentId & "&allowPopup=false&popup=true&tr=2&quality=HIGH"
                Case sportTypeEnum.HorseRacing, sportTypeEnum.Greyhounds
                    url = "https://videoplayer.betfair.com/GetPlayer.do?&mID=1." & tb.currentMarketNode.bfEvent.eventId & "&allowPopup=false&popup=true&tr=2&quality=HIGH"
                Case sportTypeEnum.Tennis
                    url = "https://videoplayer.betfair.com/GetPlayer.do?&eID=" & tb.currentMarketNode.bfEvent.parentId & "&allowPopup=false&popup=true&tr=2&quality=HIGH"
                Case sportTypeEnum.Cricket
                    url = "https://videoplayer.betfair.com/GetPlayer.do?&eID=" & tb.currentMarketNode.bfEvent.parentId & "&allowPopup=false&popup=true&tr=2&quality=HIGH"
                Case Else
                    url = "https://videoplayer.betfair.com/GetPlayer.do?&eID=" & tb.currentMarketNode.bfEvent.parentId & "&allowPopup=false&popup=true&tr=2&quality=HIGH"
            End Select

            Dim screen1sizeX As Integer = 500
            Dim screen1sizeY As Integer = 450

            ' Scales the base 500x450 by the percentage setting, e.g. 80 gives 400x360; CInt
            ' rounds halves to even, so 75 gives 375x338 from 337.5.
            If My.Settings.liveVideoChromePopUpSizePerc <> 100 Then
                screen1sizeX = CInt(screen1sizeX * (My.Settings.liveVideoChromePopUpSizePerc / 100))
                screen1sizeY = CInt(screen1sizeY * (My.Settings.liveVideoChromePopUpSizePerc / 100))
            End If

            Dim strScreenSize As String = screen1sizeX & "," & screen1sizeY



            pr.EnableRaisingEvents = True
            pr.StartInfo.FileName = "chrome"
            ' Chrome opens in app mode on an inline data URL whose script first resizes the window
            ' to the computed size and then navigates to the player URL.
            pr.StartInfo.Arguments = "--app=data:text/html,<html><body><script>window.resizeTo(" & strScreenSize & ");window.location='" & url & "';</script></body></html>"

            pr.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            pr.Start()
            ' If Start throws, execution jumps to the Catch before this line, so no polling
            ' begins.
            getLocationTimer.Interval = 1000
            getLocationTimer.Start()
            currentMarketName = tb.currentMarket
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub
    Private Sub getLocationTimer_Tick(sender As Object, e As EventArgs) Handles getLocationTimer.Tick
        Dim WindowRect As RECT
        Try
            Dim handle As IntPtr = findVideoWindow()
            ' A zero handle means no matching window, including when findVideoWindow caught an
            ' exception.
            If handle <> 0 Then
                If Not windowPosSet Then

                    Dim positionChangeValue As Integer
                    If My.Settings.externalBrowserLiveVideoAlwaysOnTop Then
                        positionChangeValue = HWND_TOPMOST
                    Else
                        positionChangeValue = HWND_NOTOPMOST
                    End If

                    ' The saved position and the fixed 500x450 are passed, but FLAGS makes Windows
                    ' keep the current position and size; only the topmost or non-topmost
                    ' placement takes effect.
                    SetWindowPos(handle, New IntPtr(positionChangeValue), My.Settings.liveVideoScreenPosX, My.Settings.liveVideoScreenPosY, 500, 450, FLAGS)
                    windowPosSet = True
                Else
                    ' From the second successful tick on, the window's current upper-left corner
                    ' is copied into settings every second, so the settings follow the window as
                    ' it is moved.
                    GetWindowRect(handle, WindowRect)
                    My.Settings.liveVideoScreenPosX = WindowRect.Left
                    My.Settings.liveVideoScreenPosY = WindowRect.Top
                End If

            Else
                missingCount += 1
                ' Checked after incrementing, so the sixth miss stops the timer.
                If missingCount > 5 Then
                    getLocationTimer.Stop()
                    getLocationTimer.Dispose()
                End If
            End If


        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Returns the first top-level window of class "Chrome_WidgetWin_1" whose title is exactly
    ''' "LiveVideo Player" or "Error page", or zero when none matches or an error occurs.
    ''' </summary>
    Public Function findVideoWindow() As IntPtr
        Try
            Dim handle As IntPtr
            Dim WindowName As New StringBuilder(256)
            Dim oChildhWnd As IntPtr = GetDesktopWindow
            Do
                ' Passing the previous result as the child-after argument makes each call return
                ' the next matching sibling; handle starts at zero, so the first call searches
                ' from the top, and a zero result ends the loop.
                handle = FindWindowEx(oChildhWnd, handle, "Chrome_WidgetWin_1", vbNullString)

                If handle <> 0 Then
                    ' The 256-character buffer is reused and overwritten on each call; a longer
                    ' title is cut short and so cannot match either target.
                    Call GetWindowText(handle, WindowName, WindowName.Capacity)
                    If WindowName.ToString = "LiveVideo Player" Or WindowName.ToString = "Error page" Then

                        Return handle
                    End If
                End If
            Loop Until handle = IntPtr.Zero

            ' Nothing converts to IntPtr.Zero, which the tick handler counts as a miss.
            Return Nothing
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
            Return Nothing
        End Try
    End Function

End Class
