' Downloads race-card data for one greyhound race on a background thread, shows it on this
' control, and turns it into a per-trap rating and ladder price bands. The constructor turns the
' market's short track code into a full track name. Load starts the worker, which finds the race
' id in the day's card index and then parses best times, form and the betting forecast from the
' race card. Best times must be parsed before the forecast, because they fill the dog names that
' the forecast parser matches against. doUpdate then combines the per-trap arrays into ratings and
' raises ratingsCalculated and one updateLadderBands event per rated trap; UI writes from the
' worker go through Me.Invoke and happen only in the ladder layout.
Imports System.Threading
Imports System.Net
Imports System.IO
Public Class GreyhoundInfo

    ''' <summary>
    ''' Raised once per rated trap with that runner's selection id. backLowRisk is backSafe moved
    ''' 30% of the back tick gap toward backRisky, and backHighRisk is backRisky moved the other
    ''' way. layLowRisk is laySafe moved up, and p8 is layRisky moved down by 30% of the lay gap.
    ''' </summary>
    Event updateLadderBands(ByVal selecId As Integer, ByVal backSafe As Decimal, ByVal backRisky As Decimal, ByVal laySafe As Decimal, ByVal layRisky As Decimal, ByVal backLowRisk As Decimal, ByVal backHighRisk As Decimal, ByVal layLowRisk As Decimal, ByVal p8 As Decimal)
    ''' <summary>
    ''' Raised once, when ratings are first computed and ratingsOrder has been refilled.
    ''' </summary>
    Event ratingsCalculated()


    Dim startTime As DateTime
    
    Dim marketName As String

    ''' <summary>
    ''' Per-trap arrays where index 0 is trap 1; the parsers fill them in page order, so the card's
    ''' runner order defines the trap numbers.
    ''' </summary>
    Dim dogs(5) As String
    Dim dogId(5) As String
    Dim dogForm(5) As String
    Dim bestTimes(5) As Decimal    
    Dim rpForeCast(5) As Decimal
    ''' <summary>
    ''' Post pick with spaces removed and cut to five characters, e.g. "3-1-5"; calcPostPickRating
    ''' later splits it on "-".
    ''' </summary>
    Dim rpPostPick As String
    Dim raceId As String

    Dim ocURL As String
    Dim ocMarketId As String    
    Dim ocCount As Integer
    Dim ocFirstUpdate As Boolean
    Dim lastOCId As String        
    Dim imagesLoading As Boolean
    Dim imagesLoaded As Boolean
    Dim OCImagesLoaded As Boolean
    Dim OCImagesLoading As Boolean
    Dim controlCol As System.Drawing.Color
    Dim OCPricesUpdating As Boolean
    Dim RPPricesUpdating As Boolean
    Dim lastRPText As String
    Dim lastOCText As String
    Dim ratingCalcd As Boolean
    ''' <summary>
    ''' Filled by calcRating. Several methods re-sort it in place, so every reader sorts it with
    ''' dogSorter before indexing by trap.
    ''' </summary>
    Public dogRatings(5) As DogRating

    Dim tb As betfairTabPage
    Private Delegate Sub updateForecastDeleg(ByVal n As String, ByVal f As String)
    Private Delegate Sub updateBestTimeDeleg(ByVal n As Byte, ByVal dog As String, ByVal tme As String)
    Private Delegate Sub updateFormDeleg(ByVal n As Integer, ByVal f As String)
    Private Delegate Sub setPostPickTextDeleg(ByVal t As String)
    Private Delegate Sub setLoadingLabelVisibleDeleg(ByVal v As Boolean)
    Private Delegate Sub setControlTextDeleg(ByVal n As String, ByVal t As String)

    Dim rpPricesUrl As String
    Dim rpOddsUrl As String
    Dim rpOddsUrl1 As String
    Dim rpOddsPostData As String

    Dim ocCells As Hashtable = New Hashtable

    ''' <summary>
    ''' Trap indexes in rating order; it holds the identity order 0..5 until ratings exist.
    ''' </summary>
    Public ratingsOrder(5) As Byte

    ''' <summary>
    ''' Plain GET with 30-second connect and read timeouts and caching disabled, so each call
    ''' refetches live data. Only a WebException becomes an empty string; any other error reaches
    ''' the caller.
    ''' </summary>
    Private Function getPage(ByVal url As String) As String
        Try
            Dim final As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            final.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1)"
            final.Timeout = 30000
            final.CachePolicy = New System.Net.Cache.RequestCachePolicy(System.Net.Cache.RequestCacheLevel.NoCacheNoStore)
            final.ReadWriteTimeout = 30000
            Using resp As HttpWebResponse = CType(final.GetResponse(), HttpWebResponse)
                Using sr As StreamReader = New StreamReader(resp.GetResponseStream())
                    getPage = sr.ReadToEnd()
                End Using
            End Using
        Catch ex As WebException
            getPage = ""
        End Try
    End Function

    ''' <summary>
    ''' Sends postData as a form-encoded POST and returns the response body; any failure returns an
    ''' empty string instead of throwing.
    ''' </summary>
    Private Function doPostData(ByVal url As String, ByVal postData As String) As String
        Dim htmlText As String = ""
        Try
            Dim httpRequest As HttpWebRequest = CType(WebRequest.Create(url), HttpWebRequest)
            httpRequest.UserAgent = "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.1; SV1)"
            httpRequest.Timeout = 30000
            httpRequest.Method = "POST"
            httpRequest.ContentType = "application/x-www-form-urlencoded; charset=UTF-8"
            Dim sw As StreamWriter = New StreamWriter(httpRequest.GetRequestStream())
            sw.Write(postData)
            sw.Close()
            Dim httpResponse As HttpWebResponse = CType(httpRequest.GetResponse(), HttpWebResponse)
            Dim respStreamReader As StreamReader = New StreamReader(httpResponse.GetResponseStream())
            htmlText = respStreamReader.ReadToEnd()
            respStreamReader.Close()
        Catch ex As Exception
        End Try
        Return htmlText
    End Function

    Private Sub GreyhoundInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The loading label fills the control until the worker hides it once parsing finishes.
            LoadingLabel.Visible = True
            LoadingLabel.AutoSize = False
            LoadingLabel.Dock = Windows.Forms.DockStyle.Fill

            controlCol = Form1.BackColor

            loadRacingPostInfo()
        Catch ex As Exception
            logDiagnostic(tb, ex.ToString(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on a background thread so the page downloads do not block the UI; the thread does not
    ''' keep the process alive on exit.
    ''' </summary>
    Sub loadRacingPostInfo()        
        Dim th As Thread = New Thread(AddressOf loadRacingPostInfoThread)
        th.IsBackground = True
        th.Start()
    End Sub

    Private Sub setPostPickText(ByVal t As String)
        PostPick.Text = t
    End Sub

    Private Sub setLoadingLabelVisible(ByVal v As Boolean)
        LoadingLabel.Visible = v
    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so all control updates below are marshalled with Me.Invoke.
    ''' </summary>
    Private Sub loadRacingPostInfoThread()
        Try
            Dim t As String
            Dim p As Integer
            Dim p1 As Integer
            Dim d As String = Format(startTime, "yyyy-MM-dd")
            Dim tme As String = Format(startTime, "HH:mm")
            ' The cached day index in RPMainPage is reused when set. It is refetched once below if
            ' it lacks this race, which covers an index cached before the race was listed.
            If RPMainPage = "" Then
                t = getPage("http://www.racingpost.com/greyhounds/card_head.sd?r_date=" + d)
            Else
                t = RPMainPage
            End If
            ' Races are found by the text "HH:mm TRACK", e.g. "19:42 ROMFORD", so marketName must
            ' already be the full upper-case track name.
            p = InStr(t, tme + " " + marketName)
            If p = 0 Then
                t = getPage("http://www.racingpost.com/greyhounds/card_head.sd?r_date=" + d)
                p = InStr(t, tme + " " + marketName)
            End If
            If p <> 0 Then
                RPMainPage = t
                ' Walks back to the "#" before the match; the race id runs from there to the next
                ' double quote. For example, '#98765">19:42 ROMFORD' gives raceId "98765".
                Do
                    p = p - 1
                Loop Until Mid(t, p, 1) = "#"
                p = p + 1
                p1 = InStr(p, t, """")
                raceId = Mid(t, p, p1 - p)
                t = getPage("http://www.racingpost.com/greyhounds/cards_standard_card.sd?race_id=" + raceId + "&r_date=" + d)
                p = InStr(t, "POST PICK:")
                If p <> 0 Then
                    p = InStr(p, t, ">") + 1
                    p1 = InStr(p, t, "<")
                    ' For example, " 3 - 1 - 5" becomes "3-1-5". The label below shows the text
                    ' unstripped.
                    rpPostPick = Replace(Mid(t, p, p1 - p), " ", "")
                    rpPostPick = Mid(rpPostPick, 1, 5)
                    If tb.betfairInterfaceType = LayoutType.Ladder Then
                        Me.Invoke(New setPostPickTextDeleg(AddressOf setPostPickText), New String() {"Post Pick " + Mid(t, p, p1 - p)})
                    End If
                End If
                ' Order matters: getBestTimes fills dogs(), which getForeCast matches names
                ' against, and doUpdate needs every array filled.
                getBestTimes(t)
                getForm(t)
                getForeCast(t)
                getOddsCheckerURL()
                If tb.betfairInterfaceType = LayoutType.Ladder Then
                    Me.Invoke(New setLoadingLabelVisibleDeleg(AddressOf setLoadingLabelVisible), New Object() {False})
                End If
                rpPricesUrl = "http://www.racingpost.com/greyhounds/card.sd#resultDay=" + d + "&raceId=" + raceId + "&top_black_tabs=1"
                rpOddsUrl = "http://www.racingpost.com/greyhounds/cards_odds_comparison.sd?race_id=" + raceId + "&r_date=" + d
                rpOddsUrl1 = "http://applet.racingpost.com/applet"
                ' Builds the odds post data from the odds page before the ratings are computed.
                getRPOddsPostData()
                doUpdate()
            End If
        Catch ex As Exception
            logDiagnostic(tb, ex.ToString(), Nothing)
        End Try
    End Sub

    Private Sub getRPOddsPostData()
        Dim x As String = getPage(rpOddsUrl)
        Dim p As Integer = InStr(x, "ocmaster_")
        If p <> 0 Then
            p = p + 9
            Dim p1 As Integer = InStr(p, x, "'")
            Dim mktId As String = Mid(x, p, p1 - p)
            ' The payload embeds the id's last character and the id padded with "000"; for
            ' example, id "4521" gives "5,0,2,14,M/1/0004521-1,14,P/1/0004521-1,". If no id is
            ' found, rpOddsPostData keeps its previous value.
            rpOddsPostData = "5,0,2,14,M/" + Mid(mktId, Len(mktId), 1) + "/000" + mktId + "-1,14,P/" + Mid(mktId, Len(mktId), 1) + "/000" + mktId + "-1,"
        End If
    End Sub

    Private Sub getOddsCheckerURL()
        Dim p As Integer
        Dim p1 As Integer
        Dim s As String
        Try
            ocURL = ""
            s = getPage("http://www.oddschecker.com/greyhounds")            

            ' Character 160 is a non-breaking space; replacing it lets the name search match.
            s = Replace(s, Chr(160), " ")
            p1 = 1

            Do
                ' The track is searched in link form, lower case with hyphens, e.g. "PERRY BARR"
                ' becomes "perry-barr". Each pass resumes after the previous quoted value.
                p = InStr(p1, s, Replace(marketName.ToLower, " ", "-"))
                If p <> 0 Then
                    Do
                        p = p - 1
                    Loop Until Mid(s, p, 1) = """"
                    p = p + 1
                    p1 = InStr(p, s, """")
                    ' Only a quoted value containing "greyhounds" is accepted, and the race time
                    ' is appended, e.g. ".../greyhounds/...perry-barr/19:42".
                    If (InStr(Mid(s, p, p1 - p), "greyhounds")) <> 0 Then                        
                        ocURL = (Mid(s, p, p1 - p)) + "/" + Format(startTime, "HH:mm")
                    End If
                End If
            Loop Until p = 0 Or ocURL <> ""
            ' If no link was found, ocURL stays empty and the fetch below throws. The catch then
            ' leaves ocMarketId empty and skips the counter reset.
            ocMarketId = ""
            s = getPage(ocURL)
            p = InStr(s, "id=""table_id""")
            If p <> 0 Then
                ' Skips the 13 characters of id="table_id" plus the following character; the id
                ' runs up to the next "<".
                p = p + 14
                p1 = InStr(p, s, "<")
                ocMarketId = Mid(s, p, p1 - p)
            End If
            ' Resets the odds-polling state so the next update is treated as the first one.
            ocCount = 0
            ocFirstUpdate = True
            lastOCId = "-1"
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread; n is the 1-based trap, so trap 2's form goes to control "Form2".
    ''' </summary>
    Private Sub updateForm(ByVal n As Integer, ByVal f As String)
        If tb.betfairInterfaceType = LayoutType.Ladder Then
            Controls("Form" + n.ToString).Text = f
        End If
    End Sub

    Private Sub updateForecast(ByVal n As String, ByVal f As String)
        Controls(n).Text = f
    End Sub

    ''' <summary>
    ''' Cuts the forecast block up to the next "&lt;/div&gt;" and walks the text between each "&gt;"
    ''' and the following "&lt;", pairing each odds cell with the name cell after it.
    ''' </summary>
    Private Sub getForeCast(ByVal t As String)
        Dim p As Integer
        Dim p1 As Integer
        Dim s As String
        Dim lastCell As String = ""
        Dim d As String
        p = InStr(t, "BETTING FORECAST:")
        If p <> 0 Then
            p1 = InStr(p, t, "</div>")
            t = Mid(t, p, p1 - p)
            p1 = 1
            ' Odds cells contain "&nbsp" and are held in lastCell. The next non-empty cell is the
            ' dog name that those odds belong to.
            Do
                p = InStr(p1, t, ">")
                If p <> 0 Then

                    p = p + 1
                    p1 = InStr(p, t, "<")
                    If p1 = 0 Then Exit Do
                    s = Mid(t, p, p1 - p)
                    ' Commas are removed from each cell before it is tested.
                    s = Replace(s, ",", "")
                    If Trim(s) <> "" Then
                        If InStr(s, "&nbsp") <> 0 Then
                            lastCell = s
                        Else
                            d = s
                            ' For example, "5/2&nbsp;" is stripped to "5/2", which oddsToDecimal
                            ' turns into 3.5.
                            lastCell = Replace(Replace(lastCell, "&nbsp;", ""), " ", "")                            
                            Dim f As Decimal = oddsToDecimal(lastCell)
                            ' getDogNr returns 0 for a name not among the parsed dogs, so such a
                            ' cell is ignored. A matched trap 2 gets "3.50" in ForecastPrice2 and
                            ' 3.5 in rpForeCast(1).
                            If getDogNr(d) <> 0 Then
                                If tb.betfairInterfaceType = LayoutType.Ladder Then
                                    Me.Invoke(New updateForecastDeleg(AddressOf updateForecast), New String() {"ForecastPrice" + getDogNr(d).ToString, Format(f, "0.00")})
                                End If
                                rpForeCast(getDogNr(d) - 1) = f
                            End If
                        End If
                    End If
                End If
            Loop Until p = 0
        End If
    End Sub

    ''' <summary>
    ''' Converts fractional odds to decimal odds (stake included): "EVENS" gives 2 and "7/4" gives
    ''' 2.75.
    ''' </summary>
    Private Function oddsToDecimal(ByVal odds As String) As Decimal
        Try
            If UCase(odds) = "EVENS" Then Return 2
            Dim p() As String = Split(odds, "/")
            Return (Val(p(0)) / Val(p(1))) + 1
        Catch ex As Exception
            ' Text that cannot be split and divided, such as a price without "/", yields Nothing,
            ' which for Decimal is 0.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The first dog whose name occurs inside the given text wins, and its 1-based trap is
    ''' returned. When no name matches, the function's default Byte value 0 is returned.
    ''' </summary>
    Private Function getDogNr(ByVal dog As String) As Byte
        Dim n As Byte
        For n = 0 To 5
            If InStr(dog, dogs(n)) <> 0 Then
                Return n + 1
            End If
        Next
    End Function


    Private Sub updateBestTime(ByVal n As Byte, ByVal dog As String, ByVal tme As String)
        Controls("Dog" + n.ToString).Text = dog
        Controls("Time" + n.ToString).Text = tme
    End Sub

    ''' <summary>
    ''' Each "drs_time=" starts one runner. The 5-character time, the name after "drS_name=" and the
    ''' dog_id are read in that order, and p1 moves past the id so the next search starts at the
    ''' next runner.
    ''' </summary>
    Private Sub getBestTimes(ByVal t As String)
        Dim p As Integer
        Dim p1 As Integer
        Dim drv As String
        Dim dog As String
        Dim n As Byte = 0
        p1 = 1

        Do
            p = InStr(p1, t, "drs_time=")
            If p <> 0 Then
                ' The +10 skips the 9-character marker plus one following character; the same
                ' offset is used for the name.
                p = p + 10
                drv = Mid(t, p, 5)

                p = InStr(p, t, "drS_name=") + 10
                p1 = InStr(p, t, "'")
                dog = Mid(t, p, p1 - p)
                dogs(n) = dog

                p = InStr(p1, t, "dog_id=") + 7
                p1 = InStr(p, t, """")
                dogId(n) = Mid(t, p, p1 - p)
                ' n becomes the 1-based trap for this runner; the label reads e.g. "2. SWIFT LAD"
                ' and the time text stays as parsed.
                n = n + 1
                If tb.betfairInterfaceType = LayoutType.Ladder Then
                    Me.Invoke(New updateBestTimeDeleg(AddressOf updateBestTime), New Object() {n, n.ToString + ". " + dog, drv})
                End If
                ' Val turns e.g. "28.45" into 28.45; calcRating later scales this by 100.
                bestTimes(n - 1) = Val(drv)
            End If
        Loop Until p = 0

    End Sub

    ''' <summary>
    ''' For each runner name, takes the next "&lt;th&gt;CALC&lt;/th&gt;" table and builds a form
    ''' string of up to five characters, one per row: the first character after the 7th cell's tag,
    ''' or "-" when that cell is empty.
    ''' </summary>
    Private Sub getForm(ByVal t As String)
        Dim p As Integer
        Dim p1 As Integer
        Dim p2 As Integer
        Dim n As Byte = 0
        Dim d As String
        Dim f As String

        p1 = 1
        Do
            p = InStr(p1, t, "drS_name=")
            If p <> 0 Then
                p = p + 10
                p1 = InStr(p, t, "'")
                d = Mid(t, p, p1 - p)

                p = InStr(p1, t, "<th>CALC</th>")
                If p <> 0 Then
                    p1 = InStr(p, t, "</div>")
                    Dim f1 As String = Mid(t, p, p1 - p)
                    ' Keeps the table end so the next runner search starts after this table.
                    Dim nextPos As Integer = p1
                    p1 = 1
                    f = ""
                    Dim x As Integer
                    For x = 1 To 5
                        p1 = InStr(p1, f1, "<tr>")
                        If p1 <> 0 Then
                            ' Skips past seven "<td>" tags to reach the cell holding the finishing
                            ' position.
                            For p2 = 1 To 7
                                p1 = InStr(p1, f1, "<td>")
                                p1 = p1 + 1
                            Next
                            p1 = p1 + 3
                            p1 = InStr(p1, f1, ">") + 1
                            ' An empty cell starts with "<" and is recorded as "-", so "1", "2",
                            ' empty, "4", "3" becomes "12-43".
                            If Mid(f1, p1, 1) = "<" Then
                                f = f + "-"
                            Else
                                f = f + Mid(f1, p1, 1)
                            End If
                        End If
                    Next
                    p1 = nextPos
                    n = n + 1
                    If tb.betfairInterfaceType = LayoutType.Ladder Then
                        Me.Invoke(New updateFormDeleg(AddressOf updateForm), New Object() {n, f})
                    End If
                    dogForm(n - 1) = f
                End If
            End If
        Loop Until p = 0
    End Sub

    ''' <summary>
    ''' Stores the tab and start time and derives marketName from the first word of currentMarket,
    ''' upper-cased, with short track codes expanded.
    ''' </summary>
    Sub New(ByVal currentMarket As String, ByVal startTime_ As DateTime, ByVal tb_ As betfairTabPage)
        Dim p As Integer
        tb = tb_

        startTime = startTime_
        ' The track code is everything before the first space, e.g. "WSTOW A3" gives "WSTOW",
        ' which becomes "WALTHAMSTOW" below.
        p = InStr(currentMarket, " ")
        marketName = UCase(Mid(currentMarket, 1, p - 1))
        ' Replace works on substrings, so each code is expanded wherever it appears in the word,
        ' in the order listed.
        marketName = Replace(marketName, "ROMFD", "ROMFORD")
        marketName = Replace(marketName, "CRAYFD", "CRAYFORD")
        marketName = Replace(marketName, "NEWC", "NEWCASTLE")
        marketName = Replace(marketName, "SITTB", "SITTINGBOURNE")
        marketName = Replace(marketName, "ROMFD", "ROMFORD")
        marketName = Replace(marketName, "SUND", "SUNDERLAND")
        marketName = Replace(marketName, "MONM", "MONMORE")
        marketName = Replace(marketName, "HARL", "HARLOW")
        marketName = Replace(marketName, "HOVE", "HOVE")
        marketName = Replace(marketName, "WDON", "WIMBLEDON")
        marketName = Replace(marketName, "PBARR", "PERRY BARR")
        marketName = Replace(marketName, "OXFD", "OXFORD")
        marketName = Replace(marketName, "KINSL", "KINSLEY")
        marketName = Replace(marketName, "BPARK", "BROUGH PARK")
        marketName = Replace(marketName, "CATFD", "CATFORD")
        marketName = Replace(marketName, "COV", "COVENTRY")
        marketName = Replace(marketName, "HGRN", "HALL GREEN")
        marketName = Replace(marketName, "HENL", "HENLOW")
        marketName = Replace(marketName, "HULL", "HULL")
        marketName = Replace(marketName, "MILDN", "MILDENHALL")
        marketName = Replace(marketName, "MKEY", "MILTON KEYNES")
        marketName = Replace(marketName, "NOTT", "NOTTINGHAM")
        marketName = Replace(marketName, "PBORO", "PETERBOROUGH")
        marketName = Replace(marketName, "POOL", "POOL")
        marketName = Replace(marketName, "PORTS", "PORTSMOUTH")
        marketName = Replace(marketName, "READ", "READING")
        marketName = Replace(marketName, "RYEH", "RYE HOUSE")
        marketName = Replace(marketName, "SHAWF", "SHAWFIELD")
        marketName = Replace(marketName, "SHEFF", "SHEFFIELD")
        marketName = Replace(marketName, "STAIN", "STAINFORTH")
        marketName = Replace(marketName, "SWAFF", "SWAFFHAM")
        marketName = Replace(marketName, "SWIN", "SWINDON")
        marketName = Replace(marketName, "WSTOW", "WALTHAMSTOW")
        marketName = Replace(marketName, "WISB", "WISBECH")
        marketName = Replace(marketName, "YARM", "YARMOUTH")
        marketName = Replace(marketName, "BVUE", "BELLE VUE")

        InitializeComponent()
        
        ' Default order until ratings exist: trap indexes 0..5.
        Dim n As Byte
        For n = 0 To 5
            ratingsOrder(n) = n
        Next
    End Sub

    Private Sub setControlText(ByVal n As String, ByVal t As String)
        Controls(n).Text = t
    End Sub

    ''' <summary>
    ''' Ratings are computed once. If calcRating exits early because some form is missing,
    ''' ratingCalcd stays False, no event is raised, no bands are sent, and a later call tries
    ''' again. Errors are swallowed.
    ''' </summary>
    Private Sub doUpdate()
        Try
            If Not ratingCalcd Then
                calcRating()

                ' calcRating leaves dogRatings sorted by dogRatingSorter, so ratingsOrder gets
                ' trap indexes in that order.
                If ratingCalcd Then
                    Dim n As Byte
                    For n = 0 To dogRatings.Length - 1
                        ratingsOrder(n) = dogRatings(n).dogNr
                    Next
                    RaiseEvent ratingsCalculated()

                End If
            End If
            If ratingCalcd Then
                updateAllLadderBands()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Sends bands for each of the six dogs; runs only once ratings exist.
    ''' </summary>
    Sub updateAllLadderBands()
        Dim n As Integer
        For n = 0 To dogRatings.Length - 1
            updateLadderBands1(n)
        Next
    End Sub

    Private Sub updateLadderBands1(ByVal dogIdx As Integer)
        ' Restores trap order so index dogIdx refers to the same dog as runners(dogIdx) below.
        Array.Sort(dogRatings, New dogSorter)

        ' A rating of exactly 0 means no bands are raised for that runner.
        If Not IsNothing(dogRatings(dogIdx)) AndAlso dogRatings(dogIdx).rating <> 0 Then


            Dim nr As Decimal = dogRatings(dogIdx).rating
            ' Clamps the rating to 60..180 so one of the six bands always applies; 40 is treated
            ' as 60 and 200 as 180.
            If nr < 60 Then
                nr = 60
            End If
            If nr > 180 Then
                nr = 180
            End If

            Dim backSafe As Decimal
            Dim backRisky As Decimal
            Dim laySafe As Decimal
            Dim layRisky As Decimal

            ' The ranges share their end points and the first matching Case wins, so 80 falls in
            ' the 60-80 band and 100 in 80-100. For example, 95.3 gives back prices 13.5/7 and lay
            ' prices 2.8/4.5.
            Select Case nr
                Case 60 To 80
                    backSafe = 12
                    backRisky = 6
                    laySafe = 2.4
                    layRisky = 4
                Case 80 To 100
                    backSafe = 13.5
                    backRisky = 7
                    laySafe = 2.8
                    layRisky = 4.5
                Case 100 To 120
                    backSafe = 15
                    backRisky = 8
                    laySafe = 3
                    layRisky = 5
                Case 120 To 140
                    backSafe = 16.5
                    backRisky = 9
                    laySafe = 3.35
                    layRisky = 5.5
                Case 140 To 160
                    backSafe = 18
                    backRisky = 10
                    laySafe = 3.6
                    layRisky = 6
                Case 160 To 180
                    backSafe = 22
                    backRisky = 12
                    laySafe = 3.9
                    layRisky = 6

            End Select

            Dim ad As Integer
            Dim p3 As Decimal
            ' ad is the tick count between the two back prices. Int(ad * 0.3) truncates, so a gap
            ' of 25 ticks moves each inner price 7 ticks.
            ad = tb.getTickDiff(backSafe, backRisky)
            p3 = tb.minusTicks(backSafe, Int(ad * 0.3), False)
            Dim p4 As Decimal = tb.addTicks(backRisky, Int(ad * 0.3), False)
            ad = tb.getTickDiff(laySafe, layRisky)
            Dim p41 As Decimal = tb.minusTicks(layRisky, Int(ad * 0.3), False)
            Dim p5 As Decimal = tb.addTicks(laySafe, Int(ad * 0.3), False)

            ' The selection id comes from the runner at the same index, which assumes the market's
            ' runner order matches trap order.
            RaiseEvent updateLadderBands(tb.marketDetails.runners(dogIdx).selectionId, backSafe, backRisky, laySafe, layRisky, p3, p4, p5, p41)
        End If
    End Sub


    ''' <summary>
    ''' Builds a reversed copy one character at a time, e.g. "abc" gives "cba".
    ''' </summary>
    Private Function reverseString(ByVal s As String) As String
        Dim res As String = ""
        Dim c As Integer
        For c = Len(s) To 1 Step -1
            res = res + Mid(s, c, 1)
        Next
        Return res
    End Function

    ''' <summary>
    ''' Each trap's total is the sum of four parts: gap to the fastest time, weighted form, forecast
    ''' price times 10, and post-pick position. Larger totals come from slower times, higher
    ''' finishing numbers, longer prices and a lower or missing post-pick place.
    ''' </summary>
    Private Sub calcRating()

        Dim n As Byte
        Dim tmp() As Decimal = New Decimal(5) {}
        ' All six form strings are required; otherwise nothing is rated and ratingCalcd stays
        ' False.
        For n = 0 To 5
            If dogForm(n) = "" Then
                Exit Sub
            End If
        Next

        For n = 0 To 5
            dogRatings(n) = New DogRating
            dogRatings(n).dogNr = n
            ' Scales the time to hundredths, e.g. 28.45 becomes 2845.
            dogRatings(n).speed = (bestTimes(n) * 100)
            dogRatings(n).form = dogForm(n)
            dogRatings(n).rpForeCast = rpForeCast(n)
        Next

        ' Each calc function sorts by dogSorter before reading, and calcSpeedRating leaves the
        ' array in speed order, so these calls depend on that internal re-sort.
        For n = 0 To 5
            tmp(n) = calcSpeedRating(n)
            tmp(n) = tmp(n) + calcFormRating(n)
            tmp(n) = tmp(n) + calcForeCastRating(n)
            tmp(n) = tmp(n) + calcPostPickRating(n)
        Next

        ' Back to trap order so tmp(n) is assigned to trap n's rating.
        Array.Sort(dogRatings, New dogSorter)

        For n = 0 To 5
            dogRatings(n).rating = Math.Round(tmp(n), 2)
        Next

        ' Sorted by rating; position n + 1 becomes the rank shown in each dog's "MF" label.
        Array.Sort(dogRatings, New dogRatingSorter)

        For n = 0 To 5
            If tb.betfairInterfaceType = LayoutType.Ladder Then
                Me.Invoke(New setControlTextDeleg(AddressOf setControlText), New String() {"Rating" + (dogRatings(n).dogNr + 1).ToString, Format(dogRatings(n).rating, "0.00")})
            End If
            If tb.betfairInterfaceType = LayoutType.Ladder Then
                Me.Invoke(New setControlTextDeleg(AddressOf setControlText), New String() {"MF" + (dogRatings(n).dogNr + 1).ToString, (n + 1).ToString})
            End If
        Next

        ' Marks the ratings complete, which doUpdate checks before raising events.
        ratingCalcd = True
    End Sub

    ''' <summary>
    ''' Returns the difference in hundredths from the first dog in speed order, e.g. 2845 - 2810 =
    ''' 35; that first dog itself gets 0.
    ''' </summary>
    Private Function calcSpeedRating(ByVal dogNr As Byte) As Integer
        '' faster better
        Array.Sort(dogRatings, New dogSorter)

        Dim dr As DogRating = dogRatings(dogNr)

        Array.Sort(dogRatings, New speedSorter)
        If dr.dogNr = dogRatings(0).dogNr Then
            Return 0
        Else
            Return dr.speed - dogRatings(0).speed
        End If
    End Function

    ''' <summary>
    ''' Adds each form digit, doubling the two most recent, and counts "-" or any other non-digit as
    ''' 3.5. For example, "12-43" gives 2+4+3.5+4+3 = 16.5.
    ''' </summary>
    Private Function calcFormRating(ByVal dogNr As Byte) As Integer
        Array.Sort(dogRatings, New dogSorter)
        Dim form As String = dogRatings(dogNr).form
        Dim n As Byte
        Dim v As Decimal
        Dim forRating As Decimal = 0
        For n = 1 To Len(form)
            v = Val(Mid(form, n, 1))
            If v = 0 Then
                v = 3.5
            End If
            If n <= 2 Then
                forRating = forRating + (v * 2)
            Else
                forRating = forRating + v
            End If
        Next
        ' The Integer return rounds the Decimal sum to the nearest even value on .5, so 16.5 is
        ' returned as 16.
        Return forRating
    End Function

    Private Function calcForeCastRating(ByVal dogNr As Byte) As Decimal
        Array.Sort(dogRatings, New dogSorter)
        ' For example, a forecast of 3.50 adds 35; a dog with no parsed forecast adds 0.
        Return dogRatings(dogNr).rpForeCast * 10
    End Function

    ''' <summary>
    ''' With post pick "3-1-5", trap 3 scores 0, trap 1 scores 15, trap 5 scores 30 and every other
    ''' trap scores 45.
    ''' </summary>
    Private Function calcPostPickRating(ByVal dogNr As Byte) As Integer
        Dim r() As String = Split(rpPostPick, "-")

        If dogNr + 1 = Val(r(0)) Then
            Return 0
        End If
        If dogNr + 1 = Val(r(1)) Then
            Return 15
        End If
        If dogNr + 1 = Val(r(2)) Then
            Return 30
        End If
        Return 45
    End Function

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Dim target As Uri = Nothing
            ' Opens the odds page in the default browser only when ocURL parses as an absolute
            ' http or https address; otherwise the click does nothing.
            If Uri.TryCreate(ocURL, UriKind.Absolute, target) AndAlso (target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps) Then
                System.Diagnostics.Process.Start(ocURL)
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
