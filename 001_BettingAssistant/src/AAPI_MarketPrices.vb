Imports System.Threading

''' <summary>
''' The Betdaq push stream's ("AAPI") picture of one market, as betdaqStream.vb fills it from the
''' price, market-information, matched-amount, selection and metadata topics. selections is keyed
''' by selection id and holds AAPI_Selection.
''' </summary>
Public Class AAPI_MarketPrices
    Public marketId As String
    Public selections As New Hashtable

    ' Market information.
    Public marketType As Integer
    Public isPlayMarket As Boolean
    Public canBeInRunning As Boolean
    Public managedWhenInRunning As Boolean
    Public isVisibleAsTradingMarket As Boolean
    Public isVisibleAsPricedMarket As Boolean
    Public isEnabledForMultiples As Boolean
    Public isCurrentlyInRunning As Boolean
    ''' <summary>
    ''' 2 is active and 3 suspended; anything else is shown as closed.
    ''' </summary>
    Public status As Integer
    Public startTime As Date
    Public delayFactor As Integer
    Public numberOfWinningSelections As Integer
    Public withDrawalSequenceNumber As Integer
    Public numberOfSelections As Integer

    ' Matched amounts.
    Public forSideAmountMatched As Decimal
    Public againstSideAmountMatched As Decimal

    ' Set when the first full image ("T" message) of each subscribed topic has arrived.
    Public pricesLoaded As Boolean
    Public infoLoaded As Boolean
    Public matchedLoaded As Boolean

    ''' <summary>
    ''' Set once every selection of the market has had its metadata; waitMetaDataLoaded waits on it.
    ''' </summary>
    Public allMetaDataLoaded As New ManualResetEvent(False)

    ''' <summary>
    ''' The market can be shown once the images of the three subscriptions (prices, market
    ''' information, matched amounts) have all arrived.
    ''' </summary>
    Public ReadOnly Property initialImageLoaded As Boolean
        Get
            Return pricesLoaded And infoLoaded And matchedLoaded
        End Get
    End Property

    ''' <summary>
    ''' Called after each metadata message. The metadata message carries each selection's name, so
    ''' the market is complete when as many selections have a name as the market information says
    ''' it has. Until that count is known nothing is set.
    ''' </summary>
    Public Sub checkAllMetaDataLoaded()
        If numberOfSelections <= 0 Then Exit Sub
        Dim loaded As Integer = 0
        For Each de As DictionaryEntry In selections
            Dim s As AAPI_Selection = de.Value
            If Not IsNothing(s.name) Then loaded += 1
        Next
        If loaded >= numberOfSelections Then allMetaDataLoaded.Set()
    End Sub
End Class
