''' <summary>
''' One level of a selection's back or lay ladder in the Betdaq push stream ("AAPI"): the price and
''' the amount offered at it.
''' </summary>
Public Class AAPI_odds
    Public odds As Decimal
    Public amount As Decimal
End Class
