<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LiveStreamForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LiveStreamForm))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.WebControl1 = New EO.WinForm.WebControl()
        Me.TitleBarPanel = New System.Windows.Forms.Panel()
        Me.UnpinnedPB = New System.Windows.Forms.PictureBox()
        Me.PinnedPB = New System.Windows.Forms.PictureBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.MinusZoomLabel = New System.Windows.Forms.Label()
        Me.PlusZoomLabel = New System.Windows.Forms.Label()
        Me.TennisIcon = New System.Windows.Forms.PictureBox()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.eventNameLabel = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TitleBarPanel.SuspendLayout()
        CType(Me.UnpinnedPB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PinnedPB, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.TennisIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.WebControl1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TitleBarPanel, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 0.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(496, 425)
        Me.TableLayoutPanel1.TabIndex = 4
        '
        'WebControl1
        '
        Me.WebControl1.BackColor = System.Drawing.Color.White
        Me.WebControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebControl1.Location = New System.Drawing.Point(3, 33)
        Me.WebControl1.Name = "WebControl1"
        Me.WebControl1.Size = New System.Drawing.Size(490, 389)
        Me.WebControl1.TabIndex = 6
        Me.WebControl1.Text = "WebControl1"
        '
        'TitleBarPanel
        '
        Me.TitleBarPanel.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.TitleBarPanel.Controls.Add(Me.UnpinnedPB)
        Me.TitleBarPanel.Controls.Add(Me.PinnedPB)
        Me.TitleBarPanel.Controls.Add(Me.Button3)
        Me.TitleBarPanel.Controls.Add(Me.Button2)
        Me.TitleBarPanel.Controls.Add(Me.Button1)
        Me.TitleBarPanel.Controls.Add(Me.MinusZoomLabel)
        Me.TitleBarPanel.Controls.Add(Me.PlusZoomLabel)
        Me.TitleBarPanel.Controls.Add(Me.TennisIcon)
        Me.TitleBarPanel.Controls.Add(Me.CloseButton)
        Me.TitleBarPanel.Controls.Add(Me.eventNameLabel)
        Me.TitleBarPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TitleBarPanel.Location = New System.Drawing.Point(3, 3)
        Me.TitleBarPanel.Name = "TitleBarPanel"
        Me.TitleBarPanel.Size = New System.Drawing.Size(490, 24)
        Me.TitleBarPanel.TabIndex = 2
        '
        'UnpinnedPB
        '
        Me.UnpinnedPB.BackColor = System.Drawing.Color.Transparent
        Me.UnpinnedPB.Image = My.Resources.Resources.pin2
        Me.UnpinnedPB.Location = New System.Drawing.Point(360, 1)
        Me.UnpinnedPB.Name = "UnpinnedPB"
        Me.UnpinnedPB.Size = New System.Drawing.Size(22, 21)
        Me.UnpinnedPB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.UnpinnedPB.TabIndex = 9
        Me.UnpinnedPB.TabStop = False
        '
        'PinnedPB
        '
        Me.PinnedPB.BackColor = System.Drawing.Color.Transparent
        Me.PinnedPB.Image = My.Resources.Resources.pin
        Me.PinnedPB.Location = New System.Drawing.Point(360, 1)
        Me.PinnedPB.Name = "PinnedPB"
        Me.PinnedPB.Size = New System.Drawing.Size(22, 21)
        Me.PinnedPB.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PinnedPB.TabIndex = 8
        Me.PinnedPB.TabStop = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.LawnGreen
        Me.Button3.ForeColor = System.Drawing.Color.Black
        Me.Button3.Location = New System.Drawing.Point(303, 0)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(42, 21)
        Me.Button3.TabIndex = 7
        Me.Button3.Text = "Stats"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.LawnGreen
        Me.Button2.ForeColor = System.Drawing.Color.Black
        Me.Button2.Location = New System.Drawing.Point(204, 0)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(42, 21)
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "Video"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.LawnGreen
        Me.Button1.ForeColor = System.Drawing.Color.Black
        Me.Button1.Location = New System.Drawing.Point(252, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(45, 21)
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "Match"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'MinusZoomLabel
        '
        Me.MinusZoomLabel.BackColor = System.Drawing.Color.White
        Me.MinusZoomLabel.Location = New System.Drawing.Point(388, 1)
        Me.MinusZoomLabel.Name = "MinusZoomLabel"
        Me.MinusZoomLabel.Size = New System.Drawing.Size(20, 20)
        Me.MinusZoomLabel.TabIndex = 4
        Me.MinusZoomLabel.Text = "-"
        Me.MinusZoomLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PlusZoomLabel
        '
        Me.PlusZoomLabel.BackColor = System.Drawing.Color.White
        Me.PlusZoomLabel.Location = New System.Drawing.Point(414, 1)
        Me.PlusZoomLabel.Name = "PlusZoomLabel"
        Me.PlusZoomLabel.Size = New System.Drawing.Size(20, 20)
        Me.PlusZoomLabel.TabIndex = 3
        Me.PlusZoomLabel.Text = "+"
        Me.PlusZoomLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TennisIcon
        '
        Me.TennisIcon.ErrorImage = CType(resources.GetObject("TennisIcon.ErrorImage"), System.Drawing.Image)
        Me.TennisIcon.Image = CType(resources.GetObject("TennisIcon.Image"), System.Drawing.Image)
        Me.TennisIcon.Location = New System.Drawing.Point(440, 1)
        Me.TennisIcon.Name = "TennisIcon"
        Me.TennisIcon.Size = New System.Drawing.Size(20, 20)
        Me.TennisIcon.TabIndex = 2
        Me.TennisIcon.TabStop = False
        '
        'CloseButton
        '
        Me.CloseButton.BackColor = System.Drawing.Color.Red
        Me.CloseButton.Dock = System.Windows.Forms.DockStyle.Right
        Me.CloseButton.ForeColor = System.Drawing.Color.White
        Me.CloseButton.Location = New System.Drawing.Point(466, 0)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(24, 24)
        Me.CloseButton.TabIndex = 1
        Me.CloseButton.Text = "X"
        Me.CloseButton.UseVisualStyleBackColor = False
        '
        'eventNameLabel
        '
        Me.eventNameLabel.Location = New System.Drawing.Point(3, 4)
        Me.eventNameLabel.Name = "eventNameLabel"
        Me.eventNameLabel.Size = New System.Drawing.Size(331, 19)
        Me.eventNameLabel.TabIndex = 0
        Me.eventNameLabel.Text = "Loading ..."
        '
        'LiveStreamForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(496, 425)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "LiveStreamForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TitleBarPanel.ResumeLayout(False)
        CType(Me.UnpinnedPB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PinnedPB, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.TennisIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TitleBarPanel As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents MinusZoomLabel As System.Windows.Forms.Label
    Friend WithEvents PlusZoomLabel As System.Windows.Forms.Label
    Friend WithEvents TennisIcon As System.Windows.Forms.PictureBox
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents eventNameLabel As System.Windows.Forms.Label
    Friend WithEvents PinnedPB As PictureBox
    Friend WithEvents UnpinnedPB As PictureBox
    Friend WithEvents WebControl1 As EO.WinForm.WebControl
End Class
