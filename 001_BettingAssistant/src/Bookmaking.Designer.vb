<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Bookmaking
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Bookmaking))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.LayRadio = New System.Windows.Forms.RadioButton()
        Me.BackRadio = New System.Windows.Forms.RadioButton()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.ProfitReq = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BetPerc = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.BookGrid = New System.Windows.Forms.DataGridView()
        Me.Include = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Selection = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BestBackOdds = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.BestBackPerc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ReqBackOdds = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ReqBackPerc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Stake = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Profit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ProfitAndLoss = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.BookGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.LayRadio)
        Me.Panel1.Controls.Add(Me.BackRadio)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.ProfitReq)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.BetPerc)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1000, 100)
        Me.Panel1.TabIndex = 0
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(488, 74)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(100, 23)
        Me.Button3.TabIndex = 8
        Me.Button3.Text = "Apply lay odds"
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'LayRadio
        '
        Me.LayRadio.BackColor = System.Drawing.Color.LightPink
        Me.LayRadio.Location = New System.Drawing.Point(12, 42)
        Me.LayRadio.Name = "LayRadio"
        Me.LayRadio.Size = New System.Drawing.Size(70, 17)
        Me.LayRadio.TabIndex = 7
        Me.LayRadio.Text = "Lay"
        Me.LayRadio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LayRadio.UseVisualStyleBackColor = False
        '
        'BackRadio
        '
        Me.BackRadio.BackColor = System.Drawing.Color.LightBlue
        Me.BackRadio.Checked = True
        Me.BackRadio.Location = New System.Drawing.Point(12, 16)
        Me.BackRadio.Name = "BackRadio"
        Me.BackRadio.Size = New System.Drawing.Size(70, 17)
        Me.BackRadio.TabIndex = 6
        Me.BackRadio.TabStop = True
        Me.BackRadio.Text = "Back"
        Me.BackRadio.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.BackRadio.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(360, 74)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(91, 23)
        Me.Button2.TabIndex = 5
        Me.Button2.Text = "Refresh Odds"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(379, 10)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "Place Bets"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'ProfitReq
        '
        Me.ProfitReq.Location = New System.Drawing.Point(259, 39)
        Me.ProfitReq.Name = "ProfitReq"
        Me.ProfitReq.Size = New System.Drawing.Size(61, 20)
        Me.ProfitReq.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(169, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Profit required"
        '
        'BetPerc
        '
        Me.BetPerc.Location = New System.Drawing.Point(259, 12)
        Me.BetPerc.Name = "BetPerc"
        Me.BetPerc.Size = New System.Drawing.Size(61, 20)
        Me.BetPerc.TabIndex = 1
        Me.BetPerc.Text = "99"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(169, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "% required"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.BookGrid)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 100)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1000, 406)
        Me.Panel2.TabIndex = 1
        '
        'BookGrid
        '
        Me.BookGrid.AllowUserToAddRows = False
        Me.BookGrid.AllowUserToDeleteRows = False
        Me.BookGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.BookGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Include, Me.Selection, Me.BestBackOdds, Me.BestBackPerc, Me.ReqBackOdds, Me.ReqBackPerc, Me.Stake, Me.Profit, Me.ProfitAndLoss})
        Me.BookGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BookGrid.Location = New System.Drawing.Point(0, 0)
        Me.BookGrid.Name = "BookGrid"
        Me.BookGrid.ReadOnly = True
        Me.BookGrid.RowHeadersVisible = False
        Me.BookGrid.Size = New System.Drawing.Size(1000, 406)
        Me.BookGrid.TabIndex = 0
        '
        'Include
        '
        Me.Include.HeaderText = "Include"
        Me.Include.Name = "Include"
        Me.Include.ReadOnly = True
        Me.Include.Width = 90
        '
        'Selection
        '
        Me.Selection.HeaderText = "Selection"
        Me.Selection.Name = "Selection"
        Me.Selection.ReadOnly = True
        Me.Selection.Width = 200
        '
        'BestBackOdds
        '
        Me.BestBackOdds.HeaderText = "Best Odds"
        Me.BestBackOdds.Name = "BestBackOdds"
        Me.BestBackOdds.ReadOnly = True
        Me.BestBackOdds.Width = 90
        '
        'BestBackPerc
        '
        Me.BestBackPerc.HeaderText = "%"
        Me.BestBackPerc.Name = "BestBackPerc"
        Me.BestBackPerc.ReadOnly = True
        Me.BestBackPerc.Width = 90
        '
        'ReqBackOdds
        '
        Me.ReqBackOdds.HeaderText = "Required Odds"
        Me.ReqBackOdds.Name = "ReqBackOdds"
        Me.ReqBackOdds.ReadOnly = True
        Me.ReqBackOdds.Width = 90
        '
        'ReqBackPerc
        '
        Me.ReqBackPerc.HeaderText = "%"
        Me.ReqBackPerc.Name = "ReqBackPerc"
        Me.ReqBackPerc.ReadOnly = True
        Me.ReqBackPerc.Width = 90
        '
        'Stake
        '
        Me.Stake.HeaderText = "Stake"
        Me.Stake.Name = "Stake"
        Me.Stake.ReadOnly = True
        Me.Stake.Width = 90
        '
        'Profit
        '
        Me.Profit.HeaderText = "Profit"
        Me.Profit.Name = "Profit"
        Me.Profit.ReadOnly = True
        Me.Profit.Width = 90
        '
        'ProfitAndLoss
        '
        Me.ProfitAndLoss.HeaderText = "P & L"
        Me.ProfitAndLoss.Name = "ProfitAndLoss"
        Me.ProfitAndLoss.ReadOnly = True
        Me.ProfitAndLoss.Width = 90
        '
        'Bookmaking
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1000, 506)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Bookmaking"
        Me.ShowInTaskbar = False
        Me.Text = "Bookmaking"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.BookGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents BookGrid As DataGridView
    Friend WithEvents ProfitReq As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents BetPerc As TextBox
    Friend WithEvents Button1 As Button
    Friend WithEvents Button2 As Button
    Friend WithEvents LayRadio As RadioButton
    Friend WithEvents BackRadio As RadioButton
    Friend WithEvents Include As DataGridViewCheckBoxColumn
    Friend WithEvents Selection As DataGridViewTextBoxColumn
    Friend WithEvents BestBackOdds As DataGridViewTextBoxColumn
    Friend WithEvents BestBackPerc As DataGridViewTextBoxColumn
    Friend WithEvents ReqBackOdds As DataGridViewTextBoxColumn
    Friend WithEvents ReqBackPerc As DataGridViewTextBoxColumn
    Friend WithEvents Stake As DataGridViewTextBoxColumn
    Friend WithEvents Profit As DataGridViewTextBoxColumn
    Friend WithEvents ProfitAndLoss As DataGridViewTextBoxColumn
    Friend WithEvents Button3 As Button
End Class
