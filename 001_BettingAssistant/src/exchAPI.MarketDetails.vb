' Builds the application's Market objects for two exchange clients, betdaq and valrenia, and
' supplies per-runner metadata tables that hold silk images decoded from Base64. getMarketBetdaq
' and getMarketValrenia each fetch one market through a throttled market-information helper. They
' map its status, times and winner count onto a Market, then split the selections into active and
' withdrawn runners. Runner names lose a leading numeric cloth prefix before they are matched
' against metadata keys, and only the betdaq path fetches metadata, from raldador.Service1. Each
' market-information request waits on reqCounter first and then updates respCounter under a lock,
' and failed service calls surface as Nothing or an empty or partial result rather than as
' exceptions.
Imports BfExchangeService
Imports System.Math
Imports BetfairAPI
Imports System.Threading
Imports Microsoft.VisualBasic.FileIO

Partial Public Class exchAPI

    ''' <summary>
    ''' Fetches pipe-delimited rows for a market from raldador.Service1 and returns a Hashtable
    ''' keyed by field 1 of each row. Each value is a per-runner Hashtable that holds at most a
    ''' COLOURS_IMAGE, decoded from the Base64 in field 28. Any exception stops the loop silently
    ''' and returns the rows gathered so far, for example a row with fewer than 29 fields or a
    ''' duplicate key.
    ''' </summary>
    Private Function getBetfairMetaData(ByVal marketId As String) As Hashtable
        Dim result As New Hashtable
        Dim data As String()
        Dim metaTable As Hashtable
        Dim row As String()
        Dim bytes As Byte()
        Dim stream As IO.MemoryStream

        Try
            Dim _service As New raldador.Service1
            ' Bounds the service call with a timeout of 3000. A timeout throws, is swallowed by
            ' the Catch below, and yields an empty table.
            _service.Timeout = 3000
            data = _service.getBetfairMetaData(marketId)

            For Each m In data

                metaTable = New Hashtable
                row = Split(m, "|")

                ' An empty field 28 means there is no image, so the runner's table is still added,
                ' just empty.
                If row(28) <> "" Then
                    ' Image.FromStream needs its stream to stay open for the image's lifetime, so
                    ' the MemoryStream is left undisposed.
                    bytes = System.Convert.FromBase64String(row(28))
                    stream = New IO.MemoryStream(bytes)
                    metaTable.Add("COLOURS_IMAGE", Image.FromStream(stream))
                End If

                ' Hashtable.Add throws on a duplicate key, which abandons every remaining row.
                result.Add(row(1), metaTable)

            Next
        Catch ex As Exception


        End Try

        Return result

    End Function
    ''' <summary>
    ''' Returns runner metadata for a betdaq market, keyed by field 2 of each pipe-delimited row
    ''' from raldador.Service1. Each value is a Hashtable of string fields plus an optional silk
    ''' image. getMarketBetdaq looks runners up by their normalised name, so field 2 has to be in
    ''' that form for a match. Any failure returns whatever was gathered, which may be nothing.
    ''' </summary>
    Private Function getBetdaqMetaData(ByVal marketId As String, ByVal horseRacingPlaceMarket As Boolean, ByVal locale As String, ByVal marketDetails As betdaq.GetMarketInformationResponse) As Hashtable
        Dim result As New Hashtable
        Dim data As String()
        Dim metaTable As Hashtable
        Dim row As String()
        Dim bytes As Byte()
        Dim stream As IO.MemoryStream

        Try
            Dim _service As New raldador.Service1

            ' For a place market, the metadata is read for the win market id found through the
            ' market tree form. CInt throws on a non-integer id; that exception is caught below
            ' and yields an empty table.
            If horseRacingPlaceMarket Then
                marketId = MainForm.selectMarketTreeFrm.selectMarketTree.getBetdaqWinMarketId(CInt(marketId))
            End If

            data = _service.getBetdaqMetaData(marketId)

            For Each m In data

                metaTable = New Hashtable
                row = Split(m, "|")

                ' The image is stored under COLOURS_FILENAME, and getMarketBetdaq tests for that
                ' key to set hasSilks and to split out the cloth number.
                If row(12) <> "" Then
                    bytes = System.Convert.FromBase64String(row(12))
                    stream = New IO.MemoryStream(bytes)
                    metaTable.Add("COLOURS_FILENAME", Image.FromStream(stream))
                End If


                metaTable.Add("JOCKEY_NAME", row(3))
                metaTable.Add("TRAINER_NAME", row(4))
                metaTable.Add("AGE", row(5))
                metaTable.Add("WEIGHT_VALUE", row(6))
                metaTable.Add("JOCKEY_CLAIM", row(7))
                metaTable.Add("FORM", row(8))

                ' A lone dash becomes "0", so "-" in field 9 stores DAYS_SINCE_LAST_RUN as "0".
                ' Every value here stays a string.
                If Trim(row(9)) = "-" Then
                    row(9) = "0"
                End If
                metaTable.Add("DAYS_SINCE_LAST_RUN", row(9))
                metaTable.Add("WEARING", row(10))

                ' Stall draw gets the same treatment: a lone "-" is stored as "0".
                If Trim(row(11)) = "-" Then
                    row(11) = "0"
                End If
                metaTable.Add("STALL_DRAW", row(11))
                metaTable.Add("COLOURS_DESCRIPTION", row(13))


                ' A duplicate runner name in field 2 makes Add throw, which ends the loop and
                ' returns only the earlier rows.
                result.Add(row(2), metaTable)

            Next
        Catch ex As Exception


        End Try

        Return result

    End Function
    ''' <summary>
    ''' Loads a dated cloth-colours XML file for the market, decodes each Selection's Base64
    ''' SelectionIcon into an image, and keys it by the selection name. The name is found by
    ''' matching the selectionId attribute against marketDetails. Selections whose id has no match
    ''' are left out, because the name is the key.
    ''' </summary>
    Private Function getBetdaqMetaDataOld(ByVal marketId As String, ByVal horseRacingPlaceMarket As Boolean, ByVal locale As String, ByVal marketDetails As betdaq.GetMarketInformationResponse) As Hashtable
        Dim result As New Hashtable
        Dim filename As String
        Dim xDoc As Xml.XmlDocument
        Dim xDelegates As Xml.XmlNode
        Dim xDelegate As Xml.XmlElement
        Dim xChild As Xml.XmlElement
        Dim metaTable As Hashtable
        Dim record As String
        Dim resultString As String
        Dim data As Byte()
        Dim stream As IO.MemoryStream

        Try
            ' The file name is today's date as yyyyMMdd, an underscore, the market id, then the
            ' size and format suffix.
            filename = Format(Now, "yyyyMMdd") & "_" & marketId & "_29x21_png.xml"
            xDoc = New Xml.XmlDocument
            resultString = ""

            Dim _service As New raldador.Service1

            _service.getBetdaqMetaData(marketId)

            Try
                xDoc.Load("http://images.globalbettingexchange.com/Default.aspx?file=/ExchFilemanager/ClothColours/" & filename)
            Catch exw As Exception
                ' The casts assume a WebException that carries an HTTP response. Any other
                ' exception, or a missing response, makes the cast or access throw, and the outer
                ' Catch then returns an empty table.
                If CType(CType(exw, Net.WebException).Response, Net.HttpWebResponse).StatusCode = Net.HttpStatusCode.NotFound Then
                    ' Only a 404 on a place market triggers the retry against the win market's
                    ' file.
                    If horseRacingPlaceMarket Then
                        'look for the win market, getting this file is blimmin awful in raldador
                        resultString = MainForm.selectMarketTreeFrm.selectMarketTree.getBetdaqWinMarketId(CInt(marketId))
                        If resultString <> "" Then
                            filename = Format(Now, "yyyyMMdd") & "_" & resultString & "_29x21_png.xml"
                            xDoc.Load("http://images.globalbettingexchange.com/Default.aspx?file=/ExchFilemanager/ClothColours/" & filename)
                            ' marketDetails is replaced so the file's selectionId attributes are
                            ' matched against the win market's selections, not the place market's.
                            marketDetails = getBetdaqMarketInformation(resultString, 30000)
                        End If
                    End If
                End If
            End Try

            xDelegates = xDoc.DocumentElement
            ' If no file loaded, DocumentElement is Nothing and the empty table is returned.
            If Not IsNothing(xDelegates) Then
                For Each xDelegate In xDelegates.ChildNodes
                    If xDelegate.Name = "Selection" Then
                        metaTable = New Hashtable
                        For Each xChild In xDelegate.ChildNodes
                            If xChild.Name = "SelectionIcon" Then
                                data = System.Convert.FromBase64String(xChild.FirstChild.Value)
                                stream = New IO.MemoryStream(data)
                                metaTable.Add("COLOURS_FILENAME", Image.FromStream(stream))
                            End If
                        Next

                        resultString = ""
                        For Each s In marketDetails.Markets(0).Selections
                            ' The first matching selection wins; resultString is reset for each
                            ' Selection element so a miss is not confused with the previous name.
                            If s.Id = xDelegate.Attributes("selectionId").Value Then
                                resultString = s.Name
                                Exit For
                            End If
                        Next
                        If resultString <> "" Then
                            result.Add(resultString, metaTable)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception


        End Try

        Return result

    End Function

    ''' <summary>
    ''' Requests information for one market. marketId goes through Val, so "123x" becomes 123 and
    ''' "abc" becomes 0. It sets the client's timeout, waits on the throttle, and sends the request.
    ''' respCounter is updated whether or not the call succeeded, and any exception from the call
    ''' returns Nothing.
    ''' </summary>
    Private Function getBetdaqMarketInformation(ByVal marketId As String, ByVal timeout As Integer) As betdaq.GetMarketInformationResponse

        Dim req As New betdaq.GetMarketInformationRequest
        Dim result As betdaq.GetMarketInformationResponse
        Dim marketIds(0) As Long

        marketIds(0) = Val(marketId)
        req.MarketIds = marketIds
        ' betdaqExch is a shared field, so this timeout stays in force for later calls on it.
        betdaqExch.Timeout = timeout
        ' Blocks as needed to keep market-information requests under My.Settings.throttleLimit
        ' before the request is sent.
        reqCounter.getRequestDelay(RequestCounter.requestType.getMarketInformation, My.Settings.throttleLimit, "")
        Try
            result = betdaqExch.GetMarketInformation(req)
        Catch ex As Exception
            result = Nothing
        End Try
        ' Runs after failures as well, so every attempt is counted; SyncLock serialises updates
        ' from concurrent callers.
        SyncLock respCounter
            respCounter.updateExcessCount(Now)
        End SyncLock

        Return result

    End Function

    ''' <summary>
    ''' Same flow as the betdaq lookup, but against the valrenia client.
    ''' </summary>
    Private Function getValreniaMarketInformation(ByVal marketId As String, ByVal timeout As Integer) As valrenia.GetMarketInformationResponse

        Dim req As New valrenia.GetMarketInformationRequest
        Dim result As valrenia.GetMarketInformationResponse
        Dim marketIds(0) As Long

        ' Val converts the id the same way as for betdaq: "123x" gives 123.
        marketIds(0) = Val(marketId)
        req.MarketIds = marketIds
        valreniaExch.Timeout = timeout
        reqCounter.getRequestDelay(RequestCounter.requestType.getMarketInformation, My.Settings.throttleLimit, "")
        Try
            result = valreniaExch.GetMarketInformation(req)
        Catch ex As Exception
            result = Nothing
        End Try
        SyncLock respCounter
            respCounter.updateExcessCount(Now)
        End SyncLock

        Return result

    End Function

    ''' <summary>
    ''' Sends the caller's id array unchanged, so one throttled request covers several markets. The
    ''' caller must read every Markets entry, not only the first.
    ''' </summary>
    Private Function getBetdaqMarketsInformation(ByVal marketId As Long(), ByVal timeout As Integer) As betdaq.GetMarketInformationResponse

        Dim req As New betdaq.GetMarketInformationRequest
        Dim result As betdaq.GetMarketInformationResponse

        req.MarketIds = marketId
        betdaqExch.Timeout = timeout
        reqCounter.getRequestDelay(RequestCounter.requestType.getMarketInformation, My.Settings.throttleLimit, "")
        Try
            result = betdaqExch.GetMarketInformation(req)
        Catch ex As Exception
            result = Nothing
        End Try
        SyncLock respCounter
            respCounter.updateExcessCount(Now)
        End SyncLock

        Return result

    End Function

    ''' <summary>
    ''' Strips a leading number from a runner name. Only the text before the first space is tested,
    ''' with dots removed: "3. Blue Star" gives "3", which is numeric, so "Blue Star" is returned.
    ''' "Blue Star" keeps its prefix "Blue" and comes back trimmed, and a name with no space also
    ''' comes back trimmed.
    ''' </summary>
    Private Function normaliseHorseName(ByVal n As String) As String

        Dim startPos As Integer
        Dim newName As String = ""

        'strip the numeric prefix from the start of the name
        n = Trim(n)
        startPos = InStr(n, " ")
        If startPos <> 0 Then
            newName = Mid(n, startPos + 1)
            If IsNumeric(Replace(Mid(n, 1, startPos - 1), ".", "")) Then
                Return newName
            End If
        End If

        Return n

    End Function
    ''' <summary>
    ''' Fetches one betdaq market and converts its first Markets entry into a Market inside a
    ''' GetMarketResp. A Nothing response sets errorCode to API_ERROR and leaves the market unset.
    ''' MarketDoesNotExist returns a CLOSED market with empty runner arrays. Any other non-Success
    ''' status returns with neither a market nor an error code set.
    ''' </summary>
    Private Function getMarketBetdaq(ByVal marketId As String, ByVal ausMarket As Boolean, ByVal locale As String, ByVal timeout As Integer) As GetMarketResp

        Dim j As Integer
        Dim result As New GetMarketResp
        Dim resultString As String
        Dim marketInfo As betdaq.GetMarketInformationResponse
        Dim market As New Market
        Dim horseRacingPlaceMarket As Boolean
        Dim metaData As Hashtable
        Dim cloth As String
        Dim name As String
        Dim countBack As Integer
        Dim runnerName As String
        Dim runners() As Runner
        Dim removedRunners() As Runner
        Dim runnerCount As Integer
        Dim removedRunnerCount As Integer

        Try

            marketInfo = getBetdaqMarketInformation(marketId, timeout)

            If IsNothing(marketInfo) Then
                result.errorCode = GetMarketErrorEnum.API_ERROR
            End If

            If Not IsNothing(marketInfo) Then
                'market info
                resultString = marketInfo.ReturnStatus.Description
                ' The empty Success case simply falls through to the mapping code below.
                Select Case resultString
                    Case "Success"
                    Case "MarketDoesNotExist"
                        GoTo marketError
                    Case Else
                        GoTo exitMarketBetdaq
                End Select

                ' VB's And evaluates both sides. A name containing "Place Market" together with a
                ' non-Nothing RaceGrade flags a place market, which makes getBetdaqMetaData read
                ' the win market's metadata.
                If InStr(marketInfo.Markets(0).Name, "Place Market") <> 0 And Not IsNothing(marketInfo.Markets(0).RaceGrade) Then
                    horseRacingPlaceMarket = True
                End If

                metaData = getBetdaqMetaData(marketId, horseRacingPlaceMarket, locale, marketInfo)

                ' In VB, a Nothing string compares equal to "", so bspMarket is True only for a
                ' market with a non-empty RaceGrade and exactly one winner.
                If marketInfo.Markets(0).RaceGrade <> "" And marketInfo.Markets(0).NumberOfWinningSelections = 1 Then
                    market.bspMarket = True
                Else
                    market.bspMarket = False
                End If

                market.completeMarketId = marketInfo.Markets(0).Id & ""
                market.countryISO3 = ""
                market.discountAllowed = False
                market.eventType = ""
                market.eventTypeId = 0
                market.hasSilks = False
                market.interval = 0
                market.licenceId = 0
                market.marketBaseRate = 0
                market.marketDescription = ""
                market.marketDescriptionHasDate = False
                market.marketDisplayTime = marketInfo.Markets(0).StartTime
                market.marketId = marketInfo.Markets(0).Id
                ' Statuses 4 and 6 both map to CLOSED. Any other value leaves marketStatus as the
                ' new Market holds it.
                Select Case marketInfo.Markets(0).Status
                    Case 1
                        market.marketStatus = MarketStatusEnum.INACTIVE
                    Case 2
                        market.marketStatus = MarketStatusEnum.ACTIVE
                    Case 3
                        market.marketStatus = MarketStatusEnum.SUSPENDED
                    Case 4, 6
                        market.marketStatus = MarketStatusEnum.CLOSED
                End Select
                market.marketTime = marketInfo.Markets(0).StartTime
                market.marketType = MarketTypeEnum.O
                market.menuPath = Nothing
                market.name = marketInfo.Markets(0).Name
                market.numberOfWinners = marketInfo.Markets(0).NumberOfWinningSelections
                market.parentEventId = 0
                market.runnersMayBeAdded = False
                market.turnInPlay = marketInfo.Markets(0).IsInRunningAllowed
                market.unit = ""
                ' ReDim to -1 gives zero-length, non-Nothing arrays, so a market with no
                ' selections still returns empty runner lists. The counters start at -1 so the
                ' first increment gives index 0.
                ReDim runners(-1)
                ReDim removedRunners(-1)
                runnerCount = -1
                removedRunnerCount = -1

                For j = 0 To marketInfo.Markets(0).Selections.Length - 1
                    ' Selection status 4 sends a selection to removedRunners; every other status
                    ' counts as an active runner.
                    If marketInfo.Markets(0).Selections(j).Status <> 4 Then
                        runnerCount = runnerCount + 1
                        ' ReDim Preserve copies the array on each call, growing it by one element
                        ' per selection.
                        ReDim Preserve runners(runnerCount)
                        runners(runnerCount) = New Runner
                        runners(runnerCount).handicap = 0
                        runners(runnerCount).name = Trim(marketInfo.Markets(0).Selections(j).Name)
                        name = normaliseHorseName(runners(runnerCount).name)
                        ' Metadata keys are plain names, so the lookup uses the normalised name:
                        ' "7 Blue Star" is looked up as "Blue Star".
                        If metaData.ContainsKey(name) Then
                            runners(runnerCount).metaData = metaData.Item(name)
                            ' Only runners with a silk image have their cloth number moved out of
                            ' the name. "7 Blue Star" becomes the name "Blue Star" with
                            ' CLOTH_NUMBER_ALPHA "7". The table added to is the one shared with
                            ' metaData.
                            If runners(runnerCount).metaData.ContainsKey("COLOURS_FILENAME") Then
                                market.hasSilks = True
                                'need to split out any cloth number
                                runnerName = runners(runnerCount).name
                                countBack = InStr(runnerName, " ")
                                If countBack <> 0 Then
                                    cloth = Mid(runnerName, 1, countBack - 1)
                                    If IsNumeric(cloth) Then
                                        runners(runnerCount).metaData.Add("CLOTH_NUMBER_ALPHA", cloth)
                                        runners(runnerCount).name = Mid(runnerName, countBack + 1)
                                    End If
                                End If

                            End If
                        Else
                            ' Without metadata, a numeric prefix stays in the name but is
                            ' reformatted. "7 Blue Star" becomes "7. Blue Star", with a new table
                            ' holding CLOTH_NUMBER_ALPHA "7". Markets whose name contains
                            ' FORECAST, in any case, keep the raw name.
                            runnerName = runners(runnerCount).name
                            countBack = InStr(runnerName, " ")
                            If countBack <> 0 And InStr(market.name.ToUpper, "FORECAST") = 0 Then
                                cloth = Mid(runnerName, 1, countBack - 1)
                                If IsNumeric(cloth) Then
                                    runners(runnerCount).metaData = New Hashtable
                                    runners(runnerCount).metaData.Add("CLOTH_NUMBER_ALPHA", cloth)
                                    runners(runnerCount).name = cloth & ". " & Mid(runnerName, countBack + 1)
                                Else
                                    runners(runnerCount).metaData = Nothing
                                End If
                            End If
                        End If
                        ' selectionId comes straight from the exchange, so the name rewriting
                        ' above does not affect it.
                        runners(runnerCount).selectionId = marketInfo.Markets(0).Selections(j).Id
                    Else
                        removedRunnerCount = removedRunnerCount + 1
                        ReDim Preserve removedRunners(removedRunnerCount)
                        removedRunners(removedRunnerCount) = New Runner
                        removedRunners(removedRunnerCount).handicap = 0
                        removedRunners(removedRunnerCount).name = Trim(marketInfo.Markets(0).Selections(j).Name)
                        ' Withdrawn runners are looked up by their normalised name, the same key
                        ' active runners use.
                        name = normaliseHorseName(removedRunners(removedRunnerCount).name)
                        ' There is no cloth-only fallback here: a withdrawn runner without
                        ' metadata keeps its trimmed raw name and Nothing metadata.
                        If metaData.ContainsKey(name) Then
                            removedRunners(removedRunnerCount).metaData = metaData.Item(name)
                            If removedRunners(removedRunnerCount).metaData.ContainsKey("COLOURS_FILENAME") Then
                                market.hasSilks = True
                                runnerName = removedRunners(removedRunnerCount).name
                                countBack = InStr(runnerName, " ")
                                If countBack <> 0 Then
                                    cloth = Mid(runnerName, 1, countBack - 1)
                                    If IsNumeric(cloth) Then
                                        removedRunners(removedRunnerCount).metaData.Add("CLOTH_NUMBER_ALPHA", cloth)
                                        removedRunners(removedRunnerCount).name = Mid(runnerName, countBack + 1)
                                    End If
                                End If
                            End If
                        Else
                            removedRunners(removedRunnerCount).metaData = Nothing
                        End If
                        removedRunners(removedRunnerCount).selectionId = marketInfo.Markets(0).Selections(j).Id

                    End If

                Next
                market.runners = runners
                market.removedRunners = removedRunners
                result.market = market
                ' This jump skips the marketError block, which sits inside the same If and would
                ' otherwise overwrite the result with a closed, empty market.
                GoTo exitMarketBetdaq

marketError:
                ' Reached only from MarketDoesNotExist. Apart from the CLOSED status and the empty
                ' arrays, the Market keeps its defaults, so callers get a closed market with no
                ' runners rather than Nothing.
                market.marketStatus = MarketStatusEnum.CLOSED
                Dim run(-1) As Runner
                Dim removed(-1) As Runner
                market.runners = run
                market.removedRunners = removed
                result.market = market
            End If

' Both jumps exit here to the Return. An exception during mapping, such as an empty Markets array,
' is swallowed, and result is returned as it stands, possibly with no market and no error code.
exitMarketBetdaq:
        Catch ex As Exception

        End Try

        Return result

    End Function

    ''' <summary>
    ''' Performs the same mapping as getMarketBetdaq for the valrenia client, but its metadata table
    ''' is always empty. No runner therefore matches metadata, and hasSilks stays False. Every
    ''' active name with a numeric first word goes through the cloth-number rewrite, and withdrawn
    ''' runners are looked up by selection id text.
    ''' </summary>
    Private Function getMarketValrenia(ByVal marketId As String, ByVal ausMarket As Boolean, ByVal locale As String, ByVal timeout As Integer) As GetMarketResp

        Dim j As Integer
        Dim result As New GetMarketResp
        Dim resultString As String
        Dim marketInfo As valrenia.GetMarketInformationResponse
        Dim market As New Market
        Dim horseRacingPlaceMarket As Boolean
        Dim metaData As Hashtable
        Dim cloth As String
        Dim name As String
        Dim countBack As Integer
        Dim runnerName As String
        Dim runners() As Runner
        Dim removedRunners() As Runner
        Dim runnerCount As Integer
        Dim removedRunnerCount As Integer

        Try

            marketInfo = getValreniaMarketInformation(marketId, timeout)

            If IsNothing(marketInfo) Then
                result.errorCode = GetMarketErrorEnum.API_ERROR
            End If

            If Not IsNothing(marketInfo) Then
                'market info
                resultString = marketInfo.ReturnStatus.Description
                Select Case resultString
                    Case "Success"
                    Case "MarketDoesNotExist"
                        GoTo marketError
                    Case Else
                        GoTo exitMarketValrenia
                End Select

                horseRacingPlaceMarket = (InStr(marketInfo.Markets(0).Name, "Place Market") <> 0 And Not IsNothing(marketInfo.Markets(0).RaceGrade))

                ' Because this table is empty, every ContainsKey check below returns False.
                metaData = New Hashtable

                If marketInfo.Markets(0).RaceGrade <> "" And marketInfo.Markets(0).NumberOfWinningSelections = 1 Then
                    market.bspMarket = True
                Else
                    market.bspMarket = False
                End If

                market.completeMarketId = marketInfo.Markets(0).Id & ""
                market.countryISO3 = ""
                market.discountAllowed = False
                market.eventType = ""
                market.eventTypeId = 0
                market.hasSilks = False
                market.interval = 0
                market.licenceId = 0
                market.marketBaseRate = 0
                market.marketDescription = ""
                market.marketDescriptionHasDate = False
                market.marketDisplayTime = marketInfo.Markets(0).StartTime
                market.marketId = marketInfo.Markets(0).Id
                Select Case marketInfo.Markets(0).Status
                    Case 1
                        market.marketStatus = MarketStatusEnum.INACTIVE
                    Case 2
                        market.marketStatus = MarketStatusEnum.ACTIVE
                    Case 3
                        market.marketStatus = MarketStatusEnum.SUSPENDED
                    Case 4, 6
                        market.marketStatus = MarketStatusEnum.CLOSED
                End Select
                market.marketTime = marketInfo.Markets(0).StartTime
                market.marketType = MarketTypeEnum.O
                market.menuPath = Nothing
                market.name = marketInfo.Markets(0).Name
                market.numberOfWinners = marketInfo.Markets(0).NumberOfWinningSelections
                market.parentEventId = 0
                market.runnersMayBeAdded = False
                market.turnInPlay = marketInfo.Markets(0).IsInRunningAllowed
                market.unit = ""
                ReDim runners(-1)
                ReDim removedRunners(-1)
                runnerCount = -1
                removedRunnerCount = -1

                For j = 0 To marketInfo.Markets(0).Selections.Length - 1
                    If marketInfo.Markets(0).Selections(j).Status <> 4 Then
                        runnerCount = runnerCount + 1
                        ReDim Preserve runners(runnerCount)
                        runners(runnerCount) = New Runner
                        runners(runnerCount).handicap = 0
                        runners(runnerCount).name = Trim(marketInfo.Markets(0).Selections(j).Name)
                        name = normaliseHorseName(runners(runnerCount).name)
                        If metaData.ContainsKey(name) Then
                            runners(runnerCount).metaData = metaData.Item(name)
                            If runners(runnerCount).metaData.ContainsKey("COLOURS_FILENAME") Then
                                market.hasSilks = True
                                'need to split out any cloth number
                                runnerName = runners(runnerCount).name
                                countBack = InStr(runnerName, " ")
                                If countBack <> 0 Then
                                    cloth = Mid(runnerName, 1, countBack - 1)
                                    If IsNumeric(cloth) Then
                                        runners(runnerCount).metaData.Add("CLOTH_NUMBER_ALPHA", cloth)
                                        runners(runnerCount).name = Mid(runnerName, countBack + 1)
                                    End If
                                End If

                            End If
                        Else
                            runnerName = runners(runnerCount).name
                            countBack = InStr(runnerName, " ")
                            ' There is no FORECAST check in this branch, so any active name with a
                            ' numeric first word is rewritten, for example "7 Blue Star" to "7.
                            ' Blue Star".
                            If countBack <> 0 Then
                                cloth = Mid(runnerName, 1, countBack - 1)
                                If IsNumeric(cloth) Then
                                    runners(runnerCount).metaData = New Hashtable
                                    runners(runnerCount).metaData.Add("CLOTH_NUMBER_ALPHA", cloth)
                                    runners(runnerCount).name = cloth & ". " & Mid(runnerName, countBack + 1)
                                Else
                                    runners(runnerCount).metaData = Nothing
                                End If
                            End If
                        End If
                        runners(runnerCount).selectionId = marketInfo.Markets(0).Selections(j).Id
                    Else
                        removedRunnerCount = removedRunnerCount + 1
                        ReDim Preserve removedRunners(removedRunnerCount)
                        removedRunners(removedRunnerCount) = New Runner
                        removedRunners(removedRunnerCount).handicap = 0
                        removedRunners(removedRunnerCount).name = Trim(marketInfo.Markets(0).Selections(j).Name)
                        ' The key is the selection id as text, so id 42 is looked up as "42". With
                        ' the empty table this always falls through to Nothing metadata.
                        If metaData.ContainsKey(marketInfo.Markets(0).Selections(j).Id.ToString) Then
                            removedRunners(removedRunnerCount).metaData = metaData.Item(marketInfo.Markets(0).Selections(j).Id.ToString)
                            If removedRunners(removedRunnerCount).metaData.ContainsKey("COLOURS_FILENAME") Then
                                market.hasSilks = True
                                runnerName = removedRunners(removedRunnerCount).name
                                countBack = InStr(runnerName, " ")
                                If countBack <> 0 Then
                                    cloth = Mid(runnerName, 1, countBack - 1)
                                    If IsNumeric(cloth) Then
                                        removedRunners(removedRunnerCount).metaData.Add("CLOTH_NUMBER_ALPHA", cloth)
                                        removedRunners(removedRunnerCount).name = Mid(runnerName, countBack + 1)
                                    End If
                                End If
                            End If
                        Else
                            removedRunners(removedRunnerCount).metaData = Nothing
                        End If
                        removedRunners(removedRunnerCount).selectionId = marketInfo.Markets(0).Selections(j).Id

                    End If

                Next
                market.runners = runners
                market.removedRunners = removedRunners
                result.market = market
                ' This jump skips the marketError block, which would otherwise replace the mapped
                ' market with a closed, empty one.
                GoTo exitMarketValrenia

marketError:
                ' Reached only from MarketDoesNotExist, and returns a CLOSED market with
                ' zero-length runner arrays.
                market.marketStatus = MarketStatusEnum.CLOSED
                Dim run(-1) As Runner
                Dim removed(-1) As Runner
                market.runners = run
                market.removedRunners = removed
                result.market = market
            End If

' Any exception in the mapping is swallowed here, and result is returned with whatever was set
' before the failure.
exitMarketValrenia:
        Catch ex As Exception

        End Try

        Return result

    End Function

End Class
