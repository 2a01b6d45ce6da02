' Treats one spreadsheet cell as both the refresh-rate input and a command channel, and acts on
' whatever it holds. Text commands (the GO:, MSG: and COLOR: prefixes and the streaming keywords)
' are handled first, and each one sets tempVal to Nothing so that the later numeric stage sees 0.
' Anything left is converted to a number. Positive values under 1000 set the refresh rate, and
' negative values select triggers. Those triggers set flags on tb, run tb methods on the main
' form's thread through Invoke, or log and clear bet outcomes. Most branches clear the cell with
' setCell and throw if setCell returns a non-empty message, which is also handed back to the
' caller through retryErrorMsg.
Imports Betting_Assistant.exchAPI
Imports System.Math
Imports com.betfair.sports.api
Imports Betting_Assistant.Globals
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Threading.Thread
Imports System.Net.Http
Imports System.Web


Partial Public Class Excel

    ''' <summary>
    ''' retryErrorMsg is ByRef, so the caller sees the message from the last setCell call, including
    ''' the one that caused any exception thrown here.
    ''' </summary>
    Private Sub processSpecialTriggers(ByRef refreshRateCell As Object, ByRef retryErrorMsg As String)
        Dim tempVal As Object

        Dim error_string As String
        Dim temp_string As String
        ' Only filled for -3/-4 triggers; it is passed to completeRefreshMarkets as the third
        ' argument and stays empty otherwise.
        Dim lastOrdersSide As String

        lastOrdersSide = ""

        tempVal = getCellValue(refreshRateCell, 1, 1, "Reading refresh rate cell")
        ' For "GO:1.234", marketIdExists receives "1.234"; on "OK" the cell is cleared and Val
        ' stores 1.234 in excelTriggerMarketId, on "INVALID_MARKET" that text is written back into
        ' the cell, and any other result leaves the cell as it is.
        If Left(tempVal, 3) = "GO:" Then
            temp_string = Right(tempVal, Len(tempVal) - 3)
            error_string = marketIdExists(temp_string)
            Select Case error_string
                Case "OK"
                    retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                    If retryErrorMsg <> "" Then
                        Throw New Exception(retryErrorMsg)
                    End If
                    tb.excelTriggerMarketId = Val(temp_string)
                Case "INVALID_MARKET"
                    retryErrorMsg = setCell(refreshRateCell, error_string, "Setting refresh rate cell")
                    If retryErrorMsg <> "" Then
                        Throw New Exception(retryErrorMsg)
                    End If
                Case Else
            End Select
            ' Set to Nothing whatever the lookup result, so the prefix checks below and the
            ' numeric stage skip this value.
            tempVal = Nothing
        End If

        If Left(tempVal, 4) = "MSG:" Then
            retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
            If retryErrorMsg <> "" Then
                Throw New Exception(retryErrorMsg)
            End If
            ' Mid from position 5 drops the "MSG:" prefix, so "MSG:Ready" shows "Ready" on the
            ' action label.
            updateActionLabel(Mid(tempVal, 5), Color.White)
            tempVal = Nothing
        End If

        If Left(tempVal, 6) = "COLOR:" Then
            temp_string = Right(tempVal, Len(tempVal) - 6)
            retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
            If retryErrorMsg <> "" Then
                Throw New Exception(retryErrorMsg)
            End If
            ' The text after "COLOR:" is read as hexadecimal, so "COLOR:FF0000" gives &HFF0000,
            ' which is 16711680.
            tb.tabColor = CInt("&H" & temp_string)
            tempVal = Nothing
        End If

        If Not IsNothing(tempVal) Then

            ' The keyword blocks run one after another, but each sets tempVal to Nothing, so at
            ' most one keyword matches per call.
            If Str1(tempVal) = "PRICE-STREAM-ON" Then
                If Not My.Settings.streamPrices Then
                    My.Settings.streamPrices = True
                    Select Case bettingPlatform
                        Case 1
                            bfStream.subscribeAllMarkets()
                        Case 2
                            ' When Betdaq streaming is not registered the setting is put back to
                            ' False, so nothing is subscribed and a later PRICE-STREAM-ON will try
                            ' again.
                            If Not betdaqStreamingRegistered Then
                                My.Settings.streamPrices = False
                            Else
                                bqStream.subscribeAllMarkets()

                            End If
                        Case Else
                    End Select
                End If
                retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                updateStatusBar()
                tempVal = Nothing
            End If

            If Str1(tempVal) = "PRICE-STREAM-OFF" Then
                ' Streams are only stopped when the setting says they are on; the cell is cleared
                ' and the status bar refreshed in either case.
                If My.Settings.streamPrices Then
                    My.Settings.streamPrices = False
                    Select Case bettingPlatform
                        Case 1
                            bfStream.stopStreaming(False)
                        Case 2

                            bqStream.stopStreaming()

                        Case Else

                    End Select

                End If
                retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                updateStatusBar()
                tempVal = Nothing
            End If

            If Str1(tempVal) = "FULL-STREAM-ON" Then
                ' The switch itself is handled by setFullStream; this branch only clears the cell
                ' afterwards.
                setFullStream(True)
                retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                tempVal = Nothing
            End If

            If Str1(tempVal) = "FULL-STREAM-OFF" Then
                setFullStream(False)
                retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                tempVal = Nothing
            End If

            If Str1(tempVal) = "ORDER-STREAM-ON" And False Then
                If Not My.Settings.streamOrders Then
                    My.Settings.streamOrders = True
                    bfOrderStream.subscribeOrders()
                End If
                retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                updateStatusBar()
                tempVal = Nothing
            End If

            If Str1(tempVal) = "ORDER-STREAM-OFF" And False Then
                If My.Settings.streamOrders Then
                    My.Settings.streamOrders = False
                    bfOrderStream.stopStreaming(False)
                End If
                retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                updateStatusBar()
                tempVal = Nothing
            End If

            ' Price streaming follows the same rules as PRICE-STREAM-ON, including the Betdaq
            ' registration fallback.
            If Str1(tempVal) = "ALL-STREAM-ON" Then
                If Not My.Settings.streamPrices Then
                    My.Settings.streamPrices = True
                    Select Case bettingPlatform
                        Case 1
                            bfStream.subscribeAllMarkets()
                        Case 2
                            If Not betdaqStreamingRegistered Then
                                My.Settings.streamPrices = False
                            Else
                                bqStream.subscribeAllMarkets()
                            End If
                        Case Else

                    End Select

                End If
                If Not My.Settings.streamOrders And False Then
                    My.Settings.streamOrders = True
                    bfOrderStream.subscribeOrders()
                End If
                retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                updateStatusBar()
                tempVal = Nothing
            End If

            If Str1(tempVal) = "ALL-STREAM-OFF" Then
                If My.Settings.streamPrices Then
                    My.Settings.streamPrices = False
                    Select Case bettingPlatform
                        Case 1
                            bfStream.stopStreaming(False)
                        Case 2
                            bqStream.stopStreaming()
                        Case Else

                    End Select
                End If
                If My.Settings.streamOrders And False Then
                    My.Settings.streamOrders = False
                    bfOrderStream.stopStreaming(False)
                End If
                retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
                updateStatusBar()
                tempVal = Nothing
            End If
        End If


        'Convert special trigger values
        If Not IsNothing(tempVal) Then
            ' The suffix letters are captured before getVal converts the value. For example,
            ' "-3.02CA" ends in "A", which gives "A", and because it contains "C" the result
            ' becomes "AC".
            If Left(tempVal, 2) = "-3" Or Left(tempVal, 2) = "-4" Then
                If Right(tempVal, 1).ToUpper = "A" Or Right(tempVal, 1).ToUpper = "T" Then
                    lastOrdersSide = Right(tempVal, 1).ToUpper
                End If
                If InStr(tempVal.ToString.ToUpper, "C") Then
                    lastOrdersSide &= "C"
                End If
            End If
            tempVal = getVal(Str1(tempVal))
        Else
            ' Zero falls outside every range below, so a handled text command changes neither the
            ' refresh rate nor any trigger.
            tempVal = 0D
        End If

        'Set the refresh rate
        If tempVal > 0D And tempVal < 1000D Then
            setRefreshRate(tempVal)
        End If

        'Trigger 1 - Next Market
        If tempVal = -1D Then
            tb.excelActivityLogAdd("Next market triggered (-1 trigger)")
            retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
            If retryErrorMsg <> "" Then
                Throw New Exception(retryErrorMsg)
            End If
            tb.excelTriggerNextMarket = True
        End If

        'Trigger 2 - Prev Market
        If tempVal = -2D Then
            retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
            If retryErrorMsg <> "" Then
                Throw New Exception(retryErrorMsg)
            End If
            tb.excelTriggerPrevMarket = True
        End If

        'Trigger 3 - Refresh Prices/Complete Recreate
        If (tempVal <= -3D And tempVal > -4D) Or (tempVal <= -4D And tempVal > -5D) Then
            Dim refreshMarketsDeleg As New refreshMarketsDeleg(AddressOf tb.completeRefreshMarkets)
            Dim invokeArguments(2) As Object

            Dim invokeSuccessful As Boolean

            ' True only in the -4 range, which selects a complete refresh that recreates the price
            ' sections; the -3 range only refreshes prices.
            invokeArguments(0) = tempVal <= -4D And tempVal > -5D
            If tempVal <= -3D And tempVal > -4D Then
                ' The fraction scaled by 100 becomes the count: -3.05 gives 5, -4.10 gives 10, and
                ' a whole -3 or -4 gives 0.
                invokeArguments(1) = CInt(Abs((tempVal + 3D) * 100)) 'Just refresh prices
            ElseIf tempVal <= -4D And tempVal > -5D Then
                invokeArguments(1) = CInt(Abs((tempVal + 4D) * 100)) 'Complete, to recreate the price sections
            Else
                invokeArguments(1) = 0
            End If
            invokeArguments(2) = lastOrdersSide
            ' completeRefreshMarkets runs on the main form's thread through Invoke and reports
            ' success as a Boolean. Failed attempts are retried once a second without any limit,
            ' so this call blocks until one succeeds.
            Do

                logDiagnostic(tb, "completeRefreshMarkets invokeBegin", Nothing)
                tb.excelActivityLogAdd("completeRefreshMarkets invokeBegin")
                invokeSuccessful = MainForm.Invoke(refreshMarketsDeleg, invokeArguments)
                logDiagnostic(tb, "completeRefreshMarkets invokeEnd. Result: " & invokeSuccessful, Nothing)
                tb.excelActivityLogAdd("completeRefreshMarkets invokeEnd")
                If Not invokeSuccessful Then
                    Sleep(1000)
                End If
            Loop Until invokeSuccessful

            ' The cell is cleared only after a successful refresh, so the trigger value stays
            ' visible while the retries are running.
            retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
            If retryErrorMsg <> "" Then Throw New Exception(retryErrorMsg)

        End If

        'Trigger 4 - First Market
        If tempVal = -5D Then
            retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
            If retryErrorMsg <> "" Then
                Throw New Exception(retryErrorMsg)
            End If
            tb.excelTriggerFirstMarket = True
        End If

        'Trigger 5 - log bets
        If tempVal = -6D Then
            retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
            If retryErrorMsg <> "" Then
                Throw New Exception(retryErrorMsg)
            End If
            ' The cell is cleared whether or not logResults is set; outcomes are logged only when
            ' it is.
            If tb.logResults Then
                logDiagnostic(tb, "Logging bet results from -6 trigger.", Nothing)
                logBetOutcomes()
            End If
        End If

        'Trigger 6 - clear bet outcomes
        If tempVal = -7D Then
            retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
            If retryErrorMsg <> "" Then
                Throw New Exception(retryErrorMsg)
            End If
            clearBetOutcomes()
        End If

        'Trigger 7 - delete current quick pick list value
        If tempVal = -8D Then
            retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
            If retryErrorMsg <> "" Then
                Throw New Exception(retryErrorMsg)
            End If
            ' The entry is deleted on the main form's thread through Invoke. Unlike trigger 3,
            ' this call has no return value and is not retried.
            Dim deleteCurrentQuickPickListEntryDeleg As New deleteCurrentQuickPickListEntryDeleg(AddressOf tb.deleteCurrentQuickPickListEntry)

            tb.excelActivityLogAdd("deleteCurrentQuickPickListEntry invokeBegin")
            MainForm.Invoke(deleteCurrentQuickPickListEntryDeleg)
            tb.excelActivityLogAdd("deleteCurrentQuickPickListEntry invokeEnd")
        End If

        'Trigger 8 - record bet clicks as bets
        If tempVal = -9D Then
            retryErrorMsg = setCell(refreshRateCell, "", "Clearing refresh rate cell")
            If retryErrorMsg <> "" Then
                Throw New Exception(retryErrorMsg)
            End If
            ' Each value in betsData is read as an MUBet, and every bet held there is recorded,
            ' not only bets on the current market.
            Dim enumerator As System.Collections.IDictionaryEnumerator
            enumerator = betsData.GetEnumerator()

            While enumerator.MoveNext()
                Dim temp = enumerator.Current
                Dim tempDictionaryEntry As DictionaryEntry
                Dim curBet As MUBet

                tempDictionaryEntry = CType(temp, DictionaryEntry)
                curBet = tempDictionaryEntry.Value
                ' Every bet is logged against tb.currentMarketId and tb.ausMarket, whatever market
                ' the bet itself was placed on.
                addLogRef(curBet.betId.ToString, tb.currentMarketId, tb.ausMarket, curBet.selectionName)
            End While


        End If

        'Finished processing triggers

    End Sub

End Class
