' Enums the program's own files compare against. Numbering follows the program's exchange
' switch (Module1.compileExchange and the Select Case 1/2/3 selectors): 1 Betfair, 2 Betdaq,
' 3 Valrenia/Matchbook.

''' <summary>
''' SelectionChart's chart types; the numbers are those of its "Case 0 ' ChartTypeEnum.Pricechart"
''' list.
''' </summary>
Public Enum ChartTypeEnum
    Pricechart = 0
    Betfair = 1
    horseRacingForm = 2
    greyhoundForm = 3
    soreadTouchHistory = 4
    marketOverview = 5
End Enum

''' <summary>
''' Exchange selectors of the exchAPI dispatchers (getMarket, getMarkets).
''' </summary>
Public Enum ExchType
    BETFAIR = 1
    BETDAQ = 2
    MATCHBOOK = 3
End Enum

''' <summary>
''' Exchange selectors of exchAPI.getBets.
''' </summary>
Public Enum exchId
    betfair = 1
    betdaq = 2
    matchbook = 3
End Enum

''' <summary>
''' The exchange this build trades on, Module1.bettingExchange.
''' </summary>
Public Enum bettingExchanges
    Betfair = 1
    Betdaq = 2
    MatchBook = 3
    Smarkets = 4
End Enum

''' <summary>
''' Which of the program's builds runs (LoginForm): BA Betfair, BD Betdaq, MB Valrenia.
''' </summary>
Public Enum enumProgramType
    BA = 1
    BD = 2
    MB = 3
End Enum

''' <summary>
''' The site whose markets the coupon loaders fetch (MyTreeView.ContextMenu.vb). The Valrenia build goes
''' through the Betdaq loaders, as BetdaqHK.
''' </summary>
Public Enum targetBookmaker
    Betfair = 1
    Betdaq = 2
    BetdaqHK = 3
End Enum

''' <summary>
''' betfairTabPage.betfairInterfaceType is 0 while the tab shows the grid and 1 while it shows the
''' ladder (changeInterface).
''' </summary>
Public Enum LayoutType
    Grid = 0
    Ladder = 1
End Enum

''' <summary>
''' My.Settings.defaultInterface, the interface a new tab opens with: 0 the grid, 1 the ladder
''' (Preferences.Save.vb; MyListBox and MyTreeView.Coupons switch a new tab on 1).
''' </summary>
Public Enum interfaceType
    Web = 1
End Enum

''' <summary>
''' Older names for the values of betfairTabPage.betfairInterfaceType. API is the grid (0). The
''' program's own ladder (1) is raldadorInterface, on which the standard grid skips its repaints.
''' </summary>
Public Enum BetfairInterfaceTypeEnum
    API = 0
    raldadorInterface = 1
End Enum

''' <summary>
''' COM is the grid (0): on it the bets refresh finds each selection by the grid's rows and then
''' repaints the grid (betfairTabPage.UpdateMyBets.vb).
''' </summary>
Public Enum ENUMbetfairInterfaceType
    COM = 0
End Enum

''' <summary>
''' A page that shows only the exchange web site is no mode of this build; betfairInterfaceType
''' never holds this value.
''' </summary>
Public Enum BFInterfaceType
    WEB_ONLY = 2
End Enum

' Error enums that some callers use in place of the reply's own enum. Every reply enum has OK = 0,
' so OK here is 0 as well.
Public Enum APIErrorEnum
    OK = 0
End Enum

Public Enum ReturnedErrorCodeEnum
    OK = 0
End Enum

Public Enum GetBetsErrorEnum
    OK = 0
End Enum

Public Enum GetEventTypesErrorEnum
    OK = 0
End Enum
