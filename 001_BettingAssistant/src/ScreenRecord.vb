Imports System.Runtime.InteropServices


''' <summary>
''' Grabs the primary screen through GDI and pipes each frame as a BMP into an ffmpeg process.
''' stopRecording then runs a second ffmpeg pass on the result.
''' </summary>
Public Class ScreenRecord

    ' The total number of pixels on the primary screen.
    Public Shared intTotalPixels As Integer

    ' The current FPS.
    Public Shared intFPS As Integer

    ' Copies a block of pixels from one device context to another.
    Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr,
    ByVal xDest As Int32, ByVal yDest As Int32, ByVal wDest As Int32,
    ByVal hDest As Int32, ByVal hdcSource As IntPtr, ByVal xSrc As Int32,
    ByVal ySrc As Int32, ByVal rop As CopyPixelOperation) As Boolean

    ' Required to end the unmanaged variables intPtr.
    Private Declare Function ReleaseDC Lib "user32.dll" (ByVal hWnd As IntPtr,
     ByVal hDc As IntPtr) As Boolean

    ' Required to end the unmanaged variables intPtr.
    Private Declare Function DeleteDC Lib "gdi32.dll" (ByVal hDc As IntPtr) As IntPtr

    ' Required to end the unmanaged variables intPtr.
    Private Declare Function DeleteObject Lib "gdi32.dll" (ByVal hDc As IntPtr) As IntPtr

    ' Creates a bitmap compatible with a device context.
    Private Declare Function CreateCompatibleBitmap Lib "gdi32.dll" (ByVal hdc As IntPtr,
    ByVal nWidth As Integer, ByVal nHeight As Integer) As IntPtr

    ' Creates a memory device context compatible with a device context.
    Private Declare Function CreateCompatibleDC Lib "gdi32.dll" _
    (ByVal hdc As IntPtr) As IntPtr

    ' Selects a created bitmap to get it ready for drawing.
    Private Declare Function SelectObject Lib "gdi32.dll" (ByVal hdc As IntPtr,
    ByVal bmp As IntPtr) As IntPtr

    ' Returns the main desktop.
    Declare Function GetDesktopWindow Lib "user32.dll" () As IntPtr

    ' Gets the device context of a window.
    Declare Function GetWindowDC Lib "user32.dll" (ByVal ptr As IntPtr) As IntPtr

    ''' <summary>
    ''' Read once when the type initialises. A later resolution change does not alter the frame
    ''' size.
    ''' </summary>
    Public Shared intScreenWidth As Integer = Screen.PrimaryScreen.Bounds.Width
    Public Shared intScreenHeight As Integer = Screen.PrimaryScreen.Bounds.Height
    Public Shared ScreenSize As New Size(intScreenWidth, intScreenHeight)

    ''' <summary>
    ''' These are shared, so all instances drive the same two processes.
    ''' </summary>
    Public Shared prcFFMPGFrames As New Process

    Public Shared prcFFMPGMerge As New Process

    ' the timer used
    Dim captureTimer As Threading.Timer

    ' Serialises writes to the encoder's input.
    Private Shared ReadOnly frameLock As New Object

    Public Shared bmpPicture As New Bitmap(1, 1)

    Public Shared strPath As String = "C:\"

    ''' <summary>
    ''' Affects every process named ffmpeg, including ones not started here.
    ''' </summary>
    Public Sub New()

        ' Kill every running ffmpeg process.
        For Each prcProcc As Process In Process.GetProcessesByName("ffmpeg")

            ' Attempt to kill the process.
            prcProcc.Kill()

        Next prcProcc

        ' Check if the destination folder exists.
        If My.Computer.FileSystem.DirectoryExists(strPath & "Captured") = False Then

            ' Create it since it doesn't exist.
            My.Computer.FileSystem.CreateDirectory(strPath & "Captured")

        End If

        ' Calculate total pixels so we can use it later.
        intTotalPixels = intScreenWidth * intScreenHeight

        ' Set the FPS to 25.
        intFPS = 25

    End Sub

    Public Sub startRecording()

        Try

            ' Start with 25 FPS.
            intFPS = 25

            bmpPicture.Save("C:\Captured\Temp.mp4")

            ' The arguments for the frames.
            ' This is the FFMPEG.exe settings
            prcFFMPGFrames.StartInfo.FileName = "C:\Captured\ffmpeg.exe"
            ' -r before -i stamps each piped frame at 5 FPS, matching the 200 ms capture interval,
            ' so 10 s of capture gives 10 s of video. -g 1 makes every frame a keyframe.
            prcFFMPGFrames.StartInfo.Arguments = _
            String.Format _
            (
                "-f image2pipe " & _
                "-r " & (1000 \ 200) & " " & _
                "-i pipe:.bmp " & _
                "-pix_fmt yuv420p " & _
                "-c:v libx264 " & _
                "-crf 18 " & _
                "-g 1 " & _
                "-y " & _
                "-r " & intFPS & " " & _
                "C:\Captured\Temp.mp4"
            )

            ' Must be False for standard input to be redirected.
            prcFFMPGFrames.StartInfo.UseShellExecute = False
            prcFFMPGFrames.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            prcFFMPGFrames.StartInfo.RedirectStandardInput = True
            prcFFMPGFrames.StartInfo.RedirectStandardOutput = True
            prcFFMPGFrames.StartInfo.CreateNoWindow = True

            ' The capture timer fires immediately, then every 200 ms on thread-pool threads.
            ' Callbacks overlap if one frame takes longer than that.
            prcFFMPGFrames.Start()

            ' The timer runs the capture on a separate thread every 200ms.
            captureTimer = New Threading.Timer(AddressOf captureFrame, Nothing, 0, 200)

        Catch ex As Exception

            ' Show the error.
            MsgBox(ex.ToString)

        End Try

    End Sub

    ''' <summary>
    ''' Requires startRecording first, since captureTimer is set only there. The merge runs only if
    ''' no process named ffmpeg remains after waiting up to 10 s. It then blocks until the merge
    ''' exits.
    ''' </summary>
    Public Sub stopRecording()

        ' Nothing to stop if the recording never started.
        If captureTimer Is Nothing Then Return

        ' Stop the capture timer.
        captureTimer.Dispose()

        ' Close the input so ffmpeg finishes writing the file.
        SyncLock frameLock
            prcFFMPGFrames.StandardInput.Close()
        End SyncLock

        ' Wait 10 seconds or until exited.
        prcFFMPGFrames.WaitForExit(10000)

        ' Waiting for the process to end and then recombine.
        If Process.GetProcessesByName("ffmpeg").Length = 0 Then

            ' Create the process needed to merge it all.
            prcFFMPGMerge.StartInfo.FileName = "C:\Captured\ffmpeg.exe"
            ' Copies the video stream from Temp.mp4 into Done.mp4 without re-encoding it.
            prcFFMPGMerge.StartInfo.Arguments = _
            String.Format _
            (
                "-r " & intFPS & " " & _
                "-i C:\Captured\Temp.mp4 " & _
                "-r " & intFPS & " " & _
                "-c:v copy " & _
                "-c:a aac " & _
                "-async " & intFPS & " " & _
                "-strict experimental " & _
                "-map 0 " & _
                "-y C:\Captured\Done.mp4"
            )

            prcFFMPGMerge.StartInfo.UseShellExecute = False
            prcFFMPGMerge.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            prcFFMPGMerge.StartInfo.RedirectStandardInput = True
            prcFFMPGMerge.StartInfo.RedirectStandardOutput = True
            prcFFMPGMerge.StartInfo.CreateNoWindow = True

            ' Start the process.
            prcFFMPGMerge.Start()

            ' Wait for it to exit.
            prcFFMPGMerge.WaitForExit()

        ElseIf Process.GetProcessesByName("ffmpeg").Length <> 0 Then

        End If

    End Sub

    Private Sub captureFrame(ByVal state As Object)
        ' The BinaryWriter is not disposed, because disposing it would close ffmpeg's input
        ' stream.
        Try

            ' A stream that sends information to any stream as binary.
            Dim standardStream As New IO.BinaryWriter(prcFFMPGFrames.StandardInput.BaseStream)

            ' Get the handle of the window.
            Dim hwnd As IntPtr = GetDesktopWindow()

            ' Use the handle to get the DC of the window and store it temporarily.
            Dim hdcSrc As IntPtr = GetWindowDC(hwnd)

            ' Create a compatible device context to draw into.
            Dim hdcDest As IntPtr = CreateCompatibleDC(hdcSrc)

            ' Total screen size with that intPtr we created.
            Dim hBitmap As IntPtr = CreateCompatibleBitmap(hdcSrc, intScreenWidth, intScreenHeight)

            ' Select the new bitmap into the device context.
            Dim hOld As IntPtr = SelectObject(hdcDest, hBitmap)

            ' Copy the screen pixels into the bitmap.
            BitBlt(hdcDest, 0, 0, intScreenWidth, intScreenHeight, hdcSrc, 0, 0, CopyPixelOperation.SourceCopy Or CopyPixelOperation.CaptureBlt)

            ' Create a real bitmap from the unmanaged code.
            Dim bmpBitmap As Bitmap = Bitmap.FromHbitmap(hBitmap)

            ' Restore the previously selected object.
            SelectObject(hdcDest, hOld)

            ' Delete the intPtr bitmap.
            DeleteObject(hBitmap)

            ' Clean up unmanaged resources.
            DeleteDC(hdcDest)
            ' GetWindowDC pairs with ReleaseDC, and CreateCompatibleDC with DeleteDC. The bitmap
            ' is selected out before DeleteObject because GDI will not delete an object still
            ' selected into a DC. FromHbitmap copies the pixels, so the bitmap can be saved after
            ' the GDI handle is deleted.
            ReleaseDC(hwnd, hdcSrc)

            ' Save the frame to the stream.
            SyncLock frameLock
                bmpBitmap.Save(standardStream.BaseStream, Imaging.ImageFormat.Bmp)
            End SyncLock

            ' Release the memory.
            bmpBitmap.Dispose()

            ' Run the garbage collector.
            GC.Collect()

        Catch exErr As Exception

            ' Show the error.
            MsgBox(exErr.ToString)

        End Try

    End Sub

End Class
