<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Turftrax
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.Button25 = New System.Windows.Forms.Button()
        Me.Button26 = New System.Windows.Forms.Button()
        Me.Button27 = New System.Windows.Forms.Button()
        Me.Button28 = New System.Windows.Forms.Button()
        Me.Button29 = New System.Windows.Forms.Button()
        Me.Button30 = New System.Windows.Forms.Button()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button32 = New System.Windows.Forms.Button()
        Me.Button33 = New System.Windows.Forms.Button()
        Me.Button34 = New System.Windows.Forms.Button()
        Me.Button35 = New System.Windows.Forms.Button()
        Me.Button36 = New System.Windows.Forms.Button()
        Me.Button37 = New System.Windows.Forms.Button()
        Me.Button38 = New System.Windows.Forms.Button()
        Me.Button39 = New System.Windows.Forms.Button()
        Me.Button40 = New System.Windows.Forms.Button()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 20
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 5.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Button1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button3, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button4, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button5, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button6, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button7, 6, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button8, 7, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button9, 8, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button10, 9, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button11, 10, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button12, 11, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button13, 12, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button14, 13, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button15, 14, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button16, 15, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button17, 16, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button18, 17, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button19, 18, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button20, 19, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button21, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button22, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button23, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button24, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button25, 4, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button26, 5, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button27, 6, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button28, 7, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button29, 8, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button30, 9, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button31, 10, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button32, 11, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button33, 12, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button34, 13, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button35, 14, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button36, 15, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button37, 16, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button38, 17, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button39, 18, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Button40, 19, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(823, 91)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.LightBlue
        Me.Button1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button1.Location = New System.Drawing.Point(3, 3)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(35, 39)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.LightBlue
        Me.Button2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button2.Location = New System.Drawing.Point(44, 3)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(35, 39)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.LightBlue
        Me.Button3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button3.Location = New System.Drawing.Point(85, 3)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(35, 39)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "3"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.LightBlue
        Me.Button4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button4.Location = New System.Drawing.Point(126, 3)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(35, 39)
        Me.Button4.TabIndex = 3
        Me.Button4.Text = "4"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.LightBlue
        Me.Button5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button5.Location = New System.Drawing.Point(167, 3)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(35, 39)
        Me.Button5.TabIndex = 4
        Me.Button5.Text = "5"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.LightBlue
        Me.Button6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button6.Location = New System.Drawing.Point(208, 3)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(35, 39)
        Me.Button6.TabIndex = 5
        Me.Button6.Text = "6"
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.LightBlue
        Me.Button7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button7.Location = New System.Drawing.Point(249, 3)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(35, 39)
        Me.Button7.TabIndex = 6
        Me.Button7.Text = "7"
        Me.Button7.UseVisualStyleBackColor = False
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.LightBlue
        Me.Button8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button8.Location = New System.Drawing.Point(290, 3)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(35, 39)
        Me.Button8.TabIndex = 7
        Me.Button8.Text = "8"
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.LightBlue
        Me.Button9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button9.Location = New System.Drawing.Point(331, 3)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(35, 39)
        Me.Button9.TabIndex = 8
        Me.Button9.Text = "9"
        Me.Button9.UseVisualStyleBackColor = False
        '
        'Button10
        '
        Me.Button10.BackColor = System.Drawing.Color.LightBlue
        Me.Button10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button10.Location = New System.Drawing.Point(372, 3)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(35, 39)
        Me.Button10.TabIndex = 9
        Me.Button10.Text = "10"
        Me.Button10.UseVisualStyleBackColor = False
        '
        'Button11
        '
        Me.Button11.BackColor = System.Drawing.Color.LightBlue
        Me.Button11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button11.Location = New System.Drawing.Point(413, 3)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(35, 39)
        Me.Button11.TabIndex = 10
        Me.Button11.Text = "11"
        Me.Button11.UseVisualStyleBackColor = False
        '
        'Button12
        '
        Me.Button12.BackColor = System.Drawing.Color.LightBlue
        Me.Button12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button12.Location = New System.Drawing.Point(454, 3)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(35, 39)
        Me.Button12.TabIndex = 11
        Me.Button12.Text = "12"
        Me.Button12.UseVisualStyleBackColor = False
        '
        'Button13
        '
        Me.Button13.BackColor = System.Drawing.Color.LightBlue
        Me.Button13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button13.Location = New System.Drawing.Point(495, 3)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(35, 39)
        Me.Button13.TabIndex = 12
        Me.Button13.Text = "13"
        Me.Button13.UseVisualStyleBackColor = False
        '
        'Button14
        '
        Me.Button14.BackColor = System.Drawing.Color.LightBlue
        Me.Button14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button14.Location = New System.Drawing.Point(536, 3)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(35, 39)
        Me.Button14.TabIndex = 13
        Me.Button14.Text = "14"
        Me.Button14.UseVisualStyleBackColor = False
        '
        'Button15
        '
        Me.Button15.BackColor = System.Drawing.Color.LightBlue
        Me.Button15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button15.Location = New System.Drawing.Point(577, 3)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(35, 39)
        Me.Button15.TabIndex = 14
        Me.Button15.Text = "15"
        Me.Button15.UseVisualStyleBackColor = False
        '
        'Button16
        '
        Me.Button16.BackColor = System.Drawing.Color.LightBlue
        Me.Button16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button16.Location = New System.Drawing.Point(618, 3)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(35, 39)
        Me.Button16.TabIndex = 15
        Me.Button16.Text = "16"
        Me.Button16.UseVisualStyleBackColor = False
        '
        'Button17
        '
        Me.Button17.BackColor = System.Drawing.Color.LightBlue
        Me.Button17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button17.Location = New System.Drawing.Point(659, 3)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(35, 39)
        Me.Button17.TabIndex = 16
        Me.Button17.Text = "17"
        Me.Button17.UseVisualStyleBackColor = False
        '
        'Button18
        '
        Me.Button18.BackColor = System.Drawing.Color.LightBlue
        Me.Button18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button18.Location = New System.Drawing.Point(700, 3)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(35, 39)
        Me.Button18.TabIndex = 17
        Me.Button18.Text = "18"
        Me.Button18.UseVisualStyleBackColor = False
        '
        'Button19
        '
        Me.Button19.BackColor = System.Drawing.Color.LightBlue
        Me.Button19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button19.Location = New System.Drawing.Point(741, 3)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(35, 39)
        Me.Button19.TabIndex = 18
        Me.Button19.Text = "19"
        Me.Button19.UseVisualStyleBackColor = False
        '
        'Button20
        '
        Me.Button20.BackColor = System.Drawing.Color.LightBlue
        Me.Button20.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button20.Location = New System.Drawing.Point(782, 3)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(38, 39)
        Me.Button20.TabIndex = 19
        Me.Button20.Text = "20"
        Me.Button20.UseVisualStyleBackColor = False
        '
        'Button21
        '
        Me.Button21.BackColor = System.Drawing.Color.LightPink
        Me.Button21.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button21.Location = New System.Drawing.Point(3, 48)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(35, 40)
        Me.Button21.TabIndex = 20
        Me.Button21.Text = "1"
        Me.Button21.UseVisualStyleBackColor = False
        '
        'Button22
        '
        Me.Button22.BackColor = System.Drawing.Color.LightPink
        Me.Button22.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button22.Location = New System.Drawing.Point(44, 48)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(35, 40)
        Me.Button22.TabIndex = 21
        Me.Button22.Text = "2"
        Me.Button22.UseVisualStyleBackColor = False
        '
        'Button23
        '
        Me.Button23.BackColor = System.Drawing.Color.LightPink
        Me.Button23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button23.Location = New System.Drawing.Point(85, 48)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(35, 40)
        Me.Button23.TabIndex = 22
        Me.Button23.Text = "3"
        Me.Button23.UseVisualStyleBackColor = False
        '
        'Button24
        '
        Me.Button24.BackColor = System.Drawing.Color.LightPink
        Me.Button24.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button24.Location = New System.Drawing.Point(126, 48)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(35, 40)
        Me.Button24.TabIndex = 23
        Me.Button24.Text = "4"
        Me.Button24.UseVisualStyleBackColor = False
        '
        'Button25
        '
        Me.Button25.BackColor = System.Drawing.Color.LightPink
        Me.Button25.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button25.Location = New System.Drawing.Point(167, 48)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(35, 40)
        Me.Button25.TabIndex = 24
        Me.Button25.Text = "5"
        Me.Button25.UseVisualStyleBackColor = False
        '
        'Button26
        '
        Me.Button26.BackColor = System.Drawing.Color.LightPink
        Me.Button26.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button26.Location = New System.Drawing.Point(208, 48)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(35, 40)
        Me.Button26.TabIndex = 25
        Me.Button26.Text = "6"
        Me.Button26.UseVisualStyleBackColor = False
        '
        'Button27
        '
        Me.Button27.BackColor = System.Drawing.Color.LightPink
        Me.Button27.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button27.Location = New System.Drawing.Point(249, 48)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(35, 40)
        Me.Button27.TabIndex = 26
        Me.Button27.Text = "7"
        Me.Button27.UseVisualStyleBackColor = False
        '
        'Button28
        '
        Me.Button28.BackColor = System.Drawing.Color.LightPink
        Me.Button28.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button28.Location = New System.Drawing.Point(290, 48)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(35, 40)
        Me.Button28.TabIndex = 27
        Me.Button28.Text = "8"
        Me.Button28.UseVisualStyleBackColor = False
        '
        'Button29
        '
        Me.Button29.BackColor = System.Drawing.Color.LightPink
        Me.Button29.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button29.Location = New System.Drawing.Point(331, 48)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(35, 40)
        Me.Button29.TabIndex = 28
        Me.Button29.Text = "9"
        Me.Button29.UseVisualStyleBackColor = False
        '
        'Button30
        '
        Me.Button30.BackColor = System.Drawing.Color.LightPink
        Me.Button30.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button30.Location = New System.Drawing.Point(372, 48)
        Me.Button30.Name = "Button30"
        Me.Button30.Size = New System.Drawing.Size(35, 40)
        Me.Button30.TabIndex = 29
        Me.Button30.Text = "10"
        Me.Button30.UseVisualStyleBackColor = False
        '
        'Button31
        '
        Me.Button31.BackColor = System.Drawing.Color.LightPink
        Me.Button31.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button31.Location = New System.Drawing.Point(413, 48)
        Me.Button31.Name = "Button31"
        Me.Button31.Size = New System.Drawing.Size(35, 40)
        Me.Button31.TabIndex = 30
        Me.Button31.Text = "11"
        Me.Button31.UseVisualStyleBackColor = False
        '
        'Button32
        '
        Me.Button32.BackColor = System.Drawing.Color.LightPink
        Me.Button32.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button32.Location = New System.Drawing.Point(454, 48)
        Me.Button32.Name = "Button32"
        Me.Button32.Size = New System.Drawing.Size(35, 40)
        Me.Button32.TabIndex = 31
        Me.Button32.Text = "12"
        Me.Button32.UseVisualStyleBackColor = False
        '
        'Button33
        '
        Me.Button33.BackColor = System.Drawing.Color.LightPink
        Me.Button33.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button33.Location = New System.Drawing.Point(495, 48)
        Me.Button33.Name = "Button33"
        Me.Button33.Size = New System.Drawing.Size(35, 40)
        Me.Button33.TabIndex = 32
        Me.Button33.Text = "13"
        Me.Button33.UseVisualStyleBackColor = False
        '
        'Button34
        '
        Me.Button34.BackColor = System.Drawing.Color.LightPink
        Me.Button34.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button34.Location = New System.Drawing.Point(536, 48)
        Me.Button34.Name = "Button34"
        Me.Button34.Size = New System.Drawing.Size(35, 40)
        Me.Button34.TabIndex = 33
        Me.Button34.Text = "14"
        Me.Button34.UseVisualStyleBackColor = False
        '
        'Button35
        '
        Me.Button35.BackColor = System.Drawing.Color.LightPink
        Me.Button35.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button35.Location = New System.Drawing.Point(577, 48)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(35, 40)
        Me.Button35.TabIndex = 34
        Me.Button35.Text = "15"
        Me.Button35.UseVisualStyleBackColor = False
        '
        'Button36
        '
        Me.Button36.BackColor = System.Drawing.Color.LightPink
        Me.Button36.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button36.Location = New System.Drawing.Point(618, 48)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(35, 40)
        Me.Button36.TabIndex = 35
        Me.Button36.Text = "16"
        Me.Button36.UseVisualStyleBackColor = False
        '
        'Button37
        '
        Me.Button37.BackColor = System.Drawing.Color.LightPink
        Me.Button37.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button37.Location = New System.Drawing.Point(659, 48)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(35, 40)
        Me.Button37.TabIndex = 36
        Me.Button37.Text = "17"
        Me.Button37.UseVisualStyleBackColor = False
        '
        'Button38
        '
        Me.Button38.BackColor = System.Drawing.Color.LightPink
        Me.Button38.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button38.Location = New System.Drawing.Point(700, 48)
        Me.Button38.Name = "Button38"
        Me.Button38.Size = New System.Drawing.Size(35, 40)
        Me.Button38.TabIndex = 37
        Me.Button38.Text = "18"
        Me.Button38.UseVisualStyleBackColor = False
        '
        'Button39
        '
        Me.Button39.BackColor = System.Drawing.Color.LightPink
        Me.Button39.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button39.Location = New System.Drawing.Point(741, 48)
        Me.Button39.Name = "Button39"
        Me.Button39.Size = New System.Drawing.Size(35, 40)
        Me.Button39.TabIndex = 38
        Me.Button39.Text = "19"
        Me.Button39.UseVisualStyleBackColor = False
        '
        'Button40
        '
        Me.Button40.BackColor = System.Drawing.Color.LightPink
        Me.Button40.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Button40.Location = New System.Drawing.Point(782, 48)
        Me.Button40.Name = "Button40"
        Me.Button40.Size = New System.Drawing.Size(38, 40)
        Me.Button40.TabIndex = 39
        Me.Button40.Text = "20"
        Me.Button40.UseVisualStyleBackColor = False
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 91)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(823, 562)
        Me.WebBrowser1.TabIndex = 1
        Me.WebBrowser1.Url = New System.Uri("http://www.turftrax.com/raceviewer/raceviewer.html", System.UriKind.Absolute)
        '
        'Turftrax
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(823, 653)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "Turftrax"
        Me.Text = "Turftrax"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents Button19 As System.Windows.Forms.Button
    Friend WithEvents Button20 As System.Windows.Forms.Button
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Button21 As System.Windows.Forms.Button
    Friend WithEvents Button22 As System.Windows.Forms.Button
    Friend WithEvents Button23 As System.Windows.Forms.Button
    Friend WithEvents Button24 As System.Windows.Forms.Button
    Friend WithEvents Button25 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents Button27 As System.Windows.Forms.Button
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button29 As System.Windows.Forms.Button
    Friend WithEvents Button30 As System.Windows.Forms.Button
    Friend WithEvents Button31 As System.Windows.Forms.Button
    Friend WithEvents Button32 As System.Windows.Forms.Button
    Friend WithEvents Button33 As System.Windows.Forms.Button
    Friend WithEvents Button34 As System.Windows.Forms.Button
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents Button36 As System.Windows.Forms.Button
    Friend WithEvents Button37 As System.Windows.Forms.Button
    Friend WithEvents Button38 As System.Windows.Forms.Button
    Friend WithEvents Button39 As System.Windows.Forms.Button
    Friend WithEvents Button40 As System.Windows.Forms.Button
End Class
