<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class BetfairChart
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.MarketLabel = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.BFSPLabel = New System.Windows.Forms.Label()
        Me.LastPriceMatchedLabel = New System.Windows.Forms.Label()
        Me.BettingVolumeLabel = New System.Windows.Forms.Label()
        Me.RFLabel = New System.Windows.Forms.Label()
        Me.TotalMatchedLabel = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.InverseAxis = New System.Windows.Forms.CheckBox()
        Me.ChartPicture = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PricesGrid = New Betting_Assistant.popupPricesGrid()
        Me.Price = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToBack = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ToLay = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Traded = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BackersStake = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LayersLiability = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.ChartPicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PricesGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.MarketLabel)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(830, 30)
        Me.Panel1.TabIndex = 0
        '
        'MarketLabel
        '
        Me.MarketLabel.BackColor = System.Drawing.Color.LightBlue
        Me.MarketLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MarketLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MarketLabel.Location = New System.Drawing.Point(0, 0)
        Me.MarketLabel.Name = "MarketLabel"
        Me.MarketLabel.Size = New System.Drawing.Size(830, 30)
        Me.MarketLabel.TabIndex = 0
        Me.MarketLabel.Text = "Ponte 21st Jun - 6f Mdn Stks"
        Me.MarketLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 30)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(830, 388)
        Me.Panel2.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.PricesGrid)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(394, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(436, 388)
        Me.Panel4.TabIndex = 1
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.BFSPLabel)
        Me.Panel3.Controls.Add(Me.LastPriceMatchedLabel)
        Me.Panel3.Controls.Add(Me.BettingVolumeLabel)
        Me.Panel3.Controls.Add(Me.RFLabel)
        Me.Panel3.Controls.Add(Me.TotalMatchedLabel)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Controls.Add(Me.InverseAxis)
        Me.Panel3.Controls.Add(Me.ChartPicture)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(394, 388)
        Me.Panel3.TabIndex = 0
        '
        'BFSPLabel
        '
        Me.BFSPLabel.AutoSize = True
        Me.BFSPLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BFSPLabel.Location = New System.Drawing.Point(168, 65)
        Me.BFSPLabel.Name = "BFSPLabel"
        Me.BFSPLabel.Size = New System.Drawing.Size(32, 13)
        Me.BFSPLabel.TabIndex = 14
        Me.BFSPLabel.Text = "3.69"
        '
        'LastPriceMatchedLabel
        '
        Me.LastPriceMatchedLabel.AutoSize = True
        Me.LastPriceMatchedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LastPriceMatchedLabel.Location = New System.Drawing.Point(168, 52)
        Me.LastPriceMatchedLabel.Name = "LastPriceMatchedLabel"
        Me.LastPriceMatchedLabel.Size = New System.Drawing.Size(32, 13)
        Me.LastPriceMatchedLabel.TabIndex = 13
        Me.LastPriceMatchedLabel.Text = "3.60"
        '
        'BettingVolumeLabel
        '
        Me.BettingVolumeLabel.AutoSize = True
        Me.BettingVolumeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BettingVolumeLabel.Location = New System.Drawing.Point(168, 39)
        Me.BettingVolumeLabel.Name = "BettingVolumeLabel"
        Me.BettingVolumeLabel.Size = New System.Drawing.Size(35, 13)
        Me.BettingVolumeLabel.TabIndex = 12
        Me.BettingVolumeLabel.Text = "£555"
        '
        'RFLabel
        '
        Me.RFLabel.AutoSize = True
        Me.RFLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RFLabel.Location = New System.Drawing.Point(168, 26)
        Me.RFLabel.Name = "RFLabel"
        Me.RFLabel.Size = New System.Drawing.Size(41, 13)
        Me.RFLabel.TabIndex = 11
        Me.RFLabel.Text = "23.0%"
        '
        'TotalMatchedLabel
        '
        Me.TotalMatchedLabel.AutoSize = True
        Me.TotalMatchedLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TotalMatchedLabel.Location = New System.Drawing.Point(168, 13)
        Me.TotalMatchedLabel.Name = "TotalMatchedLabel"
        Me.TotalMatchedLabel.Size = New System.Drawing.Size(46, 13)
        Me.TotalMatchedLabel.TabIndex = 10
        Me.TotalMatchedLabel.Text = "£1,360"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 365)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(252, 13)
        Me.Label7.TabIndex = 9
        Me.Label7.Text = "The information on this page may be slightly delayed"
        '
        'InverseAxis
        '
        Me.InverseAxis.AutoSize = True
        Me.InverseAxis.Location = New System.Drawing.Point(6, 345)
        Me.InverseAxis.Name = "InverseAxis"
        Me.InverseAxis.Size = New System.Drawing.Size(83, 17)
        Me.InverseAxis.TabIndex = 8
        Me.InverseAxis.Text = "Percent Chance"
        Me.InverseAxis.UseVisualStyleBackColor = True
        '
        'ChartPicture
        '
        Me.ChartPicture.BackColor = System.Drawing.Color.White
        Me.ChartPicture.Location = New System.Drawing.Point(11, 81)
        Me.ChartPicture.Name = "ChartPicture"
        Me.ChartPicture.Size = New System.Drawing.Size(350, 255)
        Me.ChartPicture.TabIndex = 7
        Me.ChartPicture.TabStop = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 65)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(154, 13)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Projected Betfair Starting Price:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(62, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 13)
        Me.Label5.TabIndex = 5
        Me.Label5.Text = "Last price matched:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(31, 39)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(131, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Betting summary - Volume:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(70, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Reduction Factor:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(20, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(142, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Total matched on this event:"
        '
        'PricesGrid
        '
        Me.PricesGrid.AllowUserToAddRows = False
        Me.PricesGrid.AllowUserToDeleteRows = False
        Me.PricesGrid.AllowUserToResizeColumns = False
        Me.PricesGrid.AllowUserToResizeRows = False
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.PricesGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.PricesGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.PricesGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Price, Me.ToBack, Me.ToLay, Me.Traded, Me.BackersStake, Me.LayersLiability})
        Me.PricesGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PricesGrid.Location = New System.Drawing.Point(0, 0)
        Me.PricesGrid.MultiSelect = False
        Me.PricesGrid.Name = "PricesGrid"
        Me.PricesGrid.ReadOnly = True
        Me.PricesGrid.RowHeadersVisible = False
        Me.PricesGrid.RowTemplate.Height = 16
        Me.PricesGrid.Size = New System.Drawing.Size(436, 388)
        Me.PricesGrid.TabIndex = 0
        '
        'Price
        '
        Me.Price.DataPropertyName = "Price"
        Me.Price.HeaderText = "Price"
        Me.Price.Name = "Price"
        Me.Price.ReadOnly = True
        Me.Price.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Price.Width = 50
        '
        'ToBack
        '
        Me.ToBack.DataPropertyName = "ToBack"
        Me.ToBack.HeaderText = "To Back"
        Me.ToBack.Name = "ToBack"
        Me.ToBack.ReadOnly = True
        Me.ToBack.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ToBack.Width = 70
        '
        'ToLay
        '
        Me.ToLay.DataPropertyName = "ToLay"
        Me.ToLay.HeaderText = "To Lay"
        Me.ToLay.Name = "ToLay"
        Me.ToLay.ReadOnly = True
        Me.ToLay.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ToLay.Width = 70
        '
        'Traded
        '
        Me.Traded.DataPropertyName = "Traded"
        Me.Traded.HeaderText = "Traded"
        Me.Traded.Name = "Traded"
        Me.Traded.ReadOnly = True
        Me.Traded.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Traded.Width = 70
        '
        'BackersStake
        '
        Me.BackersStake.DataPropertyName = "BackersStake"
        Me.BackersStake.HeaderText = "SP Backers' Stake"
        Me.BackersStake.Name = "BackersStake"
        Me.BackersStake.ReadOnly = True
        Me.BackersStake.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.BackersStake.Width = 70
        '
        'LayersLiability
        '
        Me.LayersLiability.DataPropertyName = "LayersLiability"
        Me.LayersLiability.HeaderText = "SP Layers' Liability"
        Me.LayersLiability.Name = "LayersLiability"
        Me.LayersLiability.ReadOnly = True
        Me.LayersLiability.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.LayersLiability.Width = 70
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "Price"
        Me.DataGridViewTextBoxColumn1.HeaderText = "Price"
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        Me.DataGridViewTextBoxColumn1.Width = 50
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "ToBack"
        Me.DataGridViewTextBoxColumn2.HeaderText = "To Back"
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Width = 70
        '
        'DataGridViewTextBoxColumn3
        '
        Me.DataGridViewTextBoxColumn3.DataPropertyName = "ToLay"
        Me.DataGridViewTextBoxColumn3.HeaderText = "To Lay"
        Me.DataGridViewTextBoxColumn3.Name = "DataGridViewTextBoxColumn3"
        Me.DataGridViewTextBoxColumn3.ReadOnly = True
        Me.DataGridViewTextBoxColumn3.Width = 70
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.DataPropertyName = "Traded"
        Me.DataGridViewTextBoxColumn4.HeaderText = "Traded"
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.ReadOnly = True
        Me.DataGridViewTextBoxColumn4.Width = 70
        '
        'DataGridViewTextBoxColumn5
        '
        Me.DataGridViewTextBoxColumn5.DataPropertyName = "BackersStake"
        Me.DataGridViewTextBoxColumn5.HeaderText = "Backers' Stake"
        Me.DataGridViewTextBoxColumn5.Name = "DataGridViewTextBoxColumn5"
        Me.DataGridViewTextBoxColumn5.ReadOnly = True
        Me.DataGridViewTextBoxColumn5.Width = 70
        '
        'DataGridViewTextBoxColumn6
        '
        Me.DataGridViewTextBoxColumn6.DataPropertyName = "LayersLiability"
        Me.DataGridViewTextBoxColumn6.HeaderText = "Layers' Liability"
        Me.DataGridViewTextBoxColumn6.Name = "DataGridViewTextBoxColumn6"
        Me.DataGridViewTextBoxColumn6.ReadOnly = True
        Me.DataGridViewTextBoxColumn6.Width = 70
        '
        'BetfairChart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "BetfairChart"
        Me.Size = New System.Drawing.Size(830, 418)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.ChartPicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PricesGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents MarketLabel As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents RFLabel As Label
    Friend WithEvents TotalMatchedLabel As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents InverseAxis As CheckBox
    Friend WithEvents ChartPicture As PictureBox
    Friend WithEvents BFSPLabel As Label
    Friend WithEvents LastPriceMatchedLabel As Label
    Friend WithEvents BettingVolumeLabel As Label
    Friend WithEvents PricesGrid As popupPricesGrid
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn3 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As DataGridViewTextBoxColumn
    Friend WithEvents Price As DataGridViewTextBoxColumn
    Friend WithEvents ToBack As DataGridViewTextBoxColumn
    Friend WithEvents ToLay As DataGridViewTextBoxColumn
    Friend WithEvents Traded As DataGridViewTextBoxColumn
    Friend WithEvents BackersStake As DataGridViewTextBoxColumn
    Friend WithEvents LayersLiability As DataGridViewTextBoxColumn
End Class
