<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectionChart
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
  Private Sub InitializeComponent()
    Me.ChartPanel = New Betting_Assistant.Chart(False)
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.Button1 = New System.Windows.Forms.Button()
    Me.Button2 = New System.Windows.Forms.Button()
    Me.AutoRefreshCB = New System.Windows.Forms.CheckBox()
    Me.SelectionCombo = New Betting_Assistant.SelectionCombo()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.Panel4 = New System.Windows.Forms.Panel()
    Me.WebBrowser1 = New Betting_Assistant.BetfairChart()
    Me.Panel1.SuspendLayout()
    Me.Panel2.SuspendLayout()
    Me.Panel4.SuspendLayout()
    Me.SuspendLayout()
    '
    'ChartPanel
    '
    Me.ChartPanel.BackColor = System.Drawing.Color.Black
    Me.ChartPanel.Dock = System.Windows.Forms.DockStyle.Fill
    Me.ChartPanel.inverseAxis = False
    Me.ChartPanel.Location = New System.Drawing.Point(0, 0)
    Me.ChartPanel.Name = "ChartPanel"
    Me.ChartPanel.setGraphType = 0
    Me.ChartPanel.setSelection = 0
    Me.ChartPanel.showScrollBar = True
    Me.ChartPanel.Size = New System.Drawing.Size(796, 519)
    Me.ChartPanel.TabIndex = 3
    Me.ChartPanel.tabPage = Nothing
    '
    'Panel1
    '
    Me.Panel1.Controls.Add(Me.Label2)
    Me.Panel1.Controls.Add(Me.Button1)
    Me.Panel1.Controls.Add(Me.Button2)
    Me.Panel1.Controls.Add(Me.AutoRefreshCB)
    Me.Panel1.Controls.Add(Me.SelectionCombo)
    Me.Panel1.Controls.Add(Me.Label1)
    Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
    Me.Panel1.Location = New System.Drawing.Point(0, 0)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(796, 43)
    Me.Panel1.TabIndex = 1
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
    Me.Label2.Location = New System.Drawing.Point(324, 5)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(0, 12)
    Me.Label2.TabIndex = 8
    '
    'Button1
    '
    Me.Button1.Location = New System.Drawing.Point(594, 8)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(119, 23)
    Me.Button1.TabIndex = 7
    Me.Button1.Text = "Chart from BF website"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'Button2
    '
    Me.Button2.Location = New System.Drawing.Point(489, 8)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(75, 23)
    Me.Button2.TabIndex = 5
    Me.Button2.Text = "Notes"
    Me.Button2.UseVisualStyleBackColor = True
    '
    'AutoRefreshCB
    '
    Me.AutoRefreshCB.AutoSize = True
    Me.AutoRefreshCB.Location = New System.Drawing.Point(400, 12)
    Me.AutoRefreshCB.Name = "AutoRefreshCB"
    Me.AutoRefreshCB.Size = New System.Drawing.Size(83, 17)
    Me.AutoRefreshCB.TabIndex = 4
    Me.AutoRefreshCB.Text = "Auto refresh"
    Me.AutoRefreshCB.UseVisualStyleBackColor = True
    '
    'SelectionCombo
    '
    Me.SelectionCombo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.SelectionCombo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.SelectionCombo.Location = New System.Drawing.Point(59, 5)
    Me.SelectionCombo.Name = "SelectionCombo"
    Me.SelectionCombo.SelectedIndex = -1
    Me.SelectionCombo.Size = New System.Drawing.Size(321, 30)
    Me.SelectionCombo.TabIndex = 2
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(2, 12)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(51, 13)
    Me.Label1.TabIndex = 1
    Me.Label1.Text = "Selection"
    '
    'Panel2
    '
    Me.Panel2.Controls.Add(Me.Panel4)
    Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel2.Location = New System.Drawing.Point(0, 43)
    Me.Panel2.Name = "Panel2"
    Me.Panel2.Size = New System.Drawing.Size(796, 519)
    Me.Panel2.TabIndex = 2
    '
    'Panel4
    '
    Me.Panel4.Controls.Add(Me.ChartPanel)
    Me.Panel4.Controls.Add(Me.WebBrowser1)
    Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
    Me.Panel4.Location = New System.Drawing.Point(0, 0)
    Me.Panel4.Name = "Panel4"
    Me.Panel4.Size = New System.Drawing.Size(796, 519)
    Me.Panel4.TabIndex = 1
    '
    'WebBrowser1
    '
    Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
    Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
    Me.WebBrowser1.Name = "WebBrowser1"
    Me.WebBrowser1.Size = New System.Drawing.Size(796, 519)
    Me.WebBrowser1.TabIndex = 2
    '
    'SelectionChart
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(796, 562)
    Me.Controls.Add(Me.Panel2)
    Me.Controls.Add(Me.Panel1)
    Me.Name = "SelectionChart"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "SelectionChart"
    Me.Panel1.ResumeLayout(False)
    Me.Panel1.PerformLayout()
    Me.Panel2.ResumeLayout(False)
    Me.Panel4.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents SelectionCombo As Betting_Assistant.SelectionCombo
  Friend WithEvents Panel2 As System.Windows.Forms.Panel
  Friend WithEvents Panel4 As System.Windows.Forms.Panel
  Friend WithEvents WebBrowser1 As Betting_Assistant.BetfairChart
  Friend WithEvents ChartPanel As Betting_Assistant.Chart
  Friend WithEvents AutoRefreshCB As System.Windows.Forms.CheckBox
  Friend WithEvents Button2 As System.Windows.Forms.Button
  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents Label2 As Label
End Class
