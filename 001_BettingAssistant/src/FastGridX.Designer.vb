<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FastGridX
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.HeadersPanel = New Betting_Assistant.FastGridXPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.GridPanel = New Betting_Assistant.FastGridXPanel()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'HeadersPanel
        '
        Me.HeadersPanel.Location = New System.Drawing.Point(0, 0)
        Me.HeadersPanel.Name = "HeadersPanel"
        Me.HeadersPanel.Size = New System.Drawing.Size(600, 28)
        Me.HeadersPanel.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.Controls.Add(Me.GridPanel)
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(650, 572)
        Me.Panel2.TabIndex = 2
        '
        'GridPanel
        '
        Me.GridPanel.AutoScroll = True
        Me.GridPanel.Location = New System.Drawing.Point(0, 0)
        Me.GridPanel.Name = "GridPanel"
        Me.GridPanel.Size = New System.Drawing.Size(600, 572)
        Me.GridPanel.TabIndex = 1
        '
        'FastGridX
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.HeadersPanel)
        Me.Name = "FastGrid"
        Me.Size = New System.Drawing.Size(406, 363)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents HeadersPanel As Betting_Assistant.FastGridXPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GridPanel As Betting_Assistant.FastGridXPanel

End Class
