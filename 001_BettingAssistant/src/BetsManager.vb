Option Explicit On
Option Infer Off

Public Class BetsManager
    Inherits Panel

    ''' <summary>
    ''' Each list holds the row controls of one group, and the same objects are also children of
    ''' topPanel. Removing a bet therefore takes two steps: disposing the control, which takes it
    ''' out of topPanel.Controls, and removing the same reference from its list, as
    ''' updateMyBetsManager does.
    ''' </summary>
    Dim newBets As New ArrayList
    Dim unmatchedBets As New ArrayList
    Dim matchedBets As New ArrayList
    ''' <summary>
    ''' Auto-scrolling container that fills this panel and hosts the four action buttons, the three
    ''' group labels and every bet row. All of them are placed by explicit Top values, which is why
    ''' each layout step subtracts VerticalScroll.Value from the running position.
    ''' </summary>
    Private WithEvents topPanel As New PanelNoScrollOnFocus
    ''' <summary>
    ''' Docked strip below topPanel that carries the submit button. layoutMyBetsManager resizes it
    ''' to fill whatever height the bet rows leave, never less than 32 pixels.
    ''' </summary>
    Dim bottomPanel As New Panel
    Dim tb As betfairTabPage
    Private WithEvents submitButton As New MyButton
    Private WithEvents matchedBetsLabel As New BetsManagerLabel
    Private WithEvents unmatchedBetsLabel As New BetsManagerLabel
    Dim newBetslabel As New Label
    ''' <summary>
    ''' Counter passed to each NewBet constructor. It is incremented before use, so the first new
    ''' bet receives 1, and clearBets does not reset it, so values keep rising for the life of this
    ''' panel.
    ''' </summary>
    Dim newBetRef As Long
    ''' <summary>
    ''' Parallel per-bet arrays that placeBets grows together with ReDim Preserve and then hands as
    ''' one set to tb.multiBet.
    ''' </summary>
    Dim mb_market() As String
    Dim mb_subMarket() As String
    Dim mb_selec() As String
    Dim mb_selecName() As String
    Dim mb_betType() As String
    Dim mb_Odds() As String
    Dim mb_Stake() As String
    Dim mb_tickOffset() As Integer
    Dim mb_stopLoss() As Integer
    Dim mb_stopLossOdds() As Decimal
    Dim mb_fillKill() As Decimal
    Dim mb_TickOffsetOriginRef() As String
    Dim mb_keepBetType() As Byte
    Dim mb_betDescription() As String
    ''' <summary>
    ''' Running vertical position in pixels shared by the three display functions. displayNewBets
    ''' restarts it at 23, just below the button row, and displayUnmatchedBets and
    ''' displayMatchedBets continue from where the previous group ended, so they must run in that
    ''' order.
    ''' </summary>
    Dim y As Integer
    ''' <summary>
    ''' Tab order counter. layoutMyBetsManager sets it to -1 so the first new bet row gets tab index
    ''' 0 and the unmatched rows follow; matched rows are given no tab index.
    ''' </summary>
    Dim tbIndex As Integer
    Private WithEvents backAllButton As New MyButton
    Private WithEvents layAllButton As New MyButton
    Private WithEvents cancelUnmatchedButton As New MyButton
    Private WithEvents clearNewBetsButton As New MyButton
    Dim resp As Object
    ''' <summary>
    ''' Last non-zero amounts given to the stake-fixing calculations. A lay amount is stored into
    ''' both maxLiab and maxPayout, and a back amount into both maxStake and maxTarget. Switching
    ''' between liability and payout, or between stake and target, therefore reuses the same figure.
    ''' </summary>
    Public maxLiab As Decimal
    Public maxPayout As Decimal
    Public maxStake As Decimal
    Public maxTarget As Decimal
    ''' <summary>
    ''' Backing fields for fixedLayLiability and fixedBackLiability. addNewBet reads them through
    ''' the properties to decide whether a freshly added bet gets its stake computed at once.
    ''' </summary>
    Dim fixedLayLiability_ As Boolean
    Dim fixedBackLiability_ As Boolean
    Dim bf As New BetfairAPI(True)
    Dim backBetCount As Integer
    ''' <summary>
    ''' Selects the back target formula in calcTarget. A value of 1 divides the target by odds minus
    ''' one for each bet on its own; any other value spreads the target across all new backs by book
    ''' percentage. It changes only when calcTarget receives a non-zero targetType.
    ''' </summary>
    Dim profitTargetType As Byte = 1

    ''' <summary>
    ''' Win32 SendMessage, used here for WM_SETREDRAW in SuspendDrawing and ResumeDrawing and for
    ''' passing mouse wheel messages on to topPanel.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" _
        (ByVal hWnd As IntPtr, _
        ByVal wMsg As Int32, _
        ByVal wParam As IntPtr, _
        ByVal lParam As IntPtr) As Int32

    ''' <summary>
    ''' Application-wide mouse hook. Its MouseMove event tracks whether the pointer is over this
    ''' panel, and its MouseWheel event forwards the wheel to topPanel while it is.
    ''' </summary>
    Private WithEvents globalMouseEvents As New ApplicationLevelMouseEvents()

    Private Enum WindowsMessages As Integer

        WM_MOUSEWHEEL = &H20A
    End Enum

    ''' <summary>
    ''' True while the pointer is inside this panel on the selected tab. It makes the message filter
    ''' get installed once on entry and removed once on exit, instead of on every mouse move.
    ''' </summary>
    Private isMouseOver As Boolean

    ' For new bets updating
    Dim newBetsRange() As NewBet
    ''' <summary>
    ''' Index of the last queued slot in newBetsRange; -1 means nothing is queued. addNewBet resizes
    ''' the array to newBetsRangeLength + 1 on each call, so after a flush resets this to -1, the
    ''' next bet shrinks the array back to a single slot.
    ''' </summary>
    Dim newBetsRangeLength As Integer = -1
    ''' <summary>
    ''' Scroll offset to restore after a rebuild. layoutMyBetsManager applies it and sets it back to
    ''' 0, and 0 means leave the scrollbar where it is.
    ''' </summary>
    Dim verticalScrollSave As Integer ' for scrollbar

    ' For saving data in mybets - local and gridInterface updating
    Dim prevFirstMatchedRec As Integer = 1
    ''' <summary>
    ''' First record, counted from 1, shown in the matched and unmatched groups. updateMyBetsManager
    ''' falls back to these when called without record numbers, and marketLoaded resets both to 1.
    ''' </summary>
    Dim prevFirstUnmatchedRec As Integer = 1

    ''' <summary>
    ''' Standard Win32 message that switches a window's redrawing off (wParam false) or on (wParam
    ''' true).
    ''' </summary>
    Const WM_SETREDRAW As Integer = &HB

    ''' <summary>
    ''' Detaches the three tb event handlers attached in the constructor. Without this, the tab page
    ''' would keep calling layout and refresh code on a disposed panel.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Perform cleanup here...
        RemoveHandler tb.betsManagerResized, AddressOf layoutMyBetsManager
        RemoveHandler tb.marketLoaded, AddressOf marketLoaded
        RemoveHandler tb.betsUpdated, AddressOf betsUpdated
        tb = Nothing
        ' ...and call the base implementation
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Stops the control painting while many child controls are added, moved or removed. Each call
    ''' must be matched by ResumeDrawing, otherwise the panel stays frozen on screen.
    ''' </summary>
    Public Sub SuspendDrawing(ByVal parent As Control)
        SendMessage(parent.Handle, WM_SETREDRAW, False, 0)
    End Sub

    ''' <summary>
    ''' Re-enables painting and then calls Refresh, because nothing that changed while drawing was
    ''' suspended has been painted yet.
    ''' </summary>
    Public Sub ResumeDrawing(ByVal parent As Control)
        SendMessage(parent.Handle, WM_SETREDRAW, True, 0)
        parent.Refresh()
    End Sub

    ''' <summary>
    ''' Linear search of tb.marketDetails.runners for a selection id, returning its position. An id
    ''' that is not present yields 0, the same result as the first runner.
    ''' </summary>
    Private Function getSelectionNo(ByVal selecId As Integer) As Integer
        Dim x As Integer

        For x = 0 To tb.marketDetails.runners.Length - 1
            If tb.marketDetails.runners(x).selectionId = selecId Then
                Return x
            End If
        Next

        Return 0

    End Function

    ''' <summary>
    ''' Creates or refreshes the control for one row of the sorted bets table. An existing control
    ''' is looked up by index in the matched or unmatched list, and only its stake, odds and keep
    ''' type are refreshed. A missing one is built as a ManageBet for unmatched rows or a MatchedBet
    ''' for matched rows, labelled for back or lay and for line markets, and added to topPanel. Any
    ''' exception is logged and swallowed, so one bad row does not stop updateMyBetsManager from
    ''' processing the rest.
    ''' </summary>
    Private Sub updateMyBetsManagerItem(ByVal row As DataRowView, ByVal newBet As Boolean)
        Dim result As Integer
        Dim found As Boolean

        Try

            Dim searchArray As ArrayList
            ' Matched = "F" chooses the matched list and every other value the unmatched list. The
            ' add branch below tests for "U", so for those two values searchArray and the list
            ' that receives a new control are the same.
            If row.Item("Matched").ToString = "F" Then
                searchArray = matchedBets
            Else
                searchArray = unmatchedBets
            End If

            ' Find existing bet
            If Not IsNothing(searchArray) Then
                If searchArray.Count <> 0 Then
                    Dim i As Integer
                    Dim indx As Long
                    ' Search key compared with each control's index: the raw Ref for a back and
                    ' Ref plus the fixed offset for a lay. In this search, a back and a lay with
                    ' the same Ref are therefore told apart.
                    If row.Item("Type").ToString = "B" Then
                        indx = Val(row.Item("Ref"))
                    Else
                        indx = Val(row.Item("Ref")) + 100000000000000 ' Allow for lays - type is not consistent with betType
                    End If

                    ' -1 marks not found; the first control whose index equals the key wins.
                    result = -1
                    For i = 0 To searchArray.Count - 1
                        If searchArray(i).index = indx Then
                            result = i
                            Exit For
                        End If
                    Next
                    ' An existing row keeps the labels, selection name and ref text it was built
                    ' with; only stake, odds and keep type are pushed in here.
                    If result >= 0 Then
                        found = True

                        ' Update existing bet
                        searchArray(result).setStake(row.Item("Stake").ToString)
                        searchArray(result).setOdds(getVal(row.Item("Odds").ToString))
                        ' Keep type code: keepInPlay gives 1, otherwise SPInPlay gives 2,
                        ' otherwise 0. When both columns are true, keepInPlay wins.
                        If row.Item("keepInPlay") Then
                            searchArray(result).setKeepBetType(1)
                        ElseIf row.Item("SPInPlay") Then
                            searchArray(result).setKeepBetType(2)
                        Else
                            searchArray(result).setKeepBetType(0)
                        End If
                    End If
                End If
            End If

            ' Add new bet
            If Not found Then

                If row.Item("Matched").ToString = "U" Then
                    If row.Item("Type").ToString = "B" Then
                        ' A first argument of 0 builds a back row and 1 a lay row. The selection
                        ' index comes from getSelectionNo, so an id missing from marketDetails is
                        ' placed against runner 0.
                        unmatchedBets.Add(New ManageBet(0, Val(row.Item("Ref").ToString), False, tb,
                                                        Me, Val(row.Item("marketId").ToString), tb.binaryMarket,
                                                        tb.asianMarket, getSelectionNo(Val(row.Item("SelectionId").ToString)), tb.lineMarket, tb.lineMarketInterval))
                    Else
                        unmatchedBets.Add(New ManageBet(1, Val(row.Item("Ref").ToString), False, tb,
                                                        Me, Val(row.Item("marketId").ToString), tb.binaryMarket,
                                                        tb.asianMarket, getSelectionNo(Val(row.Item("SelectionId").ToString)), tb.lineMarket, tb.lineMarketInterval))
                    End If
                    ' result now points at the control just added, so the shared labelling code
                    ' below can reach it through searchArray.
                    result = unmatchedBets.Count - 1
                    unmatchedBets(result).matched = False
                    ' Only unmatched rows are wired to the payout and liability radio buttons.
                    ' This lets payoutCheckChanged and liabCheckChanged switch
                    ' tb.unmatchedBetPayoutMode and refresh every unmatched row.
                    AddHandler CType(unmatchedBets(result), ManageBet).Payout.CheckedChanged, AddressOf payoutCheckChanged
                    AddHandler CType(unmatchedBets(result), ManageBet).Liability.CheckedChanged, AddressOf liabCheckChanged
                Else

                    If row.Item("Type").ToString = "B" Then
                        matchedBets.Add(New MatchedBet(0, Val(row.Item("Ref").ToString), False, tb.binaryMarket, tb.lineMarket))
                    Else
                        matchedBets.Add(New MatchedBet(1, Val(row.Item("Ref").ToString), False, tb.binaryMarket, tb.lineMarket))
                    End If
                    result = matchedBets.Count - 1
                    matchedBets(result).matched = True
                End If

                ' Lays are labelled Lay with the backer's odds and stake, or Over with the line
                ' unit in a line market, and their fourth label follows tb.unmatchedBetPayoutMode.
                ' Backs get Back or Under and always Profit.
                If row.Item("Type").ToString = "L" Then
                    searchArray(result).betType = 1
                    If tb.lineMarket = False Then
                        searchArray(result).setLabel1("Lay")
                        searchArray(result).setLabel2("Backer's" + vbLf + "Odds")
                        searchArray(result).setLabel3("Backer's" + vbLf + "Stake")
                    Else
                        searchArray(result).setLabel1("Over")
                        searchArray(result).setLabel2(tb.lineMarketUnit)
                        searchArray(result).setLabel3("Stake")
                    End If
                    If tb.unmatchedBetPayoutMode = False Then
                        searchArray(result).setLabel4("Liability")
                    Else
                        searchArray(result).setLabel4("Payout")
                    End If
                    ' The payout/liability toggle is shown only for unmatched lays outside line
                    ' markets.
                    If row.Item("Matched").ToString = "U" And tb.lineMarket = False Then
                        CType(searchArray(result), ManageBet).PayoutPanel.Visible = True
                    End If
                Else
                    searchArray(result).betType = 0
                    If tb.lineMarket = False Then
                        searchArray(result).setLabel1("Back")
                        searchArray(result).setLabel2("Layer's" + vbLf + "Odds")
                        searchArray(result).setLabel3("Layer's" + vbLf + "Stake")
                    Else
                        searchArray(result).setLabel1("Under")
                        searchArray(result).setLabel2(tb.lineMarketUnit)
                        searchArray(result).setLabel3("Stake")
                    End If
                    searchArray(result).setLabel4("Profit")
                End If
                ' With odds averaging on, a matched row stands for several merged bets, so its ref
                ' text is blank while the numeric Ref is still passed. Unmatched rows always show
                ' the ref and placement time.
                If My.Settings.myBetsAverageOdds = False Or row.Item("Matched").ToString = "U" Then
                    searchArray(result).setBetRef("Ref: " + row.Item("Ref").ToString + " Bet placed: " + row.Item("Date/time").ToString, getVal(row.Item("Ref").ToString))
                Else
                    searchArray(result).setBetRef("", getVal(row.Item("Ref").ToString))
                End If
                searchArray(result).setSelectionName(row.Item("Selection").ToString)
                searchArray(result).setOdds(getVal(row.Item("Odds").ToString))
                searchArray(result).setStake(row.Item("Stake").ToString)
                ' A Profit value of "SP" clears the profit text rather than showing it.
                If row.Item("Profit").ToString = "SP" Then
                    searchArray(result).setProfit("")
                End If
                If row.Item("keepInPlay") Then
                    searchArray(result).setKeepBetType(1)
                ElseIf row.Item("SPInPlay") Then
                    searchArray(result).setKeepBetType(2)
                Else
                    searchArray(result).setKeepBetType(0)
                End If
                ' New unmatched rows start with no pending keep-type edit and the three keep radio
                ' buttons in black. updateBets only sends bets whose editing flags are set, so a
                ' freshly built row is not resubmitted.
                If row.Item("Matched").ToString = "U" Then
                    searchArray(result).editingKeepType = False
                    CType(searchArray(result), ManageBet).KeepInPlay.ForeColor = Color.Black
                    CType(searchArray(result), ManageBet).CancelInPlay.ForeColor = Color.Black
                    CType(searchArray(result), ManageBet).SPinPlay.ForeColor = Color.Black
                End If

                ' Only newly built controls are added here; layoutMyBetsManager sets their
                ' position later.
                topPanel.Controls.Add(searchArray(result))

            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Queues a new bet row for one selection and, unless more bets are coming, shows the queue.
    ''' The row is labelled for back or lay and for line markets, odds are clamped to the line
    ''' range, the runner name is looked up, handlers are attached, and the row goes into both
    ''' newBetsRange and newBets. With moreBets True, the control is held in newBetsRange only, and
    ''' a later call with moreBets False adds the whole batch with one AddRange and one layout. A
    ''' selectionId of 0 creates no row but still flushes the batch, which is how Back all and Lay
    ''' all finish.
    ''' </summary>
    Public Sub addNewBet(ByVal selectionId As Integer, ByVal handicap As Double, ByVal selecNo As Integer, ByVal betType As String, ByVal odds As Decimal, ByVal stake As Decimal, ByVal placeMarket As Boolean, Optional ByVal autoSelect As Boolean = False, Optional ByVal keepType As Byte = 0, Optional ByVal fieldBet As Boolean = False, Optional ByVal allowTickOffset As Boolean = True, Optional ByVal allowStopLoss As Boolean = True, Optional ByVal allowFillOrKill As Boolean = True, Optional ByVal moreBets As Boolean = False)
        If selectionId <> 0 Then

            Dim newBet As NewBet
            Dim x As Integer
            Dim marketDetails As Object

            ' placeMarket switches the runner lookup to tb.placeMarketDetails. marketDetails is
            ' typed Object, so the member access below is late bound.
            If placeMarket Then
                marketDetails = tb.placeMarketDetails
            Else
                marketDetails = tb.marketDetails
            End If

            newBetRef += 1
            ' Back rows (constructor argument 0) show Target and Stake on the two radio buttons
            ' and Profit as the fourth label. Lay rows (argument 1) show Liability or Payout
            ' according to tb.newBetPayoutMode.
            If betType = "B" Then
                newBet = New NewBet(0, tb, Me, newBetRef, placeMarket, keepType, tb.asianMarket, fieldBet, allowTickOffset, allowStopLoss, allowFillOrKill)
                If tb.lineMarket = False Then
                    newBet.PayoutPanel.Visible = True
                End If
                newBet.Payout.Text = "Target"
                newBet.Liability.Text = "Stake"
                newBet.setLabel4("Profit")
                If tb.lineMarket Then
                    newBet.setLabel1("Under")
                    newBet.setLabel2(tb.lineMarketUnit)
                    newBet.setLabel3("Stake")
                End If
            Else
                newBet = New NewBet(1, tb, Me, newBetRef, placeMarket, keepType, tb.asianMarket, fieldBet, allowTickOffset, allowStopLoss, allowFillOrKill)
                If tb.lineMarket = False Then
                    newBet.setLabel1("Lay")
                    newBet.setLabel2("Backer's" + vbLf + "Odds")
                    newBet.setLabel3("Backer's" + vbLf + "Stake")
                Else
                    newBet.setLabel1("Over")
                    newBet.setLabel2(tb.lineMarketUnit)
                    newBet.setLabel3("Stake")
                End If
                If tb.newBetPayoutMode = False Then
                    newBet.setLabel4("Liability")
                Else
                    newBet.setLabel4("Payout")
                End If
                If tb.lineMarket = False Then
                    newBet.PayoutPanel.Visible = True
                End If
            End If
            ' In a line market the value is a line level rather than odds, and it is clamped to
            ' the market's range: with min 10 and max 50, 60 becomes 50 and 5 becomes 10. Other
            ' markets pass the value through unchanged.
            If odds > tb.lineMarketMaxUnit And tb.lineMarket Then odds = tb.lineMarketMaxUnit
            If odds < tb.lineMarketMinUnit And tb.lineMarket Then odds = tb.lineMarketMinUnit
            newBet.OddsSelect.Value = odds
            newBet.StakeSelect.Text = stake.ToString
            newBet.selectionId = selectionId
            newBet.handicap = handicap
            newBet.selecNo = selecNo

            ' Put selection name
            For x = 0 To CInt(marketDetails.runners.length - 1)
                ' A runner matches only when both selection id and handicap agree. A non-zero
                ' handicap is appended to the name, for example Home and -1.5 give "Home -1.5",
                ' while place-market rows get " (place)" instead. If no runner matches, the name
                ' and ref are left unset.
                If (marketDetails.runners(x).selectionId = selectionId) And (marketDetails.runners(x).handicap = handicap) Then
                    If Not placeMarket Then
                        If marketDetails.runners(x).handicap = 0 Then
                            newBet.setSelectionName(marketDetails.runners(x).name)
                        Else
                            newBet.setSelectionName(marketDetails.runners(x).name & " " & marketDetails.runners(x).handicap)
                        End If
                    Else
                        newBet.setSelectionName(marketDetails.runners(x).name & " (place)")
                    End If
                    newBet.setbetRef("", 0)
                    Exit For
                End If
            Next x

            ' Add event handlers
            AddHandler newBet.StakeSelect.TextChanged, AddressOf newBetStakeChanged
            ' Stake and odds edits recompute the future position; the radio buttons switch the
            ' payout or target mode.
            AddHandler newBet.OddsSelect.ValueChanged, AddressOf newBetOddsChanged
            AddHandler newBet.OddsSelect.textBoxChanged, AddressOf newBetOddsTextChanged
            AddHandler newBet.Payout.CheckedChanged, AddressOf payoutCheckChanged
            AddHandler newBet.Liability.CheckedChanged, AddressOf liabCheckChanged

            ' Add to collection
            newBetsRangeLength += 1
            ' Grows the pending batch by one slot and stores the row. newBets receives it at once,
            ' so the fixed-stake calculations below see it before it is displayed.
            ReDim Preserve newBetsRange(newBetsRangeLength)
            newBetsRange(newBetsRangeLength) = newBet
            newBets.Add(newBet)

            ' Fix lay liability to new lay bets if necessary
            If (fixedLayLiability And newBet.betType = 1) Then
                ' With fixed lay liability on, a new lay immediately gets a stake from the stored
                ' maxPayout or maxLiab; passing 0 keeps the stored amount unchanged.
                If tb.newBetPayoutMode Then
                    calcMaxPayout(0, newBet.betType)
                Else
                    calcMaxLiab(0, newBet.betType)
                End If
            End If

            ' Fix back liability to new back bets if necessary
            If fixedBackLiability And newBet.betType = 0 Then
                ' The same applies to backs: calcTarget(0) keeps the stored target and the current
                ' profitTargetType.
                If tb.newBetTargetMode Then
                    calcTarget(0)
                Else
                    calcMaxLiab(0, newBet.betType)
                End If
            End If
        End If

        ' Add to display
        If Not moreBets And Not (newBetsRangeLength = -1) Then
            ' Flush: all queued controls are added in one AddRange between SuspendDrawing and
            ' ResumeDrawing, then the queue is marked empty. Layout runs before calcFuturePosition
            ' because displayNewBets resets the label text, which calcFuturePosition then rewrites
            ' with the liability total.
            SuspendDrawing(Me)

            topPanel.Controls.AddRange(newBetsRange)
            newBetsRangeLength = -1
            layoutMyBetsManager()

            ResumeDrawing(Me)

            tb.whatIf = True

            calcBookPerc(0)
            calcBookPerc(1)
            calcFuturePosition()
            ' newBetsRange still holds the flushed batch here, so autoSelect focuses the odds box
            ' only when exactly one bet was added.
            If autoSelect And newBetsRange.Length = 1 Then newBetsRange(0).OddsSelect.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Disposes new bet rows, and with clearAll also unmatched and matched rows, then empties the
    ''' matching lists and sets tb.whatIf to False. Rows are found by their Name. Disposing a
    ''' control removes it from topPanel.Controls and shifts the indexes, so each loop stops after
    ''' one disposal and rescans from the start until a pass finds none.
    ''' </summary>
    Public Sub clearBets(ByVal clearAll As Boolean)
        Try

            Dim recCount As Integer
            Dim done As Boolean
            If newBets.Count <> 0 Then
                Do
                    done = True
                    For recCount = 0 To topPanel.Controls.Count - 1
                        If topPanel.Controls(recCount).Name = "NewBet" Then
                            topPanel.Controls(recCount).Dispose()
                            done = False
                            Exit For
                        End If
                    Next
                Loop Until done
            End If

            If clearAll Then
                If unmatchedBets.Count <> 0 Then
                    Do
                        done = True
                        For recCount = 0 To topPanel.Controls.Count - 1
                            If topPanel.Controls(recCount).Name = "UnmatchedBet" Then
                                topPanel.Controls(recCount).Dispose()
                                done = False
                                Exit For
                            End If
                        Next
                    Loop Until done
                End If

                If matchedBets.Count <> 0 Then
                    Do
                        done = True
                        For recCount = 0 To topPanel.Controls.Count - 1
                            If topPanel.Controls(recCount).Name = "MatchedBet" Then
                                topPanel.Controls(recCount).Dispose()
                                done = False
                                Exit For
                            End If
                        Next
                    Loop Until done
                End If
                ' The group labels are hidden here only for clearAll; the new bets label is hidden
                ' below in both cases.
                matchedBetsLabel.Visible = False
                unmatchedBetsLabel.Visible = False
            End If

            newBets.Clear()
            newBetslabel.Text = "New Bets"
            newBetslabel.Visible = False
            If clearAll Then
                unmatchedBets.Clear()
                matchedBets.Clear()
            End If

            tb.whatIf = False

        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the stored flag. Setting it stores the value, ticks FixLiability on every lay row and
    ''' refreshes its fourth label, but only when at least one new bet exists. With no new bets the
    ''' assignment is dropped and the getter keeps returning the old value.
    ''' </summary>
    Public Property fixedLayLiability() As Boolean
        Get
            fixedLayLiability = fixedLayLiability_
        End Get
        Set(ByVal value As Boolean)
            Dim i As Integer
            Dim bet As NewBet

            If Not newBets.Count = 0 Then
                fixedLayLiability_ = value
                For i = 0 To newBets.Count - 1
                    bet = CType(newBets(i), NewBet)
                    If bet.betType = 1 Then
                        bet.FixLiability.Checked = value
                        If Not tb.newBetPayoutMode Then
                            bet.setLabel4("Liability")
                        Else
                            bet.setLabel4("Payout")
                        End If
                    End If
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same rule for backs: the value is stored and applied to every back row only when new bets
    ''' exist, and each row's fourth label is reset to Profit.
    ''' </summary>
    Public Property fixedBackLiability() As Boolean
        Get
            fixedBackLiability = fixedBackLiability_
        End Get
        Set(ByVal value As Boolean)
            Dim i As Integer
            Dim bet As NewBet

            If Not newBets.Count = 0 Then
                fixedBackLiability_ = value
                For i = 0 To newBets.Count - 1
                    bet = CType(newBets(i), NewBet)
                    If bet.betType = 0 Then
                        bet.FixLiability.Checked = value
                        bet.setLabel4("Profit")
                    End If
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Sets every new lay's stake so that the payout equals maxPayout, using stake = payout / odds;
    ''' 100 at odds 4 gives 25.00. A non-zero max replaces both maxPayout and maxLiab, and 0 reuses
    ''' the stored value. Backs are untouched, and nothing is set while maxPayout is 0.
    ''' </summary>
    Public Sub calcMaxPayout(ByVal max As Decimal, ByVal betType As Byte)
        Try
            If max <> 0 AndAlso betType = 1 Then
                maxPayout = max
                maxLiab = max
            End If
            If Not newBets.Count = 0 Then
                Dim i As Integer
                Dim bet As NewBet

                For i = 0 To newBets.Count - 1
                    bet = CType(newBets(i), NewBet)
                    If bet.betType = betType AndAlso bet.betType = 1 AndAlso Not maxPayout = 0 Then
                        bet.StakeSelect.Text = Math.Round(maxPayout / bet.OddsSelect.Value, 2)
                    End If
                Next
            End If
        Catch ex As Exception
            logDiagnostic(Nothing, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Sets stakes on new backs so they reach maxTarget. With profitTargetType 1, each back stands
    ''' alone with stake = target / (odds - 1), so 30 at odds 4 gives 10.00. Otherwise the target is
    ''' spread across all backs by book percentage, so the profit is the same whichever one wins.
    ''' </summary>
    Public Sub calcTarget(ByVal max As Decimal, Optional ByVal targetType As Byte = 0)
        Try
            If max <> 0 Then
                maxTarget = max
                maxStake = max
            End If
            If targetType <> 0 Then profitTargetType = targetType
            If Not newBets.Count = 0 Then
                Dim i As Integer
                Dim bet As NewBet
                Dim p As Decimal
                Dim stake, target, oddsMinus1 As Decimal

                ' p is the sum of 1/odds over all new backs, a fraction rather than a percentage.
                p = getBackPerc()

                For i = 0 To newBets.Count - 1
                    bet = CType(newBets(i), NewBet)
                    If bet.betType = 0 AndAlso Not maxTarget = 0 Then
                        If profitTargetType = 1 Then
                            bet.StakeSelect.Text = Math.Round(maxTarget / (bet.OddsSelect.Value - 1), 2)
                        Else
                            ' The spread works only when the backs' book is under 100%. At or
                            ' above that, no stake can make every outcome profitable, so the stake
                            ' box is emptied.
                            If Math.Round(p * 100, 2) < 100 Then
                                ' Worked example for target 10 with backs at 3 and 4: p = 0.5833.
                                ' For odds 3, stake = 10 × (1/3) / p = 5.714 and target = 5.714 ×
                                ' 2 − (10 − 5.714) = 7.143, so the final stake is 5.714 × 10 /
                                ' 7.143 = 8.00; odds 4 gives 6.00. The total of 14 returns 24
                                ' either way, a profit of 10. oddsMinus1 holds the full odds here,
                                ' and one is subtracted in the target line.
                                oddsMinus1 = bet.OddsSelect.Value
                                stake = maxTarget * (1 / bet.OddsSelect.Value) / p
                                target = stake * (oddsMinus1 - 1) - (maxTarget - stake)
                                bet.StakeSelect.Text = Math.Round(stake * (maxTarget / target), 2)
                            Else
                                bet.StakeSelect.Text = ""
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the book percentage of all new bets of one type, the sum of 100/odds, to one row's
    ''' totalPercLabel; odds 2 and 4 give 50 + 25 = 75.00%. The row used is the last one in list
    ''' order whose TopPanel is visible. After displayNewBets, that is the first row of the type,
    ''' the only one with a visible top panel.
    ''' </summary>
    Public Sub calcBookPerc(ByVal betType As Integer)

        Dim i As Integer
        Dim perc As Decimal
        Dim bet As NewBet
        Dim firstBet As NewBet = Nothing
        Dim p As Decimal = 0

        For i = 0 To newBets.Count - 1
            bet = CType(newBets(i), NewBet)
            If bet.betType = betType Then
                perc = (1 / bet.OddsSelect.Value) * 100
                p += perc
                If bet.TopPanel.Visible Then firstBet = bet
            End If
        Next

        If Not IsNothing(firstBet) Then firstBet.totalPercLabel.Text = Format(p, "0.00") & "%"

    End Sub

    ''' <summary>
    ''' Fixes the stakes of new bets of one type from a stored amount. Lays get stake = liability /
    ''' (odds - 1), so 50 at odds 6 gives 10.00. Backs share maxStake in proportion to 1/odds over
    ''' the book p: 100 across odds 2 and 4 (p = 0.75) gives 66.67 and 33.33, each returning 133.33.
    ''' A non-zero max replaces the stored pair for that side, and 0 reuses it.
    ''' </summary>
    Public Sub calcMaxLiab(ByVal max As Decimal, ByVal betType As Byte)
        Dim i As Integer
        Dim bet As NewBet
        Dim liability As Decimal
        Dim p As Decimal

        Try
            If max <> 0 Then
                If betType = 1 Then
                    maxLiab = max
                    maxPayout = max
                Else
                    maxStake = max
                    maxTarget = max
                End If
            End If

            If Not newBets.Count = 0 Then

                If betType = 0 Then
                    p = getBackPerc()
                End If

                For i = 0 To newBets.Count - 1
                    bet = CType(newBets(i), NewBet)
                    If bet.betType = betType Then
                        If bet.betType = 1 Then
                            If maxLiab <> 0 Then
                                bet.StakeSelect.Text = Math.Round(maxLiab / (bet.OddsSelect.Value - 1), 2)
                            End If
                        Else
                            If maxStake <> 0 Then
                                bet.StakeSelect.Text = Math.Round((maxStake * (1 / bet.OddsSelect.Value)) / p, 2)
                            End If
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the sum of 1/odds over new backs, or 0 when there are none, and stores their count
    ''' in backBetCount as a side effect. Callers divide by the result only inside loops over back
    ''' bets, where at least one back has added to it.
    ''' </summary>
    Private Function getBackPerc() As Decimal
        Dim i As Integer
        Dim bet As NewBet
        Dim p As Decimal = 0
        backBetCount = 0

        If Not newBets.Count = 0 Then

            For i = 0 To newBets.Count - 1
                bet = CType(newBets(i), NewBet)
                If bet.betType = 0 Then
                    p += (1 / bet.OddsSelect.Value)
                    backBetCount += 1
                End If
            Next
        End If
        getBackPerc = p
    End Function

    ''' <summary>
    ''' CheckedChanged fires both for the radio button being unchecked and for the one being
    ''' checked, so only the newly checked one acts. Its Tag tells whether it sits on a new bet row
    ''' (True) or an unmatched row, and the bet row is reached as its parent's parent's parent by
    ''' late binding. The tab's mode flag is switched to liability or stake, and fixed stakes are
    ''' recomputed for new bets when that side is fixed. Every row in the group then refreshes its
    ''' profit figure.
    ''' </summary>
    Private Sub liabCheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        If CType(sender, RadioButton).Checked Then

            Dim search As Boolean = sender.tag
            Dim searchArray As ArrayList
            If search Then
                searchArray = newBets
            Else
                searchArray = unmatchedBets
            End If

            If sender.parent.parent.parent.betType = 1 Then
                If search Then
                    tb.newBetPayoutMode = False
                    If fixedLayLiability Then
                        calcMaxLiab(0, sender.parent.parent.parent.bettype)
                    End If
                Else
                    tb.unmatchedBetPayoutMode = False
                End If
            Else
                If search Then
                    tb.newBetTargetMode = False
                    If fixedBackLiability Then
                        calcMaxLiab(0, sender.parent.parent.parent.bettype)
                    End If
                Else
                    tb.unmatchedBetTargetMode = False
                End If
            End If
            Dim x As Integer
            For x = 0 To searchArray.Count - 1
                searchArray(x).updateProfit()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Mirror of liabCheckChanged for the payout or target radio button. It turns the payout or
    ''' target mode on, recomputes fixed stakes with calcMaxPayout or calcTarget, and refreshes the
    ''' group's profit figures.
    ''' </summary>
    Private Sub payoutCheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        If CType(sender, RadioButton).Checked Then

            Dim search As Boolean = sender.tag
            Dim searchArray As ArrayList
            If search Then
                searchArray = newBets
            Else
                searchArray = unmatchedBets
            End If

            If sender.parent.parent.parent.betType = 1 Then
                If search Then
                    tb.newBetPayoutMode = True
                    If fixedLayLiability Then
                        calcMaxPayout(0, sender.parent.parent.parent.betType)
                    End If
                Else
                    tb.unmatchedBetPayoutMode = True
                End If
            Else
                If search Then
                    tb.newBetTargetMode = True
                    If fixedBackLiability Then
                        calcTarget(0)
                    End If
                Else
                    tb.unmatchedBetTargetMode = True
                End If
            End If
            Dim x As Integer
            For x = 0 To searchArray.Count - 1
                searchArray(x).updateProfit()
            Next
        End If
    End Sub

    ''' <summary>
    ''' Any edit to a new bet's stake or odds changes the predicted position, so these three
    ''' handlers all rerun calcFuturePosition.
    ''' </summary>
    Private Sub newBetStakeChanged(ByVal sender As Object, ByVal e As EventArgs)
        calcFuturePosition()
    End Sub

    Private Sub newBetOddsChanged(ByVal sender As Object, ByVal e As EventArgs)
        calcFuturePosition()
    End Sub

    Private Sub newBetOddsTextChanged()
        calcFuturePosition()
    End Sub

    ''' <summary>
    ''' Total lay liability of new bets on one selection, matched by displayed name; lays of 10 at 3
    ''' and 5 at 5 give 20 + 20 = 40.
    ''' </summary>
    Private Function getNewBetsSelecLayLiab(ByVal selecName As String) As Decimal
        Dim bet As NewBet
        Dim liab As Decimal = 0
        For Each bet In newBets
            If bet.SelectionName.Text = selecName And bet.betType = 1 Then
                liab += (bet.OddsSelect.Value - 1) * getVal(bet.StakeSelect.Text)
            End If
        Next
        getNewBetsSelecLayLiab = liab
    End Function

    ''' <summary>
    ''' Same sum over unmatched rows, used by calcFuturePositionIncludingUnmatched.
    ''' </summary>
    Private Function getUnmatchedBetsSelecLayLiab(ByVal selecName As String) As Decimal
        Dim bet As ManageBet
        Dim liab As Decimal = 0
        For Each bet In unmatchedBets
            If bet.SelectionName.Text = selecName And bet.betType = 1 Then
                liab += (bet.OddsSelect.Value - 1) * getVal(bet.StakeSelect.Text)
            End If
        Next
        getUnmatchedBetsSelecLayLiab = liab
    End Function

    ''' <summary>
    ''' Same sum over exchAPI.pendingOrders, matched by selection id. Its only caller holds
    ''' exchAPI.pendingOrdersSync while it runs.
    ''' </summary>
    Private Function getPendingBetsSelecLayLiab(ByVal selecId As Integer) As Decimal
        Dim liab As Decimal = 0

        For Each bet As PlaceExchBets In exchAPI.pendingOrders
            If bet.selectionId = selecId And bet.betType = BetTypeEnum.L Then
                liab += (bet.price - 1) * bet.size
            End If
        Next

        Return liab
    End Function

    ''' <summary>
    ''' Handler for tb.betsUpdated; it recomputes only when the event reports a change.
    ''' </summary>
    Private Sub betsUpdated(ByVal betsChanged As Boolean)
        If betsChanged Then
            calcFuturePosition()
        End If
    End Sub

    ''' <summary>
    ''' Feeds each new bet to tb.calcFuturePosition, passing False as the last argument for the
    ''' first bet and True for the rest, then refreshes the grid. The label shows the back stakes
    ''' plus the single largest per-selection lay liability: backs of 10 and 5, with lay liability
    ''' of 20 on one runner and 30 on another, show 15 + 30 = 45.00. With no new bets, nothing is
    ''' sent and the label is left as it is.
    ''' </summary>
    Private Sub calcFuturePosition()
        Dim i, selecNo As Integer
        Dim bet As NewBet
        Dim betType As String
        Dim p_stake, p_odds, highestLoss As Decimal

        highestLoss = 0

        If Not newBets.Count = 0 Then
            Dim total, stakeTotal As Decimal

            stakeTotal = 0

            For i = 0 To newBets.Count - 1
                bet = CType(newBets(i), NewBet)
                If bet.betType = 0 Then
                    stakeTotal += getVal(bet.StakeSelect.Text)
                Else
                    total = getNewBetsSelecLayLiab(bet.SelectionName.Text)
                    If total > highestLoss Then highestLoss = total
                End If
                selecNo = bet.selecNo
                If bet.betType = 0 Then
                    betType = "B"
                Else
                    betType = "L"
                End If
                p_stake = getVal(bet.StakeSelect.Text)
                p_odds = bet.OddsSelect.Value
                If i = 0 Then
                    tb.calcFuturePosition(selecNo, betType, p_stake, p_odds, False)
                Else
                    tb.calcFuturePosition(selecNo, betType, p_stake, p_odds, True)
                End If
            Next
            stakeTotal += highestLoss
            newBetslabel.Text = "New Bets (Liability: " + currencySymbol + Format(stakeTotal, "0.00") + ")"
            tb.gridInterface.refreshCells()
        End If
    End Sub

    ''' <summary>
    ''' Same as calcFuturePosition, but it also feeds every unmatched row and every pending order
    ''' with True as the last argument, and adds their back stakes and lay liabilities to the label
    ''' total. Unmatched and pending bets are included only when there is at least one new bet.
    ''' </summary>
    Private Sub calcFuturePositionIncludingUnmatched()
        Dim i, selecNo As Integer
        Dim bet As NewBet
        Dim betUnm As ManageBet
        Dim betType As String
        Dim p_stake, p_odds, highestLoss As Decimal

        highestLoss = 0

        If Not newBets.Count = 0 Then
            Dim total, stakeTotal As Decimal

            stakeTotal = 0

            For i = 0 To newBets.Count - 1
                bet = CType(newBets(i), NewBet)
                If bet.betType = 0 Then
                    stakeTotal += getVal(bet.StakeSelect.Text)
                Else
                    total = getNewBetsSelecLayLiab(bet.SelectionName.Text)
                    If total > highestLoss Then highestLoss = total
                End If
                selecNo = bet.selecNo
                If bet.betType = 0 Then
                    betType = "B"
                Else
                    betType = "L"
                End If
                p_stake = getVal(bet.StakeSelect.Text)
                p_odds = bet.OddsSelect.Value
                If i = 0 Then
                    tb.calcFuturePosition(selecNo, betType, p_stake, p_odds, False)
                Else
                    tb.calcFuturePosition(selecNo, betType, p_stake, p_odds, True)
                End If
            Next

            ' Unmatched
            If unmatchedBets.Count > 0 Then
                For i = 0 To unmatchedBets.Count - 1
                    betUnm = CType(unmatchedBets(i), ManageBet)
                    If betUnm.betType = 0 Then
                        stakeTotal += getVal(betUnm.StakeSelect.Text)
                    Else
                        total = getUnmatchedBetsSelecLayLiab(betUnm.SelectionName.Text)
                        If total > highestLoss Then highestLoss = total
                    End If
                    selecNo = betUnm.selecNo
                    If betUnm.betType = 0 Then
                        betType = "B"
                    Else
                        betType = "L"
                    End If
                    p_stake = getVal(betUnm.StakeSelect.Text)
                    p_odds = betUnm.OddsSelect.Value
                    tb.calcFuturePosition(selecNo, betType, p_stake, p_odds, True)
                Next
            End If

            ' Pending bets
            SyncLock exchAPI.pendingOrdersSync
                ' pendingOrders is read under pendingOrdersSync, and getPendingBetsSelecLayLiab
                ' iterates the same list inside this lock. A pending order's runner index comes
                ' from getSelectionNo.
                For Each pendingBet As PlaceExchBets In exchAPI.pendingOrders
                    If pendingBet.betType = 0 Then
                        stakeTotal += pendingBet.size
                    Else
                        total = getPendingBetsSelecLayLiab(pendingBet.selectionId)
                        If total > highestLoss Then highestLoss = total
                    End If
                    selecNo = getSelectionNo(pendingBet.selectionId)
                    If pendingBet.betType = 0 Then
                        betType = "B"
                    Else
                        betType = "L"
                    End If
                    tb.calcFuturePosition(selecNo, betType, pendingBet.size, pendingBet.price, True)
                Next
            End SyncLock

            stakeTotal += highestLoss
            newBetslabel.Text = "New Bets (Liability: " + currencySymbol + Format(stakeTotal, "0.00") + ")"
            tb.gridInterface.refreshCells()
        End If
    End Sub

    ''' <summary>
    ''' Positions the new bet rows, starting at y = 23 below the button row, and returns the y below
    ''' the last row. Tops are offset by the scroll value because children of an auto-scrolling
    ''' panel are placed relative to its visible area. The list is sorted with BetsManagerSort
    ''' before positioning, and each row gets the next tab index. With no new bets, the label is
    ''' hidden and tb.whatIf is cleared.
    ''' </summary>
    Private Function displayNewBets() As Integer
        Dim i As Integer
        Dim firstBack As Boolean = True
        Dim firstLay As Boolean = True
        Dim skip As Boolean

        y = 23

        If Not newBets.Count = 0 Then

            ' Resets the label text, which calcFuturePosition later replaces with the liability
            ' total. The label width is copied from the first row, since i is still 0 here.
            If newBetslabel.Text <> "New Bets" Then newBetslabel.Text = "New Bets"
            If Not newBetslabel.Top = y - topPanel.VerticalScroll.Value Then newBetslabel.Top = y - topPanel.VerticalScroll.Value
            If newBetslabel.Width <> newBets(i).width Then newBetslabel.Width = newBets(i).width
            newBetslabel.Visible = True
            y += newBetslabel.Height

            newBets.Sort(New BetsManagerSort)

            For i = 0 To newBets.Count - 1
                tbIndex += 1
                newBets(i).tabIndex = tbIndex
                newBets(i).setTop(y, topPanel.VerticalScroll.Value)

                ' Shift unselected firstBack/firstLay bets down
                skip = False
                ' Only the first back and the first lay in sorted order keep their top panel, with
                ' the headers and total percentage, visible. Every later row of the same type
                ' hides it, so the header appears once per type.
                If firstBack And newBets(i).betType = 0 Then
                    firstBack = False
                    skip = True
                End If
                If firstLay And newBets(i).betType = 1 Then
                    firstLay = False
                    skip = True
                End If
                If Not skip Then
                    newBets(i).setTopPanelVisible(False)
                Else
                    newBets(i).setTopPanelVisible(True)
                End If

                y += newBets(i).Height
            Next
        Else
            If newBetslabel.Visible Then newBetslabel.Visible = False
            tb.whatIf = False
        End If

        displayNewBets = y

    End Function

    ''' <summary>
    ''' Positions unmatched rows below the new bets, continuing from the shared y, with their own
    ''' sort order and the same one-header-per-type rule. It also shows the submit button when there
    ''' are new or unmatched bets, the two groups the submit path acts on.
    ''' </summary>
    Private Function displayUnmatchedBets() As Integer
        Dim i As Integer
        Dim firstBack As Boolean = True
        Dim firstLay As Boolean = True
        Dim skip As Boolean

        If Not unmatchedBets.Count = 0 Then
            If Not unmatchedBetsLabel.Top = y - topPanel.VerticalScroll.Value Then unmatchedBetsLabel.Top = y - topPanel.VerticalScroll.Value
            If unmatchedBetsLabel.Width <> unmatchedBets(i).width Then unmatchedBetsLabel.Width = unmatchedBets(i).width
            unmatchedBetsLabel.Visible = True
            y += unmatchedBetsLabel.Height

            unmatchedBets.Sort(New BetsManagerSortUnmatched)

            For i = 0 To unmatchedBets.Count - 1
                tbIndex += 1
                unmatchedBets(i).tabIndex = tbIndex
                unmatchedBets(i).setTop(y, topPanel.VerticalScroll.Value)


                ' Shift unselected firstBack/firstLay bets down
                skip = False
                If firstBack And unmatchedBets(i).betType = 0 Then
                    firstBack = False
                    skip = True
                End If
                If firstLay And unmatchedBets(i).betType = 1 Then
                    firstLay = False
                    skip = True
                End If
                If Not skip Then
                    unmatchedBets(i).setTopPanelVisible(False)
                Else
                    unmatchedBets(i).setTopPanelVisible(True)
                End If

                y += unmatchedBets(i).Height
            Next
        Else
            If unmatchedBetsLabel.Visible Then unmatchedBetsLabel.Visible = False
        End If


        ' Submit button
        If newBets.Count <> 0 Or unmatchedBets.Count <> 0 Then
            If submitButton.Visible = False Then submitButton.Visible = True
        Else
            If submitButton.Visible Then submitButton.Visible = False
        End If

        displayUnmatchedBets = y

    End Function

    ''' <summary>
    ''' Positions matched rows last, with the same sort as new bets; they get no tab index.
    ''' </summary>
    Private Function displayMatchedBets() As Integer
        Dim i As Integer
        Dim firstBack As Boolean = True
        Dim firstLay As Boolean = True
        Dim skip As Boolean

        If Not matchedBets.Count = 0 Then
            If Not matchedBetsLabel.Top = y - topPanel.VerticalScroll.Value Then matchedBetsLabel.Top = y - topPanel.VerticalScroll.Value
            If matchedBetsLabel.Width <> matchedBets(i).width Then matchedBetsLabel.Width = matchedBets(i).width
            matchedBetsLabel.Visible = True
            y += matchedBetsLabel.Height

            matchedBets.Sort(New BetsManagerSort)

            For i = 0 To matchedBets.Count - 1
                matchedBets(i).setTop(y, topPanel.VerticalScroll.Value)

                ' Shift unselected firstBack/firstLay bets down
                skip = False
                If firstBack And matchedBets(i).betType = 0 Then
                    firstBack = False
                    skip = True
                End If
                If firstLay And matchedBets(i).betType = 1 Then
                    firstLay = False
                    skip = True
                End If
                If Not skip Then
                    matchedBets(i).setTopPanelVisible(False)
                Else
                    matchedBets(i).setTopPanelVisible(True)
                End If

                y += matchedBets(i).Height
            Next
        Else
            If matchedBetsLabel.Visible Then matchedBetsLabel.Visible = False
        End If

        displayMatchedBets = y

    End Function

    ''' <summary>
    ''' Lays out the three groups in their fixed order, restores the saved scroll offset, then sizes
    ''' bottomPanel to the space left under the last non-empty group minus 5 pixels, with a floor of
    ''' 32. A 600 pixel panel whose rows end at 400 gives 195, and rows ending at 590 give 32. With
    ''' no bets at all, height stays 0 and also ends at 32.
    ''' </summary>
    Private Sub layoutMyBetsManager()
        Try
            ' Bets display
            Dim y, yunmatched, ymatched, height As Integer
            tbIndex = -1

            ' The calls must stay in this order because each one reads and advances the shared
            ' field y.
            y = displayNewBets()
            yunmatched = displayUnmatchedBets()
            ymatched = displayMatchedBets()

            ' The saved offset is applied and then cleared, so later layouts keep whatever scroll
            ' the user has.
            If Not verticalScrollSave = 0 Then
                topPanel.VerticalScroll.Value = verticalScrollSave
                topPanel.VerticalScroll.Value = verticalScrollSave
                verticalScrollSave = 0
            End If

            If matchedBets.Count > 0 Then
                height = Me.Height - ymatched
            ElseIf unmatchedBets.Count > 0 Then
                height = Me.Height - yunmatched
            ElseIf newBets.Count > 0 Then
                height = Me.Height - y
            End If
            height -= 5
            If height < 32 Then height = 32
            bottomPanel.Height = height

        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the first control in topPanel whose Name matches the group and whose ref equals ref,
    ''' disposes it, and returns that object so the caller can remove the same reference from its
    ''' list. It returns Nothing when no control matches, and handles only the names UnmatchedBet
    ''' and MatchedBet.
    ''' </summary>
    Private Function removeBet(ByVal ref As Long, ByVal betType As String)
        Dim i As Integer

        For i = 0 To topPanel.Controls.Count - 1
            If topPanel.Controls(i).Name = betType And betType = "UnmatchedBet" Then
                If CType(topPanel.Controls(i), ManageBet).ref = ref Then
                    Dim c As Object = topPanel.Controls(i)
                    c.dispose()
                    Return c
                End If
            ElseIf topPanel.Controls(i).Name = betType And betType = "MatchedBet" Then
                If CType(topPanel.Controls(i), MatchedBet).ref = ref Then
                    Dim c As Object = topPanel.Controls(i)
                    c.dispose()
                    Return c
                End If
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Copies the bets table with Clone, which keeps the schema and primary key that Rows.Find
    ''' needs, and then copies every row. Stake, Odds and Profit values are wrapped in MyString, and
    ''' the odds averaging in updateMyBetsManager writes through those wrappers' Value. The averaged
    ''' figures therefore change only this copy, not tb.BetsManData.
    ''' </summary>
    Private Function copyTable(ByVal tble As DataTable) As DataTable

        Dim x, y As Integer
        copyTable = tble.Clone()
        Dim row As DataRow

        If Not tble.Rows.Count = 0 Then
            For x = 0 To tble.Rows.Count - 1
                row = copyTable.NewRow()
                For y = 0 To tble.Columns.Count - 1
                    ' MyString used to control numeric sort on some columns
                    If tble.Columns(y).ColumnName = "Stake" Or
                                    tble.Columns(y).ColumnName = "Odds" Or
                                    tble.Columns(y).ColumnName = "Profit" Then
                        row.Item(y) = New MyString(tble.Rows(x).Item(y).ToString)
                    Else
                        row.Item(y) = tble.Rows(x).Item(y)
                    End If
                Next
                copyTable.Rows.Add(row)
            Next
        End If

    End Function

    ''' <summary>
    ''' Rebuilds the displayed bets from tb.BetsManData. It saves the scroll position, works on a
    ''' sorted copy of the table, and removes rows no longer on the exchange (or, with odds
    ''' averaging, every matched row). It then disposes new bets flagged as deleted and creates or
    ''' refreshes up to 25 rows per group from the chosen first record. Finally it updates the
    ''' paging labels, lays out the panel and recomputes the book percentages; drawing stays
    ''' suspended throughout and is resumed even after an exception.
    ''' </summary>
    Public Sub updateMyBetsManager(Optional ByVal unmFirstRec As Integer = Nothing, Optional ByVal mFirstrec As Integer = Nothing, Optional ByVal scrollPos As Integer = 0)
        Dim i As Integer
        Dim res As Boolean
        Dim key() As Object
        Dim liabAffectAvgOddsFlash As Boolean
        Dim deletedBet As NewBet

        ' Prevent screen flashing
        SuspendDrawing(Me)

        Try
            ' This routine is called from the marketLoaded subroutine in betfairTab.vb. If this is
            ' called from the marketload() function, then the scrollpos parameter is not used.
            ' Scrollpos is used when invoked from the refrestBets subroutine as updating the display
            ' forces a repaint which calls the marketLoaded subroutine and the scroll position is set
            ' to the top.

            If scrollPos = 0 Then
                ' A scrollPos of 0 means capture the current offset; a caller that has just
                ' cleared the rows passes the offset it saved beforehand.
                verticalScrollSave = topPanel.VerticalScroll.Value
            Else
                verticalScrollSave = scrollPos
            End If

            Dim sortedBetsTable As DataTable
            sortedBetsTable = copyTable(tb.BetsManData)
            ' Sorting by selection, then matched flag, then type makes the bets of one selection
            ' and type adjacent, which the averaging pass and getTotalBetCount rely on.
            sortedBetsTable.DefaultView.Sort = "Selection ASC,Matched ASC,Type ASC"

            ' Two-part primary key: the bet ref and the Matched flag, "U" or "F".
            ReDim key(1)

            ' Remove unmatched bets that no longer exist on exchange
            Do
                ' Each pass removes at most one bet and then restarts, because removing from
                ' unmatchedBets changes the indexes being walked. If the list count did not
                ' change, res is set back to True and the loop ends.
                res = True
                If Not unmatchedBets.Count = 0 Then
                    For i = 0 To unmatchedBets.Count - 1
                        key(0) = unmatchedBets(i).ref
                        key(1) = "U"
                        If IsNothing(sortedBetsTable.Rows.Find(key)) Then
                            res = False
                            Dim ret As Object = removeBet(unmatchedBets(i).ref, "UnmatchedBet")
                            Dim count As Integer = unmatchedBets.Count
                            unmatchedBets.Remove(ret)
                            If Not (unmatchedBets.Count = count) Then
                                Exit For
                            Else
                                res = True
                                Exit For
                            End If
                        End If
                    Next
                End If
            Loop Until res

            ' Remove matched bets that have either been hedged (and no longer exist) or amended
            Do
                res = True
                If Not matchedBets.Count = 0 Then
                    For i = 0 To matchedBets.Count - 1
                        key(0) = matchedBets(i).ref
                        key(1) = "F"
                        ' Remove from bet record if fully executed or if hedged or if amended
                        If IsNothing(sortedBetsTable.Rows.Find(key)) Or My.Settings.myBetsAverageOdds Then
                            ' Under odds averaging every matched row is removed, so the merged
                            ' rows built below always reflect the current table.
                            res = False
                            Dim ret As Object = removeBet(matchedBets(i).ref, "MatchedBet")
                            Dim count As Integer = matchedBets.Count
                            matchedBets.Remove(ret)
                            If Not (matchedBets.Count = count) Then
                                Exit For
                            Else
                                res = True
                                Exit For
                            End If
                        End If
                    Next
                End If
            Loop Until res

            ' Remove all deleted new bets
            Do
                res = True
                If Not newBets.Count = 0 Then
                    For i = 0 To topPanel.Controls.Count - 1
                        If topPanel.Controls(i).Name = "NewBet" Then
                            deletedBet = CType(topPanel.Controls(i), NewBet)
                            ' New bets placed by placeBets carry isDeleted. They are disposed and
                            ' removed here, and the flag records that the future position must be
                            ' recomputed once layout is done.
                            If deletedBet.isDeleted Then
                                res = False
                                liabAffectAvgOddsFlash = True
                                topPanel.Controls(i).Dispose()
                                Dim count As Integer = newBets.Count
                                newBets.Remove(deletedBet)
                                If Not (newBets.Count = count) Then
                                    Exit For
                                Else
                                    res = True
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            Loop Until res

            ' Load BetManager if none present
            Dim unmCount As Integer
            Dim matchCount As Integer
            Dim sortedMatchCount As Integer
            Dim sortedUnmCount As Integer
            Dim unmRecDisp As Integer
            Dim matchedRecDisp As Integer
            Dim x As Integer

            ' If use pressed cancel on dialog box to enter record numbers, use
            ' record numbers last known
            If unmFirstRec = Nothing Then unmFirstRec = prevFirstUnmatchedRec
            ' Nothing for an Integer parameter is 0, so passing 0, as updateBetsBatchThread does,
            ' also means reuse the cached first record.
            If mFirstrec = Nothing Then mFirstrec = prevFirstMatchedRec

            ' Get total record count n bet db
            getTotalBetCount(sortedBetsTable, unmCount, matchCount, My.Settings.myBetsAverageOdds)

            ' If no record count in db but have different last record number, then someone else
            ' probably deleted bets - default to last actual record
            If unmFirstRec > unmCount Then
                ' A first record beyond the current count is moved back to show the last 25
                ' records. With 30 unmatched bets, a start of 40 becomes 6, so records 6 to 30
                ' appear; with 10 bets it becomes -14, which is raised to 1.
                unmFirstRec = unmCount - 24
                If unmFirstRec < 1 Then unmFirstRec = 1
            End If
            If mFirstrec > matchCount Then
                mFirstrec = matchCount - 24
                If mFirstrec < 1 Then mFirstrec = 1
            End If

            If sortedBetsTable.Rows.Count > 0 Then
                ' Without averaging, rows are walked in sort order and counted per group. A row is
                ' shown only from the group's first record and only until 25 are shown, so a start
                ' of 26 shows records 26 to 50.
                If My.Settings.myBetsAverageOdds = False Then

                    '--- No odds averaging ---
                    For x = 0 To sortedBetsTable.DefaultView.Count - 1
                        'Create new bets and unmatched bets
                        If sortedBetsTable.DefaultView.Item(x).Item("Matched") = "U" Then
                            sortedUnmCount += 1
                            ' Display only max of 25 bets
                            If sortedUnmCount >= unmFirstRec And unmRecDisp < 25 Then
                                updateMyBetsManagerItem(sortedBetsTable.DefaultView.Item(x), False)
                                unmRecDisp += 1
                            End If
                        Else
                            sortedMatchCount += 1
                            ' Display only max of 25 bets
                            If sortedMatchCount >= mFirstrec And matchedRecDisp < 25 Then
                                updateMyBetsManagerItem(sortedBetsTable.DefaultView.Item(x), False)
                                matchedRecDisp += 1
                            End If
                        End If
                    Next

                Else


                    '--- With odds averaging ----
                    Dim betName As String = ""
                    ' With averaging, consecutive matched rows with the same selection and type
                    ' are merged. When the name changes, the last row of the previous group gets
                    ' the totals: the stake sum, the profit sum of stake × (odds − 1), and average
                    ' odds of profit / stake + 1. Bets of 10 at 3 and 30 at 2 give stake 40,
                    ' profit 50 and odds 2.25000.
                    Dim stakeTotal As Decimal
                    Dim newName As String
                    Dim profit As Decimal

                    ' Sort by selection to total stake and profit
                    sortedBetsTable.DefaultView.RowFilter = "Matched='F'"
                    For x = 0 To sortedBetsTable.DefaultView.Count - 1
                        newName = sortedBetsTable.DefaultView.Item(x).Item("Selection").ToString + "_" + sortedBetsTable.DefaultView.Item(x).Item("Type").ToString
                        If Not newName = betName Then
                            If x > 0 Then
                                ' A new bet has found, reset totals
                                sortedMatchCount += 1
                                sortedBetsTable.DefaultView.Item(x - 1).Item("Stake").Value = stakeTotal.ToString
                                sortedBetsTable.DefaultView.Item(x - 1).Item("Odds").Value = Format((Math.Round(profit / stakeTotal, 5) + 1), "0.00000")
                                sortedBetsTable.DefaultView.Item(x - 1).Item("Profit").Value = Format(profit, "0.00")
                                If sortedMatchCount >= mFirstrec And matchedRecDisp < 25 Then
                                    updateMyBetsManagerItem(sortedBetsTable.DefaultView.Item(x - 1), False)
                                    matchedRecDisp += 1
                                End If
                            End If
                            stakeTotal = 0
                            profit = 0
                        End If
                        betName = newName
                        stakeTotal += getVal(sortedBetsTable.DefaultView.Item(x).Item("Stake").ToString)
                        profit += getVal(sortedBetsTable.DefaultView.Item(x).Item("Stake").ToString) * (getVal(sortedBetsTable.DefaultView.Item(x).Item("Odds").ToString) - 1)
                    Next
                    ' After the loop, x equals the row count, so x - 1 is the last row, which
                    ' receives the final group's totals.
                    If Not stakeTotal = 0 Then
                        sortedMatchCount += 1
                        sortedBetsTable.DefaultView.Item(x - 1).Item("Stake").Value = stakeTotal.ToString
                        sortedBetsTable.DefaultView.Item(x - 1).Item("Odds").Value = Format((Math.Round(profit / stakeTotal, 5) + 1), "0.00000")
                        sortedBetsTable.DefaultView.Item(x - 1).Item("Profit").Value = Format(profit, "0.00")
                        If sortedMatchCount >= mFirstrec And matchedRecDisp < 25 Then updateMyBetsManagerItem(sortedBetsTable.DefaultView.Item(x - 1), False)
                    End If

                    ' Sort by unmatched bets
                    sortedBetsTable.DefaultView.RowFilter = "Matched='U'"
                    ' Unmatched rows are never merged; they are paged one by one exactly as
                    ' without averaging.
                    For x = 0 To sortedBetsTable.DefaultView.Count - 1
                        sortedUnmCount += 1
                        ' Display only max of 25 bets
                        If sortedUnmCount >= unmFirstRec And unmRecDisp < 25 Then
                            updateMyBetsManagerItem(sortedBetsTable.DefaultView.Item(x), False)
                            unmRecDisp += 1
                        End If
                    Next
                End If
            End If

            ' Update record cache for first row in display
            prevFirstMatchedRec = mFirstrec
            ' Remember the first records used, so a later call without record numbers shows the
            ' same pages.
            prevFirstUnmatchedRec = unmFirstRec

            ' Update bets manager labels for firstrec and totalrecs tags
            unmatchedBetsLabel.totalRecs = unmCount
            ' The group labels receive the totals and first records; their rangeSelected events
            ' come back through the two handlers at the end of this class.
            matchedBetsLabel.totalRecs = matchCount
            unmatchedBetsLabel.startRec = unmFirstRec
            matchedBetsLabel.startRec = mFirstrec


            ' Layout betsmanager
            layoutMyBetsManager()

            'If bets liability effects average odds, must calc future position here.
            'Normally future positions are recalculated AFTER the bets are all updated.
            'This is because bets are updated individually and the future P&L calc must be given info
            'on the state of all current bets.
            If liabAffectAvgOddsFlash Then calcFuturePosition()

            ' Update Back and lay total % labels (if any bets display label)
            calcBookPerc(0)
            calcBookPerc(1)

        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
            ' Also logs the raw bets JSON text held by the refresh object.
            logDiagnostic(tb, tb.refreshBetsObj.exchAPIServer.betsJsonText, Nothing)
        End Try

        ' Restore screen updating
        ResumeDrawing(Me)

    End Sub

    ''' <summary>
    ''' Counts unmatched rows in uc and matched rows in mc using the view's RowFilter. With
    ''' averaging, mc counts changes of Selection_Type between consecutive rows, which equals the
    ''' merged row count only because the caller sorted the view; matched rows A_B, A_B, A_L, B_B
    ''' give 3. The filter is cleared at the end, and the sort is left in place.
    ''' </summary>
    Private Sub getTotalBetCount(ByVal myBets As DataTable, ByRef uc As Integer, ByRef mc As Integer, ByVal averageMatched As Boolean)
        Dim i As Integer
        Dim betName As String = ""
        Dim newName As String

        uc = 0
        mc = 0
        myBets.DefaultView.RowFilter = "Matched='U'"
        uc = myBets.DefaultView.Count
        myBets.DefaultView.RowFilter = "Matched='F'"
        If Not averageMatched Then
            mc = myBets.DefaultView.Count
        Else
            For i = 0 To myBets.DefaultView.Count - 1
                newName = myBets.DefaultView.Item(i).Item("Selection").ToString + "_" + myBets.DefaultView.Item(i).Item("Type").ToString
                If Not newName = betName Then
                    mc += 1
                End If
                betName = newName
            Next
        End If
        myBets.DefaultView.RowFilter = Nothing

    End Sub

    ''' <summary>
    ''' Builds the fixed child controls and hooks the tab page events that drive relayout, paging
    ''' reset and future position updates. Dispose removes those same three handlers.
    ''' </summary>
    Public Sub New(ByVal tb_ As betfairTabPage)
        tb = tb_

        ' Add controls
        topPanel.Dock = DockStyle.Fill
        bottomPanel.Dock = DockStyle.Bottom
        bottomPanel.Height = 32
        ' topPanel is added before bottomPanel so WinForms docks the bottom strip first and the
        ' Fill panel takes only the space left above it.
        Me.Controls.Add(topPanel)
        Me.Controls.Add(bottomPanel)
        topPanel.AutoScroll = True

        ' Submit button
        submitButton.Width = 50
        ' Submit stays hidden until displayUnmatchedBets finds new or unmatched bets.
        submitButton.Height = 28
        submitButton.Left = 5
        submitButton.Top = 2
        submitButton.Visible = False
        submitButton.Text = "Submit"
        submitButton.TabStop = False
        bottomPanel.Controls.Add(submitButton)

        ' Unmatched bets label
        unmatchedBetsLabel.Text = "Unmatched"
        unmatchedBetsLabel.AutoSize = False
        unmatchedBetsLabel.Visible = False
        unmatchedBetsLabel.Height = 20
        unmatchedBetsLabel.TextAlign = ContentAlignment.MiddleLeft
        unmatchedBetsLabel.BackColor = Color.LightGray
        unmatchedBetsLabel.ForeColor = Color.Black
        unmatchedBetsLabel.Font = New Font("Arial", 10)
        topPanel.Controls.Add(unmatchedBetsLabel)

        ' Matched bets label
        matchedBetsLabel.Text = "Matched"
        matchedBetsLabel.AutoSize = False
        matchedBetsLabel.Visible = False
        matchedBetsLabel.Height = 20
        matchedBetsLabel.TextAlign = ContentAlignment.MiddleCenter
        matchedBetsLabel.BackColor = Color.LightGray
        matchedBetsLabel.ForeColor = Color.Black
        matchedBetsLabel.Font = New Font("Arial", 10)
        topPanel.Controls.Add(matchedBetsLabel)

        ' New bets label
        newBetslabel.Text = "New bets"
        newBetslabel.AutoSize = False
        newBetslabel.Visible = False
        newBetslabel.Height = 20
        newBetslabel.TextAlign = ContentAlignment.MiddleCenter
        newBetslabel.BackColor = Color.LightGray
        newBetslabel.ForeColor = Color.Black
        newBetslabel.Font = New Font("Arial", 12)
        topPanel.Controls.Add(newBetslabel)

        ' Back all button
        backAllButton.Text = "Back all"
        ' The action buttons sit at the top of the scrolling area, laid out left to right with 10
        ' pixel gaps.
        backAllButton.Top = 1
        backAllButton.Width = 55
        backAllButton.Height = 20
        backAllButton.Left = 5
        backAllButton.TabStop = False

        ' Lay all button
        layAllButton.Text = "Lay all"
        layAllButton.Top = 1
        layAllButton.Width = 55
        layAllButton.Height = 20
        layAllButton.TabStop = False
        layAllButton.Left = backAllButton.Right + 10
        topPanel.Controls.Add(backAllButton)
        topPanel.Controls.Add(layAllButton)

        ' Cancel unmatched bets button
        cancelUnmatchedButton.Text = "Cancel unmatched"
        cancelUnmatchedButton.Width = 110
        cancelUnmatchedButton.Height = 20
        cancelUnmatchedButton.Left = layAllButton.Right + 10
        cancelUnmatchedButton.TabStop = False
        topPanel.Controls.Add(cancelUnmatchedButton)

        ' Clear button
        clearNewBetsButton.Text = "Clear new"
        clearNewBetsButton.Width = 70
        clearNewBetsButton.Height = 20
        clearNewBetsButton.Left = cancelUnmatchedButton.Right + 10
        clearNewBetsButton.TabStop = False
        topPanel.Controls.Add(clearNewBetsButton)

        ' Matches the start used by displayNewBets, just below the 20 pixel buttons placed at Top
        ' 1.
        y = 23

        ' Handlers
        AddHandler tb.betsManagerResized, AddressOf layoutMyBetsManager
        AddHandler tb.marketLoaded, AddressOf marketLoaded
        AddHandler tb.betsUpdated, AddressOf betsUpdated

    End Sub

    ''' <summary>
    ''' Handler for tb.marketLoaded: a new market starts paging both groups from record 1.
    ''' </summary>
    Private Sub marketLoaded()
        'Reset record cache
        prevFirstMatchedRec = 1
        prevFirstUnmatchedRec = 1
    End Sub

    Private Structure updateBetsArray
        Public updateBets() As UpdateBets
    End Structure

    ''' <summary>
    ''' Packs the parallel arrays into a 9 by n Object grid, with the row index for the field and
    ''' the column index for the bet. The grid goes to a background thread so the exchange calls in
    ''' updateBetsBatchThread do not block the UI. Exceptions raised here are swallowed.
    ''' </summary>
    Private Sub updateBetsBatch(ByVal desc() As String, ByVal ref() As String, ByVal selecNames() As String,
                                 ByVal odds() As String, ByVal stake() As String, ByVal persist() As String,
                                 ByVal persistToggle() As Boolean, ByVal unmBet As ManageBet)
        Try
            Dim batchData As Object = New Object(8, desc.Length - 1) {}

            ' Create thread to make update calls.
            ' Thread waits for responses before passing them back to the
            ' this thread (registered as 'asynchronous' in Update call)
            Dim myThread As System.Threading.Thread

            myThread = New System.Threading.Thread(AddressOf updateBetsBatchThread)
            ' Background thread, so a pending update does not keep the process alive on exit.
            myThread.IsBackground = True


            ' Load array with bet info for update
            For i As Integer = 0 To desc.Length - 1
                batchData(0, i) = desc(i)
                batchData(1, i) = ref(i)
                batchData(2, i) = odds(i)
                batchData(3, i) = stake(i)
                batchData(4, i) = persist(i)
                batchData(5, i) = persistToggle(i)
                batchData(6, i) = False 'backFillBet(selecon number) - only used when backfilling IP/SP
                ' Row 7 carries the ManageBet whose edit flag the thread clears after each call;
                ' every column holds the same one.
                batchData(7, i) = unmBet 'manageBet class (or nothing)
                batchData(8, i) = selecNames(i)
            Next

            ' Launch thread
            myThread.Start(batchData)
            Exit Sub
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Delegate that lets the worker thread run clearEditFlagFromThread on the UI thread through
    ''' MainForm.Invoke.
    ''' </summary>
    Private Delegate Sub clearEditFlagDeleg(ByVal unmBet As ManageBet)

    Private Sub clearEditFlagFromThread(ByVal unmBet As ManageBet)
        unmBet.clearEditFlag()
    End Sub

    ''' <summary>
    ''' Worker started by updateBetsBatch. For each queued change it calls tb.updateBet, waits for
    ''' the refresh of the resulting bet, and clears the row's edit flag on the UI thread; after the
    ''' loop it rebuilds the display on the UI thread. If anything throws, a single Invoke logs the
    ''' error, clears the flag of the first entry's ManageBet and rebuilds the display. A failure of
    ''' that Invoke is ignored.
    ''' </summary>
    Private Sub updateBetsBatchThread(ByVal param As Object)

        ' Invoked as a thread from updateBetsBatch

        Dim result As UpdateBetsResult
        Dim i, ii As Integer
        Dim cf As clearEditFlagDeleg

        Try

            Dim x As Integer = param.length / 8

            ' Get bet updates
            For i = 0 To x - 1
                ' Arguments in order: description, ref, selection name, odds, stake, persistence,
                ' persistence toggle and the back-fill flag, taken from grid rows 0, 1, 8, 2, 3,
                ' 4, 5 and 6.
                result = tb.updateBet(param(0, i), param(1, i), param(8, i), param(2, i), param(3, i), param(4, i), param(5, i), param(6, i))

                tb.refreshBetsObj.requestRefreshWait(tb.currentMarketId, result.newBetId.ToString)

                ' Must update manageBet class fields in main thread as that
                ' thread checks for editingStake. If changed in the background thread,
                ' calcTotalStake (and consequently future P&L is corrupt).
                ' Therefore, use Invoke to set back in main thread.
                ' Invoke pauses thread until complete
                Dim args As Object() = New Object() {param(7, i)}
                cf = AddressOf clearEditFlagFromThread
                MainForm.Invoke(cf, args)

                'Update references to managebet if bet was reinstated
                If Val(result.newBetId) <> 0 And result.resultCode = UpdateBetsResultEnum.OK And i < x - 1 Then
                    ' When a call returns OK with a non-zero new id, later entries for the same
                    ' old ref are repointed to it. For example, if a stake edit and a persistence
                    ' change are both queued for ref 123 and the first call returns 456, the
                    ' second change is sent for 456.
                    For ii = i + 1 To x - 1
                        If param(1, ii) = param(1, i) Then param(1, ii) = result.newBetId
                    Next
                End If
            Next

            ' Update my bet mgr to display all changes
            Dim d As updateMyBetsManagerDeleg
            ' updateMyBetsManager touches controls, so it is marshalled to the UI thread; the
            ' zeros mean the cached first records and the current scroll.
            d = Sub() updateMyBetsManager(0, 0, 0)
            MainForm.Invoke(d)

        Catch ex As Exception
            Try
                Dim fail As updateMyBetsManagerDeleg = Sub()
                                                           logDiagnostic(tb, ex.ToString, Nothing)
                                                           clearEditFlagFromThread(param(7, 0))
                                                           updateMyBetsManager(0, 0, 0)
                                                       End Sub
                MainForm.Invoke(fail)
            Catch
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Parameterless delegate used to marshal lambdas to the UI thread with MainForm.Invoke.
    ''' </summary>
    Private Delegate Sub updateMyBetsManagerDeleg()

    ''' <summary>
    ''' Sends pending edits of unmatched bets in one market. For each unmatched row whose table row
    ''' still exists and which has an odds, stake or keep-type edit, it builds one or two changes
    ''' and starts one background batch for that bet. Any exception is shown to the user in a
    ''' message box.
    ''' </summary>
    Private Sub updateBets(ByVal marketId As Integer)
        Dim j, i As Integer
        Dim desc(0) As String
        Dim ref(0) As String
        Dim selName(0) As String
        Dim odds(0) As String
        Dim stake(0) As String
        Dim persist(0) As String
        Dim persistToggle(0) As Boolean
        Dim btim As DataRow
        Dim keepState As String
        Dim keepStateCode As String
        Dim key() As Object

        Try
            If unmatchedBets.Count = 0 Then Exit Sub

            For i = 0 To unmatchedBets.Count - 1
                j = 0
                ReDim key(1)
                key(0) = unmatchedBets(i).ref.ToString
                key(1) = "U"
                btim = tb.BetsManData.Rows.Find(key)
                If Not IsNothing(btim) Then
                    ' keepState records the move from the current persistence to the chosen one.
                    ' The prefix comes from the table row, with SP winning if both flags are set,
                    ' and the suffix comes from the checked radio button, so a row kept in play
                    ' with SP selected gives "IP-SP". keepStateCode names only the target, for
                    ' example "SP-SP", and is sent with odds or stake edits.
                    keepState = "NONE-"
                    keepStateCode = "NONE-NONE"
                    If btim.Item("keepInPlay") Then keepState = "IP-"
                    If btim.Item("spInPlay") Then keepState = "SP-"
                    If CType(unmatchedBets(i), ManageBet).CancelInPlay.Checked Then
                        keepState &= "NONE"
                        keepStateCode = "NONE-NONE"
                    End If
                    If CType(unmatchedBets(i), ManageBet).KeepInPlay.Checked Then
                        keepState &= "IP"
                        keepStateCode = "IP-IP"
                    End If
                    If CType(unmatchedBets(i), ManageBet).SPinPlay.Checked Then
                        keepState &= "SP"
                        keepStateCode = "SP-SP"
                    End If

                    ' Only bets in the requested market with an edit flag set are sent. The arrays
                    ' are reset per bet, so each batch carries just that bet's changes.
                    If (unmatchedBets(i).editingOdds Or unmatchedBets(i).editingStake Or unmatchedBets(i).editingKeepType) And
                            unmatchedBets(i).marketId = marketId Then
                        'Reset change tables. One for multiple bet changes and one for mulitple change 'bet persist' changes
                        ReDim desc(0)
                        ReDim ref(0)
                        ReDim selName(0)
                        ReDim odds(0)
                        ReDim stake(0)
                        ReDim persist(0)
                        ReDim persistToggle(0)
                        ' An odds or stake edit becomes entry 0, with persistToggle False.
                        If unmatchedBets(i).editingOdds Or unmatchedBets(i).editingStake Then
                            desc(0) = "Update bet ref:" + unmatchedBets(i).ref.ToString + " (my bets)"
                            ref(0) = unmatchedBets(i).ref
                            selName(0) = CType(unmatchedBets(i), ManageBet).SelectionName.Text
                            odds(0) = CType(unmatchedBets(i), ManageBet).OddsSelect.Value.ToString
                            stake(0) = getVal(CType(unmatchedBets(i), ManageBet).StakeSelect.Text)
                            persist(0) = keepStateCode
                            persistToggle(0) = False
                            j += 1
                        End If
                        ' A keep-type edit is appended after it, at index 0 or 1, with
                        ' persistToggle True and the transition string.
                        If unmatchedBets(i).editingKeepType Then
                            ReDim Preserve desc(j)
                            ReDim Preserve ref(j)
                            ReDim Preserve selName(j)
                            ReDim Preserve odds(j)
                            ReDim Preserve stake(j)
                            ReDim Preserve persist(j)
                            ReDim Preserve persistToggle(j)
                            desc(j) = "Update bet persistence ref:" + unmatchedBets(i).ref.ToString + " (my bets)"
                            ref(j) = unmatchedBets(i).ref
                            selName(j) = CType(unmatchedBets(i), ManageBet).SelectionName.Text
                            odds(j) = CType(unmatchedBets(i), ManageBet).OddsSelect.Value.ToString
                            stake(j) = getVal(CType(unmatchedBets(i), ManageBet).StakeSelect.Text)
                            persist(j) = keepState
                            persistToggle(j) = True
                        End If
                        updateBetsBatch(desc, ref, selName, odds, stake, persist, persistToggle, CType(unmatchedBets(i), ManageBet))
                    End If
                End If
            Next

        Catch ex As Exception
            MsgBox("Unexpected error. Please report following message to developer." & vbLf & ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Turns new bets into exchange orders. An index of 0 takes every new bet; any other value
    ''' takes only those whose index equals it. Each chosen bet fills one slot of the mb_ arrays,
    ''' its liability is checked against maximumLiability, and either a per-bet or a future P&amp;L
    ''' warning is shown. If the user answers No, nothing is sent and the rows stay; otherwise the
    ''' chosen rows are flagged isDeleted, sent in one tb.multiBet call, and removed by
    ''' updateMyBetsManager.
    ''' </summary>
    Public Sub placeBets(ByVal index As Long)
        Dim i, x As Integer
        Dim totalStake As Decimal
        Dim profit As Decimal
        Dim match As Boolean
        Dim liabExceed As Boolean

        Try
            x = 0
            ' Switch off automatic scrollbar resize for new lines
            If newBets.Count > 0 Then verticalScrollSave = 0

            For i = 0 To newBets.Count - 1

                If Not index = 0 Then
                    match = newBets(i).index = index
                Else
                    match = True
                End If

                If match Then

                    ' Add bet record
                    x += 1
                    ReDim Preserve mb_market(x)
                    ReDim Preserve mb_subMarket(x)
                    ReDim Preserve mb_selec(x)
                    ReDim Preserve mb_selecName(x)
                    ReDim Preserve mb_betType(x)
                    ReDim Preserve mb_Odds(x)
                    ReDim Preserve mb_Stake(x)
                    ReDim Preserve mb_tickOffset(x)
                    ReDim Preserve mb_stopLoss(x)
                    ReDim Preserve mb_stopLossOdds(x)
                    ReDim Preserve mb_fillKill(x)
                    ReDim Preserve mb_TickOffsetOriginRef(x)
                    ReDim Preserve mb_keepBetType(x)
                    ReDim Preserve mb_betDescription(x)

                    ' Field bets are described as back field or lay field according to the bet
                    ' type.
                    If Not newBets(i).fieldBet Then
                        mb_betDescription(x - 1) = "My bets"
                    ElseIf newBets(i).betType = 0 Then
                        mb_betDescription(x - 1) = "My bets, Back field"
                    Else
                        mb_betDescription(x - 1) = "My bets, Lay field"
                    End If

                    ' Main-market bets use the current market and their handicap as sub market;
                    ' place-market bets use the place market with sub market "1".
                    If Not newBets(i).placeMarket Then
                        mb_market(x) = tb.currentMarketId
                    Else
                        mb_market(x) = tb.placeMarketId
                    End If
                    If Not newBets(i).placeMarket Then
                        mb_subMarket(x) = newBets(i).handicap.ToString
                    Else
                        mb_subMarket(x) = "1"
                    End If

                    mb_selec(x) = newBets(i).selectionId
                    mb_selecName(x) = newBets(i).getSelectionName
                    If newBets(i).betType = 0 Then
                        mb_betType(x) = "B"
                    Else
                        mb_betType(x) = "L"
                    End If
                    mb_Odds(x) = Format(CType(newBets(i), NewBet).OddsSelect.Value, "0.00")
                    mb_Stake(x) = CType(newBets(i), NewBet).StakeSelect.Text
                    ' The tab's tick offset applies only when the row allows it; 0 means no
                    ' offset.
                    If newBets(i).allowTickOffset Then
                        mb_tickOffset(x) = tb.tickOffset.Value
                    Else
                        mb_tickOffset(x) = 0
                    End If

                    ' Stop loss is sent either in ticks or as a price, with the other left at 0.
                    ' Both are 0 when the row does not allow stop loss.
                    If tb.stopLossOptionsPanel.RadioButton1.Checked Then
                        ' stop loss in ticks
                        mb_stopLoss(x) = tb.stopLossOptionsPanel.stopLoss
                        mb_stopLossOdds(x) = 0
                    Else
                        ' stop loss in price
                        mb_stopLossOdds(x) = tb.stopLossOptionsPanel.stopLossOdds
                        mb_stopLoss(x) = 0
                    End If
                    If Not newBets(i).allowStopLoss Then
                        mb_stopLoss(x) = 0
                        mb_stopLossOdds(x) = 0
                    End If

                    ' -1 switches fill or kill off; otherwise the tab's delay is sent.
                    If tb.fillKillCheckBox.Checked Then
                        mb_fillKill(x) = tb.fillKillDelay.Value
                    Else
                        mb_fillKill(x) = -1
                    End If
                    If Not newBets(i).allowFillOrKill Then
                        mb_fillKill(x) = -1
                    End If

                    ' Liability of this bet
                    If mb_betType(x) = "B" Then
                        ' Liability of one bet: a back risks its stake and a lay risks stake ×
                        ' (odds − 1), so a lay of 10 at 4 risks 30. A limit of 0 disables the
                        ' check.
                        totalStake = getVal(mb_Stake(x))
                    Else
                        totalStake = getVal(mb_Stake(x)) * (getVal(mb_Odds(x)) - 1)
                    End If
                    If totalStake > maximumLiability And Not maximumLiability = 0 Then
                        liabExceed = True
                    End If

                    mb_TickOffsetOriginRef(x) = ""
                    ' Keep type codes: cancel 0, keep in play 1, SP 2, keep offset in play 4, keep
                    ' offset SP 5. When more than one box is checked, the later test wins.
                    If CType(newBets(i), NewBet).CancelInPlay.Checked Then
                        mb_keepBetType(x) = 0
                    End If
                    If CType(newBets(i), NewBet).KeepInPlay.Checked Then
                        mb_keepBetType(x) = 1
                    End If
                    If CType(newBets(i), NewBet).SPinPlay.Checked Then
                        mb_keepBetType(x) = 2
                    End If

                    If CType(newBets(i), NewBet).KeepOffsetInPlay.Checked Then
                        mb_keepBetType(x) = 4
                    End If
                    If CType(newBets(i), NewBet).KeepOffsetSP.Checked Then
                        mb_keepBetType(x) = 5
                    End If

                    ' Check keepBetType versus availability of betOnIP setting
                    If Not tb.keepBetMarket And (mb_keepBetType(x) = 1 Or mb_keepBetType(x) = 4) Then
                        ' Codes 1 and 4 both keep the bet in play, so they fall back to 0 when
                        ' tb.keepBetMarket is False.
                        mb_keepBetType(x) = 0
                    End If

                End If

            Next

            ' x is the number of bets collected; a non-zero count converts to True.
            If x Then

                ' With maxLiabPerClick set, the check is per bet, using liabExceed from the loop;
                ' otherwise the worst future outcome after these bets is compared with the limit.
                If maxLiabPerClick Then
                    ' If a bet stake exceeds max liab. then warn
                    If liabExceed Then
                        If MsgBox("A bet exceeds the maximum liability per bet of " + currencySymbol + maximumLiability.ToString + vbLf +
                                  "Place the bet(s) anyway?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or
                                  MsgBoxStyle.Question, "Maximum liability exceeded") = MsgBoxResult.No Then Exit Sub
                    End If
                Else
                    If Not maximumLiability = 0 Then
                        ' The unmatchedBetsInLiab setting decides whether unmatched rows and
                        ' pending orders count toward that outcome.
                        If My.Settings.unmatchedBetsInLiab Then calcFuturePositionIncludingUnmatched() Else calcFuturePosition()
                        ' With one winner, the worst entry of tb.futurePosition is used; otherwise
                        ' the worst of futureIfWin and futureIfLose. A worst outcome of -150
                        ' against a limit of 100 triggers the warning.
                        If tb.numberOfWinners = 1 Then
                            profit = highestLiabFuturePosition()
                            calcFuturePosition() ' recalc so any cached bets are correct
                            If profit < 0 And Math.Abs(profit) > maximumLiability Then
                                If MsgBox("The future P&L based on these bets exceeds the maximum liability of " + currencySymbol + maximumLiability.ToString +
                                          " @ " + currencySymbol + FormatNumber(Math.Abs(profit)) + vbLf +
                                          "Place the bet(s) anyway?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or
                                          MsgBoxStyle.Question, "Maximum liability exceeded") = MsgBoxResult.No Then Exit Sub
                            End If
                        Else
                            profit = highestLiabFuturePositionMultiWin()
                            calcFuturePosition() ' recalc so any cached bets are correct
                            If profit < 0 And Math.Abs(profit) > maximumLiability Then
                                If MsgBox("The future P&L based on these bets exceeds the maximum liability of " + currencySymbol + maximumLiability.ToString +
                                          " @ " + currencySymbol + FormatNumber(Math.Abs(profit)) + vbLf +
                                          "Place the bet(s) anyway?", MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo Or
                                          MsgBoxStyle.Question, "Maximum liability exceeded") = MsgBoxResult.No Then Exit Sub
                            End If
                        End If
                        calcFuturePosition() ' recalc so any cached bets are correct
                    End If
                End If

                ' Flags the chosen rows before sending, so updateMyBetsManager at the end disposes
                ' them.
                For i = 0 To newBets.Count - 1
                    If Not index = 0 Then
                        match = newBets(i).index = index
                    Else
                        match = True
                    End If

                    If match Then
                        newBets(i).isDeleted = True
                    End If
                Next

                tb.multiBet(mb_betDescription, mb_market, mb_subMarket, mb_selec, mb_selecName,
                            mb_betType, mb_Odds, mb_Stake, mb_TickOffsetOriginRef, mb_keepBetType,
                            mb_tickOffset, mb_stopLoss, mb_stopLossOdds, mb_fillKill, Nothing,
                            "Last action: Placed bet(s)", False, Nothing, Nothing, True, False, Nothing, False)

                updateMyBetsManager()
            End If
            Exit Sub

        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the most negative entry of tb.futurePosition, or 0 when none is negative; {20, -35,
    ''' -10} gives -35.
    ''' </summary>
    Private Function highestLiabFuturePosition() As Decimal
        Dim i As Integer
        Dim liab As Decimal

        liab = 0

        For i = 0 To tb.futurePosition.Length - 1
            If tb.futurePosition(i) < liab Then
                liab = tb.futurePosition(i)
            End If
        Next

        highestLiabFuturePosition = liab

    End Function

    ''' <summary>
    ''' Same minimum, taken over both tb.futureIfWin and tb.futureIfLose. The loop length comes from
    ''' tb.futurePosition, so the three arrays are read with the same indexes; the Back all and Lay
    ''' all handlers allocate them with the same length.
    ''' </summary>
    Private Function highestLiabFuturePositionMultiWin() As Decimal
        Dim i As Integer
        Dim liab As Decimal

        liab = 0

        For i = 0 To tb.futurePosition.Length - 1
            If tb.futureIfWin(i) < liab Then
                liab = tb.futureIfWin(i)
            End If
            If tb.futureIfLose(i) < liab Then
                liab = tb.futureIfLose(i)
            End If
        Next

        highestLiabFuturePositionMultiWin = liab

    End Function

    ''' <summary>
    ''' Submit order: save the scroll offset, mark a bets refresh as active, and start background
    ''' updates for edited unmatched bets in the main market and, if shown, the place market. It
    ''' then places all new bets and refreshes the grid. The edits run on their own threads, so
    ''' placement does not wait for them.
    ''' </summary>
    Public Sub submitAll()
        verticalScrollSave = topPanel.VerticalScroll.Value
        tb.refreshBetsActive = True
        updateBets(Val(tb.currentMarketId))
        If tb.showPlaceMarketSelected Then updateBets(Val(tb.placeMarketId))
        placeBets(0)
        tb.gridInterface.refreshCells()
    End Sub

    Private Sub submitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles submitButton.Click
        submitAll()
    End Sub

    Private Sub layAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles layAllButton.Click

        Try
            Dim i As Integer
            Dim selecon As Integer
            Dim odds As Decimal
            Dim keepTypeFromCheckbox As Byte = 0
            Dim found As Boolean

            ' Fresh zeroed future arrays, one entry per runner, so no earlier result carries into
            ' the new bets.
            tb.futurePosition = New Decimal(tb.marketDetails.runners.Length - 1) {}
            tb.futureIfWin = New Decimal(tb.marketDetails.runners.Length - 1) {}
            tb.futureIfLose = New Decimal(tb.marketDetails.runners.Length - 1) {}

            ' Check checkboxes for requested persist odds setting.
            If tb.keepInPlayCheckbox.Checked Then keepTypeFromCheckbox = 1
            ' Later checkboxes override earlier ones, giving keep type 1, 2, 3 or 4 for the new
            ' rows.
            If tb.spInPlayCheckBox.Checked Then keepTypeFromCheckbox = 2
            If tb.keepTickOffsetInPlayCB.Checked Then keepTypeFromCheckbox = 3
            If tb.keepTickOffsetSPCB.Checked Then keepTypeFromCheckbox = 4

            ' In the grid layout a runner is used only when tb.BetsData has a row with its name;
            ' other layouts take every runner. Odds and stake come from the BetsData row at the
            ' runner's index, or the odds from the override box, and a price of 0 becomes 1.01.
            ' Every call passes moreBets True, so the rows are only queued.
            For selecon = 0 To tb.marketDetails.runners.Length - 1

                ' If not binary market, then check if runner is a potential winner
                If tb.betfairInterfaceType = LayoutType.Grid Then
                    found = False
                    For i = 0 To tb.BetsData.Rows.Count - 1
                        If tb.BetsData.Rows(i).Item("Selection").ToString = tb.marketDetails.runners(selecon).name Then
                            found = True
                            Exit For
                        End If
                    Next
                Else
                    found = True
                End If

                If found Then

                    ' Use opposite side on main betfair page for opposing market prices
                    If tb.overrideLayOddsCheckbox.Checked = False Then
                        odds = tb.getOdds(tb.BetsData.Rows(selecon).Item("Lay Odds 1").ToString)
                    Else
                        odds = getVal(tb.overrideLayOddsTB.Text)
                    End If

                    ' Use min if nessessary
                    If odds = 0 Then
                        odds = 1.01D
                    End If

                    ' Add to interface
                    addNewBet(tb.marketDetails.runners(selecon).selectionId, tb.marketDetails.runners(selecon).handicap, selecon, "L", odds,
                                getVal(tb.BetsData.Rows(selecon).Item("Lay Stake").ToString), False, False, keepTypeFromCheckbox, False, True, True, True, True)
                End If

            Next

            ' If binary offer display Place bets
            If tb.showPlaceMarketSelected And tb.betfairInterfaceType = LayoutType.Grid Then

                ' Place runners are matched by name plus " (place)", and their odds and stake come
                ' from the row found by that search, index i.
                For selecon = 0 To tb.placeMarketDetails.runners.Length - 1

                    ' Check if potential winner
                    found = False
                    For i = 0 To tb.BetsData.Rows.Count - 1
                        If tb.BetsData.Rows(i).Item("Selection").ToString = tb.marketDetails.runners(selecon).name & " (place)" Then
                            found = True
                            Exit For
                        End If
                    Next
                    If found Then

                        ' Use opposite side on main betfair page for opposing market prices
                        If tb.overrideLayOddsCheckbox.Checked = False Then
                            odds = tb.getOdds(tb.BetsData.Rows(i).Item("Lay Odds 1").ToString)
                        Else
                            odds = getVal(tb.overrideLayOddsTB.Text)
                        End If

                        ' Use min if nessessary
                        If odds = 0 Then
                            odds = 1.01D
                        End If

                        ' Add bet to interface
                        addNewBet(tb.placeMarketDetails.runners(selecon).selectionId, tb.marketDetails.runners(selecon).handicap, selecon, "L", odds,
                                    getVal(tb.BetsData.Rows(i).Item("Lay Stake").ToString), True, False, keepTypeFromCheckbox, False, True, True, True, True)
                    End If
                Next
            End If
            ' This final call, with selectionId 0 and moreBets False, creates no row and flushes
            ' the queued lays onto the panel. The same call in the Catch shows whatever was queued
            ' before the error.
            addNewBet(Nothing, Nothing, Nothing, "", Nothing, Nothing, False, False, 0, False, True, True, True, False)
            focusTopNewBet()

        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
            addNewBet(Nothing, Nothing, Nothing, "", Nothing, Nothing, False, False, 0, False, True, True, True, False)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of Lay all, using the back columns and the back override box; a missing price becomes
    ''' 1000 instead of 1.01.
    ''' </summary>
    Private Sub backAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles backAllButton.Click

        Try
            Dim i As Integer
            Dim selecNo As Integer
            Dim odds As Decimal
            Dim keepTypeFromCheckbox As Byte = 0
            Dim found As Boolean

            tb.futurePosition = New Decimal(tb.marketDetails.runners.Length - 1) {}
            tb.futureIfWin = New Decimal(tb.marketDetails.runners.Length - 1) {}
            tb.futureIfLose = New Decimal(tb.marketDetails.runners.Length - 1) {}

            ' Check checkboxes for requested persist odds setting.
            If tb.keepInPlayCheckbox.Checked Then keepTypeFromCheckbox = 1
            If tb.spInPlayCheckBox.Checked Then keepTypeFromCheckbox = 2
            If tb.keepTickOffsetInPlayCB.Checked Then keepTypeFromCheckbox = 3
            If tb.keepTickOffsetSPCB.Checked Then keepTypeFromCheckbox = 4

            For selecNo = 0 To tb.marketDetails.runners.Length - 1

                ' If not binary market, then check if runner is a potential winner
                If tb.betfairInterfaceType = LayoutType.Grid Then
                    found = False
                    For i = 0 To tb.BetsData.Rows.Count - 1
                        If tb.BetsData.Rows(i).Item("Selection").ToString = tb.marketDetails.runners(selecNo).name Then
                            found = True
                            Exit For
                        End If
                    Next
                Else
                    found = True
                End If

                If found Then

                    ' Use opposite side on main betfair page for opposing market prices
                    If tb.overrideOddsCheckBox.Checked = False Then
                        odds = tb.getOdds(tb.BetsData.Rows(selecNo).Item("Back Odds 1").ToString)
                    Else
                        odds = getVal(tb.overrideBackOddsTB.Text)
                    End If

                    ' Use max if nessessary
                    If odds = 0 Then
                        odds = 1000
                    End If

                    ' Add bet to interface
                    addNewBet(tb.marketDetails.runners(selecNo).selectionId, tb.marketDetails.runners(selecNo).handicap, selecNo, "B", odds,
                                getVal(tb.BetsData.Rows(selecNo).Item("Back Stake").ToString), False, False, keepTypeFromCheckbox, False, True, True, True, True)

                End If
            Next

            ' If binary market, then display place bets
            If tb.showPlaceMarketSelected And tb.betfairInterfaceType = LayoutType.Grid Then

                For selecNo = 0 To tb.placeMarketDetails.runners.Length - 1

                    ' Check if potential winner
                    found = False
                    For i = 0 To tb.BetsData.Rows.Count - 1
                        If tb.BetsData.Rows(i).Item("Selection").ToString = tb.marketDetails.runners(selecNo).name & " (place)" Then
                            found = True
                            Exit For
                        End If
                    Next
                    If found Then

                        ' Use opposite side on main betfair page for opposing market prices
                        If tb.overrideOddsCheckBox.Checked = False Then
                            odds = tb.getOdds(tb.BetsData.Rows(i).Item("Back Odds 1").ToString)
                        Else
                            odds = getVal(tb.overrideBackOddsTB.Text)
                        End If

                        ' Use max if nessessary
                        If odds = 0 Then
                            odds = 1000
                        End If

                        ' Add bet to interface
                        addNewBet(tb.placeMarketDetails.runners(selecNo).selectionId, tb.marketDetails.runners(selecNo).handicap, selecNo, "B", odds,
                                    getVal(tb.BetsData.Rows(i).Item("Back Stake").ToString), True, False, keepTypeFromCheckbox, False, True, True, True, True)

                    End If
                Next

            End If
            addNewBet(Nothing, Nothing, Nothing, "", Nothing, Nothing, False, False, 0, False, True, True, True, False)
            focusTopNewBet()

        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
            addNewBet(Nothing, Nothing, Nothing, "", Nothing, Nothing, False, False, 0, False, True, True, True, False)
        End Try

    End Sub

    ''' <summary>
    ''' Removes only the new bet rows, then lays the panel out again.
    ''' </summary>
    Private Sub clearNewBetsButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles clearNewBetsButton.Click
        clearBets(False)
        layoutMyBetsManager()
    End Sub

    Private Sub cancelUnmatchedButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
     Handles cancelUnmatchedButton.Click
        tb.cancelUnmatched(False, "", "", True)
    End Sub

    ''' <summary>
    ''' Focuses the odds box of the first new bet. After layout the list is in display order, so
    ''' that is the top row.
    ''' </summary>
    Public Sub focusTopNewBet()
        Try
            If Not newBets.Count = 0 Then
                CType(newBets(0), NewBet).OddsSelect.Focus()
            End If
        Catch ex As Exception
            logDiagnostic(tb, ex.ToString, Nothing)
        End Try
    End Sub

    '--- Mouse wheel handling ---
    Private Sub globalMouseEvents_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
     Handles globalMouseEvents.MouseMove

        ' Acts only while this tab is the selected tab. The pointer position is compared with the
        ' panel's client rectangle converted to screen coordinates. On entry, any filter is
        ' removed and one aimed at this panel's handle is installed; on exit it is removed.
        ' Exceptions are ignored.
        Try

            ' Is MouseOver ?
            Dim compoundRect As Rectangle = Me.RectangleToScreen(Me.ClientRectangle)

            ' If selected tab page is tbDest, then we can do general mouse moves
            ' because tbDest means user currently has mouse over page.
            ' tbDest is referred to as tb in the code.
            ' tbSrc will always be tb and the tbSrc may, or may not be displayed.
            ' Even if tbSrc is not displayed, can process tbSrc mouse moves because mouse is
            ' not over anything on the tbSrc. But if tbSrc is displayed and user has mouse
            ' over it, then cannot process any. If could, then tbSrc grid would be affected.
            If tb.Handle = MainForm.TabControl1.SelectedTab.Handle Then
                If e.Location.X >= compoundRect.X And e.Location.X <= compoundRect.Right And
                        e.Location.Y >= compoundRect.Y And e.Location.Y <= compoundRect.Bottom Then
                    ' Handles wheel
                    If Not isMouseOver Then
                        isMouseOver = True
                        RemoveMessageFilter()
                        AddMessageFilter(Me.Handle)
                    End If
                Else
                    ' Resets mouse
                    If isMouseOver Then
                        isMouseOver = False
                        RemoveMessageFilter()
                    End If
                End If
            End If
        Catch

        End Try

    End Sub

    Private Sub RemoveMessageFilter()
        RedirectMessageFilter.RemoveMessageFilter()
    End Sub

    Private Sub AddMessageFilter(ByVal hWnd As IntPtr)
        RedirectMessageFilter.AddMessageFilter(hWnd)
    End Sub

    ''' <summary>
    ''' Removes the wheel filter and disposes the global mouse hook when the panel goes away.
    ''' </summary>
    Private Sub BetsManager_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        RemoveMessageFilter()
        globalMouseEvents.Dispose()
    End Sub

    Private Sub globalMouseEvents_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByVal wParam As System.IntPtr, ByVal lParam As System.IntPtr) _
     Handles globalMouseEvents.MouseWheel
        ' While the pointer is over the panel, wheel messages are sent on to topPanel, so the bet
        ' list scrolls.
        If isMouseOver Then
            SendMessage(topPanel.Handle, WindowsMessages.WM_MOUSEWHEEL, wParam, lParam)
        End If
    End Sub

    ''' <summary>
    ''' Paging: the current scroll is saved and every row is cleared, so no row from the old range
    ''' remains. The display is then rebuilt from the chosen first unmatched record, and the omitted
    ''' matched start falls back to the cached value.
    ''' </summary>
    Private Sub unmatchedBetsLabel_rangeSelected(ByVal firstRec As Integer) Handles unmatchedBetsLabel.rangeSelected
        Dim y As Integer
        y = topPanel.VerticalScroll.Value
        clearBets(True)
        updateMyBetsManager(firstRec, , y)
    End Sub

    ''' <summary>
    ''' Same for the matched group; the omitted unmatched start falls back to the cached value.
    ''' </summary>
    Private Sub matchedBetsLabel_rangeSelected(ByVal firstRec As Integer) Handles matchedBetsLabel.rangeSelected
        Dim y As Integer
        y = topPanel.VerticalScroll.Value
        clearBets(True)
        updateMyBetsManager(, firstRec, y)
    End Sub

End Class
