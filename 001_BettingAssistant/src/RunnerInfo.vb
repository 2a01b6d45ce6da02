''' <summary>
''' Runner holds one selection's identity, and RunnerInfo holds its three best back and lay prices
''' and amounts. Setting totalMatched records the increase since the last value, and
''' analyseTradedVolume gives that increase to the back or lay side when the last matched price
''' equals the best price on that side.
''' </summary>
Public Class Runner

    Public handicap As Double
    Public name As String
    Public selectionId As Integer
    Public metaData As Hashtable

End Class

Public Class RunnerInfo

    Public bestBackPrices(2) As Decimal
    Public bestLayPrices(2) As Decimal
    Public backAmounts(2) As Decimal
    Public layAmounts(2) As Decimal

    Public lastPriceMatched As Decimal

    Public totalMatched_ As Decimal

    Private matchIncrease As Decimal
    Public backVolume As Decimal
    Public layVolume As Decimal

    Public Property totalMatched() As Decimal
        Get
            totalMatched = totalMatched_
        End Get
        Set(ByVal value As Decimal)

            ' The first nonzero value is not counted as new volume. Setting 100 and then 150 gives
            ' a matchIncrease of 50.
            If totalMatched_ <> 0 Then
                matchIncrease = value - totalMatched_
            End If

            totalMatched_ = value

        End Set
    End Property

    Public Sub analyseTradedVolume()

        ' Both volumes reset to zero on every call. They can both receive the increase if both
        ' best prices equal lastPriceMatched.
        backVolume = New Decimal
        layVolume = New Decimal

        If matchIncrease > 0 Then

            ' increase in matched volume, now check whether at best prices

            If bestBackPrices(0) = lastPriceMatched Then
                backVolume = matchIncrease
            End If

            If bestLayPrices(0) = lastPriceMatched Then
                layVolume = matchIncrease
            End If

        End If

    End Sub

End Class
