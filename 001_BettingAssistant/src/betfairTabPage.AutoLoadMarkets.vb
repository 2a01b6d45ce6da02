' Turns a set of descriptive market choices into calls to addMarkets that fill the quick pick
' list, or reloads the saved list instead when the retainQuickPickList setting is on. Choices
' arrive either as a string collection or as one altMarket string; a non-empty altMarket wins and
' the collection is ignored. Before a fresh load, the method resets the tab's venue count, reused
' tab index, add-markets tab reference and events-added flag, and clears the list. Each recognised
' text is mapped to a shorter uppercase key plus flags. Both paths end with checkQuickPickList on
' the current market id. Any exception is caught and logged rather than passed to the caller.
Imports System.Drawing.Text
Imports System.Media
Imports System.Windows.Forms
Imports EO.WebBrowser
Imports Microsoft.Win32

Partial Public Class betfairTabPage
    Inherits TabPage

#Region "Public methods"

#Region "Quick pick list methods"
    ''' <summary>
    ''' Every addMarkets call passes separateTabs through unchanged and Nothing as its fourth
    ''' argument. The collection is read only when altMarket is empty; the Optional default of ""
    ''' means a caller that omits altMarket always takes the collection path.
    ''' </summary>
    Public Sub autoLoadMarkets(ByVal separateTabs As Boolean, ByVal markets As Specialized.StringCollection, Optional ByVal altMarket As String = "")

        ' One Try covers the whole load. If one addMarkets call throws, the rest are skipped.
        ' Markets already added stay in the list, and the method still returns normally after
        ' logging.
        Try

            ' With retention off, the list is rebuilt from nothing. These four fields are reset
            ' before the first addMarkets call, so counts, the reused tab and the added flag from
            ' an earlier load cannot leak into this one.
            If My.Settings.retainQuickPickList = False Then
                venueCount = 0
                reuseTab = 0
                addMarketsTab = Nothing
                eventsAdded = False
                ' Clearing comes after the field resets and before any adds, so only markets
                ' chosen in this call end up in the list.
                quickPickList.clearList()

                ' An empty altMarket selects the multi-choice path. Any other value is treated as
                ' one single choice and handled by the second Select Case.
                If altMarket = "" Then
                    ' An empty collection adds nothing, but control still reaches
                    ' checkQuickPickList below. A Nothing collection throws on Count; that
                    ' exception is caught and logged by the handler at the end.
                    If markets.Count <> 0 Then

                        ' Entries are handled in collection order, so that order sets the order of
                        ' addMarkets calls. A choice listed twice is added twice, because nothing
                        ' here removes duplicates.
                        For i = 0 To markets.Count - 1
                            ' Only an exact match on the whole label text selects a Case. An entry
                            ' that matches none falls through and is skipped without any message.
                            Select Case markets.Item(i)
                                Case "All UK Win (Horse Racing)"
                                    ' Win markets for UK, IRE, US and AUS, the AUS gallops and
                                    ' harness win and place markets, and the NZL gallops and
                                    ' harness win markets pass the loadWinAndPlaceInPairs setting
                                    ' as the third argument. All other keys, including the plain
                                    ' place markets, pass False.
                                    addMarkets("UK WIN", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                                Case "All UK Place (Horse Racing)"
                                    addMarkets("UK PLACE", separateTabs, False, Nothing, False, "")
                                Case "All IRE Win (Horse Racing)"
                                    addMarkets("IRE WIN", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                                Case "All IRE Place (Horse Racing)"
                                    addMarkets("IRE PLACE", separateTabs, False, Nothing, False, "")
                                Case "All US Win (Horse Racing)"
                                    addMarkets("US WIN", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                                Case "All US Place (Horse Racing)"
                                    addMarkets("US PLACE", separateTabs, False, Nothing, False, "")
                                Case "All US 3 TBP (Horse Racing)"
                                    ' The US TBP keys keep their digit inside the key, for example
                                    ' "US 3 TBP". They never load in pairs.
                                    addMarkets("US 3 TBP", separateTabs, False, Nothing, False, "")
                                Case "All US 2 TBP (Horse Racing)"
                                    addMarkets("US 2 TBP", separateTabs, False, Nothing, False, "")
                                Case "All AUS Win (Horse Racing)"
                                    addMarkets("AUS WIN", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                                Case "All AUS Place (Horse Racing)"
                                    addMarkets("AUS PLACE", separateTabs, False, Nothing, False, "")
                                Case "All AUS Win Gallops (Horse Racing)"
                                    addMarkets("AUS WIN GALLOPS", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                                Case "All AUS Win Harness (Horse Racing)"
                                    addMarkets("AUS WIN HARNESS", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                                Case "All AUS Place Gallops (Horse Racing)"
                                    ' Unlike the other place markets, the AUS gallops and harness
                                    ' place keys pass the pairing setting rather than False.
                                    addMarkets("AUS PLACE GALLOPS", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                                Case "All AUS Place Harness (Horse Racing)"
                                    addMarkets("AUS PLACE HARNESS", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                                Case "All NZL Win (Horse Racing)"
                                    ' Plain NZL win and place use False for pairing. Only the NZL
                                    ' gallops and harness win keys below take the setting.
                                    addMarkets("NZL WIN", separateTabs, False, Nothing, False, "")
                                Case "All NZL Place (Horse Racing)"
                                    addMarkets("NZL PLACE", separateTabs, False, Nothing, False, "")
                                Case "All NZL Win Gallops (Horse Racing)"
                                    addMarkets("NZL WIN GALLOPS", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                                Case "All NZL Win Harness (Horse Racing)"
                                    addMarkets("NZL WIN HARNESS", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                                Case "All RSA Win (Horse Racing)"
                                    addMarkets("RSA WIN", separateTabs, False, Nothing, False, "")
                                Case "All RSA Place (Horse Racing)"
                                    addMarkets("RSA PLACE", separateTabs, False, Nothing, False, "")
                                Case "All UAE Win (Horse Racing)"
                                    addMarkets("UAE WIN", separateTabs, False, Nothing, False, "")
                                Case "All UAE Place (Horse Racing)"
                                    addMarkets("UAE PLACE", separateTabs, False, Nothing, False, "")
                                Case "All FRA Win (Horse Racing)"
                                    addMarkets("FRA WIN", separateTabs, False, Nothing, False, "")
                                Case "All FRA Place (Horse Racing)"
                                    addMarkets("FRA PLACE", separateTabs, False, Nothing, False, "")
                                Case "All GER Win (Horse Racing)"
                                    addMarkets("GER WIN", separateTabs, False, Nothing, False, "")
                                Case "All GER Place (Horse Racing)"
                                    addMarkets("GER PLACE", separateTabs, False, Nothing, False, "")
                                Case "All SWE Win (Horse Racing)"
                                    addMarkets("SWE WIN", separateTabs, False, Nothing, False, "")
                                Case "All SWE Place (Horse Racing)"
                                    addMarkets("SWE PLACE", separateTabs, False, Nothing, False, "")
                                Case "All SIN Win (Horse Racing)"
                                    addMarkets("SIN WIN", separateTabs, False, Nothing, False, "")
                                Case "All SIN Place (Horse Racing)"
                                    addMarkets("SIN PLACE", separateTabs, False, Nothing, False, "")
                                Case "All UK Win (Greyhounds)"
                                    ' UK greyhound keys have no country prefix, for example
                                    ' "GREYHOUNDS WIN". The IRE, AUS and NZ greyhound keys do
                                    ' carry one, so these strings must be kept exactly as they
                                    ' are.
                                    addMarkets("GREYHOUNDS WIN", separateTabs, False, Nothing, False, "")
                                Case "All UK Place (Greyhounds)"
                                    addMarkets("GREYHOUNDS PLACE", separateTabs, False, Nothing, False, "")
                                Case "All IRE Win (Greyhounds)"
                                    addMarkets("IRE GREYHOUNDS WIN", separateTabs, False, Nothing, False, "")
                                Case "All IRE Place (Greyhounds)"
                                    addMarkets("IRE GREYHOUNDS PLACE", separateTabs, False, Nothing, False, "")
                                Case "All UK Win (Greyhounds BAGS)"
                                    ' The BAGS, evening, morning, afternoon and televised entries
                                    ' each map to their own UK greyhound win key. They are
                                    ' separate choices, not filters on "GREYHOUNDS WIN".
                                    addMarkets("GREYHOUNDS WIN BAGS", separateTabs, False, Nothing, False, "")
                                Case "All UK Win (Greyhounds Evening)"
                                    addMarkets("GREYHOUNDS WIN EVENING", separateTabs, False, Nothing, False, "")
                                Case "All UK Win (Greyhounds Morning)"
                                    addMarkets("GREYHOUNDS WIN MORNING", separateTabs, False, Nothing, False, "")
                                Case "All UK Win (Greyhounds Afternoon)"
                                    addMarkets("GREYHOUNDS WIN AFTERNOON", separateTabs, False, Nothing, False, "")
                                Case "All UK Win (Greyhounds Televised)"
                                    addMarkets("GREYHOUNDS WIN TELEVISED", separateTabs, False, Nothing, False, "")
                                Case "All UK Forecast (Greyhounds)"
                                    ' The forecast entry maps to the key "GREYHOUNDS FC".
                                    addMarkets("GREYHOUNDS FC", separateTabs, False, Nothing, False, "")
                                Case "All AUS Win (Greyhounds)"
                                    addMarkets("AUS GREYHOUNDS WIN", separateTabs, False, Nothing, False, "")
                                Case "All AUS Place (Greyhounds)"
                                    addMarkets("AUS GREYHOUNDS PLACE", separateTabs, False, Nothing, False, "")
                                Case "All NZ Win (Greyhounds)"
                                    ' The greyhound keys use the prefix "NZ", while the horse
                                    ' racing keys above use "NZL". Each key is passed exactly as
                                    ' written.
                                    addMarkets("NZ GREYHOUNDS WIN", separateTabs, False, Nothing, False, "")
                                Case "All NZ Place (Greyhounds)"
                                    addMarkets("NZ GREYHOUNDS PLACE", separateTabs, False, Nothing, False, "")
                                Case "All in play soccer match odds"
                                    ' The in-play soccer, tennis and baseball entries each map to
                                    ' one sport key. None of them pass the pairing setting.
                                    addMarkets("SOCCER", separateTabs, False, Nothing, False, "")
                                Case "All in play soccer correct score"
                                    addMarkets("SOCCER CS", separateTabs, False, Nothing, False, "")
                                Case "All in play soccer over/under 2.5 goals"
                                    addMarkets("SOCCER OVER/UNDER 2.5", separateTabs, False, Nothing, False, "")
                                Case "All in play tennis match odds"
                                    addMarkets("TENNIS", separateTabs, False, Nothing, False, "")
                                Case "All in play tennis match odds (scores available)"
                                    ' Both tennis labels produce the key "TENNIS". They differ
                                    ' only in the fifth argument, which is True here for the
                                    ' scores-available choice. If both labels are in the
                                    ' collection, "TENNIS" is added twice, once with each flag
                                    ' value.
                                    addMarkets("TENNIS", separateTabs, False, Nothing, True, "")
                                Case "Horse Racing - Virtual"
                                    ' This label has no "All" prefix. Matching is on the full
                                    ' text, so the label must be reproduced exactly.
                                    addMarkets("VIRTUAL RACING", separateTabs, False, Nothing, False, "")
                                Case "All in play MLB Baseball match odds"
                                    addMarkets("MLB BASEBALL", separateTabs, False, Nothing, False, "")
                            End Select
                        Next
                    End If
                Else
                    ' The single-choice path uses the same label-to-key mapping as the loop above.
                    ' It also accepts two combined UK/IRE labels that the collection loop does not
                    ' recognise.
                    Select Case altMarket
                        Case "All UK Win (Horse Racing)"
                            ' The arguments here match the collection branch exactly. A change to
                            ' one mapping needs the same change in both Select Case blocks.
                            addMarkets("UK WIN", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                        Case "All UK Place (Horse Racing)"
                            addMarkets("UK PLACE", separateTabs, False, Nothing, False, "")
                        Case "All IRE Win (Horse Racing)"
                            addMarkets("IRE WIN", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                        Case "All IRE Place (Horse Racing)"
                            addMarkets("IRE PLACE", separateTabs, False, Nothing, False, "")
                        Case "All US Win (Horse Racing)"
                            addMarkets("US WIN", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                        Case "All US Place (Horse Racing)"
                            addMarkets("US PLACE", separateTabs, False, Nothing, False, "")
                        Case "All US 3 TBP (Horse Racing)"
                            addMarkets("US 3 TBP", separateTabs, False, Nothing, False, "")
                        Case "All US 2 TBP (Horse Racing)"
                            addMarkets("US 2 TBP", separateTabs, False, Nothing, False, "")
                        Case "All AUS Win (Horse Racing)"
                            addMarkets("AUS WIN", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                        Case "All AUS Place (Horse Racing)"
                            addMarkets("AUS PLACE", separateTabs, False, Nothing, False, "")
                        Case "All AUS Win Gallops (Horse Racing)"
                            addMarkets("AUS WIN GALLOPS", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                        Case "All AUS Win Harness (Horse Racing)"
                            addMarkets("AUS WIN HARNESS", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                        Case "All AUS Place Gallops (Horse Racing)"
                            addMarkets("AUS PLACE GALLOPS", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                        Case "All AUS Place Harness (Horse Racing)"
                            addMarkets("AUS PLACE HARNESS", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                        Case "All NZL Win (Horse Racing)"
                            addMarkets("NZL WIN", separateTabs, False, Nothing, False, "")
                        Case "All NZL Place (Horse Racing)"
                            addMarkets("NZL PLACE", separateTabs, False, Nothing, False, "")
                        Case "All NZL Win Gallops (Horse Racing)"
                            addMarkets("NZL WIN GALLOPS", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                        Case "All NZL Win Harness (Horse Racing)"
                            addMarkets("NZL WIN HARNESS", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                        Case "All RSA Win (Horse Racing)"
                            addMarkets("RSA WIN", separateTabs, False, Nothing, False, "")
                        Case "All RSA Place (Horse Racing)"
                            addMarkets("RSA PLACE", separateTabs, False, Nothing, False, "")
                        Case "All UAE Win (Horse Racing)"
                            addMarkets("UAE WIN", separateTabs, False, Nothing, False, "")
                        Case "All UAE Place (Horse Racing)"
                            addMarkets("UAE PLACE", separateTabs, False, Nothing, False, "")
                        Case "All FRA Win (Horse Racing)"
                            addMarkets("FRA WIN", separateTabs, False, Nothing, False, "")
                        Case "All FRA Place (Horse Racing)"
                            addMarkets("FRA PLACE", separateTabs, False, Nothing, False, "")
                        Case "All GER Win (Horse Racing)"
                            addMarkets("GER WIN", separateTabs, False, Nothing, False, "")
                        Case "All GER Place (Horse Racing)"
                            addMarkets("GER PLACE", separateTabs, False, Nothing, False, "")
                        Case "All SWE Win (Horse Racing)"
                            addMarkets("SWE WIN", separateTabs, False, Nothing, False, "")
                        Case "All SWE Place (Horse Racing)"
                            addMarkets("SWE PLACE", separateTabs, False, Nothing, False, "")
                        Case "All SIN Win (Horse Racing)"
                            addMarkets("SIN WIN", separateTabs, False, Nothing, False, "")
                        Case "All SIN Place (Horse Racing)"
                            addMarkets("SIN PLACE", separateTabs, False, Nothing, False, "")
                        Case "All UK Win (Greyhounds)"
                            addMarkets("GREYHOUNDS WIN", separateTabs, False, Nothing, False, "")
                        Case "All UK Place (Greyhounds)"
                            addMarkets("GREYHOUNDS PLACE", separateTabs, False, Nothing, False, "")
                        Case "All IRE Win (Greyhounds)"
                            addMarkets("IRE GREYHOUNDS WIN", separateTabs, False, Nothing, False, "")
                        Case "All IRE Place (Greyhounds)"
                            addMarkets("IRE GREYHOUNDS PLACE", separateTabs, False, Nothing, False, "")
                        Case "All UK Win (Greyhounds BAGS)"
                            addMarkets("GREYHOUNDS WIN BAGS", separateTabs, False, Nothing, False, "")
                        Case "All UK Win (Greyhounds Evening)"
                            addMarkets("GREYHOUNDS WIN EVENING", separateTabs, False, Nothing, False, "")
                        Case "All UK Win (Greyhounds Morning)"
                            addMarkets("GREYHOUNDS WIN MORNING", separateTabs, False, Nothing, False, "")
                        Case "All UK Win (Greyhounds Afternoon)"
                            addMarkets("GREYHOUNDS WIN AFTERNOON", separateTabs, False, Nothing, False, "")
                        Case "All UK Win (Greyhounds Televised)"
                            addMarkets("GREYHOUNDS WIN TELEVISED", separateTabs, False, Nothing, False, "")
                        Case "All UK Forecast (Greyhounds)"
                            addMarkets("GREYHOUNDS FC", separateTabs, False, Nothing, False, "")
                        Case "All AUS Win (Greyhounds)"
                            addMarkets("AUS GREYHOUNDS WIN", separateTabs, False, Nothing, False, "")
                        Case "All AUS Place (Greyhounds)"
                            addMarkets("AUS GREYHOUNDS PLACE", separateTabs, False, Nothing, False, "")
                        Case "All NZ Win (Greyhounds)"
                            addMarkets("NZ GREYHOUNDS WIN", separateTabs, False, Nothing, False, "")
                        Case "All NZ Place (Greyhounds)"
                            addMarkets("NZ GREYHOUNDS PLACE", separateTabs, False, Nothing, False, "")
                        Case "All UK/IRE Win (Horse Racing)"
                            ' The combined UK/IRE win choice makes two calls, UK first and then
                            ' IRE, both using the pairing setting. If the UK call throws, the IRE
                            ' call is never made.
                            addMarkets("UK WIN", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                            addMarkets("IRE WIN", separateTabs, My.Settings.loadWinAndPlaceInPairs, Nothing, False, "")
                        Case "All UK/IRE Place (Horse Racing)"
                            ' The combined place choice also adds UK before IRE, with pairing
                            ' always False.
                            addMarkets("UK PLACE", separateTabs, False, Nothing, False, "")
                            addMarkets("IRE PLACE", separateTabs, False, Nothing, False, "")
                        Case "All in play soccer match odds"
                            addMarkets("SOCCER", separateTabs, False, Nothing, False, "")
                        Case "All in play soccer correct score"
                            addMarkets("SOCCER CS", separateTabs, False, Nothing, False, "")
                        Case "All in play soccer over/under 2.5 goals"
                            addMarkets("SOCCER OVER/UNDER 2.5", separateTabs, False, Nothing, False, "")
                        Case "All in play tennis match odds"
                            addMarkets("TENNIS", separateTabs, False, Nothing, False, "")
                        Case "All in play tennis match odds (scores available)"
                            ' As in the collection branch, the scores-available tennis choice
                            ' differs from plain tennis only by the True fifth argument.
                            addMarkets("TENNIS", separateTabs, False, Nothing, True, "")
                        Case "Horse Racing - Virtual"
                            addMarkets("VIRTUAL RACING", separateTabs, False, Nothing, False, "")
                        Case "All in play MLB Baseball match odds"
                            ' Baseball is the last mapping. An altMarket matching no Case adds
                            ' nothing and falls through to the check below.
                            addMarkets("MLB BASEBALL", separateTabs, False, Nothing, False, "")

                    End Select
                End If
            Else
                'load the quick pick list
                quickPickList.loadList(Me, "")
                'sort it again as the loadList function does not position unfound events correctly when filters are applied
                sortQuickPickList()
            End If
            ' This runs after either the fresh load or the reload of the retained list, and
            ' receives the tab's currentMarketId. It is skipped if any earlier step threw, because
            ' control then goes straight to the Catch.
            checkQuickPickList(currentMarketId)
        Catch ex As Exception
            ' The full exception text, including type and stack trace, is logged against this tab.
            ' Nothing is rethrown, so the caller cannot tell that the load stopped early or left
            ' the list partly filled.
            logDiagnostic(Me, "autoLoadMarkets() error: " & ex.ToString(), Nothing)
        End Try

    End Sub
#End Region

#End Region

End Class
