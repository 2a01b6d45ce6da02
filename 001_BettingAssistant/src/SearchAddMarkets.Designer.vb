<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SearchAddMarkets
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SearchAddMarkets))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToTime = New System.Windows.Forms.DateTimePicker()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FromTime = New System.Windows.Forms.DateTimePicker()
        Me.SearchKeyExcl = New System.Windows.Forms.RichTextBox()
        Me.SearchKey = New System.Windows.Forms.RichTextBox()
        Me.MarketsFoundLabel = New System.Windows.Forms.Label()
        Me.NotInPlayCheckBox = New System.Windows.Forms.CheckBox()
        Me.InPlayCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.SelectAllCheckBox = New System.Windows.Forms.CheckBox()
        Me.CanclButton = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.SearchResults = New System.Windows.Forms.CheckedListBox()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ToTime)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.FromTime)
        Me.Panel1.Controls.Add(Me.SearchKeyExcl)
        Me.Panel1.Controls.Add(Me.SearchKey)
        Me.Panel1.Controls.Add(Me.MarketsFoundLabel)
        Me.Panel1.Controls.Add(Me.NotInPlayCheckBox)
        Me.Panel1.Controls.Add(Me.InPlayCheckBox)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(740, 609)
        Me.Panel1.TabIndex = 0
        '
        'ToTime
        '
        Me.ToTime.CustomFormat = "d-MMM-y HH:mm"
        Me.ToTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.ToTime.Location = New System.Drawing.Point(81, 169)
        Me.ToTime.Name = "ToTime"
        Me.ToTime.Size = New System.Drawing.Size(200, 20)
        Me.ToTime.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 175)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "To Time"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 139)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "From Time"
        '
        'FromTime
        '
        Me.FromTime.CustomFormat = "d-MMM-y HH:mm"
        Me.FromTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.FromTime.Location = New System.Drawing.Point(81, 133)
        Me.FromTime.Name = "FromTime"
        Me.FromTime.Size = New System.Drawing.Size(200, 20)
        Me.FromTime.TabIndex = 10
        '
        'SearchKeyExcl
        '
        Me.SearchKeyExcl.AcceptsTab = True
        Me.SearchKeyExcl.Location = New System.Drawing.Point(137, 56)
        Me.SearchKeyExcl.Name = "SearchKeyExcl"
        Me.SearchKeyExcl.Size = New System.Drawing.Size(490, 21)
        Me.SearchKeyExcl.TabIndex = 9
        Me.SearchKeyExcl.Text = ""
        '
        'SearchKey
        '
        Me.SearchKey.AcceptsTab = True
        Me.SearchKey.Location = New System.Drawing.Point(137, 18)
        Me.SearchKey.Name = "SearchKey"
        Me.SearchKey.Size = New System.Drawing.Size(490, 21)
        Me.SearchKey.TabIndex = 1
        Me.SearchKey.Text = ""
        '
        'MarketsFoundLabel
        '
        Me.MarketsFoundLabel.ForeColor = System.Drawing.Color.RoyalBlue
        Me.MarketsFoundLabel.Location = New System.Drawing.Point(579, 94)
        Me.MarketsFoundLabel.Name = "MarketsFoundLabel"
        Me.MarketsFoundLabel.Size = New System.Drawing.Size(149, 23)
        Me.MarketsFoundLabel.TabIndex = 7
        '
        'NotInPlayCheckBox
        '
        Me.NotInPlayCheckBox.AutoSize = True
        Me.NotInPlayCheckBox.Checked = True
        Me.NotInPlayCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.NotInPlayCheckBox.Location = New System.Drawing.Point(137, 94)
        Me.NotInPlayCheckBox.Name = "NotInPlayCheckBox"
        Me.NotInPlayCheckBox.Size = New System.Drawing.Size(109, 17)
        Me.NotInPlayCheckBox.TabIndex = 6
        Me.NotInPlayCheckBox.Text = "Not Going In Play"
        Me.NotInPlayCheckBox.UseVisualStyleBackColor = True
        '
        'InPlayCheckBox
        '
        Me.InPlayCheckBox.AutoSize = True
        Me.InPlayCheckBox.Checked = True
        Me.InPlayCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.InPlayCheckBox.Location = New System.Drawing.Point(15, 94)
        Me.InPlayCheckBox.Name = "InPlayCheckBox"
        Me.InPlayCheckBox.Size = New System.Drawing.Size(89, 17)
        Me.InPlayCheckBox.TabIndex = 5
        Me.InPlayCheckBox.Text = "Going In Play"
        Me.InPlayCheckBox.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(78, 59)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(53, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Excluding"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(653, 35)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 2
        Me.Button1.Text = "Search"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Find markets containing"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Panel4)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel2.Location = New System.Drawing.Point(0, 224)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(740, 385)
        Me.Panel2.TabIndex = 1
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.SelectAllCheckBox)
        Me.Panel4.Controls.Add(Me.CanclButton)
        Me.Panel4.Controls.Add(Me.OKButton)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 342)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(740, 43)
        Me.Panel4.TabIndex = 1
        '
        'SelectAllCheckBox
        '
        Me.SelectAllCheckBox.AutoSize = True
        Me.SelectAllCheckBox.Location = New System.Drawing.Point(12, 13)
        Me.SelectAllCheckBox.Name = "SelectAllCheckBox"
        Me.SelectAllCheckBox.Size = New System.Drawing.Size(70, 17)
        Me.SelectAllCheckBox.TabIndex = 2
        Me.SelectAllCheckBox.Text = "Select All"
        Me.SelectAllCheckBox.UseVisualStyleBackColor = True
        '
        'CanclButton
        '
        Me.CanclButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CanclButton.Location = New System.Drawing.Point(510, 9)
        Me.CanclButton.Name = "CancelButton"
        Me.CanclButton.Size = New System.Drawing.Size(75, 23)
        Me.CanclButton.TabIndex = 1
        Me.CanclButton.Text = "Cancel"
        Me.CanclButton.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKButton.Location = New System.Drawing.Point(638, 9)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 0
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.SearchResults)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(740, 342)
        Me.Panel3.TabIndex = 0
        '
        'SearchResults
        '
        Me.SearchResults.CheckOnClick = True
        Me.SearchResults.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SearchResults.FormattingEnabled = True
        Me.SearchResults.Location = New System.Drawing.Point(0, 0)
        Me.SearchResults.Name = "SearchResults"
        Me.SearchResults.Size = New System.Drawing.Size(740, 334)
        Me.SearchResults.TabIndex = 0
        '
        'SearchAddMarkets
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(740, 609)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SearchAddMarkets"
        Me.Text = "Find Markets"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Button1 As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents OKButton As Button
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents CanclButton As Button
    Friend WithEvents SearchResults As CheckedListBox
    Friend WithEvents NotInPlayCheckBox As CheckBox
    Friend WithEvents InPlayCheckBox As CheckBox
    Friend WithEvents MarketsFoundLabel As Label
    Friend WithEvents SearchKeyExcl As RichTextBox
    Friend WithEvents SearchKey As RichTextBox
    Friend WithEvents SelectAllCheckBox As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents FromTime As DateTimePicker
    Friend WithEvents ToTime As DateTimePicker
    Friend WithEvents Label4 As Label
End Class
