' Fetches market data for a batch of market ids from the exchange's REST betting API and turns it
' into one GetMarketResp per requested id, in the same order as the input. getMarketsBetfair makes
' two POST calls through doPostData. listMarketBook supplies status, market flags and per-runner
' status; listMarketCatalogue supplies descriptions, event data, and runner names and metadata.
' Both replies are decoded with JSON.JSON.JsonDecode and indexed by their prefixed market id so
' each requested id can pair its book and catalogue entries. Runner metadata is then adjusted to
' carry cloth numbers and silk file names, and any failure is logged through logDiagnostic and
' reported in errorCode.
Imports System.Security.Cryptography.X509Certificates
Imports System.Threading
Imports System.Web
Partial Public Class exchAPI
    Private Function getMarketsBetfair(marketId() As String, Optional ByVal ausMarket As Boolean = False,
                                       Optional ByVal locale As String = "", Optional ByVal timeout As Integer = 0) As GetMarketResp()
        ' Sized to the number of requested ids, and filled by index r in input order, so slot i
        ' always answers marketId(i).
        Dim mrArr(marketId.Length - 1) As GetMarketResp
        ' Holds the raw text of the latest response with a label, so the catch block can log the
        ' reply that was being parsed when something failed.
        Dim pd As String = ""
        ' Index of the response currently being built; it stays -1 until the first market is
        ' started, which lets the catch block fall back to slot 0.
        Dim r As Integer = -1
        Try
            Dim response As String
            ' Runners are keyed by selectionId, an underscore and handicap joined as strings,
            ' built identically from book and catalogue entries so the two sources match up.
            Dim runnerAttrCol As New Hashtable()
            Dim removedRunnerAttrCol As New Hashtable()
            Dim silksIdx As String
            Dim marketDetail As ArrayList
            Dim marketCatalogue As ArrayList
            Dim ctr, ctr1 As Integer
            Dim tFiltr As String
            Dim r1 As Integer
            Dim rArr() As Runner
            Dim rrArr() As Runner
            Dim selections As String
            Dim mDetail As Hashtable
            Dim mCat As Hashtable
            ' Keyed by the marketId strings exactly as the API returns them, which include the
            ' "1." prefix added below.
            Dim marketCatalogueDict As New Hashtable
            Dim marketDetailDict As New Hashtable
            selections = ""
            r = -1
            For Each mId As String In marketId
                selections = selections & """1." & mId & ""","
            Next
            selections = Mid(selections, 1, Len(selections) - 1)
            ' The locale value is inserted into the JSON verbatim.
            tFiltr = "{""marketIds"":[" & selections & "],""locale"":""" & locale & """}"
            response = doPostData("https://api.betfair.com/exchange/betting/rest/v1.0/listMarketBook/", tFiltr, timeout, True, False, Nothing, "")
            pd = "listMarketBook: " & response
            ' Decodes to a list of tables, one per market the book call found.
            marketDetail = JSON.JSON.JsonDecode(response)
            For Each mDetail In marketDetail
                ' Hashtable.Add throws on a repeated key, so a duplicated market id ends up in the
                ' catch block.
                marketDetailDict.Add(mDetail("marketId"), mDetail)
            Next
            ' The projection asks for the catalogue sections that the ACTIVE/SUSPENDED branch
            ' reads: event, event type, description, runner names and runner metadata.
            tFiltr = "{""filter"":{""marketIds"":" & "[" & selections & "]" & "},""marketProjection"":[" &
                    """COMPETITION""," &
                    """EVENT""," &
                    """EVENT_TYPE""," &
                    """MARKET_START_TIME""," &
                    """MARKET_DESCRIPTION""," &
                    """RUNNER_DESCRIPTION""," &
                    """RUNNER_METADATA""" & "]," &
                    """maxResults"":""1000""," &
                    """locale"":""" & locale & """" & "}"
            response = doPostData("https://api.betfair.com/exchange/betting/rest/v1.0/listMarketCatalogue/", tFiltr, timeout, True, False, Nothing, "")
            pd = "listMarketCatalogue" & response
            marketCatalogue = JSON.JSON.JsonDecode(response)
            For Each mCat In marketCatalogue
                marketCatalogueDict.Add(mCat("marketId"), mCat)
            Next
            ' If the book returned no markets, only slot 0 is filled, as a CLOSED market with
            ' empty runner arrays; any other slots stay Nothing.
            If marketDetail.Count >= 1 Then
                For Each mktId As String In marketId
                    ' A Hashtable lookup on a missing key gives Nothing, so an id absent from the
                    ' book makes the status read throw, and the catch block marks that slot.
                    mDetail = marketDetailDict("1." & mktId)
                    mCat = marketCatalogueDict("1." & mktId)
                    ' Fresh empty arrays per market, so runners never carry over from the previous
                    ' id.
                    rArr = {}
                    rrArr = {}
                    r = r + 1
                    mrArr(r) = New GetMarketResp
                    mrArr(r).market = New Market
                    Dim theStatus As String
                    theStatus = mDetail("status").ToString
                    ' The API's OPEN maps to ACTIVE; a status not listed here leaves marketStatus
                    ' at its default.
                    Select Case theStatus
                        Case "INACTIVE"
                            mrArr(r).market.marketStatus = MarketStatusEnum.INACTIVE
                        Case "OPEN"
                            mrArr(r).market.marketStatus = MarketStatusEnum.ACTIVE
                        Case "SUSPENDED"
                            mrArr(r).market.marketStatus = MarketStatusEnum.SUSPENDED
                        Case "CLOSED"
                            mrArr(r).market.marketStatus = MarketStatusEnum.CLOSED
                    End Select
                    mrArr(r).market.crossMatching = CBool(mDetail("crossMatching"))
                    mrArr(r).market.numberOfWinners = CInt(mDetail("numberOfWinners"))
                    mrArr(r).market.unit = CStr(mDetail("betDelay"))
                    ' Mid from position 3 drops the "1." prefix, e.g. "1.123456" becomes 123456.
                    mrArr(r).market.marketId = CInt(Mid(CStr(mDetail("marketId")), 3))
                    ' These two collections are reused across markets, so they must be emptied
                    ' before each one.
                    runnerAttrCol.Clear()
                    removedRunnerAttrCol.Clear()
                    ' Only ACTIVE and REMOVED runners are recorded; runners with any other status
                    ' end up in neither output array.
                    For ctr = 0 To mDetail("runners").count - 1
                        If mDetail("runners")(ctr)("status") = "ACTIVE" Then
                            runnerAttrCol.Add(mDetail("runners")(ctr)("selectionId") & "_" & mDetail("runners")(ctr)("handicap"), mDetail("runners")(ctr))
                        End If
                        If mDetail("runners")(ctr)("status") = "REMOVED" Then
                            removedRunnerAttrCol.Add(mDetail("runners")(ctr)("selectionId") & "_" & mDetail("runners")(ctr)("handicap"), mDetail("runners")(ctr))
                        End If
                    Next
                    ' Catalogue fields and runners are filled only for ACTIVE or SUSPENDED
                    ' markets; other markets keep empty runner arrays and default description
                    ' fields.
                    If (mrArr(r).market.marketStatus = MarketStatusEnum.ACTIVE) Or (mrArr(r).market.marketStatus = MarketStatusEnum.SUSPENDED) Then
                        mrArr(r).market.turnInPlay = CBool(mCat("description")("turnInPlayEnabled"))
                        mrArr(r).market.bspMarket = CBool(mCat("description")("bspMarket"))
                        mrArr(r).market.discountAllowed = CBool(mCat("description")("discountAllowed"))
                        mrArr(r).market.completeMarketId = CStr(mCat("marketId"))
                        mrArr(r).market.eventTypeId = CInt(mCat("eventType")("id"))
                        mrArr(r).market.eventType = CStr(mCat("eventType")("name"))
                        mrArr(r).market.marketBaseRate = CSng(mCat("description")("marketBaseRate"))
                        mrArr(r).market.marketDescription = CStr(mCat("description")("rules"))
                        mrArr(r).market.marketDisplayTime = CDate(mCat("description")("marketTime"))
                        mrArr(r).market.marketSuspendTime = CDate(mCat("description")("suspendTime"))
                        mrArr(r).market.marketTime = CDate(mCat("description")("marketTime"))
                        ' ODDS and FIXED_ODDS both map to O and both Asian handicap variants map
                        ' to A; an unlisted betting type leaves marketType at its default.
                        Select Case mCat("description")("bettingType").ToString
                            Case "ODDS"
                                mrArr(r).market.marketType = MarketTypeEnum.O
                            Case "LINE"
                                mrArr(r).market.marketType = MarketTypeEnum.L
                            Case "RANGE"
                                mrArr(r).market.marketType = MarketTypeEnum.R
                            Case "ASIAN_HANDICAP_DOUBLE_LINE", "ASIAN_HANDICAP_SINGLE_LINE"
                                mrArr(r).market.marketType = MarketTypeEnum.A
                            Case "FIXED_ODDS"
                                mrArr(r).market.marketType = MarketTypeEnum.O
                        End Select
                        ' Line range data is present only for some markets; without it, the four
                        ' fields are set to zero or an empty string.
                        If CBool(mCat("description").containsKey("lineRangeInfo")) Then
                            mrArr(r).market.minUnitValue = CDec(mCat("description")("lineRangeInfo")("minUnitValue"))
                            mrArr(r).market.maxUnitValue = CDec(mCat("description")("lineRangeInfo")("maxUnitValue"))
                            mrArr(r).market.interval = CDec(mCat("description")("lineRangeInfo")("interval"))
                            mrArr(r).market.marketUnit = CStr(mCat("description")("lineRangeInfo")("marketUnit"))
                        Else
                            mrArr(r).market.minUnitValue = 0
                            mrArr(r).market.maxUnitValue = 0
                            mrArr(r).market.interval = 0
                            mrArr(r).market.marketUnit = ""
                        End If
                        ' Builds a path of the form \countryCode\eventName, e.g. "GB" and "Evening
                        ' Card" give "\GB\Evening Card".
                        mrArr(r).market.menuPath = CStr("\" & mCat("event")("countryCode") & "\" & mCat("event")("name"))
                        mrArr(r).market.name = CStr(mCat("marketName"))
                        mrArr(r).market.parentEventId = 0
                        mrArr(r).market.timezone = CStr(mCat("event")("timezone"))
                        ' r1 and ctr1 are the last filled indices of rArr and rrArr; -1 means the
                        ' array is still empty.
                        r1 = -1
                        ctr1 = -1
                        ' Walks the catalogue's runner list, so both output arrays follow
                        ' catalogue order, not book order.
                        For ctr = 0 To mCat("runners").count - 1
                            If runnerAttrCol.ContainsKey(mCat("runners")(ctr)("selectionId") & "_" & mCat("runners")(ctr)("handicap")) Then
                                r1 = r1 + 1
                                ' Grows the array by one element per kept runner, keeping earlier
                                ' entries.
                                ReDim Preserve rArr(r1)
                                rArr(r1) = New Runner
                                rArr(r1).handicap = CDbl(mCat("runners")(ctr)("handicap"))
                                rArr(r1).name = CStr(mCat("runners")(ctr)("runnerName"))
                                rArr(r1).selectionId = CInt(mCat("runners")(ctr)("selectionId"))
                                rArr(r1).metaData = mCat("runners")(ctr)("metadata")
                                ' When CLOTH_NUMBER has a value and CLOTH_NUMBER_ALPHA is missing
                                ' or Nothing, the number is copied across; ContainsKey decides
                                ' between overwrite and Add, since Add throws on an existing key.
                                If (Not IsNothing(rArr(r1).metaData)) AndAlso
                            ((Not IsNothing(rArr(r1).metaData("CLOTH_NUMBER"))) And
                            IsNothing(rArr(r1).metaData("CLOTH_NUMBER_ALPHA"))) Then
                                    If rArr(r1).metaData.ContainsKey("CLOTH_NUMBER_ALPHA") Then
                                        rArr(r1).metaData("CLOTH_NUMBER_ALPHA") = rArr(r1).metaData("CLOTH_NUMBER")
                                    Else
                                        rArr(r1).metaData.Add("CLOTH_NUMBER_ALPHA", rArr(r1).metaData("CLOTH_NUMBER"))
                                    End If
                                End If
                                If (Not IsNothing(rArr(r1).metaData)) Then
                                    ' For event type "7" with no cloth number at all, the number
                                    ' is taken from a leading "N." token in the runner name, e.g.
                                    ' "12. Runner" gives "12"; any other name gives an empty
                                    ' string.
                                    If (IsNothing(rArr(r1).metaData("CLOTH_NUMBER")) And IsNothing(rArr(r1).metaData("CLOTH_NUMBER_ALPHA"))) And
                                (mCat("eventType")("id") = "7") Then
                                        Dim cName() As String = Split(rArr(r1).name, " ")
                                        If IsNumeric(Mid(cName(0), 1, 1)) And Right(cName(0), 1) = "." Then
                                            silksIdx = Mid(cName(0), 1, Len(cName(0)) - 1)
                                        Else
                                            silksIdx = ""
                                        End If
                                        If rArr(r1).metaData.ContainsKey("CLOTH_NUMBER_ALPHA") Then
                                            rArr(r1).metaData("CLOTH_NUMBER_ALPHA") = silksIdx
                                        Else
                                            rArr(r1).metaData.Add("CLOTH_NUMBER_ALPHA", silksIdx)
                                        End If
                                    End If
                                    ' For event type "4339" in GB, the silk file name is "GB_GH_"
                                    ' plus the name's first character, used only when that
                                    ' character is numeric and the second is a dot, e.g. "5.
                                    ' Runner" gives "GB_GH_5".
                                    If (mCat("eventType")("id") = "4339") And (mCat("event")("countryCode") = "GB") Then
                                        mrArr(r).market.hasSilks = True
                                        If (Mid(rArr(r1).name, 2, 1) = ".") And IsNumeric(Mid(rArr(r1).name, 1, 1)) Then
                                            silksIdx = Mid(rArr(r1).name, 1, 1)
                                        Else
                                            silksIdx = ""
                                        End If
                                        If rArr(r1).metaData.ContainsKey("COLOURS_FILENAME") Then
                                            rArr(r1).metaData("COLOURS_FILENAME") = "GB_GH_" & silksIdx
                                        Else
                                            rArr(r1).metaData.Add("COLOURS_FILENAME", "GB_GH_" & silksIdx)
                                        End If
                                    End If
                                End If
                                ' Runs after the adjustments above, so a file name set by the GB
                                ' branch also counts here; any non-null COLOURS_FILENAME marks the
                                ' market as having silks.
                                If (Not IsNothing(rArr(r1).metaData)) Then
                                    If (Not IsNothing(rArr(r1).metaData("COLOURS_FILENAME"))) Then
                                        mrArr(r).market.hasSilks = True
                                        ' US markets of event type "7" get a "USA__" prefix on the
                                        ' supplied file name.
                                        If ((mCat("event")("countryCode") = "US") And (mCat("eventType")("id") = "7")) Then
                                            rArr(r1).metaData("COLOURS_FILENAME") = "USA__" & rArr(r1).metaData("COLOURS_FILENAME")
                                        End If
                                    ElseIf (rArr(r1).metaData.ContainsKey("COLOURS_FILENAME")) And (mCat("event")("countryCode") = "US") And (mCat("eventType")("id") = "7") Then
                                        rArr(r1).metaData("COLOURS_FILENAME") = "USA__saddle_" & rArr(r1).metaData("CLOTH_NUMBER_ALPHA").ToString() & ".gif"
                                        mrArr(r).market.hasSilks = True
                                    End If
                                End If
                            End If
                            ' A removed selection is added only once, even if the catalogue lists
                            ' it under several handicaps.
                            If removedRunnerAttrCol.ContainsKey(mCat("runners")(ctr)("selectionId") & "_" & mCat("runners")(ctr)("handicap")) Then
                                Dim rFound As Boolean
                                rFound = False
                                ' Skips the scan while rrArr is still empty.
                                If ctr1 >= 0 Then
                                    For ctr2 = 0 To rrArr.Length - 1
                                        ' Matches on selectionId alone; handicap is ignored for
                                        ' removed runners.
                                        If rrArr(ctr2).selectionId = mCat("runners")(ctr)("selectionId") Then
                                            rFound = True
                                            Exit For
                                        End If
                                    Next
                                End If
                                If rFound = False Then
                                    ctr1 = ctr1 + 1
                                    ReDim Preserve rrArr(ctr1)
                                    rrArr(ctr1) = New Runner
                                    rrArr(ctr1).handicap = CDbl(mCat("runners")(ctr)("handicap"))
                                    rrArr(ctr1).name = CStr(mCat("runners")(ctr)("runnerName"))
                                    rrArr(ctr1).selectionId = CInt(mCat("runners")(ctr)("selectionId"))
                                    rrArr(ctr1).metaData = mCat("runners")(ctr)("metadata")
                                End If
                            End If
                        Next
                    End If
                    ' Assigned for every market, so non-active markets return empty arrays rather
                    ' than Nothing.
                    mrArr(r).market.runners = rArr
                    mrArr(r).market.removedRunners = rrArr
                    ' Set last, so a failure part-way through a market leaves errorCode unset for
                    ' the catch block to overwrite.
                    mrArr(r).errorCode = GetMarketErrorEnum.OK
                Next
            Else
                rArr = {}
                rrArr = {}
                mrArr(0) = New GetMarketResp
                mrArr(0).market = New Market
                mrArr(0).errorCode = GetMarketErrorEnum.OK
                mrArr(0).market.marketStatus = MarketStatusEnum.CLOSED
                mrArr(0).market.runners = rArr
                mrArr(0).market.removedRunners = rrArr
            End If
        Catch ex As Exception
            ' Only the slot being filled (slot 0 if none was started) is replaced, with no market
            ' attached. Slots already filled before the failure keep their data, so callers must
            ' check errorCode before reading market.
            Dim failIdx As Integer = If(r >= 0, r, 0)
            mrArr(failIdx) = New GetMarketResp
            mrArr(failIdx).errorCode = GetMarketErrorEnum.API_ERROR
            ' Logs the exception first, then the labelled raw reply kept in pd, which shows which
            ' of the two calls was being processed.
            logDiagnostic(Nothing, "getMarket error: " & ex.ToString, Nothing)
            logDiagnostic(Nothing, "JSON response: " & pd, Nothing)
        End Try

        ' The array may hold Nothing entries for slots that were never reached.
        Return mrArr
    End Function
End Class
