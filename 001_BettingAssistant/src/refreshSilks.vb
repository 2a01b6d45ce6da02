' Builds per-runner racecard data and silk images for the market on a tab page on a background
' thread, then calls back to the UI. requestRefresh starts a thread running getSilks, which runs
' getSilkImages and then NotifyUI. NotifyUI invokes the constructor's delegate through the
' constructor's ISynchronizeInvoke, so the callback runs on that object's thread. getSilkImages
' fills the public parallel arrays, where index i in each array belongs to runner i of
' tb.marketDetails.runners, reading each runner's metaData. It takes each silk image from an
' embedded sprite sheet, from the metadata itself or from a web download. Callers set tb and
' selecCount before a refresh and read silksUpdating and refreshError to learn whether it is still
' running or failed.
Imports System.Threading

Public Class RefreshSilks
    ''' <summary>
    ''' Replaced by a new thread on every requestRefresh call; nothing in this class waits on or
    ''' stops an earlier one.
    ''' </summary>
    Public getSilksThread As Thread
    ''' <summary>
    ''' Completion callback type with no arguments; the constructor stores the instance that
    ''' NotifyUI runs.
    ''' </summary>
    Public Delegate Sub silksUpdateThreadComplete()
    Private m_clsNotifyDelegate As silksUpdateThreadComplete
    ''' <summary>
    ''' Its Invoke runs the completion delegate on the thread that owns this object rather than on
    ''' the worker thread.
    ''' </summary>
    Private m_clsSynchronizingObject As System.ComponentModel.ISynchronizeInvoke
    Public currentMarketId As String
    ''' <summary>
    ''' The arrays from here to raceCardNo start with one element, so Length and index 0 work before
    ''' the first refresh. getSilkImages resizes them all to selecCount and keeps existing entries.
    ''' </summary>
    Public silksDesc() As String = New String(0) {}
    Public horseForm() As String = New String(0) {}
    Public horsePastForm() As String = New String(0) {}
    ''' <summary>
    ''' Integer arrays such as this one are filled by implicit conversion of metadata values; a
    ''' value that can't convert throws and ends the whole refresh in the outer Catch.
    ''' </summary>
    Public daysSinceLastRun() As Integer = New Integer(0) {}
    Public trainer() As String = New String(0) {}
    Public owner() As String = New String(0) {}
    Public jockey() As String = New String(0) {}
    Public ageWeight() As String = New String(0) {}
    Public bred() As String = New String(0) {}
    Public dam() As String = New String(0) {}
    Public sire() As String = New String(0) {}
    Public damSire() As String = New String(0) {}
    Public colourSex() As String = New String(0) {}
    Public officialRating() As String = New String(0) {}
    Public forecastPrice() As String = New String(0) {}
    Public jockeyClaim() As Integer = New Integer(0) {}
    Public wearing() As String = New String(0) {}
    Public silksURL() As String = New String(0) {}
    Public stallDraw() As Integer = New Integer(0) {}
    Public selecName() As String = New String(0) {}
    Public selecId() As Integer = New Integer(0) {}
    ''' <summary>
    ''' One image per runner; Nothing where no source produced one.
    ''' </summary>
    Public silkImage() As Image = New Image(0) {}
    Public raceCardNo() As String = New String(0) {}
    ''' <summary>
    ''' Set by the caller and used as the size of every array. It must be at least the runner count,
    ''' or indexing past the end throws and the refresh ends with refreshError True.
    ''' </summary>
    Public selecCount As Integer
    ''' <summary>
    ''' True only after a refresh that threw in getSilkImages; reset to False at the start of each
    ''' refresh.
    ''' </summary>
    Public refreshError As Boolean
    Public silkIndex() As Integer = New Integer(0) {}
    ''' <summary>
    ''' Cleared at the end of a successful refresh.
    ''' </summary>
    Public abort As Boolean
    ''' <summary>
    ''' True from requestRefresh until getSilkImages ends or a step fails, so it is already False
    ''' when the UI callback runs.
    ''' </summary>
    Public silksUpdating As Boolean
    Public ausMarket As Boolean
    ''' <summary>
    ''' Supplies marketDetails and currentMarket, and receives diagnostic log entries.
    ''' </summary>
    Public tb As betfairTabPage

    Dim bf As New BetfairAPI(True)


    ''' <summary>
    ''' Stores the marshalling target and callback; both must be set before a refresh reaches
    ''' NotifyUI.
    ''' </summary>
    Public Sub New(ByVal SynchronizingObject As System.ComponentModel.ISynchronizeInvoke, ByVal NotifyDelegate As silksUpdateThreadComplete)
        m_clsSynchronizingObject = SynchronizingObject
        m_clsNotifyDelegate = NotifyDelegate
    End Sub

    ''' <summary>
    ''' Drops each image reference but keeps the array length, so indexes stay aligned with selecId.
    ''' </summary>
    Public Sub clearImages()
        Try
            For i = 0 To silkImage.Length - 1
                silkImage(i) = Nothing
            Next
        Catch ex As Exception
            silksUpdating = False
        End Try
    End Sub

    ''' <summary>
    ''' silksUpdating is set before Start because the thread clears it when it finishes; setting it
    ''' afterwards could leave it True after a fast refresh. As a background thread, it does not
    ''' keep the process alive on exit.
    ''' </summary>
    Public Sub requestRefresh()
        Try
            getSilksThread = New Thread(AddressOf getSilks)
            getSilksThread.IsBackground = True
            silksUpdating = True
            getSilksThread.Start()
        Catch ex As Exception
            silksUpdating = False
        End Try
    End Sub

    ''' <summary>
    ''' Cuts one 20-pixel-high row from the embedded US saddle-cloth sheet. The row is chosen by the
    ''' cloth code after "saddle_" in the file name; an unknown code or a missing "saddle_" returns
    ''' Nothing.
    ''' </summary>
    Private Function getUSSilkImage(silkName As String) As Bitmap
        Try
            Dim clothes As Bitmap = Nothing
            ' Reads the sheet from the running executable's manifest resources, so the image is
            ' available without a download.
            Using s As IO.Stream = System.Reflection.Assembly.LoadFrom(Application.ExecutablePath).GetManifestResourceStream(appNameSpace + ".us_saddlecloths.gif")
            Using b As Image = CType(Image.FromStream(s), Bitmap)
            ' InStr is 1-based and returns 0 when the text is absent; If treats any non-zero
            ' position as True.
            Dim start As Integer = InStr(silkName, "saddle_")

            If start Then
                ' Moves past the seven characters of "saddle_" to the first character of the cloth
                ' code.
                start += 7
                ' The code runs up to the first "." after it. For "USA__saddle_1A.png", start is
                ' 13 and pos is 15, so Mid gives "1A".
                Dim pos As Integer = InStr(start, silkName, ".")
                Dim clothNo As String = Mid(silkName, start, pos - start)
                Dim clothIndex As Integer

                ' The cases follow the row order of the sheet: lettered variants of a number
                ' directly follow it, and from 11 onward each number is followed by its "F" form.
                Select Case clothNo
                    Case "1"
                        clothIndex = 0
                    Case "1A"
                        clothIndex = 1
                    Case "1B"
                        clothIndex = 2
                    Case "1C"
                        clothIndex = 3
                    Case "1D"
                        clothIndex = 4
                    Case "1X"
                        clothIndex = 5
                    Case "1Y"
                        clothIndex = 6
                    Case "2"
                        clothIndex = 7
                    Case "2B"
                        clothIndex = 8
                    Case "2C"
                        clothIndex = 9
                    Case "2X"
                        clothIndex = 10
                    Case "3"
                        clothIndex = 11
                    Case "3C"
                        clothIndex = 12
                    Case "3D"
                        clothIndex = 13
                    Case "3E"
                        clothIndex = 14
                    Case "3X"
                        clothIndex = 15
                    Case "4"
                        clothIndex = 16
                    Case "4D"
                        clothIndex = 17
                    Case "4X"
                        clothIndex = 18
                    Case "5"
                        clothIndex = 19
                    Case "6"
                        clothIndex = 20
                    Case "7"
                        clothIndex = 21
                    Case "8"
                        clothIndex = 22
                    Case "9"
                        clothIndex = 23
                    Case "10"
                        clothIndex = 24
                    Case "11"
                        clothIndex = 25
                    Case "11F"
                        clothIndex = 26
                    Case "12"
                        clothIndex = 27
                    Case "12F"
                        clothIndex = 28
                    Case "13"
                        clothIndex = 29
                    Case "13F"
                        clothIndex = 30
                    Case "14"
                        clothIndex = 31
                    Case "14F"
                        clothIndex = 32
                    Case "15"
                        clothIndex = 33
                    Case "15F"
                        clothIndex = 34
                    Case "16"
                        clothIndex = 35
                    Case "16F"
                        clothIndex = 36
                    Case "17"
                        clothIndex = 37
                    Case "17F"
                        clothIndex = 38
                    Case "18"
                        clothIndex = 39
                    Case "18F"
                        clothIndex = 40
                    Case "19"
                        clothIndex = 41
                    Case "19F"
                        clothIndex = 42
                    Case "20"
                        clothIndex = 43
                    Case "20F"
                        clothIndex = 44
                    Case "21"
                        clothIndex = 45
                    Case "21F"
                        clothIndex = 46
                    Case "22"
                        clothIndex = 47
                    Case "22F"
                        clothIndex = 48
                    Case "23"
                        clothIndex = 49
                    Case "23F"
                        clothIndex = 50
                    Case "24"
                        clothIndex = 51
                    Case "24F"
                        clothIndex = 52
                    Case "25"
                        clothIndex = 53
                    Case "25F"
                        clothIndex = 54
                    Case "26"
                        clothIndex = 55
                    Case "26F"
                        clothIndex = 56
                    Case "27"
                        clothIndex = 57
                    Case "27F"
                        clothIndex = 58
                    Case "28"
                        clothIndex = 59
                    Case "28F"
                        clothIndex = 60
                    Case "29"
                        clothIndex = 61
                    Case "29F"
                        clothIndex = 62
                    Case "30"
                        clothIndex = 63
                    Case "30F"
                        clothIndex = 64
                    ' Any code not listed gives -1, so no crop is made and clothes stays Nothing.
                    Case Else
                        clothIndex = -1
                End Select

                If clothIndex <> -1 Then
                    ' Row y is index times 20. For example, "3X" is index 15, giving a rectangle
                    ' starting at y 300 across the full sheet width.
                    Dim rect As Rectangle = New Rectangle(0, clothIndex * 20, b.Width, 20)
                    clothes = CType(b, Bitmap).Clone(rect, b.PixelFormat)
                End If
            End If
            End Using
            End Using
            Return clothes
        Catch ex As Exception
            ' Any failure, such as a missing resource or a code with no "." after it (a negative
            ' Mid length), returns Nothing.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Cuts one 18-pixel-high jacket row from the embedded greyhound sheet.
    ''' </summary>
    Private Function getGreyhoundsSilks(silkName As String) As Bitmap
        Try
            Dim jacket As Bitmap = Nothing
            Using s As IO.Stream = System.Reflection.Assembly.LoadFrom(Application.ExecutablePath).GetManifestResourceStream(appNameSpace + ".GreyhoundSilks.png")
            Using b As Image = CType(Image.FromStream(s), Bitmap)

            ' Only names exactly seven characters long are used. The seventh character, 1 to 8,
            ' picks row n-1; any other length or character returns Nothing.
            If Len(silkName) = 7 Then
                Select Case Mid(silkName, 7, 1)
                    Case "1"
                        Dim thirdPos As Integer
                        Dim rect As Rectangle

                        thirdPos = 0
                        ' For "GB_GH_3", thirdPos is 2, so the crop starts at y 36 and is 18
                        ' pixels high.
                        rect = New Rectangle(0, thirdPos * 18, b.Width, 18)
                        jacket = CType(b, Bitmap).Clone(rect, b.PixelFormat)
                    Case "2"
                        Dim thirdPos As Integer
                        Dim rect As Rectangle

                        thirdPos = 1
                        rect = New Rectangle(0, thirdPos * 18, b.Width, 18)
                        jacket = CType(b, Bitmap).Clone(rect, b.PixelFormat)
                    Case "3"
                        Dim thirdPos As Integer
                        Dim rect As Rectangle

                        thirdPos = 2
                        rect = New Rectangle(0, thirdPos * 18, b.Width, 18)
                        jacket = CType(b, Bitmap).Clone(rect, b.PixelFormat)
                    Case "4"
                        Dim thirdPos As Integer
                        Dim rect As Rectangle

                        thirdPos = 3
                        rect = New Rectangle(0, thirdPos * 18, b.Width, 18)
                        jacket = CType(b, Bitmap).Clone(rect, b.PixelFormat)
                    Case "5"
                        Dim thirdPos As Integer
                        Dim rect As Rectangle

                        thirdPos = 4
                        rect = New Rectangle(0, thirdPos * 18, b.Width, 18)
                        jacket = CType(b, Bitmap).Clone(rect, b.PixelFormat)
                    Case "6"
                        Dim thirdPos As Integer
                        Dim rect As Rectangle

                        thirdPos = 5
                        rect = New Rectangle(0, thirdPos * 18, b.Width, 18)
                        jacket = CType(b, Bitmap).Clone(rect, b.PixelFormat)
                    Case "7"
                        Dim thirdPos As Integer
                        Dim rect As Rectangle

                        thirdPos = 6
                        rect = New Rectangle(0, thirdPos * 18, b.Width, 18)
                        jacket = CType(b, Bitmap).Clone(rect, b.PixelFormat)
                    Case "8"
                        Dim thirdPos As Integer
                        Dim rect As Rectangle

                        thirdPos = 7
                        rect = New Rectangle(0, thirdPos * 18, b.Width, 18)
                        jacket = CType(b, Bitmap).Clone(rect, b.PixelFormat)
                End Select
            End If
            End Using
            End Using

            Return jacket
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Downloads a silk image from url and returns Nothing when the request or image decoding
    ''' fails. Each failure is logged with the market and runner names.
    ''' </summary>
    Private Function getSilkImageFile(url As String, market As String, runner As String) As Image
        Dim temp() As String = Split(url, "/")
        ' The local file name is the last "/" segment of the URL, placed under the
        ' application-data Silks folder.
        Dim silkPath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\Raldador Software\Silks\" + temp(temp.Length - 1)
        Dim silk As Image = Nothing

        Try
            If IO.File.Exists(silkPath) = True Then
                ' DateDiff by day counts midnights crossed, so a file is deleted once two or more
                ' midnights separate its creation from now. For example, a file created Monday
                ' 23:00 and checked Wednesday 00:10 is deleted.
                If DateDiff(DateInterval.Day, IO.File.GetCreationTime(silkPath), Now) > 1 Then
                    IO.File.Delete(silkPath)
                End If
            End If

            Dim req As System.Net.HttpWebRequest
            Dim stream As System.IO.Stream

            ' The image is always taken from the HTTP response below; the local path is only
            ' checked for age here. Both the request and the stream reads time out after 10
            ' seconds.
            req = System.Net.WebRequest.Create(url)
            req.Timeout = 10000
            req.ReadWriteTimeout = 10000

            stream = CType(req.GetResponse(), System.Net.HttpWebResponse).GetResponseStream()

            ' A response that isn't a valid image is logged and yields Nothing; the stream is
            ' still closed afterwards.
            If Not IsNothing(stream) Then
                Try
                    silk = Image.FromStream(stream)
                Catch ex As Exception
                    logDiagnostic(tb, "Error loading silks for market:" & market & ", runner:" & runner & ": " & ex.ToString)
                    silk = Nothing
                End Try
                stream.Close()
            End If

            Return silk
        Catch ex As Exception
            ' Request failures, such as timeouts or error responses that throw, are logged here
            ' and give Nothing.
            logDiagnostic(tb, "Error loading silks for market:" & market & ", runner:" & runner & ": " & ex.ToString)

            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Thread entry point. The UI is notified only after all arrays are filled, so the callback
    ''' sees a finished set.
    ''' </summary>
    Public Sub getSilks()
        Try
            getSilkImages()
            ' Runs even when getSilkImages recorded an error, because that method catches its own
            ' exceptions; the callback should check refreshError.
            NotifyUI()
        Catch ex As Exception
            silksUpdating = False
        End Try
    End Sub

    ''' <summary>
    ''' Fills every array slot for each runner from its metaData dictionary and resolves the
    ''' runner's silk image.
    ''' </summary>
    Private Sub getSilkImages()
        Dim currentIndex As Integer
        Dim silksFetchURL As String
        Dim denominatorValue As Decimal
        Dim numeratorValue As Decimal
        Dim weightStones As Integer
        Dim weightLbs As Integer
        Dim weightString As String
        ' Starts True and is not changed in this method, so with streaming on every runner goes
        ' through the getMetaData call below.
        Dim firstRefresh As Boolean = True

        Try
            refreshError = False
            ' ReDim Preserve keeps earlier values, so a slot this refresh doesn't write still
            ' holds the previous market's data. Shrinking drops trailing entries.
            ReDim Preserve silksDesc(selecCount - 1)
            ReDim Preserve horseForm(selecCount - 1)
            ReDim Preserve horsePastForm(selecCount - 1)
            ReDim Preserve daysSinceLastRun(selecCount - 1)
            ReDim Preserve trainer(selecCount - 1)
            ReDim Preserve owner(selecCount - 1)
            ReDim Preserve jockey(selecCount - 1)
            ReDim Preserve ageWeight(selecCount - 1)
            ReDim Preserve bred(selecCount - 1)
            ReDim Preserve dam(selecCount - 1)
            ReDim Preserve sire(selecCount - 1)
            ReDim Preserve damSire(selecCount - 1)
            ReDim Preserve colourSex(selecCount - 1)
            ReDim Preserve officialRating(selecCount - 1)
            ReDim Preserve forecastPrice(selecCount - 1)
            ReDim Preserve jockeyClaim(selecCount - 1)
            ReDim Preserve wearing(selecCount - 1)
            ReDim Preserve stallDraw(selecCount - 1)
            ReDim Preserve selecName(selecCount - 1)
            ReDim Preserve selecId(selecCount - 1)
            ReDim Preserve silkImage(selecCount - 1)
            ReDim Preserve raceCardNo(selecCount - 1)
            ReDim Preserve silkIndex(selecCount - 1)
            ReDim Preserve silksURL(selecCount - 1)

            ' With streaming prices on, waits until the stream reports this market's metadata as
            ' loaded, so the reads below don't see an empty dictionary.
            If My.Settings.streamPrices Then
                exchAPI.bqStream.waitMetaDataLoaded(tb.marketDetails.marketId)
            End If

            ' Runner position is the array index, and selecId records which selection owns that
            ' index for getSilkImage.
            For currentIndex = 0 To tb.marketDetails.runners.Length - 1
                selecId(currentIndex) = tb.marketDetails.runners(currentIndex).selectionId

                ' Three silk sources: a Bitmap stored under COLOURS_FILENAME, an image under
                ' COLOURS_IMAGE, or an image built from the file name. With no file name, the
                ' image is Nothing.
                If Not IsNothing(tb.marketDetails.runners(currentIndex).metaData("COLOURS_FILENAME")) Then
                    If TypeOf tb.marketDetails.runners(currentIndex).metaData("COLOURS_FILENAME") Is Bitmap Or tb.marketDetails.runners(currentIndex).metaData.ContainsKey("COLOURS_IMAGE") Then
                        ' A bitmap already in the metadata is used as is; there is no file name,
                        ' so silksURL is empty.
                        If TypeOf tb.marketDetails.runners(currentIndex).metaData("COLOURS_FILENAME") Is Bitmap Then
                            silkImage(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("COLOURS_FILENAME")
                            silksURL(currentIndex) = ""
                        Else
                            ' If reading COLOURS_IMAGE throws, the slot keeps whatever it held
                            ' before this refresh.
                            Try
                                silkImage(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("COLOURS_IMAGE")
                            Catch ex As Exception
                            End Try

                            silksURL(currentIndex) = "https://content.betfair.com/feeds_images/Horses/SilkColours/" & tb.marketDetails.runners(currentIndex).metaData("COLOURS_FILENAME")
                        End If
                    Else
                        Dim imgFile As String = tb.marketDetails.runners(currentIndex).metaData("COLOURS_FILENAME")

                        ' Asks for the PNG first; if that download yields nothing, the ".png" is
                        ' swapped back to ".jpg" and the download retried.
                        imgFile = Replace(imgFile, ".jpg", ".png")
                        silksFetchURL = "https://content.betfair.com/feeds_images/Horses/SilkColours/" & imgFile

                        ' "USA__" names come from the saddle-cloth sheet and "GB_GH_" names from
                        ' the greyhound sheet without any download; all others are downloaded.
                        If Mid(imgFile, 1, 5) = "USA__" Then
                            silkImage(currentIndex) = getUSSilkImage(imgFile)
                        ElseIf Mid(imgFile, 1, 6) = "GB_GH_" Then
                            silkImage(currentIndex) = getGreyhoundsSilks(imgFile)
                        Else
                            silkImage(currentIndex) = getSilkImageFile(silksFetchURL, tb.currentMarket, tb.marketDetails.runners(currentIndex).name)

                            If IsNothing(silkImage(currentIndex)) Then
                                silkImage(currentIndex) = getSilkImageFile(Replace(silksFetchURL, ".png", ".jpg"), tb.currentMarket, tb.marketDetails.runners(currentIndex).name)
                            End If
                        End If

                        silksURL(currentIndex) = "https://content.betfair.com/feeds_images/Horses/SilkColours/" & imgFile
                    End If
                Else
                    silkImage(currentIndex) = Nothing
                End If

                ' Passes the runner's metadata dictionary to the stream's getMetaData before the
                ' text fields below are read from it.
                If firstRefresh And My.Settings.streamPrices Then
                    exchAPI.bqStream.getMetaData(tb.marketDetails.marketId, tb.marketDetails.runners(currentIndex).selectionId, tb.marketDetails.runners(currentIndex).metaData)
                End If

                horsePastForm(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("FORM")
                daysSinceLastRun(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("DAYS_SINCE_LAST_RUN")
                trainer(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("TRAINER_NAME")
                jockey(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("JOCKEY_NAME")
                weightString = ""

                ' Pounds are shown as stones-pounds. For example, 135 gives Int(9.64) = 9 stones
                ' and 135 Mod 14 = 9 lbs, so age 4 gives "4/9-9".
                If tb.marketDetails.runners(currentIndex).metaData("WEIGHT_UNITS") = "pounds" Then
                    Dim total As Integer

                    total = tb.marketDetails.runners(currentIndex).metaData("WEIGHT_VALUE")
                    weightStones = Int(total / 14)
                    weightLbs = total Mod 14
                    weightString = weightStones & "-" & weightLbs
                    ageWeight(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("AGE") & "/" & weightString
                Else
                    ' Other units are shown raw; for example, age 5, value 60 and units "kg" give
                    ' "5/60 kg".
                    ageWeight(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("AGE") & "/" & tb.marketDetails.runners(currentIndex).metaData("WEIGHT_VALUE") & " " & tb.marketDetails.runners(currentIndex).metaData("WEIGHT_UNITS")
                End If

                jockeyClaim(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("JOCKEY_CLAIM")
                wearing(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("WEARING")
                stallDraw(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("STALL_DRAW")
                raceCardNo(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("CLOTH_NUMBER_ALPHA")
                silksDesc(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("COLOURS_DESCRIPTION")
                owner(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("OWNER_NAME")

                bred(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("BRED")

                ' Each pedigree line is built as name/bred/year only when its _BRED key is
                ' present; otherwise it is an empty string.
                If tb.marketDetails.runners(currentIndex).metaData.ContainsKey("DAM_BRED") Then
                    dam(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("DAM_NAME") & "/" & tb.marketDetails.runners(currentIndex).metaData("DAM_BRED") & "/" & tb.marketDetails.runners(currentIndex).metaData("DAM_YEAR_BORN")
                Else
                    dam(currentIndex) = ""
                End If

                If tb.marketDetails.runners(currentIndex).metaData.ContainsKey("SIRE_BRED") Then
                    sire(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("SIRE_NAME") & "/" & tb.marketDetails.runners(currentIndex).metaData("SIRE_BRED") & "/" & tb.marketDetails.runners(currentIndex).metaData("SIRE_YEAR_BORN")
                Else
                    sire(currentIndex) = ""
                End If

                If tb.marketDetails.runners(currentIndex).metaData.ContainsKey("DAMSIRE_BRED") Then
                    damSire(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("DAMSIRE_NAME") & "/" & tb.marketDetails.runners(currentIndex).metaData("DAMSIRE_BRED") & "/" & tb.marketDetails.runners(currentIndex).metaData("DAMSIRE_YEAR_BORN")
                Else
                    damSire(currentIndex) = ""
                End If

                colourSex(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("COLOUR_TYPE") & "/" & tb.marketDetails.runners(currentIndex).metaData("SEX_TYPE")
                officialRating(currentIndex) = tb.marketDetails.runners(currentIndex).metaData("OFFICIAL_RATING")
                denominatorValue = tb.marketDetails.runners(currentIndex).metaData("FORECASTPRICE_DENOMINATOR")
                numeratorValue = tb.marketDetails.runners(currentIndex).metaData("FORECASTPRICE_NUMERATOR")

                ' Turns the fractional forecast into a decimal price rounded to two places. For
                ' example, 11/4 gives 2.75 + 1 = 3.75, and a zero denominator leaves an empty
                ' string.
                If denominatorValue <> 0 Then
                    forecastPrice(currentIndex) = Math.Round((numeratorValue / denominatorValue) + 1, 2).ToString
                Else
                    forecastPrice(currentIndex) = ""
                End If

                ' Case 1 builds the full tooltip text; cases 2 and 3 leave out owner, pedigree,
                ' rating and forecast. Any other value leaves horseForm(i) as it was.
                Select Case compileExchange
                    Case 1
                        horseForm(currentIndex) = "Jockey: " & jockey(currentIndex) & vbLf & "Trainer: " & trainer(currentIndex) & vbLf & "Owner: " & owner(currentIndex) & vbLf & "Age/weight: " & ageWeight(currentIndex) & vbLf & "Jockey claim: " & jockeyClaim(currentIndex) & vbLf & "Bred: " & bred(currentIndex) & vbLf & "Dam: " & dam(currentIndex) & vbLf & "Sire: " & sire(currentIndex) & vbLf & "DamSire: " & damSire(currentIndex) & vbLf & "Colour/Sex: " & colourSex(currentIndex) & vbLf & "Form: " & horsePastForm(currentIndex) & vbLf & "Official rating: " & officialRating(currentIndex) & vbLf & "Forecast price: " & forecastPrice(currentIndex) & vbLf & "Days since last run: " & daysSinceLastRun(currentIndex) & vbLf & "Wearing: " & wearing(currentIndex) & vbLf & "Stall draw: " & stallDraw(currentIndex)
                    Case 2, 3
                        horseForm(currentIndex) = "Jockey: " & jockey(currentIndex) & vbLf & "Trainer: " & trainer(currentIndex) & vbLf & "Age/weight: " & ageWeight(currentIndex) & vbLf & "Jockey claim: " & jockeyClaim(currentIndex) & vbLf & "Form: " & horsePastForm(currentIndex) & vbLf & "Days since last run: " & daysSinceLastRun(currentIndex) & vbLf & "Wearing: " & wearing(currentIndex) & vbLf & "Stall draw: " & stallDraw(currentIndex)
                End Select
            Next

            ' Reached only when every runner was processed without an exception.
            abort = False
            silksUpdating = False
            refreshError = False
        Catch ex As Exception
            ' On failure, runners before the failing one hold new values and later slots keep old
            ' ones.
            logDiagnostic(tb, "Error loading silks: " & ex.ToString)

            silksUpdating = False
            refreshError = True
        End Try
    End Sub

    ''' <summary>
    ''' Linear search on selecId that returns the silk of the first matching runner. It returns
    ''' Nothing when no runner matches or the arrays are out of step.
    ''' </summary>
    Public Function getSilkImage(id As Integer) As Bitmap
        Try
            Dim i As Integer

            For i = 0 To selecId.Length - 1

                If selecId(i) = id Then
                    Return silkImage(i)
                End If
            Next
        Catch ex As Exception
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Invoke blocks the worker thread until the delegate returns. An exception from the callback
    ''' is caught here and clears silksUpdating.
    ''' </summary>
    Private Sub NotifyUI()
        Try
            m_clsSynchronizingObject.Invoke(m_clsNotifyDelegate, Nothing)
        Catch ex As Exception
            silksUpdating = False
        End Try
    End Sub
End Class
