<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ViewUnmatchedBets
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ViewUnmatchedBets))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Market = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.BetRef = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.BetType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Odds = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Stake = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Profit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Market, Me.BetRef, Me.BetType, Me.Odds, Me.Stake, Me.Profit})
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridView1.DefaultCellStyle = DataGridViewCellStyle1
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.Size = New System.Drawing.Size(630, 441)
        Me.DataGridView1.TabIndex = 0
        '
        'Market
        '
        Me.Market.HeaderText = "Market"
        Me.Market.Name = "Market"
        Me.Market.ReadOnly = True
        Me.Market.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Market.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'BetRef
        '
        Me.BetRef.HeaderText = "Bet Reference"
        Me.BetRef.Name = "BetRef"
        Me.BetRef.ReadOnly = True
        '
        'BetType
        '
        Me.BetType.HeaderText = "Bet Type"
        Me.BetType.Name = "BetType"
        Me.BetType.ReadOnly = True
        '
        'Odds
        '
        Me.Odds.HeaderText = "Odds"
        Me.Odds.Name = "Odds"
        Me.Odds.ReadOnly = True
        '
        'Stake
        '
        Me.Stake.HeaderText = "Stake"
        Me.Stake.Name = "Stake"
        Me.Stake.ReadOnly = True
        '
        'Profit
        '
        Me.Profit.HeaderText = "Profit/Liability"
        Me.Profit.Name = "Profit"
        Me.Profit.ReadOnly = True
        '
        'ViewUnmatchedBets
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(630, 441)
        Me.Controls.Add(Me.DataGridView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ViewUnmatchedBets"
        Me.ShowInTaskbar = False
        Me.Text = "My unmatched bets"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Market As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents BetRef As System.Windows.Forms.DataGridViewLinkColumn
    Friend WithEvents BetType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Odds As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Stake As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Profit As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
