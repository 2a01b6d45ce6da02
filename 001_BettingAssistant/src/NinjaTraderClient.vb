' Sends ask, bid and last-trade updates to the Ask, Bid and Last functions of NTDirect.dll, but
' only for instrument 0, under the symbol "BETFAIR1". Last-trade volume is sent as the growth in
' total matched since the previous call, which is kept per instrument in totMatched. The
' constructor hooks the tab page's marketLoaded event so that these totals are cleared when a
' market loads. disconnect unhooks that event and then calls TearDown.
Imports System.Runtime.InteropServices
Public Class NinjaTraderClient
    ''' <summary>
    ''' Upper bound 100 gives 101 slots, indices 0 to 100, which is why marketChanged clears 101
    ''' elements.
    ''' </summary>
    Private totMatched(100) As Decimal
    Private tb As betfairTabPage
    <DllImport("NTDirect.dll", EntryPoint:="Ask", _
    CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function Ask(<MarshalAs(UnmanagedType.LPStr)> ByVal instrument As String, price As Double, size As Integer) As Integer
    End Function
    <DllImport("NTDirect.dll", EntryPoint:="Bid", _
    CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function Bid(<MarshalAs(UnmanagedType.LPStr)> ByVal instrument As String, price As Double, size As Integer) As Integer
    End Function
    <DllImport("NTDirect.dll", EntryPoint:="Last", _
    CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function Last(<MarshalAs(UnmanagedType.LPStr)> ByVal instrument As String, price As Double, size As Integer) As Integer
    End Function
    <DllImport("NTDirect.dll", EntryPoint:="TearDown", _
    CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function TearDown() As Integer
    End Function

    Public Sub addAsk(ByVal instrument As String, price As Double, size As Integer)
        ' Val("0") + 1 gives the symbol "BETFAIR1". Val of text with no leading number is also 0,
        ' so such text passes the check below as well.
        Dim i As String = "BETFAIR" & (Val(instrument) + 1).ToString
        If Val(instrument) = 0 Then
            Ask(i, price, size)
        End If
    End Sub
    Public Sub addBid(ByVal instrument As String, price As Double, size As Integer)
        Dim i As String = "BETFAIR" & (Val(instrument) + 1).ToString
        If Val(instrument) = 0 Then
            Bid(i, price, size)
        End If
    End Sub
    Public Sub addLast(ByVal instrument As String, price As Double, size As Integer, totalMatched As Decimal)
        Dim i As String = "BETFAIR" & (Val(instrument) + 1).ToString
        If Val(instrument) = 0 Then
            ' The volume sent is the increase since the last stored total. For example, a total of
            ' 250 after a stored 200 sends 50. The first call after a clear sends the whole total.
            Dim sizeMatched As Decimal = Decimal.Subtract(totalMatched, totMatched(CInt(Val(instrument))))
            totMatched(CInt(Val(instrument))) = totalMatched
            ' Convert.ToInt32 on a Decimal rounds to the nearest integer, with halves going to the
            ' even neighbour.
            Last(i, price, Convert.ToInt32(sizeMatched))
        End If
    End Sub
    Public Sub disconnect()
        ' Unhooked before TearDown so that a later market load no longer touches this instance.
        RemoveHandler tb.marketLoaded, AddressOf marketChanged
        TearDown()
    End Sub
    Public Sub New(ByVal tb_ As betfairTabPage)
        tb = tb_
        ' Each instance adds its own handler, so every live client's totals reset together when a
        ' market loads.
        AddHandler tb.marketLoaded, AddressOf marketChanged
    End Sub
    Private Sub marketChanged()
        Array.Clear(totMatched, 0, 101)
    End Sub
End Class
