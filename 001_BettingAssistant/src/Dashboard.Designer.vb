<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Dashboard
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Dashboard))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.UnmatchedGrid = New Betting_Assistant.FastGrid()
        Me.PortfolioSummary1 = New Betting_Assistant.PortfolioSummary()
        Me.PortfolioMarkets = New Betting_Assistant.FastGrid()
        Me.SelecGrid = New Betting_Assistant.FastGrid()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.InsetDouble
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 51.78571!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 48.21429!))
        Me.TableLayoutPanel1.Controls.Add(Me.UnmatchedGrid, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.PortfolioSummary1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PortfolioMarkets, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.SelecGrid, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 46.79715!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 53.20285!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(959, 876)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'UnmatchedGrid
        '
        Me.UnmatchedGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnmatchedGrid.gridLinesColor = System.Drawing.Color.Black
        Me.UnmatchedGrid.Location = New System.Drawing.Point(6, 414)
        Me.UnmatchedGrid.Name = "UnmatchedGrid"
        Me.UnmatchedGrid.Size = New System.Drawing.Size(485, 456)
        Me.UnmatchedGrid.TabIndex = 7
        '
        'PortfolioSummary1
        '
        Me.PortfolioSummary1.BackColor = System.Drawing.Color.SteelBlue
        Me.PortfolioSummary1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PortfolioSummary1.Location = New System.Drawing.Point(6, 6)
        Me.PortfolioSummary1.Name = "PortfolioSummary1"
        Me.PortfolioSummary1.Size = New System.Drawing.Size(485, 399)
        Me.PortfolioSummary1.TabIndex = 0
        '
        'PortfolioMarkets
        '
        Me.PortfolioMarkets.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PortfolioMarkets.gridLinesColor = System.Drawing.Color.Black
        Me.PortfolioMarkets.Location = New System.Drawing.Point(500, 6)
        Me.PortfolioMarkets.Name = "PortfolioMarkets"
        Me.PortfolioMarkets.Size = New System.Drawing.Size(453, 399)
        Me.PortfolioMarkets.TabIndex = 1
        '
        'SelecGrid
        '
        Me.SelecGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SelecGrid.gridLinesColor = System.Drawing.Color.Black
        Me.SelecGrid.Location = New System.Drawing.Point(500, 414)
        Me.SelecGrid.Name = "SelecGrid"
        Me.SelecGrid.Size = New System.Drawing.Size(453, 456)
        Me.SelecGrid.TabIndex = 8
        '
        'Dashboard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(959, 876)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Dashboard"
        Me.Text = "Dashboard"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents PortfolioSummary1 As PortfolioSummary
    Friend WithEvents PortfolioMarkets As FastGrid
    Friend WithEvents UnmatchedGrid As FastGrid
    Friend WithEvents SelecGrid As FastGrid
End Class
