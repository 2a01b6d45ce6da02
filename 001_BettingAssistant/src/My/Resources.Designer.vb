'------------------------------------------------------------------------------
' My.Resources: the project's images that the designers read by name (LiveStreamForm's pins).
' The repository holds no art and no Resources.resx: each image is a blank placeholder,
' embedded as a manifest resource (ManifestResources\My\*.png, see BettingAssistant.vbproj).
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Namespace My.Resources

    Friend Module Resources

        Private Function loadImage(ByVal name As String) As Global.System.Drawing.Bitmap
            Dim asm As Global.System.Reflection.Assembly = GetType(Resources).Assembly
            'a copy, so that the stream can be closed
            Using stream As Global.System.IO.Stream = asm.GetManifestResourceStream("Betting_Assistant.My.Resources." & name)
                Using img As New Global.System.Drawing.Bitmap(stream)
                    Return New Global.System.Drawing.Bitmap(img)
                End Using
            End Using
        End Function

        Friend ReadOnly Property pin() As Global.System.Drawing.Bitmap
            Get
                Return loadImage("pin.png")
            End Get
        End Property

        Friend ReadOnly Property pin2() As Global.System.Drawing.Bitmap
            Get
                Return loadImage("pin2.png")
            End Get
        End Property

    End Module

End Namespace
