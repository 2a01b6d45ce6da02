''' <summary>
''' Splash form that, on load, takes the logo branch because displayVal is fixed at 2. It sets the
''' form's background to a bitmap logo read from the executable's embedded resources and keeps the
''' splash screen up for at least 10000 milliseconds, that is 10 seconds.
''' </summary>
Public NotInheritable Class Splash
    Private Sub Splash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim displayVal As Integer = 2
            Select Case displayVal
                Case 1
                    Copyright.Text = "Copyright 2011, " & My.Application.Info.CompanyName
                Case 2, 3
                    ' loadLogo runs through Invoke on the form's UI thread.
                    Me.Invoke(New loadLogoDeleg(AddressOf loadLogo))
            End Select
            My.Application.MinimumSplashScreenDisplayTime = 10000
        Catch ex As Exception
            logDiagnostic(Nothing, "test", Nothing)
        End Try
    End Sub
    Private Delegate Sub loadLogoDeleg()
    Private Sub loadLogo()
        Try
            Dim stream As System.IO.Stream
            Dim appNameSpace As String
            appNameSpace = Me.GetType().Namespace
            Dim my_Assembly As System.Reflection.Assembly
            my_Assembly = System.Reflection.Assembly.LoadFrom(Application.ExecutablePath)
            ' Embedded resource names are the namespace followed by the file name.
            stream = my_Assembly.GetManifestResourceStream(appNameSpace & ".Betting_Assistant_Betdaq_Logo.bmp")
            ' Any failure is ignored, and the form keeps its default background.
            BackgroundImage = Image.FromStream(stream)
        Catch ex As Exception
        End Try
    End Sub
End Class
