<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StopLossBetsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.condGrid = New System.Windows.Forms.DataGridView()
        Me.selectionCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.conditionCol = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.priceCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.stakeCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.offsetCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.activeCol = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.statusCol = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.closeButton = New System.Windows.Forms.Button()
        CType(Me.condGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(600, 30)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "When the last price matched goes above the price a lay bet is placed, when it goes below a back bet is placed, " & _
            "at the last price matched moved by the offset in ticks. Each bet is placed once."
        '
        'condGrid
        '
        Me.condGrid.AllowUserToAddRows = False
        Me.condGrid.AllowUserToDeleteRows = True
        Me.condGrid.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.condGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.condGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.selectionCol, Me.conditionCol, Me.priceCol, Me.stakeCol, Me.offsetCol, Me.activeCol, Me.statusCol})
        Me.condGrid.Location = New System.Drawing.Point(12, 42)
        Me.condGrid.Name = "condGrid"
        Me.condGrid.RowHeadersVisible = False
        Me.condGrid.Size = New System.Drawing.Size(600, 180)
        Me.condGrid.TabIndex = 1
        '
        'selectionCol
        '
        Me.selectionCol.HeaderText = "Selection"
        Me.selectionCol.Name = "selection"
        Me.selectionCol.ReadOnly = True
        Me.selectionCol.Width = 160
        '
        'conditionCol
        '
        Me.conditionCol.HeaderText = "Condition"
        Me.conditionCol.Items.AddRange(New Object() {"Last price >", "Last price <"})
        Me.conditionCol.Name = "condition"
        Me.conditionCol.Width = 95
        '
        'priceCol
        '
        Me.priceCol.HeaderText = "Price"
        Me.priceCol.Name = "price"
        Me.priceCol.Width = 60
        '
        'stakeCol
        '
        Me.stakeCol.HeaderText = "Stake"
        Me.stakeCol.Name = "stake"
        Me.stakeCol.Width = 60
        '
        'offsetCol
        '
        Me.offsetCol.HeaderText = "Offset"
        Me.offsetCol.Name = "offset"
        Me.offsetCol.Width = 50
        '
        'activeCol
        '
        Me.activeCol.HeaderText = "Active"
        Me.activeCol.Name = "active"
        Me.activeCol.Width = 45
        '
        'statusCol
        '
        Me.statusCol.HeaderText = "Status"
        Me.statusCol.Name = "status"
        Me.statusCol.ReadOnly = True
        Me.statusCol.Width = 110
        '
        'closeButton
        '
        Me.closeButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.closeButton.Location = New System.Drawing.Point(537, 232)
        Me.closeButton.Name = "closeButton"
        Me.closeButton.Size = New System.Drawing.Size(75, 23)
        Me.closeButton.TabIndex = 2
        Me.closeButton.Text = "Close"
        Me.closeButton.UseVisualStyleBackColor = True
        '
        'StopLossBetsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(624, 265)
        Me.Controls.Add(Me.closeButton)
        Me.Controls.Add(Me.condGrid)
        Me.Controls.Add(Me.Label1)
        Me.MinimizeBox = False
        Me.MaximizeBox = False
        Me.Name = "StopLossBetsForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Conditional Bets"
        CType(Me.condGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents condGrid As DataGridView
    Friend WithEvents selectionCol As DataGridViewTextBoxColumn
    Friend WithEvents conditionCol As DataGridViewComboBoxColumn
    Friend WithEvents priceCol As DataGridViewTextBoxColumn
    Friend WithEvents stakeCol As DataGridViewTextBoxColumn
    Friend WithEvents offsetCol As DataGridViewTextBoxColumn
    Friend WithEvents activeCol As DataGridViewCheckBoxColumn
    Friend WithEvents statusCol As DataGridViewTextBoxColumn
    Friend WithEvents closeButton As Button
End Class
