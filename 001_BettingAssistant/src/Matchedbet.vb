''' <summary>
''' Shows one bet as a designer-built control with a top and a bottom panel, coloured when
''' constructed by back or lay type and by market kind. Calling code positions and sizes it through
''' setTop, setTopPanelVisible and setHeight, and fills its labels through setter methods. Changes
''' to the Odds or Stake text fire handlers that recompute the profit label from both values. Public
''' fields such as ref, index, matched and isDeleted carry the bet's identity and state. Match holds
''' a bet's status, amounts, transaction id and matched, settled and voided dates.
''' </summary>
Public Class MatchedBet
    Public ref As Long
    Public betType As Byte
    Public matched As Boolean
    Public editingOdds As Boolean
    Public newBet As Boolean
    Public index As Long
    Public isDeleted As Boolean
    Private binaryMarket As Boolean
    Private lineMarket As Boolean

    Public Sub New(bType As Byte, rf As Long, newB As Boolean, binaryMarket_ As Boolean, lineMarket_ As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        binaryMarket = binaryMarket_
        lineMarket = lineMarket_
        Me.TabStop = False
        Me.Name = "MatchedBet"
        editingOdds = False
        betType = bType
        ref = rf
        newBet = newB
        ' Type 0 is back and 1 is lay; any other value leaves the panel colours unset and index at
        ' 0.
        Select Case bType
            Case 0 ' back
                ' In binary markets the back and lay colours are swapped.
                If Not binaryMarket Then
                    setBackColor(My.Settings.backOddsColor)
                Else
                    setBackColor(My.Settings.layOddsColor)
                End If
                index = ref
            Case 1 ' lay
                If Not binaryMarket Then
                    setBackColor(My.Settings.layOddsColor)
                Else
                    setBackColor(My.Settings.backOddsColor)
                End If

                ' Lay bets add a fixed offset to ref, so a back bet and a lay bet with the same
                ' ref get different index values.
                index = ref + 100000000000000
        End Select
        ' Line markets hide the profit display and Label4.
        If lineMarket Then
            ProfitLabel.Visible = False
            Label4.Visible = False
        End If

    End Sub

    Public Sub setbetRef(s As String, betRef As Long)

        ref = betRef
        BetRefLabel.Text = s

    End Sub

    Public Sub setOdds(o As Decimal)

        ' Odds and Stake are assigned only when the text differs, so TextChanged and the profit
        ' recompute do not fire needlessly.
        If Odds.Text <> o Then
            Odds.Text = o
        End If

    End Sub

    Public Sub setStake(s As String)

        If Stake.Text <> s Then
            Stake.Text = s
        End If

    End Sub

    Public Sub setKeepBetType(keep As Byte)

    End Sub

    Public Sub setProfit(s As String)

        ProfitLabel.Text = s

    End Sub

    Public Function getTopPanel() As Panel

        Return TopPanel

    End Function

    Public Sub setTopPanelVisible(v As Boolean)

        If TopPanel.Visible <> v Then
            TopPanel.Visible = v
            ' The control is 83 high with the top panel shown and 52 without it.
            If v Then
                Me.Height = 83
            Else
                Me.Height = 52
            End If
        End If

    End Sub

    Public Function getHeight() As Integer
        Return Me.Height
    End Function

    Public Sub setHeight(h As Integer)
        If Me.Height <> h Then
            Me.Height = h
        End If
    End Sub

    Public Sub setBackColor(c As System.Drawing.Color)

        TopPanel.BackColor = c
        BottomPanel.BackColor = c

    End Sub

    Public Sub setLabel1(s As String)

        Label1.Text = s

    End Sub

    Public Sub setLabel2(s As String)

        Label2.Text = s

    End Sub

    Public Sub setLabel3(s As String)

        Label3.Text = s

    End Sub

    Public Sub setLabel4(s As String)

        Label4.Text = s

    End Sub

    Public Sub setSelectionName(s As String)

        SelectionName.Text = s

    End Sub

    Public Function getTop() As Integer

        Return Me.Top

    End Function

    ''' <summary>
    ''' The control's Top is t minus ofs, e.g. t = 200 and ofs = 40 give Top = 160.
    ''' </summary>
    Public Sub setTop(t As Integer, ofs As Integer)

        If Me.Top <> (t - ofs) Then
            Me.Top = t - ofs
        End If

    End Sub

    Private Sub Stake_TextChanged(sender As Object, e As System.EventArgs) Handles Stake.TextChanged

        ' Profit is (odds - 1) * stake, e.g. odds 3.5 and stake 10 give 25.00 after
        ' currencySymbol.
        setProfit(currencySymbol & Format((getVal(Odds.Text) - 1) * (getVal(Stake.Text)), "0.00"))

    End Sub

    Private Sub Odds_TextChanged(sender As Object, e As System.EventArgs) Handles Odds.TextChanged

        setProfit(currencySymbol & Format((getVal(Odds.Text) - 1) * (getVal(Stake.Text)), "0.00"))

    End Sub

End Class

Public Class Match

    Public betStatus As BetStatusEnum
    Public matchedDate As Date
    Public priceMatched As Double
    Public profitLoss As Double
    Public settledDate As Date
    Public sizeMatched As Double
    Public transactionId As Long
    Public voidedDate As Date


End Class
