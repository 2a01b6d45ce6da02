''' <summary>
''' Outcome of a bet update: new reference, cancelled stake and result code; both strings start
''' non-Nothing.
''' </summary>
Public Class UpdateBetResult
    Public newRef As String = ""

    Public stakeCancelled As Double = 0

    Public resultCode As String = ""
End Class
