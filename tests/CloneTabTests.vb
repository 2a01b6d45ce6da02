Imports Xunit
Imports Betting_Assistant

' 001: a second tab on a market another tab already shows takes that tab's prices (it joins the first
' tab's clone tabs); once it moves to another market it fetches its own and leaves the sharing.
<Collection("Program")>
Public Class CloneTabTests

    Private ReadOnly w As ProgramFixture

    Public Sub New(ByVal fixture As ProgramFixture)
        w = fixture
    End Sub

    <Fact>
    Public Sub TabMovedToAnotherMarketLeavesTheSharing()
        Betting_Assistant.My.MySettings.Default.streamPrices = False
        Dim first = w.OpenMarket(3000104)
        Dim tree = w.Window.selectMarketTreeFrm.selectMarketTree
        ' the tree's right click "Open market in new tab" on the same market
        Dim second = w.OnUi(Function()
                                w.Window.newTabNode = tree.getNodeByMarketId(3000104, False)
                                tree.newTabMenuItem.PerformClick()
                                Return CType(w.Window.TabControl1.SelectedTab, betfairTabPage)
                            End Function)
        w.WaitUntil(Function() first.refreshPricesObj.cloneTabs.Contains(second))
        ' a left click on another market in the tree moves the selected (second) tab there
        w.OnUi(Sub() second.goMarket(tree.getNodeByMarketId(3000106, False), True, False, False, Nothing))
        w.WaitUntil(Function() Not first.refreshPricesObj.cloneTabs.Contains(second))
    End Sub

End Class
