<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FavouriteSports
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
        Me.allSportsCheckBox = New System.Windows.Forms.CheckBox()
        Me.sportsList = New System.Windows.Forms.CheckedListBox()
        Me.okButton = New System.Windows.Forms.Button()
        Me.cancelFavButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(260, 30)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "The market tree lists the markets of the sports ticked here."
        '
        'allSportsCheckBox
        '
        Me.allSportsCheckBox.AutoSize = True
        Me.allSportsCheckBox.Location = New System.Drawing.Point(15, 42)
        Me.allSportsCheckBox.Name = "allSportsCheckBox"
        Me.allSportsCheckBox.Size = New System.Drawing.Size(72, 17)
        Me.allSportsCheckBox.TabIndex = 1
        Me.allSportsCheckBox.Text = "All sports"
        Me.allSportsCheckBox.UseVisualStyleBackColor = True
        '
        'sportsList
        '
        Me.sportsList.CheckOnClick = True
        Me.sportsList.FormattingEnabled = True
        Me.sportsList.Location = New System.Drawing.Point(15, 65)
        Me.sportsList.Name = "sportsList"
        Me.sportsList.Size = New System.Drawing.Size(257, 244)
        Me.sportsList.TabIndex = 2
        '
        'okButton
        '
        Me.okButton.Location = New System.Drawing.Point(116, 322)
        Me.okButton.Name = "okButton"
        Me.okButton.Size = New System.Drawing.Size(75, 23)
        Me.okButton.TabIndex = 3
        Me.okButton.Text = "OK"
        Me.okButton.UseVisualStyleBackColor = True
        '
        'cancelFavButton
        '
        Me.cancelFavButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cancelFavButton.Location = New System.Drawing.Point(197, 322)
        Me.cancelFavButton.Name = "cancelFavButton"
        Me.cancelFavButton.Size = New System.Drawing.Size(75, 23)
        Me.cancelFavButton.TabIndex = 4
        Me.cancelFavButton.Text = "Cancel"
        Me.cancelFavButton.UseVisualStyleBackColor = True
        '
        'FavouriteSports
        '
        Me.AcceptButton = Me.okButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cancelFavButton
        Me.ClientSize = New System.Drawing.Size(284, 357)
        Me.Controls.Add(Me.cancelFavButton)
        Me.Controls.Add(Me.okButton)
        Me.Controls.Add(Me.sportsList)
        Me.Controls.Add(Me.allSportsCheckBox)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FavouriteSports"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Favourite Sports"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents allSportsCheckBox As CheckBox
    Friend WithEvents sportsList As CheckedListBox
    Friend WithEvents okButton As Button
    Friend WithEvents cancelFavButton As Button
End Class
