<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PortfolioSummary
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PortfolioSummary))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FundsAvailableToBet = New System.Windows.Forms.Label()
        Me.MatchedExposureText = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TotalPotentialExposure = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.FloatingPLText = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PortfolioValueText = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.FundsTiedUp = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.LockedInPLFixedText = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.LastUpdatedLabel = New System.Windows.Forms.Label()
        Me.RefreshIcon = New System.Windows.Forms.PictureBox()
        CType(Me.RefreshIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(17, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Funds available to bet"
        '
        'FundsAvailableToBet
        '
        Me.FundsAvailableToBet.BackColor = System.Drawing.Color.White
        Me.FundsAvailableToBet.Location = New System.Drawing.Point(237, 60)
        Me.FundsAvailableToBet.Name = "FundsAvailableToBet"
        Me.FundsAvailableToBet.Size = New System.Drawing.Size(140, 20)
        Me.FundsAvailableToBet.TabIndex = 1
        Me.FundsAvailableToBet.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'MatchedExposureText
        '
        Me.MatchedExposureText.BackColor = System.Drawing.Color.White
        Me.MatchedExposureText.Location = New System.Drawing.Point(237, 86)
        Me.MatchedExposureText.Name = "MatchedExposureText"
        Me.MatchedExposureText.Size = New System.Drawing.Size(140, 20)
        Me.MatchedExposureText.TabIndex = 3
        Me.MatchedExposureText.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(17, 90)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(169, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Current exposure on matched bets"
        '
        'TotalPotentialExposure
        '
        Me.TotalPotentialExposure.BackColor = System.Drawing.Color.White
        Me.TotalPotentialExposure.Location = New System.Drawing.Point(237, 118)
        Me.TotalPotentialExposure.Name = "TotalPotentialExposure"
        Me.TotalPotentialExposure.Size = New System.Drawing.Size(140, 20)
        Me.TotalPotentialExposure.TabIndex = 7
        Me.TotalPotentialExposure.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(17, 122)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(182, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Potential exposure if all bets matched"
        '
        'FloatingPLText
        '
        Me.FloatingPLText.BackColor = System.Drawing.Color.White
        Me.FloatingPLText.Location = New System.Drawing.Point(237, 206)
        Me.FloatingPLText.Name = "FloatingPLText"
        Me.FloatingPLText.Size = New System.Drawing.Size(140, 20)
        Me.FloatingPLText.TabIndex = 11
        Me.FloatingPLText.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.Color.White
        Me.Label6.Location = New System.Drawing.Point(17, 210)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(193, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Total open PL (Floating) at market price"
        '
        'PortfolioValueText
        '
        Me.PortfolioValueText.BackColor = System.Drawing.Color.White
        Me.PortfolioValueText.Location = New System.Drawing.Point(237, 283)
        Me.PortfolioValueText.Name = "PortfolioValueText"
        Me.PortfolioValueText.Size = New System.Drawing.Size(140, 20)
        Me.PortfolioValueText.TabIndex = 15
        Me.PortfolioValueText.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.White
        Me.Label8.Location = New System.Drawing.Point(17, 287)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(183, 26)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Portfolio value at current market price" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Click to close all positio" & _
    "ns)"
        '
        'FundsTiedUp
        '
        Me.FundsTiedUp.BackColor = System.Drawing.Color.White
        Me.FundsTiedUp.Location = New System.Drawing.Point(237, 375)
        Me.FundsTiedUp.Name = "FundsTiedUp"
        Me.FundsTiedUp.Size = New System.Drawing.Size(140, 20)
        Me.FundsTiedUp.TabIndex = 19
        Me.FundsTiedUp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.Color.White
        Me.Label10.Location = New System.Drawing.Point(17, 379)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(189, 13)
        Me.Label10.TabIndex = 18
        Me.Label10.Text = "Funds tied up as cover for current bets"
        '
        'LockedInPLFixedText
        '
        Me.LockedInPLFixedText.BackColor = System.Drawing.Color.White
        Me.LockedInPLFixedText.Location = New System.Drawing.Point(237, 180)
        Me.LockedInPLFixedText.Name = "LockedInPLFixedText"
        Me.LockedInPLFixedText.Size = New System.Drawing.Size(140, 20)
        Me.LockedInPLFixedText.TabIndex = 9
        Me.LockedInPLFixedText.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.Color.White
        Me.Label5.Location = New System.Drawing.Point(17, 184)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(127, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Total locked-in PL (Fixed)"
        '
        'LastUpdatedLabel
        '
        Me.LastUpdatedLabel.AutoSize = True
        Me.LastUpdatedLabel.ForeColor = System.Drawing.Color.Aqua
        Me.LastUpdatedLabel.Location = New System.Drawing.Point(228, 0)
        Me.LastUpdatedLabel.Name = "LastUpdatedLabel"
        Me.LastUpdatedLabel.Size = New System.Drawing.Size(72, 13)
        Me.LastUpdatedLabel.TabIndex = 20
        Me.LastUpdatedLabel.Text = "Last updated:"
        '
        'RefreshIcon
        '
        Me.RefreshIcon.BackColor = System.Drawing.Color.White
        Me.RefreshIcon.Image = CType(resources.GetObject("RefreshIcon.Image"), System.Drawing.Image)
        Me.RefreshIcon.Location = New System.Drawing.Point(215, 0)
        Me.RefreshIcon.Name = "RefreshIcon"
        Me.RefreshIcon.Size = New System.Drawing.Size(16, 16)
        Me.RefreshIcon.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.RefreshIcon.TabIndex = 22
        Me.RefreshIcon.TabStop = False
        Me.RefreshIcon.Visible = False
        '
        'PortfolioSummary
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.Controls.Add(Me.RefreshIcon)
        Me.Controls.Add(Me.LastUpdatedLabel)
        Me.Controls.Add(Me.MatchedExposureText)
        Me.Controls.Add(Me.FundsTiedUp)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.PortfolioValueText)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.FloatingPLText)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.LockedInPLFixedText)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TotalPotentialExposure)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.FundsAvailableToBet)
        Me.Controls.Add(Me.Label1)
        Me.Name = "PortfolioSummary"
        Me.Size = New System.Drawing.Size(389, 420)
        CType(Me.RefreshIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents FundsAvailableToBet As Label
    Friend WithEvents MatchedExposureText As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents TotalPotentialExposure As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents FloatingPLText As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents PortfolioValueText As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents FundsTiedUp As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents LockedInPLFixedText As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents LastUpdatedLabel As Label
    Friend WithEvents RefreshIcon As PictureBox
End Class
