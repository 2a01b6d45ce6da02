' Rebuilds the market quick-pick list and the tabs that show markets, while keeping each tab's
' Excel link settings across the rebuild. completeRefreshMarkets1 can close every tab after the
' first, saving each one's Excel settings as an excelConnectionInfo in the closeTbsExcelLinks
' list. It then renumbers the remaining tabs through reuseTabIndex, clears the quick-pick list and
' calls autoLoadMarkets with a market description chosen from altMarket_. Afterwards connectExcel
' is called on each tab in tab order, feeding back the saved entries. getReuseTab finds a tab by
' the reuseTabIndex numbers set here, so it depends on that renumbering having run.
Imports System.Security.Cryptography

Partial Public Class betfairTabPage
    Inherits TabPage
#Region "global fields & methods"

    ''' <summary>
    ''' Runs the full reload: optional tab closing, renumbering, list clearing, market loading and
    ''' Excel reconnection, in that order, because reconnection pairs saved links with tabs by
    ''' position after loading.
    ''' </summary>
    Private Sub completeRefreshMarkets1()   'used to refresh quickpick if market selector changed between auto and hot markets
        Try
            Dim tb As betfairTabPage
            Dim tbIdx As Integer
            Dim reuseTabIdx As Integer = 0
            Dim closeTbs As ArrayList = New ArrayList

            ' Closing and renumbering happen only when markets go to separate tabs and this
            ' instance is the first tab; otherwise only the list is cleared and reloaded.
            If separateTabs_ And isFirstTab Then
                ' The "C" flag is removed as soon as it is seen, so a later call closes tabs again
                ' only if something puts the flag back.
                If InStr(excelRefreshQuickPickOption, "C") <> 0 Then    'close tabs and que (save excel connect info for later)
                    excelRefreshQuickPickOption = Replace(excelRefreshQuickPickOption, "C", "")

                    Dim buildExcelConn As Boolean
                    ' Link settings are captured only when the list is empty, so entries saved by
                    ' an earlier pass are kept rather than overwritten or appended twice.
                    If closeTbsExcelLinks.Count = 0 Then
                        buildExcelConn = True
                    Else
                        buildExcelConn = False
                    End If
                    If MainForm.TabControl1.TabCount > 1 Then
                        ' Starts at index 1, so the tab at index 0 is never closed or saved.
                        For tbIdx = 1 To MainForm.TabControl1.TabCount - 1
                            tb = MainForm.TabControl1.TabPages(tbIdx)
                            ' Tabs are only collected here and closed in the next loop, so this
                            ' index loop reads the whole tab collection before any closeMarket
                            ' call runs.
                            closeTbs.Add(tb)
                            If buildExcelConn Then
                                Dim ecf As New betfairTabPage.excelConnectionInfo
                                ecf.autoSelectClearsTriggers = tb.autoSelectClearsTriggers
                                ecf.clearTriggerClearsOdds = tb.clearTriggerClearsOdds
                                ecf.excelCell = tb.excelCell
                                ecf.excelFileName = tb.excelFileName
                                ecf.excelSheet = tb.excelSheet
                                ecf.excelWorkBook = tb.excelWorkBook
                                ecf.logResults = tb.logResults
                                ecf.manualSelectClearsTriggers = tb.manualSelectClearsTriggers
                                ecf.resultsSheet = tb.resultsSheet
                                ecf.showBalanceInExcel = tb.showBalanceInExcel

                                closeTbsExcelLinks.Add(ecf)
                            End If
                        Next

                        For Each tb In closeTbs
                            tb.closeMarket()
                        Next
                    End If
                End If

                ' Gives every tab that is not the first one a number in tab order, starting at 1.
                ' For example, tabs [first, A, B] give A the number 1 and B the number 2, so
                ' getReuseTab(2) returns B.
                For tbIdx = 0 To MainForm.TabControl1.TabCount - 1
                    tb = MainForm.TabControl1.TabPages(tbIdx)
                    If Not tb.isFirstTab Then
                        reuseTabIdx = reuseTabIdx + 1
                        tb.reuseTabIndex = reuseTabIdx
                    End If
                Next
            End If

            quickPickList.clearList()

            ' A code with no matching Case leaves the description empty, and autoLoadMarkets is
            ' then called with "". The codes are not consecutive, so a new one needs its own Case.
            Dim altMarketStr As String = ""
            Select Case altMarket_
                Case 10
                    altMarketStr = "All UK Win (Horse Racing)"
                Case 20
                    altMarketStr = "All UK Place (Horse Racing)"
                Case 30
                    altMarketStr = "All IRE Win (Horse Racing)"
                Case 40
                    altMarketStr = "All IRE Place (Horse Racing)"
                Case 50
                    altMarketStr = "All US Win (Horse Racing)"
                Case 60
                    altMarketStr = "All US Place (Horse Racing)"
                Case 70
                    altMarketStr = "All AUS Win (Horse Racing)"
                Case 80
                    altMarketStr = "All AUS Place (Horse Racing)"
                Case 90
                    altMarketStr = "All NZL Win (Horse Racing)"
                Case 11
                    altMarketStr = "All RSA Win (Horse Racing)"
                Case 12
                    altMarketStr = "All UK Win (Greyhounds)"
                Case 13
                    altMarketStr = "All AUS Win (Greyhounds)"
                Case 14
                    altMarketStr = "All UK/IRE Win (Horse Racing)"
                Case 15
                    altMarketStr = "All UK/IRE Place (Horse Racing)"
                Case 16
                    altMarketStr = "All UK Forecast (Greyhounds)"
                Case 17
                    altMarketStr = "All in play soccer match odds"
                Case 18
                    altMarketStr = "All in play tennis match odds"
                Case 19
                    altMarketStr = "Horse Racing - Virtual"
                Case 21
                    altMarketStr = "All UK Win (Greyhounds BAGS)"
                Case 22
                    altMarketStr = "All UK Win (Greyhounds Evening)"
                Case 23
                    altMarketStr = "All UAE Win (Horse Racing)"
                Case 24
                    altMarketStr = "All UAE Place (Horse Racing)"
                Case 25
                    altMarketStr = "All UK Place (Greyhounds)"
                Case 26
                    altMarketStr = "All UK Win (Greyhounds Televised)"
                Case 27
                    altMarketStr = "All FRA Win (Horse Racing)"
                Case 28
                    altMarketStr = "All FRA Place (Horse Racing)"
                Case 29
                    altMarketStr = "All in play MLB Baseball match odds"
                Case 31
                    altMarketStr = "All GER Win (Horse Racing)"
                Case 32
                    altMarketStr = "All GER Place (Horse Racing)"
                Case 33
                    altMarketStr = "All AUS Win Gallops (Horse Racing)"
                Case 34
                    altMarketStr = "All AUS Win Harness (Horse Racing)"
                Case 35
                    altMarketStr = "All NZL Win Gallops (Horse Racing)"
                Case 36
                    altMarketStr = "All NZL Win Harness (Horse Racing)"
                Case 37
                    altMarketStr = "All RSA Place (Horse Racing)"
                Case 38
                    altMarketStr = "All AUS Place Gallops (Horse Racing)"
                Case 39
                    altMarketStr = "All AUS Place Harness (Horse Racing)"
                Case 41
                    altMarketStr = "All in play soccer correct score"
                Case 42
                    altMarketStr = "All in play soccer over/under 2.5 goals"
                Case 43
                    altMarketStr = "All AUS Place (Greyhounds)"
                Case 44
                    altMarketStr = "All NZ Win (Greyhounds)"
                Case 45
                    altMarketStr = "All NZ Place (Greyhounds)"
                Case 46
                    altMarketStr = "All in play tennis match odds (scores available)"
                Case 47
                    altMarketStr = "All UK Win (Greyhounds Morning)"
                Case 48
                    altMarketStr = "All UK Win (Greyhounds Afternoon)"
                Case 49
                    altMarketStr = "All SIN Win (Horse Racing)"
                Case 51
                    altMarketStr = "All SIN Place (Horse Racing)"
                Case 52
                    altMarketStr = "All SWE Win (Horse Racing)"
                Case 53
                    altMarketStr = "All SWE Place (Horse Racing)"
                Case 54
                    altMarketStr = "All IRE Win (Greyhounds)"
                Case 55
                    altMarketStr = "All IRE Place (Greyhounds)"
            End Select

            ' The flag stays set for the whole load and reconnection and is cleared in Finally, so
            ' it is reset even when autoLoadMarkets or connectExcel throws.
            excelUpdatingQuickPick = True
            Try
            autoLoadMarkets(separateTabs_, My.Settings.autoLoadMarketsList, altMarketStr)
            ' This runs even when no tabs were closed on this call, as long as saved links remain
            ' in closeTbsExcelLinks.
            If separateTabs_ And closeTbsExcelLinks.Count <> 0 Then     'reconnect tabs to excel & trigger actions for relevant trigger cells if race not already closed
                For tbIdx = 0 To MainForm.TabControl1.TabCount - 1
                    tb = MainForm.TabControl1.TabPages(tbIdx)
                    ' The tab at index 0 is not reconnected. Only this instance's
                    ' excelTriggerFirstMarket is set.
                    If tbIdx = 0 Then
                        excelTriggerFirstMarket = True
                    Else
                        ' Tab i takes saved entry i-1, because entry 0 came from the tab at index
                        ' 1. With 3 saved entries and 5 tabs, tabs 1 to 3 are reconnected and tab
                        ' 4 is skipped by the count check.
                        If closeTbsExcelLinks.Count >= tbIdx Then
                            tb.connectExcel(closeTbsExcelLinks(tbIdx - 1))
                            tb.excelTriggerFirstMarket = True
                        End If
                    End If
                Next
            End If
            Finally
                excelUpdatingQuickPick = False
            End Try

        Catch ex As Exception
            ' Any error in the reload is only logged; tabs already closed stay closed.
            logDiagnostic(Me, "completeRefreshMarkets1() error: " & ex.ToString(), Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Copies one saved link's workbook, sheet, cell and trigger options into this tab, refreshes
    ''' the remaining Excel options from My.Settings and prepares the Excel helper for a new link.
    ''' </summary>
    Friend Sub connectExcel(ByVal excelConn As excelConnectionInfo)
        Try

            logDiagnostic(Nothing, "Excel logging activated.", Nothing)
            excelLogMyBets = My.Settings.excelLogCurrentBets    'need to reset here as might have been enabled by an update trigger
            excelExportQuickPick = My.Settings.excelExportQuickPick
            enableTriggeredBetting = My.Settings.enableTriggeredBetting  'need to reset here as might have been enabled by an update trigger
            autoSelectClearsTriggers = excelConn.autoSelectClearsTriggers
            manualSelectClearsTriggers = excelConn.manualSelectClearsTriggers
            clearTriggerClearsOdds = excelConn.clearTriggerClearsOdds
            ' Always turned off here, whatever the saved link or settings hold.
            showRaceCardNrsInExcel = False
            excelCell = excelConn.excelCell
            ' The Excel helper is created only once per tab and given a back-reference to this
            ' tab. Later calls reuse it.
            If IsNothing(xl) Then
                xl = New Excel
                xl.tb = Me
            End If
            excelSheet = excelConn.excelSheet
            resultsSheet = excelConn.resultsSheet
            logResults = excelConn.logResults
            If logResults Then logDiagnostic(Nothing, "Results worksheet:" & resultsSheet, Nothing)
            excelWorkBook = excelConn.excelWorkBook
            excelFileName = excelConn.excelFileName
            ' This is reset on every connect, whatever its earlier value.
            loadExcelLogRefs = False
            excelUpdateTriggerAppendsN = My.Settings.updateTriggerAppendsN
            excelPlacePandL = My.Settings.excelPlaceMarketPandL
            excelWinPandL = My.Settings.excelWinMarketPandL
            excelIncludePreSettled = My.Settings.includePreSettledInfoInExcelBetResults
            logDiagnostic(Nothing, "Include pre-settled in results:" & excelIncludePreSettled, Nothing)
            includeSPInExcel = My.Settings.includeSPInExcel
            includeRaceCardNrInExcel = My.Settings.includeRaceCardNrInExcel
            includeFormInExcel = My.Settings.includeFormInExcel
            includeDaysSinceLastRunInExcel = My.Settings.includeDaysSinceLastRunInExcel
            includeJockeyInExcel = My.Settings.includeJockeyInExcel
            includeTrainerInExcel = My.Settings.includeTrainerInExcel
            includeAgeWeightInExcel = My.Settings.includeAgeWeightInExcel
            includeJockeyClaimInExcel = My.Settings.includeJockeyClaimInExcel
            includeWearingInExcel = My.Settings.includeWearingInExcel
            includeStallDrawInExcel = My.Settings.includeStallDrawInExcel
            includeOffsetMatchedFlagInExcel = My.Settings.includeOffsetMatchedFlagInExcel
            includeOffsetBetRefsInExcel = My.Settings.includeOffsetBetRefsInExcel
            includeOwnerInExcel = My.Settings.includeOwnerInExcel
            includeBredInExcel = My.Settings.includeBredInExcel
            includeDamInExcel = My.Settings.includeDamInExcel
            includeSireInExcel = My.Settings.includeSireInExcel
            includeDamSireInExcel = My.Settings.includeDamSireInExcel
            includeColourSexInExcel = My.Settings.includeColourSexInExcel
            includeOfficialRatingInExcel = My.Settings.includeOfficialRatingInExcel
            includeForecastPriceInExcel = My.Settings.includeForecastPriceInExcel
            includeAvgLastMatchedPriceInExcel = My.Settings.includeAvgLastMatchedInExcel
            includeSelecIdInExcel = My.Settings.includeSelecIDInExcel
            includeSilksURLInExcel = My.Settings.includeSilksURLInExcel
            includeSilksDescInExcel = My.Settings.includeSilksDescInExcel
            includeLevelProfitInExcel = My.Settings.includeLevelProfitInExcel
            includeTennisScoresInExcel = My.Settings.includeTennisScoresInExcel
            includeRaceStatusInExcel = My.Settings.includeRaceStatusInExcel
            includeResultInExcel = My.Settings.includeResultInExcel
            includeDogMFInExcel = My.Settings.includeDogMFInExcel
            excelBelowMinBetBatchSize = My.Settings.excelBelowMinBetBatchSize
            excelUpdateBatchSize = My.Settings.updateExcelBetsBatchSize
            ' The helper starts each link with an empty logRefs list and firstRefreshAfterLinked
            ' set, so state from a previous link is not carried over.
            xl.logRefs.Clear()
            xl.firstRefreshAfterLinked = True
            ' The link is made active only when a sheet name is given. With an empty sheet,
            ' xlLinkActive and the two flags below keep their earlier values.
            If excelSheet <> "" Then
                xlLinkActive = True
                ' When the tab has no market loaded, closedMarketRefreshed is set as well.
                If currentMarket = "No market" Then
                    closedMarketRefreshed = True
                End If
                updateMyBetsFailed = True
            End If
            ' Assigned last, so an exception in an earlier step leaves showBalanceInExcel and
            ' excelAutoSelectFirstMarket with their old values; the empty Catch logs nothing.
            showBalanceInExcel = excelConn.showBalanceInExcel
            excelAutoSelectFirstMarket = My.Settings.excelAutoSelectFirstMarket

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first tab whose reuseTabIndex equals idx. It returns Nothing when there is at
    ''' most one tab, when no tab matches or when an exception occurs. Callers must check for
    ''' Nothing.
    ''' </summary>
    Private Function getReuseTab(ByVal idx As Integer) As betfairTabPage
        Try
            Dim tb As betfairTabPage
            Dim tbIdx As Integer
            If MainForm.TabControl1.TabCount > 1 Then
                For tbIdx = 0 To MainForm.TabControl1.TabCount - 1
                    tb = MainForm.TabControl1.TabPages(tbIdx)
                    If tb.reuseTabIndex = idx Then
                        Return tb
                    End If
                Next
            End If
        Catch ex As Exception
        End Try
        Return Nothing
    End Function

#End Region

End Class
