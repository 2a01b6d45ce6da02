<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Performance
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Performance))
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.PriceCountLabel = New System.Windows.Forms.Label()
        Me.PriceFailedLabel = New System.Windows.Forms.Label()
        Me.PriceFailedPCLabel = New System.Windows.Forms.Label()
        Me.BetCountLabel = New System.Windows.Forms.Label()
        Me.BetsFailedLabel = New System.Windows.Forms.Label()
        Me.BetsFailedPCLabel = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.MinBetsTimeoutUK = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.MinPricesTimeoutUK = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.UKAutoAdjustCB = New System.Windows.Forms.CheckBox()
        Me.UKBetsTimeoutLabel = New System.Windows.Forms.Label()
        Me.UKBetsTimeout = New System.Windows.Forms.TrackBar()
        Me.UKPricesTimeoutLabel = New System.Windows.Forms.Label()
        Me.UKPricesTimeout = New System.Windows.Forms.TrackBar()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.MinBetsTimeoutUK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MinPricesTimeoutUK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UKBetsTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.UKPricesTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(611, 354)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 6
        Me.Button1.Text = "Close"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PriceCountLabel, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.PriceFailedLabel, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.PriceFailedPCLabel, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BetCountLabel, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BetsFailedLabel, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.BetsFailedPCLabel, 3, 2)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 244)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(502, 100)
        Me.TableLayoutPanel1.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(4, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(118, 32)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Price refreshes"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(4, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(118, 32)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Bets refreshes"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(129, 1)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(118, 32)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "Count"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(254, 1)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(118, 32)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Failed"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Location = New System.Drawing.Point(379, 1)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(119, 32)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Failed %"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PriceCountLabel
        '
        Me.PriceCountLabel.AutoSize = True
        Me.PriceCountLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PriceCountLabel.Location = New System.Drawing.Point(129, 34)
        Me.PriceCountLabel.Name = "PriceCountLabel"
        Me.PriceCountLabel.Size = New System.Drawing.Size(118, 32)
        Me.PriceCountLabel.TabIndex = 6
        Me.PriceCountLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PriceFailedLabel
        '
        Me.PriceFailedLabel.AutoSize = True
        Me.PriceFailedLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PriceFailedLabel.Location = New System.Drawing.Point(254, 34)
        Me.PriceFailedLabel.Name = "PriceFailedLabel"
        Me.PriceFailedLabel.Size = New System.Drawing.Size(118, 32)
        Me.PriceFailedLabel.TabIndex = 7
        Me.PriceFailedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PriceFailedPCLabel
        '
        Me.PriceFailedPCLabel.AutoSize = True
        Me.PriceFailedPCLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PriceFailedPCLabel.Location = New System.Drawing.Point(379, 34)
        Me.PriceFailedPCLabel.Name = "PriceFailedPCLabel"
        Me.PriceFailedPCLabel.Size = New System.Drawing.Size(119, 32)
        Me.PriceFailedPCLabel.TabIndex = 8
        Me.PriceFailedPCLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BetCountLabel
        '
        Me.BetCountLabel.AutoSize = True
        Me.BetCountLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BetCountLabel.Location = New System.Drawing.Point(129, 67)
        Me.BetCountLabel.Name = "BetCountLabel"
        Me.BetCountLabel.Size = New System.Drawing.Size(118, 32)
        Me.BetCountLabel.TabIndex = 9
        Me.BetCountLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BetsFailedLabel
        '
        Me.BetsFailedLabel.AutoSize = True
        Me.BetsFailedLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BetsFailedLabel.Location = New System.Drawing.Point(254, 67)
        Me.BetsFailedLabel.Name = "BetsFailedLabel"
        Me.BetsFailedLabel.Size = New System.Drawing.Size(118, 32)
        Me.BetsFailedLabel.TabIndex = 10
        Me.BetsFailedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'BetsFailedPCLabel
        '
        Me.BetsFailedPCLabel.AutoSize = True
        Me.BetsFailedPCLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BetsFailedPCLabel.Location = New System.Drawing.Point(379, 67)
        Me.BetsFailedPCLabel.Name = "BetsFailedPCLabel"
        Me.BetsFailedPCLabel.Size = New System.Drawing.Size(119, 32)
        Me.BetsFailedPCLabel.TabIndex = 11
        Me.BetsFailedPCLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(262, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "These settings can help to obtain the optimum refresh."
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Gainsboro
        Me.GroupBox1.Controls.Add(Me.MinBetsTimeoutUK)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.MinPricesTimeoutUK)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.UKAutoAdjustCB)
        Me.GroupBox1.Controls.Add(Me.UKBetsTimeoutLabel)
        Me.GroupBox1.Controls.Add(Me.UKBetsTimeout)
        Me.GroupBox1.Controls.Add(Me.UKPricesTimeoutLabel)
        Me.GroupBox1.Controls.Add(Me.UKPricesTimeout)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 49)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(701, 173)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        '
        'MinBetsTimeoutUK
        '
        Me.MinBetsTimeoutUK.Location = New System.Drawing.Point(246, 106)
        Me.MinBetsTimeoutUK.Maximum = New Decimal(New Integer() {20000, 0, 0, 0})
        Me.MinBetsTimeoutUK.Minimum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.MinBetsTimeoutUK.Name = "MinBetsTimeoutUK"
        Me.MinBetsTimeoutUK.Size = New System.Drawing.Size(72, 20)
        Me.MinBetsTimeoutUK.TabIndex = 14
        Me.MinBetsTimeoutUK.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(192, 108)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(48, 13)
        Me.Label2.TabIndex = 13
        Me.Label2.Text = "Minimum"
        '
        'MinPricesTimeoutUK
        '
        Me.MinPricesTimeoutUK.Location = New System.Drawing.Point(246, 22)
        Me.MinPricesTimeoutUK.Maximum = New Decimal(New Integer() {20000, 0, 0, 0})
        Me.MinPricesTimeoutUK.Minimum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.MinPricesTimeoutUK.Name = "MinPricesTimeoutUK"
        Me.MinPricesTimeoutUK.Size = New System.Drawing.Size(72, 20)
        Me.MinPricesTimeoutUK.TabIndex = 12
        Me.MinPricesTimeoutUK.Value = New Decimal(New Integer() {200, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(192, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Minimum"
        '
        'UKAutoAdjustCB
        '
        Me.UKAutoAdjustCB.AutoSize = True
        Me.UKAutoAdjustCB.Location = New System.Drawing.Point(555, 19)
        Me.UKAutoAdjustCB.Name = "UKAutoAdjustCB"
        Me.UKAutoAdjustCB.Size = New System.Drawing.Size(119, 17)
        Me.UKAutoAdjustCB.TabIndex = 10
        Me.UKAutoAdjustCB.Text = "Automatically adjust"
        Me.UKAutoAdjustCB.UseVisualStyleBackColor = True
        '
        'UKBetsTimeoutLabel
        '
        Me.UKBetsTimeoutLabel.AutoSize = True
        Me.UKBetsTimeoutLabel.Location = New System.Drawing.Point(35, 108)
        Me.UKBetsTimeoutLabel.Name = "UKBetsTimeoutLabel"
        Me.UKBetsTimeoutLabel.Size = New System.Drawing.Size(122, 13)
        Me.UKBetsTimeoutLabel.TabIndex = 9
        Me.UKBetsTimeoutLabel.Text = "Bets refresh timeout (ms)"
        '
        'UKBetsTimeout
        '
        Me.UKBetsTimeout.Location = New System.Drawing.Point(8, 132)
        Me.UKBetsTimeout.Maximum = 20000
        Me.UKBetsTimeout.Minimum = 200
        Me.UKBetsTimeout.Name = "UKBetsTimeout"
        Me.UKBetsTimeout.Size = New System.Drawing.Size(684, 45)
        Me.UKBetsTimeout.TabIndex = 8
        Me.UKBetsTimeout.Value = 200
        '
        'UKPricesTimeoutLabel
        '
        Me.UKPricesTimeoutLabel.AutoSize = True
        Me.UKPricesTimeoutLabel.Location = New System.Drawing.Point(35, 24)
        Me.UKPricesTimeoutLabel.Name = "UKPricesTimeoutLabel"
        Me.UKPricesTimeoutLabel.Size = New System.Drawing.Size(125, 13)
        Me.UKPricesTimeoutLabel.TabIndex = 7
        Me.UKPricesTimeoutLabel.Text = "Price refresh timeout (ms)"
        '
        'UKPricesTimeout
        '
        Me.UKPricesTimeout.Location = New System.Drawing.Point(8, 48)
        Me.UKPricesTimeout.Maximum = 20000
        Me.UKPricesTimeout.Minimum = 200
        Me.UKPricesTimeout.Name = "UKPricesTimeout"
        Me.UKPricesTimeout.Size = New System.Drawing.Size(684, 45)
        Me.UKPricesTimeout.TabIndex = 6
        Me.UKPricesTimeout.Value = 200
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(533, 283)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 12
        Me.Button2.Text = "View Chart"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(533, 312)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 13
        Me.Button3.Text = "View Chart"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Performance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(718, 393)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Button1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Performance"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Performance"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.MinBetsTimeoutUK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MinPricesTimeoutUK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UKBetsTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.UKPricesTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PriceCountLabel As System.Windows.Forms.Label
    Friend WithEvents PriceFailedLabel As System.Windows.Forms.Label
    Friend WithEvents PriceFailedPCLabel As System.Windows.Forms.Label
    Friend WithEvents BetCountLabel As System.Windows.Forms.Label
    Friend WithEvents BetsFailedLabel As System.Windows.Forms.Label
    Friend WithEvents BetsFailedPCLabel As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents UKBetsTimeoutLabel As System.Windows.Forms.Label
    Friend WithEvents UKBetsTimeout As System.Windows.Forms.TrackBar
    Friend WithEvents UKPricesTimeoutLabel As System.Windows.Forms.Label
    Friend WithEvents UKPricesTimeout As System.Windows.Forms.TrackBar
    Friend WithEvents UKAutoAdjustCB As System.Windows.Forms.CheckBox
    Friend WithEvents MinPricesTimeoutUK As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents MinBetsTimeoutUK As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
