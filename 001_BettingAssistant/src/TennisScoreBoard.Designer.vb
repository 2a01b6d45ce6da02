<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TennisScoreBoard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TennisScoreBoard))
        Me.ScoreGrid = New FastGrid()
        Me.SuspendLayout()
        '
        'ScoreGrid
        '
        Me.ScoreGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ScoreGrid.gridLinesColor = System.Drawing.Color.Black
        Me.ScoreGrid.Location = New System.Drawing.Point(0, 0)
        Me.ScoreGrid.Name = "ScoreGrid"
        Me.ScoreGrid.Size = New System.Drawing.Size(599, 318)
        Me.ScoreGrid.TabIndex = 0
        '
        'TennisScoreBoard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(599, 318)
        Me.Controls.Add(Me.ScoreGrid)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TennisScoreBoard"
        Me.Text = "Tennis Scores"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ScoreGrid As FastGrid
End Class
