''' <summary>
''' A bet the program keeps working on after it is placed (tick offset, stop loss), held in the
''' tab's AutoBets list. ref is the exchange's bet reference; betType names the job ("Stop Loss"
''' and the like); stopLossOdds, tickOffset and ticksAsPerc place the stop loss and its offset
''' bet on the ladder, and stopLossBetType is the side ("B" or "L") of the stop loss bet.
''' Processed is set once the job has been carried out or dropped.
''' </summary>
Public Class AutoBet
    Public ref As String
    Public betType As String
    Public Processed As Boolean
    Public tickOffset As Integer
    Public ticksAsPerc As Boolean
    Public stopLossOdds As Decimal
    Public stopLossBetType As String

    ''' <summary>
    ''' The bet reference under the name Excel.addAutoBet sets.
    ''' </summary>
    Public Property Value As String
        Get
            Return ref
        End Get
        Set(value As String)
            ref = value
        End Set
    End Property
End Class
