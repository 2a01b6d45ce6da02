Imports System.Net

''' <summary>
''' Talks to the exchange's website pages rather than a documented interface. Each method fetches
''' HTML, script or JSON text over HTTP, finds marker strings such as p.m_M( or skeletonString, and
''' splits the text between parentheses or quotes into positional fields. Requests carry the session
''' token from exchAPI as an ssoid cookie. Results come back either as return values or in the
''' public fields eventItems, marketItems, marketPrices and totalMatched.
''' </summary>
Public Class BetfairWeb

    ''' <summary>
    ''' Menu entry returned by getActiveEventTypes, which sets id and name, and by
    ''' getActiveCouponTypes, which also sets sport and exchangeId.
    ''' </summary>
    Public Structure BetfairEvent
        Public id As Integer
        Public name As String
        Public sport As String
        Public exchangeId As Integer
    End Structure
    ''' <summary>
    ''' Event row that getEvents puts into eventItems; only eventId, eventTypeId and eventName are
    ''' set there.
    ''' </summary>
    Public Structure BFEvent
        Public eventId As Integer
        Public eventName As String
        Public eventTypeId As Integer
        Public menuLevel As Integer
        Public orderIndex As Integer
        Public timezone As String
    End Structure
    ''' <summary>
    ''' getMarket sets O for pages that contain a p.m_M( call and A for the other branch.
    ''' </summary>
    Public Enum MarketTypeEnum
        O
        L
        R
        A
        NOT_APPLICABLE
    End Enum
    ''' <summary>
    ''' Market row that getEvents puts into marketItems; startTime is derived from the HH:MM prefix
    ''' of the menu name.
    ''' </summary>
    Public Structure MarketSummary
        Public marketId As Integer
        Public marketName As String
        Public eventTypeId As Integer
        Public menuLevel As Integer
        Public orderIndex As Integer
        Public startTime As Date
        Public timezone As String
        Public exchangeId As Integer
        Public venue As String
    End Structure
  ''' <summary>
  ''' One bet request passed to backLaySelection; every bet in one call is sent with the marketId
  ''' and marketType of the first element.
  ''' </summary>
  Public Structure bet
    Public handicap As Double
    Public betType As BetTypeEnum
    Public marketId As Integer
    Public price As Decimal
    Public selectionId As Integer
    Public size As Decimal
    Public marketType As String
  End Structure
  ''' <summary>
  ''' Input to placeUpdateBet: oldPrice and oldSize go out as Odds and Stakes, and newPrice and
  ''' newSize go out as NewOdds and NewStakes.
  ''' </summary>
  Public Structure updateBet
    Public betId As Long
    Public betType As BetTypeEnum
    Public selectionId As Integer
    Public marketId As Integer
    Public handicap As Double
    Public marketType As String
    Public newPrice As Decimal
    Public newSize As Decimal
    Public oldPrice As Decimal
    Public oldSize As Decimal
  End Structure
  ''' <summary>
  ''' Result of placeUpdateBet; newBetId, newPrice and newSize come from the first make_myBet( call
  ''' in the response.
  ''' </summary>
  Public Structure updateBetResult
    Public betId As Long
    Public newBetId As Long
    Public newPrice As Decimal
    Public newSize As Decimal
    Public resultCode As Object
    Public sizeCancelled As Decimal
    Public success As Boolean
  End Structure
  ''' <summary>
  ''' Per-bet result of placeCancelBets, where sizeMatched is the bet's stake minus sizeCancelled.
  ''' </summary>
  Public Structure cancelBetResult
    Public betId As Long
    Public resultCode As Object
    Public sizeCancelled As Decimal
    Public sizeMatched As Decimal
    Public success As Boolean
  End Structure
  ''' <summary>
  ''' Shape of a bet to cancel; placeCancelBets reads its members from each element by name through
  ''' late binding.
  ''' </summary>
  Public Structure cancelBet
    Public betId As Integer
    Public marketId As Integer
    Public handicap As Double
    Public selecId As Integer
    Public betType As String
    Public odds As Decimal
    Public stake As Decimal
    Public marketType As String
  End Structure
  ''' <summary>
  ''' Per-bet outcome of backLaySelection and getBet; resultCode holds the error text from the
  ''' response, or "" on success.
  ''' </summary>
  Public Structure betResult
    Public success As Boolean
    Public betId As Long
    Public newBetId As Long
    Public sizeMatched As Decimal
    Public averagePriceMatched As Decimal
    Public resultCode As Object
  End Structure
  ''' <summary>
  ''' Runner of a non-Asian market; getMarket fills in only name and selectionId.
  ''' </summary>
  Public Structure runner
    Dim name As String
    Dim selectionId As Integer
    Dim asianLineId As Integer
    Dim handicap As Double
  End Structure
  ''' <summary>
  ''' Returned by getMarket. Both parse branches assume today's date for marketTime. runners is
  ''' filled, and numberOfWinners and bspMarket are read, only when a p.m_M( call exists.
  ''' </summary>
  Public Structure marketDetails
    Dim name As String
    Dim menuPath As String
    Dim marketDescription As String
    Dim marketDisplayTime As Date
    Dim marketTime As Date
    Dim marketBaseRate As Single
    Dim marketType As MarketTypeEnum
    Dim eventTypeId As Integer
    Dim marketId As Integer
    Dim runners() As runner
    Dim numberOfWinners As Integer
    Dim bspMarket As Boolean
    Dim marketStatus As MarketStatusEnum
  End Structure
  ''' <summary>
  ''' Fields parsed from one bet script response by getBetResponse; cancelledAmount is set only for
  ''' the make_myBet shape.
  ''' </summary>
  Public Structure betResponse
    Dim betRef As String
    Dim matchedOdds As Decimal
    Dim matchedStake As Decimal
    Dim errorMsg As String
    Dim cancelledAmount As Decimal
  End Structure
  ''' <summary>
  ''' Parallel arrays from getMultiBetResponse, each sized to the count passed in and indexed by
  ''' order of appearance in the response.
  ''' </summary>
  Public Structure multiBetResponse
    Dim betRef() As String
    Dim newBetRef() As String
    Dim matchedOdds() As Decimal
    Dim matchedStake() As Decimal
    Dim errorMsg() As String
    Dim cancelledAmount() As Decimal
  End Structure
    ''' <summary>
    ''' A current bet as built by getCurrentBets and getCurrentAsianBets; both set handicap to 0.
    ''' </summary>
    Public Structure muBet
        Dim asianLineId As Integer
        Dim betId As Long
        Dim betStatus As BetStatusEnum
        Dim betType As BetTypeEnum
        Dim handicap As Decimal
        Dim marketId As Long
        Dim matchedDate As Date
        Dim placedDate As Date
        Dim price As Decimal
        Dim selectionId As Integer
        Dim size As Decimal
        Dim betCategoryType As BetCategoryTypeEnum
        Dim betPersistenceType As BetPersistenceTypeEnum
        Dim bspLiability As Decimal
    End Structure
  ''' <summary>
  ''' Rebuilt from scratch by each getEvents call and left Nothing when no event matches.
  ''' </summary>
  Public eventItems() As BFEvent
  ''' <summary>
  ''' Rebuilt from scratch by each getEvents call and left Nothing when no market matches.
  ''' </summary>
  Public marketItems() As MarketSummary
  ''' <summary>
  ''' Latest price snapshot as one string in the tilde, pipe and colon layout built by
  ''' getMarketPricesCompressed or getMarketPricesCompressedOld; set to "" whenever a fetch fails.
  ''' </summary>
  Public marketPrices As String
  Public placeMarketPrices As String
  Public headers As String
  ''' <summary>
  ''' Total money matched from the last getMarketPricesCompressed call. It is the second ;-separated
  ''' piece of totalMoneyMatched with commas removed.
  ''' </summary>
  Public totalMatched As Decimal
  Public Shared invalidPassword As Boolean = False

  ''' <summary>
  ''' Cache key for marketInfo: getMarketPricesCompressed calls getMarket only when the requested
  ''' market differs from this one, so market details are fetched once per market switch.
  ''' </summary>
  Private lastMarketId As Integer
  Private marketInfo As marketDetails
  ''' <summary>
  ''' Asian handicap lookup keyed by a Double from Val. getHandicaps writes it and
  ''' getMarketPricesCompressed reads it with a Double runner id, so the key types must stay Double
  ''' for lookups to hit. Each getMarket call replaces it with a new table.
  ''' </summary>
  Private handicaps As Hashtable

  ''' <summary>
  ''' Formats to two decimals and turns a comma decimal separator into a dot, so the value posts the
  ''' same under any culture. The 0.00 pattern adds no thousands separator, so only the decimal mark
  ''' is swapped. Example: 2.5 gives 2.50 under either separator.
  ''' </summary>
  Private Function fix2(n As Decimal) As String
    Dim s As String

    s = Replace(Format(n, "0.00"), ",", ".")

    Return s

  End Function
  ''' <summary>
  ''' Opens a GET with 5-second connect and read timeouts and hands back the raw response stream,
  ''' which the caller must close. On any failure the exception is logged and Nothing is returned.
  ''' </summary>
  Public Function getFile(url As String, domain As String) As IO.Stream
    Dim http As System.Net.HttpWebRequest
    Try
      http = WebRequest.Create(url)
      http.Timeout = 5000
      http.ReadWriteTimeout = 5000
      Dim httpResponse As System.Net.HttpWebResponse = http.GetResponse

      Return httpResponse.GetResponseStream

    Catch ex As Exception
      logDiagnostic(Nothing, ex.ToString, Nothing)
    End Try

    Return Nothing

  End Function
  ''' <summary>
  ''' Fetches a page as text, sending a browser user agent and the session token as the ssoid cookie
  ''' for the exchange's sports domain; timeOut applies to both connect and read. Only WebException
  ''' is caught, logged and turned into "", so callers treat "" as a failed fetch; other exceptions
  ''' reach the caller.
  ''' </summary>
  Public Function getPage(url As String, expired As Boolean, Optional timeOut As Integer = 20000) As String

    Dim http As System.Net.HttpWebRequest
    Try

      http = WebRequest.Create(url)
      http.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1)"
      http.CookieContainer = New Net.CookieContainer

      Dim httpResponse As HttpWebResponse
      Dim searchPageResponseCookies As New CookieCollection
      searchPageResponseCookies.Add(New System.Net.Cookie("ssoid", exchAPI.exchSessionToken, "/", "sports.betfair.com"))
      http.CookieContainer.Add(searchPageResponseCookies)
      http.Timeout = timeOut
      http.ReadWriteTimeout = timeOut
      httpResponse = http.GetResponse()

      ' The reader and response are closed once the whole body is read, which releases the
      ' connection for the next request.
      Dim reader As IO.StreamReader = _
  New IO.StreamReader(httpResponse.GetResponseStream())
      Dim page As String
      page = reader.ReadToEnd
      reader.Close()
      httpResponse.Close()
      Return page
    Catch except As WebException
      logDiagnostic(Nothing, except.ToString, Nothing)
      Return ""

    End Try

  End Function
  ''' <summary>
  ''' Reads the menu page's skeletonString value. Records are split on | and fields on ~, and a
  ''' record whose field 1 is 0 is a top-level entry with its id in field 0 and its name in field 2;
  ''' Coupons is left out. Because items starts as a one-element array, a page with no matches
  ''' returns one default entry rather than an empty array.
  ''' </summary>
  Public Function getActiveEventTypes() As BetfairEvent()
    Dim t As String
    Dim s, e, i As Integer
    Dim page() As String
    Dim pageItems() As String
    Dim items() As BetfairEvent
    Dim itemCount As Integer = -1
    ReDim items(0)

    Try

      t = getPage("https://uk.site.sports.betfair.com/Menu.do?timeZone=Europe/London&region=GBR_IRL&locale=en&brand=betfair", False)

      ' InStr gives 0 when the marker is missing, and comparing an Integer with Nothing tests
      ' against 0, so the test below means the marker was found.
      s = InStr(t, "skeletonString")
      If Not s = Nothing Then

        ' The value text begins 18 characters after the marker's first character and runs to the
        ' next double quote.
        s += 18
        e = InStr(s, t, """")

        t = Mid(t, s, e - s)
        page = Split(t, "|")

        For i = 0 To page.Length - 1
          pageItems = Split(page(i), "~")
          If pageItems.Length >= 3 Then
            If pageItems(1) = "0" Then
              If Not pageItems(2) = "Coupons" Then
                itemCount += 1
                ' ReDim Preserve grows the array one slot per match; the first match fills the
                ' placeholder slot 0.
                ReDim Preserve items(itemCount)
                items(itemCount).id = pageItems(0)
                items(itemCount).name = pageItems(2)
              End If
            End If
          End If
        Next i

      End If

    Catch ex As Exception
      ' Errors show a message and still return whatever was collected before the failure.
      MsgBox("Error loading markets. Please try again.")
    End Try

    getActiveEventTypes = items

  End Function
  ''' <summary>
  ''' Builds the coupon list in two passes over one menu page. The skeleton pass maps sport ids to
  ''' names (field 2 is 0, key in field 1, name in field 3) and maps each Coupons child to its
  ''' parent (key in field 1, parent in field 2). The market pass then resolves each record whose
  ''' field 0 is 2 through both tables and keeps it only if a sport name is found. Example: sports
  ''' 10→Soccer and events 55→10 turn market record 2~123~55~Name into id 123 with sport Soccer.
  ''' </summary>
  Public Function getActiveCouponTypes() As BetfairEvent()
    Dim t As String
    Dim s, e, i As Integer
    Dim page() As String
    Dim pageItems() As String
    Dim items() As BetfairEvent = Nothing
    Dim itemCount As Integer = -1
    Dim sports As New HashTable()
    Dim events As New HashTable()

    Try

      t = getPage("https://uk.site.sports.betfair.com/Menu.do?timeZone=Europe/London&region=GBR_IRL&locale=en&brand=betfair", False)

      s = InStr(t, "skeletonString")
      If Not s = Nothing Then
        s += 18
        e = InStr(s, t, """")

        page = Split(Mid(t, s, e - s), "|")
        For i = 0 To page.Length - 1
          pageItems = Split(page(i), "~")
          If pageItems.Length >= 4 Then
            If pageItems(2) = "0" Then
              If Not pageItems(3) = "Coupons" Then
                If Not sports.Contains(pageItems(1)) Then
                  sports.Add(pageItems(1), pageItems(3))
                End If
              End If
            Else
              If pageItems(3) = "Coupons" Then
                If Not events.Contains(pageItems(1)) Then
                  events.Add(pageItems(1), pageItems(2))
                End If
              End If
            End If
          End If
        Next i
      End If

      ' The second value follows this 36-character marker; skipping 38 characters lands on its
      ' text, which ends at the next double quote.
      s = InStr(t, "var myMeatString = myMarketsString +")
      If Not s = Nothing Then
        s += 38
        e = InStr(s, t, """")

        page = Split(Mid(t, s, e - s), "|")
        For i = 0 To page.Length - 1
          pageItems = Split(page(i), "~")
          If pageItems.Length >= 3 Then
            Dim eventId As String

            If pageItems(0) = "2" Then
              ' Indexing a Hashtable returns Nothing for a missing key, so an unknown parent falls
              ' through to an empty sportId rather than throwing.
              eventId = events(pageItems(2))

              Dim sportId As String

              If Not IsNothing(eventId) Then
                sportId = sports(eventId)
              Else
                sportId = ""
              End If

              If IsNothing(sportId) Then
                sportId = ""
              End If
              If Not sportId = "" Then
                itemCount += 1
                ReDim Preserve items(itemCount)
                items(itemCount).id = pageItems(1)
                items(itemCount).name = pageItems(3)
                items(itemCount).sport = sportId
                ' Val reads the leading number of field 10 and gives 0 for non-numeric text.
                items(itemCount).exchangeId = Val(pageItems(10))

              End If
            End If
          End If
        Next i
      End If

    Catch exp As Exception
      ' Any failure is logged and returns Nothing, discarding the partial list.
      logDiagnostic(Nothing, "Error fetching coupon markets: " + exp.ToString, Nothing)
      Return Nothing
    End Try

    getActiveCouponTypes = items

  End Function
  ''' <summary>
  ''' Refreshes marketItems from the menu nodes of eventType and eventItems from the main menu,
  ''' giving every market the supplied venue. Both arrays are cleared first, so after an error they
  ''' hold only what was parsed before it.
  ''' </summary>
  Public Sub getEvents(eventType As Integer, venue As String)

    Dim t As String
    Dim n, s, e, i As Integer
    Dim eventCount As Integer = -1
    Dim page() As String
    Dim pageItems() As String
    Dim itemCount As Integer = -1
    Dim eventName As String
    Dim dInfo As DateTime
    Dim prevInfo As DateTime
    Dim firstMarket As Boolean
    Dim dayCount As Byte = 0

    Try
      Me.marketItems = Nothing
      Me.eventItems = Nothing
      t = getPage("https://uk.site.sports.betfair.com/menu/LoadMenuNodesAction.do?sReturnPath=parent.frames['menu']&method=getMenuEvents&menuNodeId=" & eventType & "&strArrayName=allSkeletonArray&iParentID=" & eventType & "&layerName=allMarketsTreeContainer&strMenuPathArrayName=allPathArray&menuPathLayer=menuParents1&locale=en", False)

      ' The meatArray value starts 13 characters after the marker and ends at the next single
      ' quote.
      s = InStr(t, "meatArray =") + 13
      e = InStr(s, t, "'")
      t = Mid(t, s, e - s)

      page = Split(t, "|")
      firstMarket = True

      ' The final split piece, the text after the last |, is not processed.
      For n = 0 To page.Length - 2
        pageItems = Split(page(n), "~")
        If Not pageItems(2) = "Coupons" Then
          itemCount += 1
          ReDim Preserve Me.marketItems(itemCount)
          Me.marketItems(itemCount).marketId = pageItems(0)
          Me.marketItems(itemCount).eventTypeId = pageItems(1)
          ' A name with a colon at position 3 starts with an HH:MM time, and the first five
          ' characters are dropped from the stored name. Example: 14:30 Ascot is stored from
          ' position 6 on, as " Ascot" with its leading space.
          If Mid(pageItems(2), 3, 1) = ":" Then
            Me.marketItems(itemCount).marketName = Mid(pageItems(2), 6, Len(pageItems(2)) - 5)
          Else
            Me.marketItems(itemCount).marketName = pageItems(2)
          End If
          Me.marketItems(itemCount).menuLevel = pageItems(3)
          Me.marketItems(itemCount).venue = venue
          eventName = Mid(pageItems(2), 1, 5)
          If Mid(eventName, 3, 1) = ":" Then
            ' The start time is today's date at the HH:MM prefix, or midnight when the name has no
            ' time.
            dInfo = CDate(DateSerial(Now.Year, Now.Month, Now.Day) & " " & TimeSerial(Mid(eventName, 1, 2), Mid(eventName, 4, 2), 0))
          Else
            dInfo = CDate(DateSerial(Now.Year, Now.Month, Now.Day) & " " & TimeSerial(0, 0, 0))
          End If
          ' Markets are listed in time order across days. dayCount moves each time forward by
          ' whole days, and a time earlier than the previous one means the list has passed
          ' midnight, so dayCount grows and stays grown. Example: 21:00, 23:30, 00:15 give today
          ' 21:00 and today 23:30; then 00:15 is below 23:30, so it becomes tomorrow 00:15 and
          ' every later market also gains a day.
          dInfo = DateAdd(DateInterval.Day, dayCount, dInfo)
          ' firstMarket stops the first row from being compared against the unset prevInfo.
          If (prevInfo > dInfo) And Not firstMarket Then
            dayCount += CByte(1)
            dInfo = DateAdd(DateInterval.Day, 1, dInfo)
          End If
          prevInfo = dInfo
          Me.marketItems(itemCount).startTime = dInfo
          firstMarket = False
        End If
      Next n

      t = getPage("https://uk.site.sports.betfair.com/Menu.do?timeZone=Europe/London&region=GBR_IRL&locale=en&brand=betfair", False)

      s = InStr(t, "skeletonString")
      If Not s = Nothing Then

        s += 18
        e = InStr(s, t, """")

        t = Mid(t, s, e - s)
        page = Split(t, "|")

        For i = 0 To page.Length - 1
          pageItems = Split(page(i), "~")
          If pageItems.Length >= 3 Then
            If Not pageItems(1) = "0" Then
              ' Keeps only child events of the requested type; the comparison converts the string
              ' field to match the Integer eventType.
              If Not pageItems(2) = "Coupons" And pageItems(1) = eventType Then
                eventCount += 1
                ReDim Preserve Me.eventItems(eventCount)
                Me.eventItems(eventCount).eventId = pageItems(0)
                Me.eventItems(eventCount).eventTypeId = pageItems(1)
                Me.eventItems(eventCount).eventName = pageItems(2)
              End If
            End If
          End If
        Next i

      End If

    Catch ex As Exception
      MsgBox(ex.ToString)
    End Try

  End Sub
  ''' <summary>
  ''' Lets positional arguments be split on commas by blanking the commas inside single-quoted text.
  ''' Each single quote flips inQuotes, and commas seen while it is set become spaces. Example:
  ''' 1,'a,b',2 becomes 1,'a b',2, which splits into three fields. The Mid assignment writes the
  ''' character in place in the local copy of s.
  ''' </summary>
  Private Function removeCommas(s As String) As String
    Dim inQuotes As Boolean = False
    Dim i, x As Integer

    x = Len(s)
    For i = 1 To x
      If Mid(s, i, 1) = "'" Then
        inQuotes = Not inQuotes
      End If
      If inQuotes Then
        If Mid(s, i, 1) = "," Then
          Mid(s, i, 1) = " "
        End If
      End If
    Next i

    Return s
  End Function

  ''' <summary>
  ''' Loads the initial market page and parses it in one of two shapes. With a p.m_M( call it reads
  ''' the market fields by position and collects runners from p.m_ER( calls when any exist,
  ''' otherwise from p.m_R( calls. Without that call the market is treated as Asian: getHandicaps
  ''' fills handicaps, and a p.m_AM( call supplies the same header fields, with the base rate at
  ''' index 18 rather than 17. If neither call is present the result is an empty market of type A.
  ''' </summary>
  Public Function getMarket(marketId As Integer) As marketDetails

    Dim s, e As Integer
    Dim t As String
    Dim params() As String
    Dim runnerData As String
    Dim m As marketDetails = Nothing

    ' Reset here so handicaps from a previous market never carry over to this one; only the Asian
    ' branch refills the table.
    handicaps = New Hashtable()

    t = getPage("https://uk.site.sports.betfair.com/betting/InitialMarketDataAction.do?mi=" & marketId & "&origin=LHM", False)

    s = InStr(t, "p.m_M(")
    If Not s = Nothing Then

      s += 6
      e = InStr(s, t, ");")

      ' The arguments run from after the opening parenthesis to the next );, and quoted commas are
      ' blanked first so the indexes stay stable.
      params = Split(removeCommas(Mid(t, s, e - s)), ",")

      m.marketId = params(0)
      runnerData = Mid(params(1), 2, Len(params(1)) - 2)

      Dim pos As Integer

      ' The name follows the time prefix, and pos lands four characters past the colon. Example:
      ' in 14:30 Ascot the colon is at 3, so pos is 7 and the name is Ascot. Without a colon InStr
      ' gives 0 and the name starts at character 4.
      pos = InStr(runnerData, ":") + 4
      m.name = Mid(runnerData, pos, Len(runnerData) - pos + 1)

      Dim t2 As String

      ' Characters 2 to 6 of the quoted field are read as HH:MM and combined with today's date, so
      ' a market on another day still gets today's date.
      t2 = Mid(params(6), 2, 5)
      m.marketDisplayTime = CDate(DateSerial(Now.Year, Now.Month, Now.Day) & " " & TimeSerial(Mid(t2, 1, 2), Mid(t2, 4, 2), 0))
      m.marketTime = m.marketDisplayTime
      ' The quotes around the description are dropped and <br> tags become line feeds.
      params(2) = Mid(params(2), 2, Len(params(2)) - 2)
      params(2) = Replace(params(2), "<br>", vbLf)
      m.marketDescription = params(2)
      m.marketType = MarketTypeEnum.O
      m.marketBaseRate = CType(getVal(params(17)), Single)
      m.numberOfWinners = Val(params(10))
      ' InStr returns a position, so any non-zero value counts as true; a page with silk images is
      ' tagged as event type 7 with a \GB\ menu path.
      If InStr(t, "/SilkColours/") Then
        m.menuPath = "\GB\" & m.name
        m.eventTypeId = 7
      End If
      m.bspMarket = (params(25) = "true")
      m.marketStatus = MarketStatusEnum.ACTIVE

      Dim i As Integer = -1
      Dim s1 As String
      ' p.m_ER( calls take precedence: if even one is on the page, p.m_R( calls are ignored.
      s = InStr(t, "p.m_ER(")
      If s Then
        s1 = "p.m_ER("
      Else
        s1 = "p.m_R("
      End If
      s = 1
      ' Each pass searches from just after the previous call's name, so the same call is not read
      ' twice; the loop ends when InStr returns 0.
      Do
        s = InStr(s, t, s1)
        If Not s = Nothing Then
          s += s1.Length
          e = InStr(s, t, ");")

          params = Split(removeCommas(Mid(t, s, e - s)), ",")

          i += 1
          ' runners grows by one slot per call; field 3 is the quoted name and field 1 the
          ' selection id.
          ReDim Preserve m.runners(i)
          m.runners(i).name = Replace(params(3), "'", "")
          m.runners(i).selectionId = params(1)

        End If
      Loop Until s = Nothing

    Else
      m.marketType = MarketTypeEnum.A
      getHandicaps(t)
      s = InStr(t, "p.m_AM(")
      If Not s = Nothing Then
        s += 7
        e = InStr(s, t, ");")

        params = Split(removeCommas(Mid(t, s, e - s)), ",")

        m.marketId = params(0)
        runnerData = Mid(params(1), 2, Len(params(1)) - 2)

        Dim pos As Integer

        pos = InStr(runnerData, ":") + 4
        m.name = Mid(runnerData, pos, Len(runnerData) - pos + 1)

        Dim t2 As String

        t2 = Mid(params(6), 2, 5)
        m.marketDisplayTime = CDate(DateSerial(Now.Year, Now.Month, Now.Day) & " " & TimeSerial(Mid(t2, 1, 2), Mid(t2, 4, 2), 0))
        m.marketTime = m.marketDisplayTime
        params(2) = Mid(params(2), 2, Len(params(2)) - 2)
        params(2) = Replace(params(2), "<br>", vbLf)
        m.marketDescription = params(2)

        If InStr(t, "/SilkColours/") Then
          m.menuPath = "\GB\" & m.name
          m.eventTypeId = 7
        End If
        m.marketBaseRate = CType(getVal(params(18)), Single)

      End If

    End If

    Return m

  End Function
  ''' <summary>
  ''' Maps the first argument of each p.m_AR( call, passed through Val so the key is a Double, to
  ''' its seventh argument in handicaps. Arguments end at the first ) rather than at );. A repeated
  ''' first argument makes Hashtable.Add throw, and the exception passes up through getMarket. Each
  ''' search resumes from the closing parenthesis of the previous call.
  ''' </summary>
  Private Sub getHandicaps(t As String)
    Dim s, e As Integer
    Dim params() As String
    Dim ds As String

    e = 1
    Do
      s = InStr(e, t, "p.m_AR(")
      If Not s = Nothing Then
        s += 7
        e = InStr(s, t, ")")
        ds = Mid(t, s, e - s)

        params = Split(removeCommas(ds), ",")

        handicaps.Add(Val(params(0)), params(6))
      End If
    Loop Until s = Nothing

  End Sub
  ''' <summary>
  ''' Skips a leading while( guard by starting after the first semicolon. It then starts at
  ''' whichever of { or [ comes first when both are present and decodes the rest with
  ''' JSON.JSON.JsonDecode. Callers walk the result as key/value entries for objects and as indexed
  ''' lists for arrays.
  ''' </summary>
  Private Function parseJson(t As String) As Object
    Dim s As Integer

    s = InStr(t, "while(")
    If s Then
      s = InStr(t, ";")
    Else
      s = 1
    End If

    If InStr(s, t, "{") > InStr(s, t, "[") Then
      s = InStr(s, t, "[")
    Else
      s = InStr(s, t, "{")
    End If
    t = Mid(t, s, Len(t) - s + 1)
    Return JSON.JSON.JsonDecode(t)
  End Function
  ''' <summary>
  ''' Rebuilds marketPrices from the JSON partial market data and returns the round-trip time of the
  ''' request in milliseconds, or -1 on an empty page or any error. The header carries status, bet
  ''' delay, number of winners and base rate. Each runner then lists its best back offers tagged L
  ''' and its best lay offers tagged B, with 1-based levels. Market details come from getMarket only
  ''' when marketId changes, so numberOfWinners, the base rate and handicaps describe the market
  ''' loaded last.
  ''' </summary>
  Public Function getMarketPricesCompressed(marketId As Integer) As Long
    Dim price, size As Double

    Try
      Dim duration As TimeSpan
      Dim t As String
      Dim s1 As String = ""
      Dim s2 As String = ""
      Dim i, level, total As Integer
      Dim t1, t2 As Date
      Dim upd As Object
      Dim runnerId As Double
      Dim runnerName As String
      Dim p As System.Text.StringBuilder = New System.Text.StringBuilder()
      Dim runnerHashtable As Hashtable = New Hashtable()
      Dim entry, priceEntry As DictionaryEntry

      ' lastMarketId is set once getMarket returns, so even an empty result stays cached until a
      ' different market is requested.
      If marketId <> lastMarketId Then
        marketInfo = getMarket(marketId)
      End If
      lastMarketId = marketId

      t1 = Now
      ' prevcache carries the current millisecond time so each request URL differs; t1 and t2
      ' bracket only the fetch, not the parsing.
      t = getPage("https://uk.site.sports.betfair.com/betting/api/json/getPartialMarketData.do?mi=" & marketId & "&prevcache=" & unix_time(), False, My.Settings.pricesTimeout)
      t2 = Now
      If t = "" Then
        marketPrices = ""
        Return -1
      End If

      upd = parseJson(t)
      Dim updates As ArrayList

      ' Status codes map A to ACTIVE, P to SUSPENDED, and N or any other code to CLOSED.
      For Each entry In upd("marketupdates")
        Select Case entry.Key.ToString
          Case "status"
            Select Case entry.Value.ToString
              Case "A"
                s1 = "ACTIVE"
              Case "P"
                s1 = "SUSPENDED"
              Case "N"
                s1 = "CLOSED"
              Case Else
                s1 = "CLOSED"
            End Select
          Case "betDelay"
            s2 = Format(entry.Value, "0")
          Case "totalMoneyMatched"
            ' The value holds several ;-separated pieces; the second one, with thousands commas
            ' removed, is the total.
            Dim s5() As String = Split(entry.Value, ";")

            Me.totalMatched = getVal(Replace(s5(1), ",", ""))

        End Select
      Next

      ' Header fields in order: market id, currency GBP, status, bet delay, number of winners, an
      ' empty field, true, the base rate to one decimal and a fixed run of zeros, closed by :
      ' before the first runner.
      p.Append(marketId.ToString() + "~GBP~" + s1 + "~" + s2 + "~" + marketInfo.numberOfWinners.ToString() + "~~true~" + Format(marketInfo.marketBaseRate, "0.0") + "~0000000000000~:")

      ' runnerHashtable maps each runner's runnerId to its selectionId; despite its name,
      ' runnerName below receives that selectionId.
      For i = 0 To CInt(upd("runners").count - 1)
        runnerHashtable.Add(upd("runners").item(i)("runnerId"), upd("runners").item(i)("selectionId"))
      Next

      updates = CType(upd("runnerprices"), ArrayList)
      total = updates.Count

      For i = 0 To total - 1
        runnerId = CDbl(updates(i)("runnerId"))
        runnerName = runnerHashtable(runnerId)
        ' Each runner opens with its selection id, its position i in runnerprices, the handicap
        ' looked up by runnerId, fixed zero fields and false, then |. The handicaps lookup works
        ' because runnerId is a Double, the same key type that getHandicaps stored.
        p.Append(runnerName & "~" & i & "~0.00~0.00~" & handicaps(runnerId) & "~0.00~false|")
        Dim s6, s7 As String

        s6 = ""
        s7 = ""

        For Each entry In updates(i)
          Select Case entry.Key.ToString
            Case "bestBacks"
              ' A level whose price is 0 adds nothing. Example: bestBacks [{price 2.5, size 10},
              ' {price 2.4, size 3}] gives 2.5~10~L~1~2.4~3~L~2~.
              For level = 0 To entry.Value.count - 1
                For Each priceEntry In entry.Value.item(level)
                  Select Case priceEntry.Key.ToString
                    Case "price"
                      price = CDbl(priceEntry.Value)
                    Case "size"
                      size = CDbl(priceEntry.Value)
                  End Select
                Next

                If price <> 0 Then
                  s7 = s7 & price & "~" & size & "~L~" & level + 1 & "~"
                End If
              Next level
            Case "bestLays"
              For level = 0 To entry.Value.count - 1
                For Each priceEntry In entry.Value.item(level)
                  Select Case priceEntry.Key.ToString
                    Case "price"
                      price = CDbl(priceEntry.Value)
                    Case "size"
                      size = CDbl(priceEntry.Value)
                  End Select
                Next

                If price <> 0 Then
                  s6 = s6 & price & "~" & size & "~B~" & level + 1 & "~"
                End If
              Next level

          End Select
        Next
        ' Back levels come before the | and lay levels after it, whatever order the JSON keys
        ' arrived in.
        p.Append(s7 & "|" & s6)

        ' Runners are separated by :, with no separator after the last one.
        If i < total - 1 Then
          p.Append(":")
        End If
      Next

      duration = t2.Subtract(t1)
      ' The milliseconds of the TimeSpan are converted to Long for the return value.
      getMarketPricesCompressed = duration.TotalMilliseconds
      marketPrices = p.ToString
      Return duration.TotalMilliseconds
    Catch ex As Exception
      marketPrices = ""
      getMarketPricesCompressed = -1
    End Try

  End Function
  ''' <summary>
  ''' Builds the same marketPrices layout from the older script page. p.m_ReM( gives the market id,
  ''' a suspended flag in field 1 and the bet delay in field 7, while winners and base rate are
  ''' fixed at 1 and 5.0. Each p.m_rRM( call adds a runner numbered from 0 with up to three back
  ''' levels from argument pairs 8/9, 6/7 and 4/5 tagged L, then |, then up to three lay levels from
  ''' pairs 10/11, 12/13 and 14/15 tagged B. Fields equal to null are skipped, and the timing covers
  ''' only the fetch.
  ''' </summary>
  Public Function getMarketPricesCompressedOld(marketId As Integer) As Long
    Dim s, e As Integer
    Dim t, status, extra As String
    Dim params() As String
    Dim t1 As Date
    Dim duration As TimeSpan


    Try
      t1 = Now
      t = getPage("https://uk.site.sports.betfair.com/betting/LoadMarketDataAction.do?mi=" & marketId, False, My.Settings.pricesTimeout)
      If t = "" Then
        getMarketPricesCompressedOld = -1
        marketPrices = ""
        Return -1
      End If

      duration = Now.Subtract(t1)

      getMarketPricesCompressedOld = duration.TotalMilliseconds

      s = InStr(t, "p.m_ReM(") + 8
      e = InStr(s, t, ");")
      params = Split(removeCommas(Mid(t, s, e - s)), ",")
      If params(1) = "false" Then
        status = "ACTIVE"
      Else
        status = "SUSPENDED"
      End If
      extra = params(7)
      marketPrices = params(0) & "~GBP~" & status & "~" & extra & "~1~~true~5.0~0000000000000~:"

      s = 1
      Dim runnerId As Integer = -1
      Do
        s = InStr(s, t, "p.m_rRM(")
        If Not s = Nothing Then
          s += 8
          e = InStr(s, t, ");")

          Dim ds As String = removeCommas(Mid(t, s, e - s))
          params = Split(ds, ",")

          runnerId += 1
          marketPrices += params(0) & "~" & runnerId & "~0.00~0.00~~0.00~false|"
          If Not params(8) = "null" Then
            marketPrices += params(8) & "~" & params(9) & "~L~1~"
          End If

          If Not params(6) = "null" Then
            marketPrices += params(6) & "~" & params(7) & "~L~2~"
          End If

          If Not params(4) = "null" Then
            ' The | between the two sides is written exactly once per runner, whether or not the
            ' third back level exists.
            marketPrices += params(4) & "~" & params(5) & "~L~3~|"
          Else
            marketPrices += "|"
          End If

          If Not params(10) = "null" Then
            marketPrices += params(10) & "~" & params(11) & "~B~1~"
          End If

          If Not params(12) = "null" Then
            marketPrices += params(12) & "~" & params(13) & "~B~2~"
          End If

          If Not params(14) = "null" Then
            marketPrices += params(14) & "~" & params(15) & "~B~3~"
          End If

          marketPrices += ":"
        End If
      Loop Until s = Nothing

      ' Drops the final character, the : written after the last runner, or after the header when
      ' no runner was found.
      marketPrices = Mid(marketPrices, 1, Len(marketPrices) - 1)

    Catch ex As Exception
      getMarketPricesCompressedOld = -1
      marketPrices = ""
    End Try

  End Function
  ''' <summary>
  ''' Posts form-encoded data with the same ssoid cookie and browser user agent as getPage, using
  ''' 10-second timeouts, and returns the response body. A WebException is logged and leaves the
  ''' result as "", and any other exception also returns "", so callers cannot tell a failed post
  ''' from an empty reply.
  ''' </summary>
  Public Function doPostData(url As String, postData As String) As String
    Dim myHttpWebRequest As HttpWebRequest
    Dim myHttpWebResponse As HttpWebResponse
    Dim page As String = ""

    Try

      Try
        myHttpWebRequest = HttpWebRequest.Create(url)
        myHttpWebRequest.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1)"
        myHttpWebRequest.CookieContainer = New CookieContainer
        Dim searchPageResponseCookies As New CookieCollection
        searchPageResponseCookies.Add(New System.Net.Cookie("ssoid", exchAPI.exchSessionToken, "/", "sports.betfair.com"))

        myHttpWebRequest.CookieContainer.Add(searchPageResponseCookies)
        myHttpWebRequest.Timeout = 10000
        myHttpWebRequest.ReadWriteTimeout = 10000
        myHttpWebRequest.Method = "POST"
        myHttpWebRequest.ContentType = "application/x-www-form-urlencoded"

        Dim stOut As System.IO.StreamWriter = New System.IO.StreamWriter(myHttpWebRequest.GetRequestStream())
        stOut.Write(postData)
        stOut.Close()

        myHttpWebResponse = myHttpWebRequest.GetResponse()

        Dim reader As IO.StreamReader = _
    New IO.StreamReader(myHttpWebResponse.GetResponseStream())

        page = reader.ReadToEnd
        reader.Close()
        myHttpWebResponse.Close()


      Catch exp2 As System.Net.WebException
        logDiagnostic(Nothing, exp2.ToString, Nothing)
      End Try
      Return page
    Catch ex As Exception
      Return ""
    End Try

  End Function

  ''' <summary>
  ''' Reads one bet outcome from a response script, preferring a place.make_myBet( call over
  ''' make_betResult(. The make_myBet( arguments give the reference at 0, matched odds at 1, matched
  ''' stake at 2 and the error at 4, and the following place.make_betEditingResult( call supplies
  ''' cancelledAmount. Otherwise make_betResult( gives the error at 1, the reference at 3, odds at 4
  ''' and stake at 5. An error argument of null becomes "". Any failure returns a zeroed structure.
  ''' </summary>
  Private Function getBetResponse(s As String) As betResponse

    Try

      Dim p, e As Integer
      Dim params() As String
      Dim r As betResponse

      p = InStr(s, "place.make_myBet(")
      If p = Nothing Then
        p = InStr(s, "make_betResult(")
        If Not p = Nothing Then

          p = InStr(p, s, "(") + 1
          e = InStr(p, s, ")")
          params = Split(Mid(s, p, e - p), ",")

          If Not params(1) = "null" Then
            r.errorMsg = params(1)
          Else
            r.errorMsg = ""
          End If
          r.betRef = params(3)
          r.matchedOdds = Val(params(4))
          r.matchedStake = Val(params(5))
        End If

      Else

        p = InStr(p, s, "(") + 1
        e = InStr(p, s, ")")
        params = Split(Mid(s, p, e - p), ",")

        If Not params(4) = "null" Then
          r.errorMsg = params(4)
        Else
          r.errorMsg = ""
        End If
        r.betRef = params(0)
        r.matchedOdds = Val(params(1))
        r.matchedStake = Val(params(2))

        p = InStr(s, "place.make_betEditingResult")
        p = InStr(p, s, "(") + 1
        e = InStr(p, s, ")")
        params = Split(Mid(s, p, e - p), ",")

        Dim t As String

        ' The third space-separated word of argument 2 is the amount, and commas, £ and GBP are
        ' stripped before Val. Example: £1,250.00 becomes 1250.00, read as 1250.
        t = Split(params(2), " ")(2)
        t = Replace(t, ",", "")
        t = Replace(t, "£", "")
        t = Replace(t, "GBP", "")
        r.cancelledAmount = Val(t)

      End If
      getBetResponse = r
    Catch ex As Exception
      getBetResponse = Nothing
    End Try

  End Function
  ''' <summary>
  ''' Parses a multi-bet response into arrays sized betCount. Every make_betResult( call, in order,
  ''' fills errorMsg, betRef, matchedOdds and matchedStake at the next index. Up to betCount
  ''' make_myBet( calls, in order, then fill newBetRef and clear errorMsg at their index. Each
  ''' search resumes at the previous call's closing parenthesis. On any error the structure comes
  ''' back with Nothing arrays.
  ''' </summary>
  Private Function getMultiBetResponse(betCount As Byte, s As String) As multiBetResponse
    Try

      Dim p, e As Integer
      Dim params() As String
      Dim r As multiBetResponse

      ReDim r.betRef(betCount - 1)
      ReDim r.newBetRef(betCount - 1)
      ReDim r.cancelledAmount(betCount - 1)
      ReDim r.errorMsg(betCount - 1)
      ReDim r.matchedOdds(betCount - 1)
      ReDim r.matchedStake(betCount - 1)

      p = InStr(s, "make_betResult(")
      Dim i As Byte = 0
      While Not p = Nothing

        If Not p = Nothing Then

          p = InStr(p, s, "(") + 1
          e = InStr(p, s, ")")
          params = Split(Mid(s, p, e - p), ",")

          If Not params(1) = "null" Then
            r.errorMsg(i) = params(1)
          Else
            r.errorMsg(i) = ""
          End If
          r.betRef(i) = params(3)
          r.matchedOdds(i) = Val(params(4))
          r.matchedStake(i) = Val(params(5))
          i += 1

        End If

        p = InStr(e, s, "make_betResult(")
      End While

      p = InStr(s, "make_myBet(")
      i = 0
      While Not p = Nothing And i < betCount

        If Not p = Nothing Then

          p = InStr(p, s, "(") + 1
          e = InStr(p, s, ")")
          params = Split(Mid(s, p, e - p), ",")

          r.errorMsg(i) = ""
          r.newBetRef(i) = params(0)
          i += 1

        End If

        p = InStr(e, s, "make_myBet(")

      End While

      Return r

    Catch ex As Exception
      Return Nothing
    End Try

  End Function
  ''' <summary>
  ''' Reports a placed bet's average matched odds and matched size from its breakdown page; ref must
  ''' convert to Long or CLng throws.
  ''' </summary>
  Public Function getBet(ref As String) As betResult

    Dim r As betResult

    getMatchedOdds(ref, r.averagePriceMatched, r.sizeMatched)
    r.betId = CLng(ref)

    Return r

  End Function

  ''' <summary>
  ''' Scrapes the bet breakdown table and returns a weighted average through the ByRef arguments.
  ''' For each row it skips to the eighth GlobalTableCell marker and reads that cell's text into r,
  ''' then moves two markers on and reads mt. It sums r into totalStake and r*(mt-1) into rt, so the
  ''' odds are rt/totalStake+1. Example: rows of 10 at 3.0 and 10 at 2.0 give rt 30 and a total of
  ''' 20, so odds 2.5 and stake 20. A missing or unfinished page, no rows, or rt not above 0 give
  ''' zero for both.
  ''' </summary>
  Private Sub getMatchedOdds(ref As String, ByRef matchedOdds As Decimal, ByRef matchedStake As Decimal)
    Dim p, e, i As Integer
    Dim s As String
    Dim totalStake, rt As Decimal


    Try

      s = getPage("https://" & My.Settings.betfairWebServer & "/reporting/bethistory/LoadBetBreakdownAction.do?" & "betId=" & ref, False)

      If Not s = "" Then

        ' A body without </html> is treated as cut off and yields zeros.
        If InStr(s, "</html>") = 0 Then
          matchedOdds = New Decimal()
          matchedStake = New Decimal()
          Exit Sub
        End If

        Dim r As Decimal
        Dim mt As Decimal

        totalStake = 0
        rt = 0
        p = 1
        ' Rows continue while another GlobalTableCell follows the last </tr> reached.
        While Not InStr(p, s, "GlobalTableCell") = Nothing
          For i = 1 To 8
            p = InStr(p, s, "GlobalTableCell") + 1
          Next
          p = InStr(p, s, ">") + 1
          e = InStr(p, s, "<")
          r = Val(Mid(s, p, e - p))

          p = InStr(e, s, "GlobalTableCell")
          p = InStr(p + 1, s, "GlobalTableCell")
          p = InStr(p, s, ">") + 1
          e = InStr(p, s, "<")
          mt = Val(Mid(s, p, e - p))

          rt += (r * (mt - 1))

          totalStake += r

          p = InStr(e, s, "</tr>")

        End While

        If rt > 0 Then
          matchedOdds = (rt / totalStake) + 1
          matchedStake = totalStake
        Else
          matchedStake = New Decimal()
          matchedOdds = New Decimal()
        End If

      Else
        matchedOdds = New Decimal()
        matchedStake = New Decimal()

      End If

      Return
    Catch exp As Exception
      matchedOdds = New Decimal()
      matchedStake = New Decimal()
      Return
    End Try

  End Sub
  ''' <summary>
  ''' Places a batch of bets on one market, split by stake, and returns results in input order; any
  ''' exception returns Nothing. Bets of at least sessMinStake go out in one placeBets post at their
  ''' own price and size. Smaller bets take three posts. First they are placed at sessMinStake at
  ''' price 1000 for B or 1.01 otherwise. Next their stakes are edited to sessMinStake plus the
  ''' wanted size. A final post edits the new bets from the second reply to the wanted price and
  ''' size and cancels the original ids.
  ''' </summary>
  Public Function backLaySelection(placeBets() As bet) As Object()

    Try

      Dim params, winRef, AsianRef, response As String
      Dim winPrices, winSelections, winLayBacks, winStakes, winHandicaps As String
      Dim AsianStakes, AsianPrices, AsianLayBacks, AsianSelections, AsianHandicaps As String
      Dim i As Integer
      Dim betServer As String
      Dim layResponse, backResponse As multiBetResponse
      Dim newRef As String
      Dim results() As Object

      betServer = "uk.site.sports.betfair.com"

      AsianRef = ""
      winRef = ""

      AsianSelections = ""
      winSelections = ""

      AsianPrices = ""
      winPrices = ""

      winStakes = ""
      AsianStakes = ""

      AsianLayBacks = ""
      winLayBacks = ""

      AsianHandicaps = ""
      winHandicaps = ""
      layResponse = New multiBetResponse()
      backResponse = New multiBetResponse()

      For i = 0 To placeBets.Length - 1
        ' Despite the names, the Asian strings collect the bets at or above sessMinStake and the
        ' win strings collect the smaller ones. %7C is the URL-encoded | that ends each list
        ' entry.
        If placeBets(i).size >= sessMinStake Then
          AsianRef &= placeBets(i).betType.ToString() & "%7C"
          AsianSelections &= placeBets(i).selectionId & "%7C"
          AsianPrices &= placeBets(i).price & "%7C"
          AsianStakes &= placeBets(i).size & "%7C"
          AsianHandicaps &= placeBets(i).handicap & "%7C"
        Else
          winRef &= placeBets(i).betType.ToString() & "%7C"
          winSelections &= placeBets(i).selectionId & "%7C"
          If placeBets(i).betType = BetTypeEnum.B Then
            ' Small bets are first placed at sessMinStake, at price 1000 for B and 1.01 otherwise.
            winPrices &= "1000%7C"
          Else
            winPrices &= "1.01%7C"
          End If
          winStakes &= sessMinStake & "%7C"
          ' The second step's stake is sessMinStake plus the wanted size, formatted by fix2.
          ' Example: a minimum of 2 and a size of 0.5 give 2.50.
          winLayBacks &= Trim(fix2(sessMinStake + placeBets(i).size)) & "%7C"
          winHandicaps &= placeBets(i).handicap & "%7C"
        End If
      Next i

      If Not winRef = "" Then
        params = "BetIDs=" & _
        "&origin=placeBets&SelectionIDs=" & winSelections & _
           "&BidTypes=" & winRef & _
           "&Odds=" & winPrices & _
           "&NewOdds=" & _
           "&Stakes=" & winStakes & _
           "&NewStakes=" & _
           "&Modes=" & _
           "&SubEventIds=" & winHandicaps & _
           "&BetType=" & placeBets(0).marketType & _
           "&ei=" & placeBets(0).marketId & _
           "&iid=Standard" & _
           "&fa=pb" & _
           "&iCard=" & _
           "&placeBets_OddsLayProfitLiability=Liability"

        response = doPostData("https://" & betServer & "/betting/BetsManipulationAction.do", params)
        ' betCount is the length of the whole batch, so the arrays can be longer than the number
        ' of small bets; only the leading entries are filled.
        backResponse = getMultiBetResponse(CByte(placeBets.Length), response)

        Dim betIds, matchedMode, selectionIds, prices, stakes, layIds As String

        betIds = ""
        matchedMode = ""
        ' Every original bet reference is edited with mode M.
        For i = 0 To backResponse.betRef.Length - 1
          betIds &= backResponse.betRef(i) & "%7C"
          matchedMode &= "M%7C"
        Next i

        params = "BetIDs=" & betIds & _
    "&origin=myBets&SelectionIDs=" & winSelections & _
       "&BidTypes=" & winRef & _
       "&Odds=" & winPrices & _
       "&NewOdds=" & winPrices & _
       "&Stakes=" & winStakes & _
       "&NewStakes=" & winLayBacks & _
       "&Modes=" & matchedMode & _
       "&SubEventIds=" & winHandicaps & _
       "&BetType=" & placeBets(0).marketType & _
       "&ei=" & placeBets(0).marketId & _
       "&iid=Standard" & _
       "&fa=mb" & _
       "&iCard=" & _
       "&placeBets_OddsLayProfitLiability=Liability"

        response = doPostData("https://" & betServer & "/betting/BetsManipulationAction.do", params)
        backResponse = getMultiBetResponse(CByte(placeBets.Length), response)

        layIds = ""
        selectionIds = ""
        prices = ""
        stakes = ""
        ' Here selectionIds holds one C mode per bet, used to cancel the original ids in the next
        ' post, while layIds collects the references created by the edit.
        For i = 0 To backResponse.betRef.Length - 1
          layIds &= backResponse.newBetRef(i) & "%7C"
          selectionIds &= "C%7C"
        Next i
        For i = 0 To placeBets.Length - 1
          If placeBets(i).size < sessMinStake Then
            prices &= placeBets(i).price & "%7C"
            stakes &= placeBets(i).size & "%7C"
          End If
        Next i

        ' The lists are concatenated: first the new references with the wanted price and size
        ' under mode M, then the original references under the C modes. Each part must list the
        ' bets in the same order.
        params = "BetIDs=" & layIds & betIds & _
     "&origin=myBets&SelectionIDs=" & winSelections & winSelections & _
        "&BidTypes=" & winRef & winRef & _
        "&Odds=" & winPrices & winPrices & _
        "&NewOdds=" & prices & winPrices & _
        "&Stakes=" & stakes & winStakes & _
        "&NewStakes=" & stakes & winStakes & _
        "&Modes=" & matchedMode & selectionIds & _
        "&SubEventIds=" & winHandicaps & winHandicaps & _
        "&BetType=" & placeBets(0).marketType & _
        "&ei=" & placeBets(0).marketId & _
        "&iid=Standard" & _
        "&fa=mb" & _
        "&iCard=" & _
        "&placeBets_OddsLayProfitLiability=Liability"

        response = doPostData("https://" & betServer & "/betting/BetsManipulationAction.do", params)
        ' Only this third reply feeds the results of the small bets, through its newBetRef
        ' entries.
        layResponse = getMultiBetResponse(CByte(placeBets.Length), response)


      End If

      If Not AsianRef = "" Then

        params = "BetIDs=" & _
       "&origin=placeBets&SelectionIDs=" & AsianSelections & _
          "&BidTypes=" & AsianRef & _
          "&Odds=" & AsianPrices & _
          "&NewOdds=" & _
          "&Stakes=" & AsianStakes & _
          "&NewStakes=" & _
          "&Modes=" & _
          "&SubEventIds=" & AsianHandicaps & _
          "&BetType=" & placeBets(0).marketType & _
          "&ei=" & placeBets(0).marketId & _
          "&iid=Standard" & _
          "&fa=pb" & _
          "&iCard=" & _
          "&placeBets_OddsLayProfitLiability=Liability"

        response = doPostData("https://" & betServer & "/betting/BetsManipulationAction.do", params)
        backResponse = getMultiBetResponse(CByte(placeBets.Length), response)

      End If

      Dim x As Integer

      ReDim results(placeBets.Length - 1)

      ' x walks the reply arrays in step with one group of bets, so the nth small bet reads the
      ' nth reply entry.
      x = -1
      If Not IsNothing(layResponse) Then
        For i = 0 To results.Length - 1
          If placeBets(i).size < sessMinStake Then
            x += 1
            results(i) = New betResult()

            newRef = layResponse.newBetRef(x)
            ' A non-empty error marks the bet failed, with betId 0 and the error as resultCode;
            ' otherwise the matched odds and size come from getMatchedOdds on the new reference.
            If Not layResponse.errorMsg(x) = "" Then
              newRef = "0"

              results(i).betId = newRef
              results(i).success = False

              results(i).averagePriceMatched = 0
              results(i).newBetId = 0
              results(i).resultCode = layResponse.errorMsg(x)
              results(i).sizeMatched = 0

            Else
              Dim matchedOdds, matchedStake As Decimal

              getMatchedOdds(newRef, matchedOdds, matchedStake)

              results(i).betId = newRef
              results(i).success = True

              results(i).averagePriceMatched = matchedOdds
              results(i).newBetId = 0
              results(i).resultCode = ""
              results(i).sizeMatched = matchedStake

            End If

          End If
        Next
      End If

      x = -1
      If Not IsNothing(backResponse) Then
        For i = 0 To results.Length - 1
          If placeBets(i).size >= sessMinStake Then
            x += 1
            results(i) = New betResult()

            ' Large bets take betRef, matched odds and matched stake straight from the placeBets
            ' reply.
            newRef = backResponse.betRef(x)
            If Not backResponse.errorMsg(x) = "" Then
              newRef = "0"

              results(i).betId = newRef
              results(i).success = False

              results(i).averagePriceMatched = 0
              results(i).newBetId = 0
              results(i).resultCode = backResponse.errorMsg(x)
              results(i).sizeMatched = 0


            Else
              results(i).betId = newRef
              results(i).success = True

              results(i).averagePriceMatched = backResponse.matchedOdds(x)
              results(i).newBetId = 0
              results(i).resultCode = ""
              results(i).sizeMatched = backResponse.matchedStake(x)


            End If

          End If
        Next
      End If

      Return results

    Catch exp As Exception
      Return Nothing
    End Try

  End Function
  ''' <summary>
  ''' Cancels a batch of bets in one myBets post with mode C for each bet, reading members from each
  ''' Object by name at run time; all bets share the marketType and marketId of the first one. Each
  ''' place.make_betEditingResult( call in the reply, in order, gives the amount cancelled for the
  ''' matching bet, and sizeMatched is the stake minus that amount. No Try block surrounds the work,
  ''' so errors propagate.
  ''' </summary>
  Public Function placeCancelBets(bets() As Object) As Object()

    Dim betIds, selectionIds, prices, stakes, placeIds, modes, actualStakes As String
    Dim params, response As String

    Dim p, e, i As Integer
    Dim params2() As String
    Dim cancelled() As Object

    modes = ""
    ReDim cancelled(bets.Length - 1)

    betIds = ""
    selectionIds = ""

    prices = ""
    placeIds = ""
    stakes = ""
    actualStakes = ""

    For i = 0 To bets.Length - 1

      ' Despite the names, betIds collects each bet type, actualStakes each bet id and placeIds
      ' each asianLineid; they are sent as BidTypes, BetIDs and SubEventIds.
      betIds = betIds & bets(i).betType & "%7C"
      selectionIds = selectionIds & bets(i).selecId & "%7C"

      actualStakes = actualStakes & bets(i).betId & "%7C"
      prices = prices & bets(i).odds & "%7C"
      stakes = stakes & bets(i).stake & "%7C"
      modes = modes & "C%7C"
      placeIds = placeIds & bets(i).asianLineid & "%7C"
    Next i

    params = "BetIDs=" & actualStakes & _
    "&origin=myBets&SelectionIDs=" & selectionIds & _
       "&BidTypes=" & betIds & _
       "&Odds=" & prices & _
       "&NewOdds=" & prices & _
       "&Stakes=" & stakes & _
       "&NewStakes=" & stakes & _
       "&Modes=" & modes & _
       "&SubEventIds=" & placeIds & _
       "&BetType=" & bets(0).marketType & _
           "&ei=" & bets(0).marketId & _
        "&iid=Standard" & _
        "&fa=mb" & _
        "&iCard=" & _
       "&myBets_unmatched_oddsLayProfitLiability=Liability" & _
        "&myBets_matched_oddsLayProfitLiability=Liability"

    response = doPostData("https://" & My.Settings.betfairWebServer & "/betting/BetsManipulationAction.do", params)

    p = 1
    For i = 0 To bets.Length - 1
      cancelled(i) = New cancelBetResult

      p = InStr(p, response, "place.make_betEditingResult")
      If Not p = Nothing Then
        p = InStr(p, response, "(") + 1
        e = InStr(p, response, ")")
        params2 = Split(Mid(response, p, e - p), ",")
        Dim t As String

        t = Split(params2(2), " ")(2)
        t = Replace(t, ",", "")
        t = Replace(t, "£", "")
        t = Replace(t, "GBP", "")

        cancelled(i).sizeCancelled = getVal(t)
        cancelled(i).sizeMatched = bets(i).stake - cancelled(i).sizeCancelled

        cancelled(i).success = True
        cancelled(i).resultCode = ""
      Else
        ' Once a result call is missing, p jumps past the end, so every later bet also gets
        ' nothing cancelled, has its full stake counted as matched, and still reports success.
        p = Len(response) + 1
        cancelled(i).sizeCancelled = 0
        cancelled(i).sizeMatched = bets(i).stake
        cancelled(i).success = True
        cancelled(i).resultCode = ""

      End If

    Next i

    placeCancelBets = cancelled

  End Function

  ''' <summary>
  ''' Edits one bet, bet(0), with mode M, sending its old and new price and stake in one post; other
  ''' array elements are not read. A reply mentioning EXCEEDED_EXPOSURE returns a failed result
  ''' coded INSUFFICIENT FUNDS. Otherwise the first make_myBet( call gives the new bet id, price and
  ''' size, and sizeCancelled comes from getBetResponse. Any exception returns Nothing.
  ''' </summary>
  Public Function placeUpdateBet(bet() As updateBet) As Object()

    Dim params, response, ids As String
    Dim s, p As Integer
    Dim server As String = "uk.site.sports.betfair.com"

    Try
      ids = bet(0).handicap & "%7C"
      Dim betTypes As String
      betTypes = bet(0).betType.ToString() & "%7C"


      params = "BetIDs=" & bet(0).betId & _
              "&origin=myBets&SelectionIDs=" & bet(0).selectionId & _
                 "&BidTypes=" & betTypes & _
                 "&Odds=" & bet(0).oldPrice & "%7C" & _
                 "&NewOdds=" & bet(0).newPrice & _
                 "&Stakes=" & bet(0).oldSize & "%7C" & _
                 "&NewStakes=" & bet(0).newSize & _
                 "&Modes=" & "M%7C" & _
                 "&SubEventIds=" & ids & _
        "&BetType=" & bet(0).marketType & _
        "&ei=" & bet(0).marketId & _
        "&iid=Standard" & _
        "&fa=mb" & _
        "&iCard=" & _
        "&myBets_unmatched_oddsLayProfitLiability=Liability" & _
        "&myBets_matched_oddsLayProfitLiability=Liability"

      response = doPostData("https://" & server & "/betting/BetsManipulationAction.do", params)
      Dim Rupdate2() As String

      Dim bUIs(0) As Object

      bUIs(0) = New updateBetResult()

      If InStr(response, "EXCEEDED_EXPOSURE") Then
        bUIs(0).success = False
        bUIs(0).resultCode = "INSUFFICIENT FUNDS"
        bUIs(0).betId = 0
        Return bUIs
      End If

      p = InStr(response, "make_myBet")
      p = InStr(p, response, "(") + 1
      s = InStr(p, response, ")")

      Rupdate2 = Split(Mid(response, p, s - p), ",")

      bUIs(0).betId = bet(0).betId
      ' The string arguments convert implicitly to Long and Decimal when stored in the late-bound
      ' result.
      bUIs(0).newBetId = Rupdate2(0)
      bUIs(0).newPrice = Rupdate2(1)
      bUIs(0).newSize = Rupdate2(2)
      bUIs(0).sizeCancelled = getBetResponse(response).cancelledAmount

      bUIs(0).success = True

      Return bUIs
    Catch exp As Exception
      Return Nothing
    End Try

  End Function
  ''' <summary>
  ''' Milliseconds since the Unix epoch, taken on the local clock, as a whole-number string; used
  ''' only as the cache-busting prevcache value.
  ''' </summary>
  Private Function unix_time() As String
    Dim date_begin As Date
    Dim TimeDiff As Double
    date_begin = DateSerial(1970, 1, 1)
    TimeDiff = Now.Subtract(date_begin).TotalMilliseconds
    unix_time = TimeDiff.ToString("0")
  End Function
  ''' <summary>
  ''' Converts a millisecond count back to a local Date at whole-second precision: Val reads the
  ''' text, and Int drops the fraction after dividing by 1000. Example: 1500 gives one second past
  ''' the epoch.
  ''' </summary>
  Private Function fromUnixTime(t As String) As Date
    fromUnixTime = Nothing
    Dim date_begin As Date = DateSerial(1970, 1, 1)
    Return DateAdd(DateInterval.Second, Int(Val(t) / 1000), date_begin)
  End Function
  ''' <summary>
  ''' Returns the current bets on a market as boxed muBet values sorted by betsSorter; Asian markets
  ''' are handed to getCurrentAsianBets. Other markets use the JSON bets feed, a list of groups that
  ''' each hold a bets list; the bets are counted first to size the array and then filled key by
  ''' key. An empty page or a parse error returns Nothing, and no bets gives an empty array.
  ''' </summary>
  Public Function getCurrentBets(marketId As Integer, asianMarket As Boolean) As Object()

    If Not asianMarket Then

      Dim t As String
      Dim i As Integer
      Dim items As Object()

      t = getPage("https://" & My.Settings.betfairWebServer & "/betting/api/json/retrieveBets.do?mi=" & marketId & "&prevcache=" & unix_time(), False, My.Settings.betsTimeout)
      items = Nothing
      If t = "" Then
        Return Nothing
      End If

      Dim upd As Object
      Try
        Dim ec As Integer = -1
        Dim upd2 As DictionaryEntry
        upd = parseJson(t)
        Dim total As Integer = 0

        Dim j As Integer
        For i = 0 To upd.count - 1
          total += upd(i)("bets").count
        Next i


        ' ReDim to total - 1 gives an empty array when total is 0.
        ReDim items(total - 1)

        For i = 0 To upd.count - 1
          For j = 0 To upd(i)("bets").count - 1
            ec += 1
            items(ec) = New muBet()

            For Each upd2 In upd(i)("bets")(j)

              Select Case upd2.Key.ToString
                Case "betOID"
                  items(ec).betId = upd2.Value
                ' Both dates come from the same millisecond field.
                Case "dateMilliseconds"
                  items(ec).matchedDate = fromUnixTime(upd2.Value)
                  items(ec).placedDate = fromUnixTime(upd2.Value)
                Case "price"
                  items(ec).price = getVal(upd2.Value)
                Case "size"
                  items(ec).size = getVal(upd2.Value)
                Case "betCategoryType"
                  ' Values outside the listed codes leave the enum at its default.
                  Select Case upd2.Value.ToString
                    Case "NONE"
                      items(ec).betCategoryType = BetCategoryTypeEnum.NONE
                    Case "L"
                      items(ec).betCategoryType = BetCategoryTypeEnum.L
                    Case "E"
                      items(ec).betCategoryType = BetCategoryTypeEnum.E
                    Case "M"
                      items(ec).betCategoryType = BetCategoryTypeEnum.M
                  End Select
                Case "betPersistenceType"
                  Select Case upd2.Value.ToString
                    Case "NONE"
                      items(ec).betPersistenceType = BetPersistenceTypeEnum.NONE
                    Case "SP"
                      items(ec).betPersistenceType = BetPersistenceTypeEnum.SP
                    Case "IP"
                      items(ec).betPersistenceType = BetPersistenceTypeEnum.IP
                  End Select
                Case "bspLiability"
                  items(ec).bspLiability = getVal(upd2.Value)
                Case "asianLineId"
                  items(ec).asianLineId = getVal(upd2.Value)
                Case "marketId"
                  items(ec).marketId = upd2.Value
                Case "matched"
                  ' Any value other than false counts as matched.
                  If upd2.Value = "false" Then
                    items(ec).betStatus = BetStatusEnum.U
                  Else
                    items(ec).betStatus = BetStatusEnum.M
                  End If
                Case "betType"
                  If upd2.Value = "B" Then
                    items(ec).betType = BetTypeEnum.B
                  Else
                    items(ec).betType = BetTypeEnum.L
                  End If
                Case "selectionId"
                  items(ec).selectionId = upd2.Value

              End Select
            Next
            items(ec).handicap = 0
          Next
        Next
      Catch ex As Exception
        logDiagnostic(Nothing, ex.ToString, Nothing)
        Return Nothing
      End Try

      Array.Sort(items, New betsSorter())

      Return items
    Else
      Return getCurrentAsianBets(marketId)

    End If

  End Function
  ''' <summary>
  ''' Scrapes the older bets page, where each oRunner = call is followed by the oMyBet = calls for
  ''' that runner. It counts the bets to size the array, then walks the runners in order and, for
  ''' each one, takes the bets that appear before the next runner. Each bet inherits the runner's
  ''' selection id, its market id and its handicap, stored as asianLineId. Parse errors are logged
  ''' and return Nothing.
  ''' </summary>
  Public Function getCurrentAsianBets(marketId As Integer) As Object()

    Dim handicap, runnerName, selectionId As String
    Dim Rparams() As String
    Dim m, q, p, e As Integer
    Dim ended As Boolean
    Dim value(11)

    Dim server As String = "uk.site.sports.betfair.com"
    Dim t As String
    Dim items As Object() = Nothing

    t = getPage("https://" & server & "/betting/LoadBetsDataAction.do?mi=" & marketId & "&SO=BL&MB=on&AR=off&MBV=S&BI=on", False, 20000)

    Try

      p = 1
      Dim betCount As Integer = 0
      p = InStr(p, t, "oMyBet =")
      If Not p = Nothing Then
        ' Counting ends when InStr returns 0 and p becomes 1, which adds one extra count that is
        ' removed below. Example: markers at 10 and 50 give p values 11, 51, then 1, a count of 3
        ' and an array of 2.
        Do Until p = 1
          p = InStr(p, t, "oMyBet =") + 1
          betCount += 1
        Loop
      End If
      If betCount > 0 Then betCount = betCount - 1
      ReDim items(betCount - 1)

      q = 1
      ended = False

      m = 0

      Do

        p = InStr(q, t, "oRunner =")
        If Not p = Nothing Then
          e = InStr(p, t, "(") + 1
          q = InStr(e, t, ");")
          Rparams = Split(Mid(t, e, q - e), ",")
          runnerName = Mid(Rparams(3), 2, Len(Rparams(3)) - 2)
          selectionId = Rparams(1)
          ' marketId is overwritten with the third argument of the runner call and stored on each
          ' bet.
          marketId = Rparams(2)
          ' The handicap is the eighth argument and is read only when a runner call has exactly
          ' eight.
          If Rparams.Length = 8 Then
            handicap = Rparams(7)
          Else
            handicap = ""
          End If

          p = InStr(q, t, "oRunner =")
          e = InStr(q, t, "oMyBet =")
          ' Bets belong to this runner while the next oMyBet = comes before the next oRunner =, or
          ' no runner follows.
          Do While (p > e Or p = Nothing) And Not e = Nothing

            e = InStr(e, t, "(") + 1
            q = InStr(e, t, ")")
            Rparams = Split(Mid(t, e, q - e), ",")

            items(m) = New muBet()

            items(m).asianLineId = Val(handicap)

            items(m).betId = Val(Rparams(0))
            ' The status and type arguments are quoted, so their outer characters are removed
            ' before comparing with U and B.
            If Mid(Rparams(5), 2, Len(Rparams(5)) - 2) = "U" Then
              items(m).betStatus = BetStatusEnum.U
            Else
              items(m).betStatus = BetStatusEnum.M
            End If

            If Mid(Rparams(3), 2, Len(Rparams(3)) - 2) = "B" Then
              items(m).betType = BetTypeEnum.B
            Else
              items(m).betType = BetTypeEnum.L
            End If

            items(m).handicap = 0
            items(m).marketId = marketId

            ' The quoted date text is unwrapped and converted implicitly to Date for both fields.
            items(m).matchedDate = Mid(Rparams(7), 2, Len(Rparams(7)) - 2)
            items(m).placedDate = Mid(Rparams(7), 2, Len(Rparams(7)) - 2)


            items(m).price = getVal(Rparams(1))
            items(m).selectionId = selectionId
            items(m).size = getVal(Rparams(2))

            m += 1

            p = InStr(q, t, "oRunner =")
            e = InStr(q, t, "oMyBet =")

            If e = Nothing Then Exit Do


          Loop

        Else
          ended = True
        End If

      Loop Until ended


    Catch ex As Exception
      logDiagnostic(Nothing, ex.ToString, Nothing)
      Return Nothing
    End Try

    Array.Sort(items, New betsSorter())

    Return items


  End Function

End Class
