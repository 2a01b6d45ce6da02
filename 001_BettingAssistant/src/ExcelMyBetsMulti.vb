''' <summary>
''' Joins the bet tables of several markets into one zero-based row list. addMyBets stores or
''' replaces each market's table in a sorted array. allRowsCount, allRows and marketName walk that
''' array in the same order, adding up bet counts to turn a row number into a market and an index.
''' allMarketsAdded checks the stored ids against the main form's tabs, and clearMyBets empties
''' everything.
''' </summary>
Public Class ExcelMyBetsMulti
    ''' <summary>
    ''' The array grows one slot per new market, so marketCount matches its length; clearMyBets
    ''' resets both together.
    ''' </summary>
    Private markets() As MyBetsMarket
    Private marketCount As Integer = 0

    Public Sub addMyBets(ByVal bets As Hashtable, ByVal marketId As Integer, ByVal marketName As String)
        Dim found As Boolean = False
        If marketCount <> 0 Then
            Dim i As Integer
            For i = 0 To marketCount - 1
                If markets(i).marketId = marketId Then
                    found = True
                    ' A known market only has its table replaced, so its name stays as first given
                    ' and the sort order is unchanged.
                    markets(i).myBets = bets
                    Exit For
                End If
            Next
        End If
        If Not found Then
            marketCount += 1
            ReDim Preserve markets(marketCount - 1)
            markets(marketCount - 1) = New MyBetsMarket
            markets(marketCount - 1).marketId = marketId
            markets(marketCount - 1).marketName = marketName
            markets(marketCount - 1).myBets = bets
            ' Sort the markets
            Array.Sort(markets, New ExcelMyBetsSorter)
        End If
    End Sub

    Public Function allRowsCount() As Integer
        Dim i As Integer
        Dim rowCount As Integer = 0
        If marketCount <> 0 Then
            For i = 0 To marketCount - 1
                ' A market whose table was never set is skipped and adds no rows.
                If Not IsNothing(markets(i).myBets) Then
                    rowCount += markets(i).myBets.Count
                End If
            Next
        Else
            Return 0
        End If
        Return rowCount
    End Function

    Public Function allMarketsAdded() As Boolean
        If marketCount <> 0 Then
            Dim m As Integer
            Dim s As Integer
            Dim n As Integer
            Dim marketFound As Boolean
            Dim allMarketsFound As Boolean = True
            Dim tabPage As betfairTabPage
            Dim subTabPage As betfairTabPage
            For m = 0 To MainForm.TabControl1.TabPages.Count - 1
                tabPage = MainForm.TabControl1.TabPages.Item(m)

                ' At the top level only first tabs are checked, but sub tabs are checked under
                ' every tab. Val turns each tab's market id text into a number, and any tab
                ' without a stored match makes the result False.
                If tabPage.isFirstTab Then
                    marketFound = False
                    For n = 0 To marketCount - 1
                        If markets(n).marketId = Val(tabPage.currentMarketId) Then
                            marketFound = True
                        End If
                    Next
                    If Not marketFound Then
                        allMarketsFound = False
                    End If
                End If

                'Go through all of the sub tabs
                If tabPage.TabControl2.TabPages.Count Then
                    For s = 0 To tabPage.TabControl2.TabPages.Count - 1
                        subTabPage = tabPage.TabControl2.TabPages.Item(s)
                        marketFound = False
                        For n = 0 To marketCount - 1
                            If markets(n).marketId = Val(subTabPage.currentMarketId) Then
                                marketFound = True
                            End If
                        Next
                        If Not marketFound Then
                            allMarketsFound = False
                        End If
                    Next
                End If
            Next
            Return allMarketsFound
        Else
            Return False
        End If
    End Function

    Default Public ReadOnly Property allRows(ByVal r As Integer) As MUBet
        Get
            Try
                ' marketRowCount holds the last row of the markets already passed. With markets of
                ' 3 and 2 bets, r = 4 fails the first test (-1 + 3 = 2) and leaves marketRowCount
                ' at 2. It then passes the second (2 + 2 = 4) and returns element 4 - 3 = 1 of the
                ' second array.
                Dim marketRowCount As Integer = -1
                Dim i As Integer
                For i = 0 To marketCount - 1
                    If marketRowCount + markets(i).myBets.Count >= r Then
                        ' Bet is on this market
                        If markets.Length >= i + 1 Then
                            If markets(i).myBetsArray.Length >= r - (marketRowCount + 1) + 1 Then
                                Return markets(i).myBetsArray(r - (marketRowCount + 1))
                            Else
                                logDiagnostic(Nothing, "ExcelMyBetsMulti get_Rows myBetsArray index out of bounds.", Nothing)
                            End If
                        Else
                            logDiagnostic(Nothing, "ExcelMyBetsMulti get_Rows market index out of bounds.", Nothing)
                        End If
                    End If
                    marketRowCount += markets(i).myBets.Count
                Next
            Catch exception As Exception
                ' An exception is logged and the property returns Nothing, the same as for a row
                ' past the end.
                logDiagnostic(Nothing, exception.ToString, Nothing)
            End Try

            Return Nothing
        End Get
    End Property

    Public ReadOnly Property marketName(ByVal r As Integer) As String
        Get
            ' Same row mapping as allRows; a row past the end gives "".
            Dim marketRowCount As Integer = -1
            Dim i As Integer
            For i = 0 To marketCount - 1
                If marketRowCount + markets(i).myBets.Count >= r Then
                    ' Bet is on this market
                    Return markets(i).marketName
                Else
                    marketRowCount += markets(i).myBets.Count
                End If
            Next
            Return ""
        End Get
    End Property

    Public Sub clearMyBets()
        ' Zeroing the count keeps the other members' loops from indexing the Nothing array.
        marketCount = 0
        markets = Nothing
    End Sub
End Class

Public Class MyBetsMarket
    ''' <summary>
    ''' myBetsArray is copied from the table only here, so later additions to the table don't reach
    ''' allRows; an empty table leaves it Nothing.
    ''' </summary>
    Public Property myBets() As Hashtable
        Get
            Return myBets_
        End Get
        Set(ByVal value As Hashtable)
            myBets_ = value
            If myBets_.Count > 0 Then
                ReDim myBetsArray(myBets_.Count - 1)
                ' Row order within a market follows the table's value enumeration, not the order
                ' in which bets were added.
                myBets_.Values.CopyTo(myBetsArray, 0)
            Else
                myBetsArray = Nothing
            End If
        End Set
    End Property
    Public myBets_ As Hashtable
    Public myBetsArray() As MUBet
    Public marketName As String
    Public marketId As Integer
End Class

Public Class ExcelMyBetsSorter
    Implements IComparer
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        ' x and y are Object, so the call is late bound and compares the Integer ids as text.
        ' Passing y first gives descending order, so "9" sorts before "10".
        Return String.Compare(y.marketId, x.marketId)
    End Function
End Class
