''' <summary>
''' Label that shows a back (stakeType 0) or lay (stakeType 1) stake image taken from the
''' executable's embedded bitmaps, with appNameSpace as the resource prefix.
''' </summary>
Public Class StakeButton
    Inherits Label
    Public Sub New(ByVal stakeType As Byte)
        Dim stream As System.IO.Stream = Nothing
        Dim my_Assembly As System.Reflection.Assembly
        my_Assembly = System.Reflection.Assembly.LoadFrom(Application.ExecutablePath)
        Select Case stakeType
            Case 0
                stream = my_Assembly.GetManifestResourceStream(appNameSpace & ".BackStakeButton.bmp")
            Case 1
                stream = my_Assembly.GetManifestResourceStream(appNameSpace & ".LayStakeButton.bmp")
        End Select
        ' For any other stakeType, stream stays Nothing here.
        Me.Image = Image.FromStream(stream)
        ' White pixels become transparent so the label's background shows through.
        DirectCast(Me.Image, Bitmap).MakeTransparent(Color.White)

    End Sub
End Class
