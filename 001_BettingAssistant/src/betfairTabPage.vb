' Declares the per-tab state of a tab page that shows one market at a time. It holds the
' identifiers and flags of the current market, the DataTables and control arrays behind its bets
' grid and runner ladders, and options that pick which values go to Excel. It also holds
' per-runner detail arrays, timers and threads, and the events the tab can raise. No behaviour
' lives here, and many fields are Public, so they can be read and written directly from outside
' the class; each value depends on whoever last assigned it. Arrays are declared without bounds
' and stay Nothing until allocated, and events do nothing when raised with no subscribers.
Imports System.Threading
Imports System.Math
Imports System.Xml
Imports System.Runtime.Serialization.Formatters.Binary
Imports EO.WebBrowser

Partial Public Class betfairTabPage
    Inherits System.Windows.Forms.TabPage

#Region "declarations"

    Private Const betsGridSize As Integer = 58


    Public betsTopPanel As System.Windows.Forms.Panel
    Public betsBottomPanel As Panel
    Private optionsPanel As System.Windows.Forms.Panel

    Public RefreshRateChanged As Boolean
    Public currentMarket As String
    Public currentMarketId As String
    Public currentMarketType As String 'possible values are type 'R' (Race), 'G' (Game - tennis, football etc), 'O' (Other)
    Public marketSuspended As Boolean
    Public suspendPlayed As Boolean
    Public marketChanged As Boolean
    Private marketInPlay_ As Boolean

    Private sortedBets As DataTable

    Public refreshURL As String
    Private currentSelectionCount As Integer
    ''' <summary>
    ''' A System.Threading.Timer runs its callback on a thread-pool thread, so any control update
    ''' made from it must be marshalled to the UI thread with Invoke or BeginInvoke. Holding the
    ''' timer in this field keeps it reachable, so it is not garbage-collected and stopped without
    ''' notice.
    ''' </summary>
    Private timeBeforeOffCheckTimer As System.Threading.Timer
    Public timeEnd As Date
    Public eventStart As Date
    ''' <summary>
    ''' Decimal keeps base-10 values exact, so adding 0.1 and 0.2 gives exactly 0.3 rather than the
    ''' rounding error a Double would carry into later comparisons.
    ''' </summary>
    Private totalMatched As Decimal
    Private totalMatched2 As Decimal
    Private totalMatched3 As Decimal
    Public timeFromStart As String

    Private prevCol As Integer
    Public prevRow As Integer

    Public placeMarketId As String
    Public placeMarketRefreshUrl As String
    Public layFavouriteStake As Decimal
    ''' <summary>
    ''' As a Byte this holds only 0 to 255; assigning a negative or larger value throws
    ''' OverflowException under Visual Basic's default integer overflow checking.
    ''' </summary>
    Public favourite As Byte

    Public excelSheet As String
    Public excelWorkBook As String
    Public excelCell As String

    Public tbExcelSheet As String

    Public resultsSheet As String
    Public logResults As Boolean

    Public excelFileName As String
    Public excelLogMyBets As Boolean
    Public excelUpdateTriggerAppendsN As Boolean
    Public excelIncludePreSettled As Boolean

    Public excelExportQuickPick As Boolean

    Public includeSPInExcel As Boolean
    Public includeRaceCardNrInExcel As Boolean
    Public includeFormInExcel As Boolean
    Public includeDaysSinceLastRunInExcel As Boolean
    Public includeJockeyInExcel As Boolean
    Public includeTrainerInExcel As Boolean
    Public includeAgeWeightInExcel As Boolean
    Public includeJockeyClaimInExcel As Boolean
    Public includeWearingInExcel As Boolean
    Public includeStallDrawInExcel As Boolean
    Public includeOffsetMatchedFlagInExcel As Boolean
    Public includeOffsetBetRefsInExcel As Boolean
    Public includeOwnerInExcel As Boolean
    Public includeBredInExcel As Boolean
    Public includeDamInExcel As Boolean
    Public includeSireInExcel As Boolean
    Public includeDamSireInExcel As Boolean
    Public includeColourSexInExcel As Boolean
    Public includeOfficialRatingInExcel As Boolean
    Public includeForecastPriceInExcel As Boolean
    Public includeAvgLastMatchedPriceInExcel As Boolean
    Public includeDogMFInExcel As Boolean
    Public includeSelecIdInExcel As Boolean
    Public includeSilksURLInExcel As Boolean
    Public includeSilksDescInExcel As Boolean
    Public includeLevelProfitInExcel As Boolean
    Public includeTennisScoresInExcel As Boolean
    Public includeRaceStatusInExcel As Boolean
    Public includeResultInExcel As Boolean

    Public excelBelowMinBetBatchSize As Integer


    Public excelUpdateBatchSize As Integer

    Public excelProcessFullStreamTriggers As Boolean

    Public excelUpdateBalanceOnTrigger As Boolean


#Region "Front3"
    Public enableTriggeredBetting As Boolean

    Public excelPlacePandL As Boolean
    Public excelWinPandL As Boolean

#End Region


    Private front3 As DataTable

    Private marketInfoDisplayed As Boolean

    Private marketsTree As TreeNode



    Public autoSelectClearsTriggers As Boolean
    Public manualSelectClearsTriggers As Boolean
    Public excelAutoSelectFirstMarket As Boolean

    Public refreshPricesObj As RefreshPrices
    Private refreshOCPricesObj As RefreshOCPrices


    Public refreshSilksObj As RefreshSilks

    Private picCol As pictureColumn


    Private tradeSelection() As String
    Private tradeStatus() As String
    Private tradeReqStake() As String


    Private bfGetMarketResp As GetMarketResp

    Public marketDetails As Market
    Public placeMarketDetails As Market

    Public asianMarket As Boolean
    Public rangeMarket As Boolean

    Public binaryMarket As Boolean
    Public lineMarket As Boolean
    ''' <summary>
    ''' Bounds and step are Decimals, so stepping up from the minimum by the interval, for example
    ''' adding 0.5 repeatedly, lands exactly on each multiple with no accumulated drift.
    ''' </summary>
    Public lineMarketMinUnit As Decimal
    Public lineMarketMaxUnit As Decimal
    Public lineMarketInterval As Decimal
    Public lineMarketUnit As String


    Private x As Integer


    Public ausMarket As Boolean

    Public ukHorseRacing As Boolean
    Public greyhoundRacing As Boolean
    Public golf As Boolean

    Private marketBaseRate As Decimal

    Private selectMarketTopPanel As Panel


    Private profitUpdating As Boolean

    Private doProfitRefresh As Boolean
    Public canGreenUp As Boolean

    Public commissionRate_ As Decimal

    Public nodeFound As Boolean
    Public foundNode As eventTreeNode
    Public mainNode As eventTreeNode

    Public custom1Stake As Decimal
    Public custom1Odds As Decimal
    Public custom1FieldLayed As Boolean
    ''' <summary>
    ''' A non-generic Microsoft.VisualBasic.Collection indexes its items from 1, not 0. Adding an
    ''' item under a key that is already present throws ArgumentException, so one key cannot be
    ''' stored twice. The field is Nothing until a Collection is created for it.
    ''' </summary>
    Public recordedBetRefs As Collection


    ''' <summary>
    ''' ArrayList stores items as Object, so each item read back needs a cast to its real type, and
    ''' nothing prevents items of different types being added side by side.
    ''' </summary>
    Public AutoBets As ArrayList


    ''' <summary>
    ''' These ladder arrays are Nothing until allocated, and reading Length or indexing before that
    ''' throws NullReferenceException. Using one index across several of them only lines up while
    ''' all are allocated to the same length.
    ''' </summary>
    Private ladderRunnerName() As LadderRunnerLabel
    ''' <summary>
    ''' A Hashtable indexer returns Nothing for a missing key rather than throwing. Add with a key
    ''' already present throws ArgumentException, while assigning through the indexer replaces the
    ''' old value.
    ''' </summary>
    Private runnerSelecIdOrder As System.Collections.Hashtable
    Public ladderRunnerUpdated() As Boolean
    Private ladderRunnerSilks() As System.Windows.Forms.PictureBox
    Public ladderRunnerProfit() As LadderRunnerProfitLabel
    Public ladderRunnerBackOdds() As System.Windows.Forms.Label
    Public ladderRunnerLayOdds() As System.Windows.Forms.Label
    Public ladderRunnerLastMatched() As System.Windows.Forms.Label
    Private ladderRunnerTotalMatched() As System.Windows.Forms.Label
    Private ladderRunnerChart() As System.Windows.Forms.PictureBox
    Private ladderRunnerStopLoss() As System.Windows.Forms.Label

    Public showBalanceInExcel As Boolean
    Public totalWalletBalanceInExcel As Boolean


    Private currentSelecName As String


    Public excelApplyTickOffset As Boolean


    ''' <summary>
    ''' The mb_ arrays are sized independently and start as Nothing. The same index refers to
    ''' matching entries only while they are kept to one length. ReDim without Preserve discards the
    ''' existing contents.
    ''' </summary>
    Private mb_market() As String
    Private mb_subMarket() As String
    Private mb_selec() As String
    Private mb_selecName() As String
    Private mb_betType() As String
    Private mb_Odds() As String
    Private mb_Stake() As String
    Private mb_length As Integer
    Private mb_TickOffsetOriginRef() As String
    Private mb_keepBetType() As Byte
    Private mb_betDescription() As String
    Private mb_allowInPlay() As Boolean

    Private betsDataRowsCount As Integer

    ''' <summary>
    ''' Byte counter: incrementing it past 255 raises OverflowException under default overflow
    ''' checking, so it must be reset or capped before reaching that limit.
    ''' </summary>
    Private compareProfitErrorCount As Byte

    Private lastActionSendError As Boolean

    Private ladderRaceStatusLabel As Label

    Public xl As Excel

    Private ladderBackPercLabel As Label
    Private ladderLayPercLabel As Label

    Public numberOfWinnersPlaceMarket As Byte

    Public countDownLabel As Label
    Public flashCountDown As Boolean

    Private mainBetsManagerPanel As Panel

    Public mainCouponMarketId As String

    ''' <summary>
    ''' These per-runner arrays are Nothing until allocated. Once allocated, String elements stay
    ''' Nothing until assigned, while Integer elements such as daysSinceLastRun, jockeyClaim and
    ''' stallDraw start at 0, so a stored zero cannot be told apart from an unset value.
    ''' </summary>
    Public horsePastForm() As String
    Public daysSinceLastRun() As Integer
    Public trainer() As String
    Public jockey() As String
    Public silksURL() As String
    Public ageWeight() As String
    Public jockeyClaim() As Integer
    Public wearing() As String
    Public stallDraw() As Integer
    Public owner() As String
    Public bred() As String
    Public dam() As String
    Public sire() As String
    Public damSire() As String
    Public colourSex() As String
    Public officialRating() As String
    Public forecastPrice() As String

    Public matchedWeights() As matchedWeight
    Public layToBackMatchedOdds() As Decimal

    Public toteDividend() As Decimal
    Public toteDividendStatus() As Byte 'Tote Status can either equal NORMAL, CLOSED or INTERIM
    Public toteDividendStatus2() As Byte 'Tote Status can either equal NORMAL, CLOSED or INTERIM
    Public toteDividend1() As Decimal
    Public toteDividend2() As Decimal


    Private marketClosed_ As Boolean


    Public pendingMarketId As String
    Public lastMarketIdRefreshed As String


    Public currentMarketNode As eventTreeNode
    Public mainCouponMarketNode As eventTreeNode
    Public addingMarkets As Boolean
    Public showRaceCardNrsInExcel As Boolean

    Public refreshBetsActive As Boolean
    Private lastBetsUpdateLabel As System.Windows.Forms.Label
    Private layEvensSystemActivated As Boolean

    Private lastRefreshTime As Long

    Private betsManagerTop As Integer

    Public whatIf As Boolean

    ''' <summary>
    ''' Three separate arrays, each needing its own allocation; a freshly allocated Decimal array
    ''' holds 0 in every slot until written.
    ''' </summary>
    Public futurePosition() As Decimal
    Public futureIfWin() As Decimal
    Public futureIfLose() As Decimal

    Public horseNotesFlag() As Boolean
    Public horseNotesText() As String


    Public layFavSystemStake As Decimal
    Public layFavSystemLiab As Decimal
    Public layFavSystemSecs As Integer
    Public layFavSystemRandomMaxOdds As Decimal

    Public secondsUntilStart As Long
    Public secondsUntilStartOffsetted As Long

    Public numberOfRunners As Integer


    Private pricesImageWidth As Integer

    Public leftArrow As Image
    Public rightArrow As Image

    Public hilitedPriceCol As Integer
    Public hilitedPriceRow As Integer


    Public retainThisTab As Boolean

    Private lastCellName As String

    Public dutchProfit As Boolean
    Public dutchTicked As Boolean

    Public dutchOK As Boolean

    Public gridScale As Byte


    Public excelTriggerNextMarket As Boolean
    Public excelTriggerPrevMarket As Boolean
    Public excelTriggerFirstMarket As Boolean


    Public marketLoading As Boolean


    ''' <summary>
    ''' Dim at class level declares a Private field, the same as writing Private.
    ''' </summary>
    Dim dutchBetPlaced As Boolean

    Public inPlayDelay As String

    Public bspMarket As Boolean
    Public IPMarket As Boolean
    Public keepBetMarket As Boolean


    ''' <summary>
    ''' A Date field starts at Date.MinValue, so until it is first assigned, the time elapsed
    ''' between it and Now is always very large.
    ''' </summary>
    Private lastWavPlayedTime As Date

    Public venueCount As Integer


    Public autoselecting As Boolean


#Region "StopLossGreenUp"

    Public stopLBetsForm As StopLossBetsForm

#End Region

    Private excelMarketClosedLogged As Boolean


    Public nonRunners As String

    Public unmatchedBetPayoutMode As Boolean
    Public newBetPayoutMode As Boolean

    Public unmatchedBetTargetMode As Boolean
    Public newBetTargetMode As Boolean

    Public updateMyBetsFailed As Boolean

    Private refreshRateChangedAutomatically As Boolean
    Private prevTickOffsetDelay As Decimal

#Region "EventDeclarations"

    ''' <summary>
    ''' RaiseEvent on a Visual Basic event does nothing when no handler is attached, so no null
    ''' check is needed. Handlers run synchronously on the thread that raises the event, which may
    ''' not be the UI thread.
    ''' </summary>
    Public Event marketLoaded As marketLoadedEventHandler
    Public closedMarketRefreshed As Boolean
    Public closedMarketRequestUpdated As Boolean


    Private newPriceHistory As Boolean

    ''' <summary>
    ''' A Thread object cannot be restarted once it has finished, so each run needs a new Thread
    ''' assigned here; IsAlive tells whether the current one is still running.
    ''' </summary>
    Private autoBetsThr As Thread

    ''' <summary>
    ''' One declaration creates two Date fields, each starting at Date.MinValue.
    ''' </summary>
    Public firstRecordedTime, lastRecordedTime As Date
    Public binaryMarketName As String

    Public betsManagerScrollToTop As Boolean

    Public Event pricesDisplayUpdated As pricesDisplayUpdatedEventHandler
    Public Event betsUpdated As betsUpdatedEventHandler

#End Region

    Private label2 As Label
    Private label5 As Label
    Private gridColCount As Integer

    Public reuseTabIndex As Integer

    Public notesIcon As Image

    Public loadExcelLogRefs As Boolean


    Private countDownWAVPlayed As Boolean


    Private predictedRaceTime As Integer

    Dim raceProgBar As ProgressBar

    Private raceInPlayStartTime As Date

    Private eventsAdded As Boolean

    Private reuseTab As Integer

    Public nonRunnerCount As Integer

    Public thisTabIndex As Integer

    ''' <summary>
    ''' DateTime and Date name the same type in Visual Basic, so this compares directly with the
    ''' Date fields above.
    ''' </summary>
    Public lastRefreshTick As DateTime
    Public refreshAdjusting As Integer

    Private lastBetsRefresh As Date

    Public currentRefreshRate As Decimal
    Public logRefreshCount As Integer
    Public marketChanging As Boolean

    Public lastQuickPickMarket As Boolean
    Public firstQuickPickMarket As Boolean



    Private prevTotalMatched As Decimal
    Private retryMarketNode As eventTreeNode


    ''' <summary>
    ''' Same rules as timeBeforeOffCheckTimer: callbacks arrive off the UI thread, and this field
    ''' reference is what keeps the timer alive.
    ''' </summary>
    Public autoCloseTimer As System.Threading.Timer
    Public autoCloseTime As Date


    Public backBookPerc As Decimal
    Public layBookPerc As Decimal

    Private last_clearCoupon As Boolean
    Private last_autoSelected As Boolean
    Private last_switchInterfaceOnCoupon As Boolean


    Public racingPostInfo As GreyhoundInfo


    Private separateTabs_ As Boolean

    Private altMarket_ As Integer
    Public lastBetsRefreshMarketId As Integer

    'ladder runner selected event
    'ladder runner selected event
    Public Event ladderRunnerSelected As ladderRunnerSelectedEventHandler

    'silks updated event
    Public Event silksUpdated As silksUpdatedEventHandler
    Public Event updateLadderBetsReq As updateLadderBetsReqEventHandler

    'ladder profit updated
    Public Event ladderProfitUpdated As ladderProfitUpdatedEventHandler

    'count down updated
    Public Event countDownUpdated As countDownUpdatedEventHandler

    Public Event refreshChanged As refreshChangedEventHandler

    Public Event tabClosing As tabClosingEventHandler

    Public Event removingFromCoupon As removingFromCouponEventHandler

    Public laddersBeingCreated As Boolean

    Private ladderPopupInstances_ As Integer



    ''' <summary>
    ''' Holds another instance of this same tab class, so that tab's public fields and events are
    ''' reachable from here.
    ''' </summary>
    Private addMarketsTab As betfairTabPage

    Private excelUpdatingQuickPick As Boolean

    Private ignoreSortOrderChange As Boolean

    Public marketPath As String


    Private excelRefreshQuickPickOption As String

    Public autoRefresh As Boolean

    'cancel unmatched in progress event
    Public Event cancelUnmatchedInProgress As cancelUnmatchedInProgressEventHandler

    Public Event stopLossCancelled As stopLossCancelledEventHandler

    Private testCount As Integer

    Public clonedTabFirstRefresh As Boolean

    Public stopLossCount As Integer

    Public Event inPlayStatusChanged As inPlayStatusChangedEventHandler

    Public Event betsManagerResized As betsManagerResizedEventHandler

    Private tabColor_ As Integer

    Public refreshBetsStartTime As Date

    Public loadCouponProgFrm As Progress

    Public gridStakesBeingPopulated As Boolean

    ''' <summary>
    ''' Nothing until assigned. Dim makes these fields private to the class.
    ''' </summary>
    Dim lastLayToBackBetIds() As String
    Dim lastLayToBackSelecId As String

    Dim toteDividends As RefreshToteDividend
    Private afterScheduledStart As Boolean

    Public hasSilks As Boolean

    Public marketVersion As Decimal

    Dim selectMarketAbortCount As Integer

    Public closing As Boolean

    Dim delayedDataMessageDisplayed As Boolean

    'centre all ladders hot key pressed event
    Public Event centreAllLaddersHotKeyPressed As centreAllLaddersHotKeyPressedEventHandler

    'sort all ladders hot key pressed event
    Public Event sortLaddersHotKeyPressed As sortLaddersHotKeyPressedEventHandler


    Private testBusy As Boolean

    Public excelStartUpdateTime As Date
    Public excelUpdateStatus As Integer


    Public fullExcelStartUpdateTime As Date

#Region "Betfair Launchers Declarations"

    Public couponIsLoading As Boolean

    Public raceStatus As String
    Public raceStatusAvailable As Boolean

#End Region


    Private fullStreamRefreshReq As Boolean

    Private initialSort As Boolean

    ''' <summary>
    ''' Declare Auto binds to the Unicode SendMessageW on current Windows. The call blocks until the
    ''' target window's procedure has handled the message. The Boolean wParam is marshalled as a
    ''' 4-byte Win32 BOOL.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal wMsg As Integer, _
    ByVal wParam As Boolean, ByVal lParam As Integer) As Integer

    ''' <summary>
    ''' WindowFromPoint takes the point by value and returns the handle of the window under it, or
    ''' IntPtr.Zero when there is none. POINTSTRUC must be laid out like the Win32 POINT structure,
    ''' two 32-bit integers, for the coordinates to be read correctly.
    ''' </summary>
    Private Declare Function WindowFromPoint Lib "user32.dll" (ByVal pt As POINTSTRUC) As IntPtr

    Private pricesStreamrefreshInProgress As Boolean

#End Region

End Class
