Imports System.Collections.Specialized
Imports System.Runtime.Serialization
Imports System.Windows.Forms
Imports Xunit
Imports Betting_Assistant

' 001's market tree nodes, the conditional-bet form and the favourite-sports filter.
Public Class ClassesTests

    Private Shared Function market(ByVal id As String, ByVal venue As String, ByVal name As String, ByVal startTime As Date) As BetfairEvent
        Dim ev As New BetfairEvent
        ev.eventId = id
        ev.venue = venue
        ev.eventName = name
        ev.startTime = startTime
        Return ev
    End Function

    ' A market node shows its start time and name, a today's-card node its venue; both follow a
    ' changed start time through refreshText, and market arrays and the quick pick list sort them
    ' by start time.
    <Fact>
    Public Sub MarketNodesShowTheirTimeAndSortByIt()
        Betting_Assistant.My.MySettings.Default.hideMarketTreeTimes = False
        Dim ascot = market("101", "Ascot", "Win Market", New Date(2020, 6, 1, 14, 30, 0))
        Dim kempton = market("102", "Kempton", "Win Market", New Date(2020, 6, 1, 13, 15, 0))
        Dim ascotNode As New eventTreeNode(ascot, "")
        Dim ascotCard As New eventTreeNode(ascot, ascot.venue)
        Dim kemptonNode As New eventTreeNode(kempton, "")
        Assert.Equal("14:30 Win Market", ascotNode.Text)
        Assert.Equal("14:30 Ascot", ascotCard.Text)
        Assert.Equal("13:15 Kempton - Win Market", kemptonNode.ToString())

        ascot.startTime = New Date(2020, 6, 1, 12, 45, 0)
        ascotNode.refreshText()
        Assert.Equal("12:45 Win Market", ascotNode.Text)

        ' addMarkets sorts its market arrays the same way (Array.Sort of the nodes).
        Dim nodes() As eventTreeNode = {kemptonNode, ascotNode}
        Array.Sort(nodes)
        Assert.Same(ascotNode, nodes(0))

        Dim list As New MyListBox
        list.Items.Add(kemptonNode)
        list.Items.Add(ascotNode)
        list.sortByDate()
        Assert.Same(ascotNode, list.Items(0))
        Assert.Same(kemptonNode, list.Items(1))
    End Sub

    ' The quick pick list's "Set as default action" on a custom coupon marks it as its meeting's
    ' default ("*" before the meeting) and unmarks the meeting's other coupons; another meeting's
    ' default stays.
    <Fact>
    Public Sub SettingACouponAsDefaultKeepsOtherMeetingsDefaults()
        Dim s = Betting_Assistant.My.MySettings.Default
        Dim old = s.customTreeCoupons
        Try
            s.customTreeCoupons = "*Ascot|Early|1~2#*Kempton|Win|3#Kempton|Place|4"
            Dim coupon As New MenuItem("Place")
            coupon.Tag = "Kempton|4"
            Using list As New MyListBox
                GetType(MyListBox).GetMethod("setCouponMenuItemAsDefaultAction", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {coupon})
            End Using
            Assert.Equal("*Ascot|Early|1~2#Kempton|Win|3#*Kempton|Place|4", s.customTreeCoupons)
        Finally
            s.customTreeCoupons = old
        End Try
    End Sub

    ' A conditional bet is armed for its selection once it has a stake, the tab then reports
    ' conditional bets, and the placed result disarms it.
    <Fact>
    Public Sub ConditionalBetIsArmedUntilItsBetIsPlaced()
        ' The tab is made without its constructor, which builds the whole trading screen; the form
        ' reads only the market, its prices table and its own row states.
        Dim tb = CType(FormatterServices.GetUninitializedObject(GetType(betfairTabPage)), betfairTabPage)
        GC.SuppressFinalize(tb)
        tb.marketDetails = New Market
        tb.marketDetails.runners = {New Runner With {.name = "One", .selectionId = 11},
                                    New Runner With {.name = "Two", .selectionId = 12},
                                    New Runner With {.name = "Three", .selectionId = 13}}
        tb.BetsData = New DataTable
        tb.BetsData.Columns.Add("lastMatched", GetType(String))
        tb.BetsData.Rows.Add("2.0")
        tb.BetsData.Rows.Add("3.5")
        tb.BetsData.Rows.Add("6.0")

        Using frm As New StopLossBetsForm(tb)
            tb.stopLBetsForm = frm
            frm.addSelection(1, True)
            Dim grid = CType(frm.Controls("condGrid"), DataGridView)
            Assert.Equal("Two", grid.Rows(0).Cells("selection").Value)
            Assert.Equal("3.5", grid.Rows(0).Cells("price").Value)
            Assert.False(tb.areConditionalBets())

            grid.Rows(0).Cells("stake").Value = "5"
            frm.addSelection(1, True)
            Assert.Equal({False, True, False}, frm.stopLossActive)
            Assert.True(tb.areConditionalBets())

            Dim placed As New MultiBetResults
            placed.key = {"1"}
            placed.results = {PlaceBetsErrorEnum.OK}
            frm.multiBetComplete(placed)
            Assert.Equal({False, False, False}, frm.stopLossActive)
            Assert.False(tb.areConditionalBets())
        End Using
    End Sub

    ' The favourites dialog stores the ticked sports and the all-sports choice that the market
    ' tree loads by.
    <Fact>
    Public Sub FavouriteSportsStoresTheTickedSports()
        Dim s = Betting_Assistant.My.MySettings.Default
        Dim oldAll = s.favAllSports
        Dim oldFavs = s.favSports
        ' No sports list is asked of the exchange here; the address is this machine in any case.
        s.Item("Betting_Assistant_betdaq_ReadOnlyService") = "http://127.0.0.1:9/"
        Try
            s.favAllSports = False
            s.favSports = New StringCollection From {"100004", "1"}
            Using frm As New FavouriteSports
                frm.Show()
                Dim sports = CType(frm.Controls("sportsList"), CheckedListBox)
                Assert.Equal(2, sports.CheckedIndices.Count)
                Assert.False(CType(frm.Controls("allSportsCheckBox"), CheckBox).Checked)
                sports.SetItemChecked(sports.Items.IndexOf("Sport 1"), False)
                CType(frm.Controls("okButton"), Button).PerformClick()
            End Using
            Assert.False(s.favAllSports)
            Assert.Equal(New String() {"100004"}, s.favSports.Cast(Of String)().ToArray())
        Finally
            s.favAllSports = oldAll
            s.favSports = oldFavs
            s.Save()
        End Try
    End Sub

End Class
