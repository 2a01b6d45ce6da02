' Declares the late-bound (IDispatch) callbacks a COM client receives: price refreshes, bet
' placement outcomes, market-depth and traded-volume completions, and soccer score updates; unlike
' the Listener events, none carries a tab index.
Imports System.Runtime.InteropServices

<InterfaceType(ComInterfaceType.InterfaceIsIDispatch)>
Public Interface baEvents

    Sub pricesUpdated()

    Sub betPlaced(ByVal ref As String, ByVal selecId As Integer, ByVal avgPriceMatched As Double, ByVal sizeMatched As Double, ByVal resultCode As String, ByVal token As String)

    Sub getMarketDepthComplete(ByVal marketDepth As Object, ByVal resultCode As String)

    Sub getAllTradedVolumeComplete(ByVal tradedVolume As Object, ByVal resultCode As String)

    Sub soccerScoresUpdated(ByVal marketId As Integer, ByVal score As String, ByVal scorer As String, ByVal scorePeriod As Integer, ByVal scoreTime As Integer)

End Interface
