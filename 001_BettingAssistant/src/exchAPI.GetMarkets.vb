' Converts exchange market information into the program's market structures and answers two other
' account queries. The two market functions each send all requested ids in one
' getBetdaqMarketsInformation call, match every returned market back to its requested slot by id,
' and build a Market whose selections are split into runners and removed runners, with metadata
' from getBetdaqMetaData. The result array holds one GetMarketResp per requested id, created
' before any lookup so that markMarketsFailed can flag every slot on a bad status or exception.
' getMarketProfitAndLoss posts a JSON body and reads commission while the thread culture is
' temporarily fixed, and getBet dispatches a bet lookup on compileExchange.
Imports JSON
Imports System.Web
Imports System.Threading
Imports System.Globalization
Imports System.Environment
Imports System.Data.OleDb
Imports EO.WebBrowser
Imports System.Net.Http
Imports System.Net.Http.Headers

Partial Public Class exchAPI

    ''' <summary>
    ''' Returns one GetMarketResp per entry of marketId, in the same order, so res(i) always answers
    ''' marketId(i). On success the errorCode of each slot is left as New GetMarketResp() set it,
    ''' and only failures write API_ERROR.
    ''' </summary>
    Private Function getMarketsBetdaq(marketId() As String, ausMarket As Boolean, locale As String, timeout As Integer) As GetMarketResp()

        ' An upper bound of Length - 1 gives exactly one slot per requested id, and an empty
        ' marketId gives an empty result array.
        Dim res(marketId.Length - 1) As GetMarketResp
        Dim marketIDsNum() As Long
        Dim betdaqMarketInfo As betdaq.GetMarketInformationResponse
        Dim marketData As Market
        Dim i As Integer, k As Integer
        Dim runnerName As String, cloth As String
        Dim beginIndex As Integer
        Dim horseRacingPlaceMarket As Boolean
        Dim r As Integer, nr As Integer
        Dim mIdIndex As Integer
        Dim normalisedName As String

        ' Every slot is created up front so callers always get an object per requested id, even
        ' when the lookup fails or the Catch ends it part way.
        For i = 0 To (res.Length - 1) Step 1
            res(i) = New GetMarketResp()
        Next

        ' Number conversion, the service call and reading the response all sit inside this Try, so
        ' any exception ends in markMarketsFailed instead of reaching the caller.
        Try

            ' get betdaq market information for these markets.
            ReDim marketIDsNum(marketId.Length - 1)

            For i = 0 To marketId.Length - 1 Step 1
                ' Val reads only the leading numeric part, so "12345" gives 12345, "123abc" gives
                ' 123 and "abc" gives 0. CLng throws only for values outside the Long range, which
                ' lands in the Catch.
                marketIDsNum(i) = CLng(Val(marketId(i)))
            Next

            ' One call fetches every requested market. The order of the returned Markets array is
            ' not relied on, which is why each market is matched back by id below.
            betdaqMarketInfo = getBetdaqMarketsInformation(marketIDsNum, timeout)
            ' error ?
            If IsNothing(betdaqMarketInfo) Then
                ' (probably) connection error
                For i = 0 To res.Length - 1 Step 1
                    ' No response came back at all. The If below is then false and execution
                    ' falls through to endOfLookup.
                    res(i).errorCode = GetMarketErrorEnum.API_ERROR
                Next
            End If
            If Not IsNothing(betdaqMarketInfo) Then
                ' Only "Success" fills full market data and "MarketDoesNotExist" fills the closed
                ' stub. Any other status marks every entry API_ERROR and jumps past both.
                Select Case betdaqMarketInfo.ReturnStatus.Description
                    Case "Success"
                        ' data
                    Case "MarketDoesNotExist"
                        ' The stub section still reads betdaqMarketInfo.Markets, so on this status
                        ' the returned market list decides which slots get a closed entry.
                        GoTo getBetdaqNonRunnerData
                    Case Else
                        markMarketsFailed(res)
                        GoTo endOfLookup
                End Select

                ' A returned market whose id was not requested is skipped, and a requested id with
                ' no returned market keeps a slot with no market set.
                For k = 0 To betdaqMarketInfo.Markets.Length - 1 Step 1
                    mIdIndex = -1
                    ' A linear search finds the first matching request index. If the same id was
                    ' requested twice, only the first slot receives the market and later
                    ' duplicates stay empty.
                    For i = 0 To marketIDsNum.Length - 1 Step 1
                        If marketIDsNum(i) = betdaqMarketInfo.Markets(k).Id Then
                            mIdIndex = i
                            Exit For
                        End If
                    Next

                    If Not mIdIndex = -1 Then
                        marketData = New Market()
                        ' if race table market, then we 'fake' it by reporting name 'Place Market' for the Outrights from market-finder
                        horseRacingPlaceMarket = False
                        ' A non-Nothing RaceGrade together with the name "Place Market" sets the
                        ' flag, which is passed to getBetdaqMetaData along with the whole
                        ' response.
                        If betdaqMarketInfo.Markets(k).Name = "Place Market" And Not IsNothing(betdaqMarketInfo.Markets(k).RaceGrade) Then
                            horseRacingPlaceMarket = True
                        End If
                        ' The table is read with two kinds of key: normalised runner names for
                        ' active selections and selection ids as text for deleted ones.
                        ' ContainsKey is called on it unconditionally, so a Nothing table throws
                        ' and every slot is marked failed.
                        Dim metaData As Hashtable = getBetdaqMetaData(betdaqMarketInfo.Markets(k).Id, horseRacingPlaceMarket, locale, betdaqMarketInfo)

                        ' Looks like it's possible to have exotic which pays only 1 place (e.g. cashout someone wanted)
                        If Not betdaqMarketInfo.Markets(k).RaceGrade = "" And betdaqMarketInfo.Markets(k).NumberOfWinningSelections = 1 Then
                            ' In Visual Basic a Nothing string compares equal to "", so a market
                            ' without a RaceGrade never gets bspMarket. Example: RaceGrade "A"
                            ' with 1 winning selection gives True, and the same race with 3
                            ' winning selections gives False.
                            marketData.bspMarket = True
                        Else
                            marketData.bspMarket = False
                        End If

                        ' From here to unit, the id, times, status, name, winner count and in-play
                        ' flag are copied from the response. The other fields get fixed defaults
                        ' for this exchange.
                        marketData.completeMarketId = betdaqMarketInfo.Markets(k).Id.ToString
                        marketData.countryISO3 = ""
                        marketData.discountAllowed = False
                        marketData.eventType = ""
                        marketData.eventTypeId = 0
                        marketData.hasSilks = False
                        marketData.interval = 0
                        marketData.licenceId = 0
                        marketData.marketBaseRate = 0.0F
                        marketData.marketDescription = ""
                        marketData.marketDescriptionHasDate = False
                        ' betfair sometimes reports old dates for market display time (often the next event)
                        marketData.marketDisplayTime = betdaqMarketInfo.Markets(k).StartTime

                        marketData.marketId = betdaqMarketInfo.Markets(k).Id
                        ' Only status codes 1, 2, 3, 4 and 6 are mapped. Any other value leaves
                        ' marketStatus as New Market() set it.
                        Select Case betdaqMarketInfo.Markets(k).Status
                            Case 1
                                marketData.marketStatus = MarketStatusEnum.INACTIVE ' - opening soon
                            Case 2
                                marketData.marketStatus = MarketStatusEnum.ACTIVE
                            Case 3
                                marketData.marketStatus = MarketStatusEnum.SUSPENDED
                            Case 4, 6
                                marketData.marketStatus = MarketStatusEnum.CLOSED
                        End Select

                        marketData.marketTime = betdaqMarketInfo.Markets(k).StartTime ' same as displaytime
                        marketData.marketType = MarketTypeEnum.O
                        marketData.menuPath = Nothing

                        marketData.name = betdaqMarketInfo.Markets(k).Name
                        marketData.numberOfWinners = betdaqMarketInfo.Markets(k).NumberOfWinningSelections
                        marketData.parentEventId = 0
                        marketData.runnersMayBeAdded = False
                        marketData.turnInPlay = betdaqMarketInfo.Markets(k).IsInRunningAllowed
                        marketData.unit = ""
                        ' Starting from empty arrays rather than Nothing keeps runners and
                        ' removedRunners as arrays even when a market has no selections, or none
                        ' deleted.
                        Dim runners() As Runner = {}
                        Dim nonRunners() As Runner = {}
                        ' r and nr hold the last used index of each array, so -1 means empty and
                        ' the first increment lands on index 0.
                        r = -1
                        nr = -1

                        For i = 0 To betdaqMarketInfo.Markets(k).Selections.Length - 1 Step 1
                            ' Each selection goes into exactly one of the two arrays, and the
                            ' response order is kept within each.
                            If Not betdaqMarketInfo.Markets(k).Selections(i).Status = 4 Then
                                ' 4 = deleted (non-runner)

                                r = r + 1
                                ' ReDim Preserve grows the array by one and keeps existing
                                ' entries, so its length always equals r + 1.
                                ReDim Preserve runners(r)
                                runners(r) = New Runner()
                                runners(r).handicap = 0 'betdaq doesn't (yet?) offer asian markets
                                runners(r).name = Trim(betdaqMarketInfo.Markets(k).Selections(i).Name)
                                ' The lookup key is built from the full trimmed name before any
                                ' cloth number is stripped, so metadata keys have to match names
                                ' as the exchange sends them.
                                normalisedName = normaliseHorseName(runners(r).name)
                                If metaData.ContainsKey(normalisedName) Then
                                    runners(r).metaData = metaData(normalisedName)
                                    If runners(r).metaData.ContainsKey("COLOURS_FILENAME") Then
                                        ' One selection with colours is enough to mark the whole
                                        ' market as having silks. Nothing in the loop resets the
                                        ' flag to False.
                                        marketData.hasSilks = True

                                        runnerName = runners(r).name
                                        ' Cloth extraction runs only when silks metadata exists.
                                        ' Example: "7 Red Rum" gives beginIndex 2 and cloth "7",
                                        ' which is numeric, so CLOTH_NUMBER_ALPHA becomes "7" and
                                        ' the name becomes "Red Rum". "Red Rum" yields cloth
                                        ' "Red", which is not numeric, so the name stays as it is.
                                        ' A name without a space is left untouched.
                                        beginIndex = InStr(runnerName, " ")
                                        If Not beginIndex = 0 Then
                                            cloth = Mid(runnerName, 1, beginIndex - 1)
                                            If IsNumeric(cloth) Then
                                                runners(r).metaData.Add("CLOTH_NUMBER_ALPHA", cloth)
                                                runners(r).name = Mid(runnerName, beginIndex + 1)
                                            End If
                                        End If
                                    End If
                                Else
                                    ' Runners with no metadata entry carry Nothing, so code that
                                    ' reads metaData has to allow for it.
                                    runners(r).metaData = Nothing
                                End If

                                ' CInt throws for ids outside the Integer range. That sends the
                                ' whole call to the Catch and marks every slot failed, including
                                ' markets already filled.
                                runners(r).selectionId = CInt(betdaqMarketInfo.Markets(k).Selections(i).Id)
                            Else
                                nr = nr + 1
                                ReDim Preserve nonRunners(nr)
                                nonRunners(nr) = New Runner()
                                nonRunners(nr).handicap = 0 'betdaq doesn't (yet?) offer asian markets
                                nonRunners(nr).name = Trim(betdaqMarketInfo.Markets(k).Selections(i).Name)

                                ' Deleted selections are matched by selection id text, not by
                                ' normalised name as active runners are. An id missing from the
                                ' table leaves metaData as Nothing.
                                If metaData.ContainsKey(betdaqMarketInfo.Markets(k).Selections(i).Id.ToString) Then
                                    nonRunners(nr).metaData = metaData(betdaqMarketInfo.Markets(k).Selections(i).Id.ToString)
                                    If nonRunners(nr).metaData.ContainsKey("COLOURS_FILENAME") Then
                                        marketData.hasSilks = True

                                        ' The cloth number is split off the deleted selection's
                                        ' name in the same way as for active runners.
                                        runnerName = nonRunners(nr).name
                                        beginIndex = InStr(runnerName, " ")
                                        If Not beginIndex = 0 Then
                                            cloth = Mid(runnerName, 1, beginIndex - 1)
                                            If IsNumeric(cloth) Then
                                                nonRunners(nr).metaData.Add("CLOTH_NUMBER_ALPHA", cloth)
                                                nonRunners(nr).name = Mid(runnerName, beginIndex + 1)
                                            End If
                                        End If
                                    End If
                                Else
                                    nonRunners(nr).metaData = Nothing
                                End If

                                nonRunners(nr).selectionId = CInt(betdaqMarketInfo.Markets(k).Selections(i).Id)
                            End If
                        Next

                        ' The arrays are attached only after every selection has been sorted, and
                        ' the market is stored last, so an exception part way through a market
                        ' leaves its slot without a market.
                        marketData.runners = runners
                        marketData.removedRunners = nonRunners

                        res(mIdIndex).market = marketData
                    End If
                Next
            End If
            ' Jumping here skips the stub section, so a successful lookup is not overwritten with
            ' closed markets. A missing response also passes through here.
            GoTo endOfLookup

' Only the MarketDoesNotExist case reaches this section. Each returned market whose id was
' requested gets a CLOSED Market with zero-length runner arrays and no other fields set.
getBetdaqNonRunnerData:
            ' are they inactive non-runners ?
            For k = 0 To betdaqMarketInfo.Markets.Length - 1 Step 1
                mIdIndex = -1
                For i = 0 To marketIDsNum.Length - 1 Step 1
                    If marketIDsNum(i) = betdaqMarketInfo.Markets(k).Id Then
                        mIdIndex = i
                        Exit For
                    End If
                Next

                If Not mIdIndex = -1 Then
                    marketData = New Market()
                    ' we can botch it to get the non-runners :-)
                    marketData.marketStatus = MarketStatusEnum.CLOSED

                    ' An upper bound of -1 creates zero-length arrays, matching the empty arrays
                    ' produced on the success path.
                    Dim runners(-1) As Runner
                    Dim nonRunners(-1) As Runner
                    marketData.runners = runners
                    marketData.removedRunners = nonRunners

                    res(mIdIndex).market = marketData

                End If
            Next
' The label sits just before the Catch, so a jump here leaves the Try normally and goes straight
' to the Return.
endOfLookup:
        Catch ex As Exception
            ' Any exception sets API_ERROR on all slots. Markets already attached stay in place
            ' but are flagged failed.
            markMarketsFailed(res)
        End Try
        Return res

    End Function

    ''' <summary>
    ''' Follows the same steps and rules as getMarketsBetdaq, including the same
    ''' getBetdaqMarketsInformation and getBetdaqMetaData calls. Results therefore have the same
    ''' shape: one slot per requested id, matched by id, with API_ERROR on every slot on failure.
    ''' </summary>
    Private Function getMarketsValrenia(marketId() As String, ausMarket As Boolean, locale As String, timeout As Integer) As GetMarketResp()

        Dim res(marketId.Length - 1) As GetMarketResp
        Dim marketIDsNum() As Long
        Dim valreniaMarketInfo As betdaq.GetMarketInformationResponse
        Dim marketData As Market
        Dim i As Integer, k As Integer
        Dim runnerName As String, cloth As String
        Dim beginIndex As Integer
        Dim horseRacingPlaceMarket As Boolean
        Dim r As Integer, nr As Integer
        Dim mIdIndex As Integer
        Dim normalisedName As String

        For i = 0 To (res.Length - 1) Step 1
            res(i) = New GetMarketResp()
        Next

        Try

            ' get betdaq market information for these markets.
            ReDim marketIDsNum(marketId.Length - 1)

            For i = 0 To marketId.Length - 1 Step 1
                ' Non-numeric ids become 0 through Val. A slot whose id matches no returned market
                ' keeps no market.
                marketIDsNum(i) = CLng(Val(marketId(i)))
            Next

            valreniaMarketInfo = getBetdaqMarketsInformation(marketIDsNum, timeout)
            ' error ?
            If IsNothing(valreniaMarketInfo) Then
                ' (probably) connection error
                For i = 0 To res.Length - 1 Step 1
                    ' Without a response every slot gets API_ERROR, and the If below is skipped,
                    ' reaching endOfLookup through the GoTo after it.
                    res(i).errorCode = GetMarketErrorEnum.API_ERROR
                Next
            End If
            If Not IsNothing(valreniaMarketInfo) Then
                Select Case valreniaMarketInfo.ReturnStatus.Description
                    Case "Success"
                        ' data
                    Case "MarketDoesNotExist"
                        ' Jumps into the closed-stub section, which builds its entries from this
                        ' response's Markets list.
                        GoTo getBetdaqNonRunnerData
                    Case Else
                        markMarketsFailed(res)
                        GoTo endOfLookup
                End Select

                For k = 0 To valreniaMarketInfo.Markets.Length - 1 Step 1
                    mIdIndex = -1
                    For i = 0 To marketIDsNum.Length - 1 Step 1
                        ' The first match wins, as in the Betdaq version, so duplicate requested
                        ' ids leave later slots without a market.
                        If marketIDsNum(i) = valreniaMarketInfo.Markets(k).Id Then
                            mIdIndex = i
                            Exit For
                        End If
                    Next

                    If Not mIdIndex = -1 Then
                        marketData = New Market()
                        ' if race table market, then we 'fake' it by reporting name 'Place Market' for the Outrights from market-finder
                        horseRacingPlaceMarket = False
                        If valreniaMarketInfo.Markets(k).Name = "Place Market" And Not IsNothing(valreniaMarketInfo.Markets(k).RaceGrade) Then
                            horseRacingPlaceMarket = True
                        End If
                        Dim metaData As Hashtable = getBetdaqMetaData(valreniaMarketInfo.Markets(k).Id, horseRacingPlaceMarket, locale, valreniaMarketInfo)

                        ' Looks like it's possible to have exotic which pays only 1 place (e.g. cashout someone wanted)
                        If Not valreniaMarketInfo.Markets(k).RaceGrade = "" And valreniaMarketInfo.Markets(k).NumberOfWinningSelections = 1 Then
                            marketData.bspMarket = True
                        Else
                            marketData.bspMarket = False
                        End If

                        marketData.completeMarketId = valreniaMarketInfo.Markets(k).Id.ToString
                        marketData.countryISO3 = ""
                        marketData.discountAllowed = False
                        marketData.eventType = ""
                        marketData.eventTypeId = 0
                        marketData.hasSilks = False
                        marketData.interval = 0
                        marketData.licenceId = 0
                        marketData.marketBaseRate = 0.0F
                        marketData.marketDescription = ""
                        marketData.marketDescriptionHasDate = False
                        ' betfair sometimes reports old dates for market display time (often the next event)
                        marketData.marketDisplayTime = valreniaMarketInfo.Markets(k).StartTime

                        marketData.marketId = valreniaMarketInfo.Markets(k).Id
                        ' Any code other than 1, 2, 3, 4 and 6 leaves marketStatus unset.
                        Select Case valreniaMarketInfo.Markets(k).Status
                            Case 1
                                marketData.marketStatus = MarketStatusEnum.INACTIVE ' - opening soon
                            Case 2
                                marketData.marketStatus = MarketStatusEnum.ACTIVE
                            Case 3
                                marketData.marketStatus = MarketStatusEnum.SUSPENDED
                            Case 4, 6
                                marketData.marketStatus = MarketStatusEnum.CLOSED
                        End Select

                        marketData.marketTime = valreniaMarketInfo.Markets(k).StartTime ' same as displaytime
                        marketData.marketType = MarketTypeEnum.O
                        marketData.menuPath = Nothing

                        marketData.name = valreniaMarketInfo.Markets(k).Name
                        marketData.numberOfWinners = valreniaMarketInfo.Markets(k).NumberOfWinningSelections
                        marketData.parentEventId = 0
                        marketData.runnersMayBeAdded = False
                        marketData.turnInPlay = valreniaMarketInfo.Markets(k).IsInRunningAllowed
                        marketData.unit = ""
                        Dim runners() As Runner = {}
                        Dim nonRunners() As Runner = {}
                        r = -1
                        nr = -1

                        For i = 0 To valreniaMarketInfo.Markets(k).Selections.Length - 1 Step 1
                            ' Status 4 alone decides the split. A selection with any other status
                            ' counts as an active runner.
                            If Not valreniaMarketInfo.Markets(k).Selections(i).Status = 4 Then
                                ' 4 = deleted (non-runner)

                                r = r + 1
                                ReDim Preserve runners(r)
                                runners(r) = New Runner()
                                runners(r).handicap = 0 'betdaq doesn't (yet?) offer asian markets
                                runners(r).name = Trim(valreniaMarketInfo.Markets(k).Selections(i).Name)
                                normalisedName = normaliseHorseName(runners(r).name)
                                ' Active runners are keyed by normalised name here, and deleted
                                ' ones below by selection id text.
                                If metaData.ContainsKey(normalisedName) Then
                                    runners(r).metaData = metaData(normalisedName)
                                    If runners(r).metaData.ContainsKey("COLOURS_FILENAME") Then
                                        marketData.hasSilks = True

                                        runnerName = runners(r).name
                                        ' A numeric first word becomes the cloth number and is
                                        ' removed from the displayed name. For example, "12 Some
                                        ' Horse" gives cloth "12" and name "Some Horse".
                                        beginIndex = InStr(runnerName, " ")
                                        If Not beginIndex = 0 Then
                                            cloth = Mid(runnerName, 1, beginIndex - 1)
                                            If IsNumeric(cloth) Then
                                                runners(r).metaData.Add("CLOTH_NUMBER_ALPHA", cloth)
                                                runners(r).name = Mid(runnerName, beginIndex + 1)
                                            End If
                                        End If
                                    End If
                                Else
                                    runners(r).metaData = Nothing
                                End If

                                ' An id outside the Integer range throws here and fails every slot
                                ' through the Catch.
                                runners(r).selectionId = CInt(valreniaMarketInfo.Markets(k).Selections(i).Id)
                            Else
                                nr = nr + 1
                                ReDim Preserve nonRunners(nr)
                                nonRunners(nr) = New Runner()
                                nonRunners(nr).handicap = 0 'betdaq doesn't (yet?) offer asian markets
                                nonRunners(nr).name = Trim(valreniaMarketInfo.Markets(k).Selections(i).Name)

                                If metaData.ContainsKey(valreniaMarketInfo.Markets(k).Selections(i).Id.ToString) Then
                                    nonRunners(nr).metaData = metaData(valreniaMarketInfo.Markets(k).Selections(i).Id.ToString)
                                    If nonRunners(nr).metaData.ContainsKey("COLOURS_FILENAME") Then
                                        marketData.hasSilks = True

                                        runnerName = nonRunners(nr).name
                                        beginIndex = InStr(runnerName, " ")
                                        If Not beginIndex = 0 Then
                                            cloth = Mid(runnerName, 1, beginIndex - 1)
                                            If IsNumeric(cloth) Then
                                                nonRunners(nr).metaData.Add("CLOTH_NUMBER_ALPHA", cloth)
                                                nonRunners(nr).name = Mid(runnerName, beginIndex + 1)
                                            End If
                                        End If
                                    End If
                                Else
                                    nonRunners(nr).metaData = Nothing
                                End If

                                nonRunners(nr).selectionId = CInt(valreniaMarketInfo.Markets(k).Selections(i).Id)
                            End If
                        Next

                        marketData.runners = runners
                        marketData.removedRunners = nonRunners

                        res(mIdIndex).market = marketData
                    End If
                Next
            End If
            GoTo endOfLookup

getBetdaqNonRunnerData:
            ' are they inactive non-runners ?
            For k = 0 To valreniaMarketInfo.Markets.Length - 1 Step 1
                mIdIndex = -1
                For i = 0 To marketIDsNum.Length - 1 Step 1
                    If marketIDsNum(i) = valreniaMarketInfo.Markets(k).Id Then
                        mIdIndex = i
                        Exit For
                    End If
                Next

                If Not mIdIndex = -1 Then
                    marketData = New Market()
                    ' we can botch it to get the non-runners :-)
                    marketData.marketStatus = MarketStatusEnum.CLOSED

                    Dim runners(-1) As Runner
                    Dim nonRunners(-1) As Runner
                    marketData.runners = runners
                    marketData.removedRunners = nonRunners

                    res(mIdIndex).market = marketData

                End If
            Next
endOfLookup:
        Catch ex As Exception
            ' An exception flags every slot failed, whichever section was running when it was
            ' thrown.
            markMarketsFailed(res)
        End Try
        Return res

    End Function

    ''' <summary>
    ''' Posts one market id to listMarketProfitAndLoss and fills the response from the first element
    ''' of the decoded reply. The id is sent with prefix 1 for the main endpoint or 2 for the
    ''' Australian one. errorCode ends OK only if every step, including the final CInt, succeeds.
    ''' </summary>
    Public Function getMarketProfitAndLoss(marketId As String, ausMarket As Boolean, timeout As Integer) As GetMarketProfitAndLossResp

        Dim getResp As New GetMarketProfitAndLossResp

        ' Untyped, so the decoded reply is used late-bound and indexed as an array of keyed
        ' objects below.
        Dim obj

        ' The thread culture is swapped so numbers in the request and reply use '.' decimals
        ' whatever the user's locale. The Finally puts the saved culture back on every exit from
        ' the Try.
        Dim savedCulture As CultureInfo = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")
        ' A CultureInfo built from a name can pick up the user's own separator overrides when it
        ' matches the user's culture, so both separators are set explicitly.
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberDecimalSeparator = "."
        System.Threading.Thread.CurrentThread.CurrentCulture.NumberFormat.NumberGroupSeparator = ","
        Dim useUrl As String

        Try

            Dim jsonVal As String
            Dim marketIdPrefix As Byte

            If ausMarket Then
                useUrl = apiAusURL
                marketIdPrefix = 2
            Else
                useUrl = apiURL
                marketIdPrefix = 1
            End If

            ' Example: marketId "12345" with ausMarket False produces
            ' {"marketIds":["1.12345"],"netOfCommission":"true"}. marketIdPrefix is a Byte, so it
            ' is concatenated as its digit.
            jsonVal = "{" & Chr(34) & "marketIds" & Chr(34) & ":" & "[" & Chr(34) & marketIdPrefix & "." & marketId & Chr(34) & "]," & Chr(34) & "netOfCommission" & Chr(34) & ":" & Chr(34) & "true" & Chr(34) & "}"

            obj = JSON.JSON.JsonDecode(Me.doPostData(useUrl & "listMarketProfitAndLoss/", jsonVal, timeout, True, False, Nothing, ""))
            ' Only commissionApplied is read from the reply. Anything that makes this indexing
            ' throw, such as an empty or unexpected reply, becomes API_ERROR.
            getResp.commissionApplied = obj(0)("commissionApplied")
            ' CInt throws for a non-numeric or out-of-range id, and that reports API_ERROR even
            ' though commissionApplied was already set.
            getResp.marketId = CInt(marketId)

            getResp.errorCode = GetMarketProfitAndLossErrorEnum.OK

        Catch e As Exception
            getResp.errorCode = GetMarketProfitAndLossErrorEnum.API_ERROR
        Finally
            Thread.CurrentThread.CurrentCulture = savedCulture
        End Try

        Return getResp

    End Function
    ''' <summary>
    ''' Routes to the bet lookup for the exchange chosen by compileExchange. The Betfair branch
    ''' always passes False for comInterface, and an unrecognised setting returns Nothing, which
    ''' callers have to allow for.
    ''' </summary>
    Public Function getBet(betId As String, comInterface As Boolean, getSelecName As Boolean) As GetBetResp

        Dim b As GetBetResp
        ' With compileExchange at 2 the Select always calls getBetBetdaq, and the other branches
        ' run only in the other builds.
        Select Case compileExchange
            Case 1
                ' betfair option
                b = getBetBetfair(betId, False, getSelecName)
            Case 2
                ' betdaq option
                b = getBetBetdaq(betId, comInterface, getSelecName)
            Case 3
                ' valrenia option
                b = getBetValrenia(betId, comInterface, getSelecName)
            Case Else
                b = Nothing
        End Select

        Return b

    End Function


    ''' <summary>
    ''' Marks every reply of a market lookup as failed.
    ''' </summary>
    Private Sub markMarketsFailed(ByVal res() As GetMarketResp)
        ' Every element must already be a GetMarketResp object, which the creation loops at the
        ' start of both market functions ensure. Markets already attached to a slot are left
        ' untouched and only errorCode changes.
        For i As Integer = 0 To res.Length - 1
            res(i).errorCode = GetMarketErrorEnum.API_ERROR
        Next
    End Sub

End Class
