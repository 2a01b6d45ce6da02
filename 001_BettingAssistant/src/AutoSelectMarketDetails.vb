''' <summary>
''' A quick pick list entry as the auto-select machinery sees it: the market (bfEvent), its row in
''' the list (quickPickIndex) and, once fetched ahead of time, its market response. While the
''' fetch runs pendingMarketResp is True; the tab selects the entry only when it is False and
''' marketResp is set.
''' </summary>
Public Class AutoSelectMarketDetails
    Public bfEvent As BetfairEvent
    Public quickPickIndex As Integer
    Public marketResp As GetMarketResp
    Public pendingMarketResp As Boolean
End Class
