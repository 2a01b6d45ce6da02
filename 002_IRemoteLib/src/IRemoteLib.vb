''' <summary>
''' Declares the contract for a remote betting client: browsing sports, events and markets, placing,
''' updating and cancelling bets, stepping through a quick-pick list of markets, and reading per-tab
''' market state. Most members take a tabIndex, which selects the tab and its open market. Many also
''' take an ip string identifying the caller. Notifications are wired through write-only properties:
''' each delegate type has one property to register a handler and a paired remove property to
''' unregister it, and two invoke methods raise the price and soccer-score notifications.
''' </summary>
Public Interface IRemoteLib
    ''' <summary>
    ''' pricesUpdatedDeleg passes only the tab index, so a handler must fetch the new data itself,
    ''' for example through the prices property for that tab.
    ''' </summary>
    Delegate Sub pricesUpdatedDeleg(tabIndex As Integer)
    Delegate Sub soccerScoresUpdatedDeleg(marketId As Integer, score As String, scorer As String, scorePeriod As Integer, scoreTime As Integer)
    ''' <summary>
    ''' The bet reference arrives here as a Long, while cancelBet, getBet and updateBet take ref as
    ''' a String, so a handler must convert it before passing it on.
    ''' </summary>
    Delegate Sub betPlacedDeleg(ref As Long, selecId As Integer, avgPriceMatched As Double, sizeMatched As Double, resultCode As String, token As String, tabIndex As Integer)
    Delegate Sub getAllTradedVolumeCompleteDeleg(tradedVolume As String, resultCode As String, tabIndex As Integer)
    Delegate Sub getMarketDepthCompleteDeleg(marketDepth As String, resultCode As String, tabIndex As Integer)
    Function getUserName(ip As String) As String
    Function getSports(ip As String) As String()
    Function getEvents(eventId As Double, ip As String) As String()
    Function openMarket(eventId As Integer, exchangeId As Integer, ip As String, tabIndex As Integer) As String
    ''' <summary>
    ''' layField and backField take a single odds and stake for the whole field, unlike placeBets,
    ''' which takes an array of each.
    ''' </summary>
    Function layField(odds As Double, stake As Double, ip As String, tabIndex As Integer) As String()
    Function backField(odds As Double, stake As Double, ip As String, tabIndex As Integer) As String()    'Backs the field
    ''' <summary>
    ''' selecId, betType, odds, stake, token and keepBetType are arrays, while waitForResult and
    ''' fillKillDelay are single values that cover the whole call.
    ''' </summary>
    Function placeBets(selecId() As Integer, betType() As String, odds() As Double, stake() As Double, ip As String, tabIndex As Integer, waitForResult As Boolean, token() As String, fillKillDelay As Double, keepBetType() As Byte) As String()    'Places multiple bets
    Sub setRefreshRate(refRate As Double, ip As String, tabIndex As Integer)   'Sets refresh rate
    Function getRefreshRate(ip As String, tabIndex As Integer) As Double    'Returns refresh rate
    Function getMarketId(tabIndex As Integer) As Integer
    Function getMarketName(tabIndex As Integer) As String
    Function getStartTime(tabIndex As Integer) As DateTime
    Function getCommissionRate(tabIndex As Integer) As Decimal
    Function getTabCount() As Integer
    Function cancelAllBets(ip As String, tabIndex As Integer) As String
    ''' <summary>
    ''' cancelBet returns a Double, whereas cancelAllBets returns a String.
    ''' </summary>
    Function cancelBet(ref As String, tabIndex As Integer, ip As String, eventId As Integer) As Double
    Function getBalance(exchangeId As Integer, ip As String) As String
    Function getBet(ip As String, ref As String, exchangeId As Integer) As String
    Function updateBet(ip As String, ref As String, oldOdds As Double, oldStake As Double, newOdds As Double, newStake As Double, exchangeId As Integer) As String
    Function addMarketToQuickPick(ip As String, marketId As String, tabIndex As Integer) As Boolean
    Function clearQuickPick(ip As String, tabIndex As Integer) As Boolean
    Function loadQuickPickList(marketType As Byte, ip As String, tabIndex As Integer, clearExisting As Boolean) As String
    Function refreshMarkets(ip As String) As Boolean
    Function openNextQuickPickMarket(ip As String, tabIndex As Integer) As String
    Function openPreviousQuickPickMarket(ip As String, tabIndex As Integer) As String
    Function openFirstQuickPickMarket(ip As String, tabIndex As Integer) As String
    Function openLastQuickPickMarket(ip As String, tabIndex As Integer) As String
    Function setQuickPickAutoSelect(waitUntilAfterOff As Boolean, timeBeforeOff As Integer, ip As String, tabIndex As Integer) As String
    ''' <summary>
    ''' Because horseForm is the Default property, indexing an implementing object directly, as
    ''' obj(tabIndex), reads or writes horseForm for that tab.
    ''' </summary>
    Default Property horseForm(tabIndex As Integer) As String
    Property prices(tabIndex As Integer) As String
    Property bets(tabIndex As Integer) As String
    Property lastPriceUpdateTime(tabIndex As Integer) As DateTime
    ''' <summary>
    ''' keepBetType is an Integer here and in getKeepBetType, but placeBets takes it as a Byte
    ''' array.
    ''' </summary>
    Sub setKeepBetType(keepBetType As Integer, ip As String, tabIndex As Integer)
    Sub processExcelTriggers(workbookName As String, worksheetName As String)
    Function getKeepBetType(tabIndex As Integer) As Integer
    ''' <summary>
    ''' getAllTradedVolume and getMarketDepth take waitForResult, and each has a completion delegate
    ''' whose String payload, resultCode and tabIndex match this call.
    ''' </summary>
    Function getAllTradedVolume(ip As String, tabIndex As Integer, waitForResult As Boolean) As String
    Function getSelectionName(selecId As String, tabIndex As Integer) As String
    Function getMarketDepth(ip As String, tabIndex As Integer, waitForResult As Boolean) As String
    Function addTabPage() As Integer
    Function deleteTabPage(tabIndex As Integer) As Integer
    ''' <summary>
    ''' These properties are write-only, so the current handler cannot be read back; to detach one,
    ''' the caller must assign its delegate to the matching remove property.
    ''' </summary>
    WriteOnly Property getMarketDepthCompleteCallBack As getMarketDepthCompleteDeleg
    WriteOnly Property removeGetMarketDepthCompleteCallBack As getMarketDepthCompleteDeleg
    WriteOnly Property getAllTradedVolumeCompleteCallBack As getAllTradedVolumeCompleteDeleg
    WriteOnly Property removeGetAllTradedVolumeCompleteCallBack As getAllTradedVolumeCompleteDeleg
    WriteOnly Property betPlacedCallBack As betPlacedDeleg
    WriteOnly Property removeBetPlacedCallBack As betPlacedDeleg
    WriteOnly Property soccerScoresUpdatedCallBack As soccerScoresUpdatedDeleg
    WriteOnly Property removeSoccerScoresUpdatedCallBack As soccerScoresUpdatedDeleg
    WriteOnly Property pricesUpdatedCallBack As pricesUpdatedDeleg
    WriteOnly Property removePricesUpdatedCallBack As pricesUpdatedDeleg
    ''' <summary>
    ''' invokePricesUpdated and invokeSoccerScoresUpdated take the same parameters as
    ''' pricesUpdatedDeleg and soccerScoresUpdatedDeleg.
    ''' </summary>
    Sub invokePricesUpdated(tabIndex As Integer)
    Sub invokeSoccerScoresUpdated(marketId As Integer, score As String, scorer As String, scorePeriod As Integer, scoreTime As Integer)
    ReadOnly Property baVersion As String
    ReadOnly Property userCurrency As String
End Interface
