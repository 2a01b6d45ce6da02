Partial Class ExcelIndividualLogForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents workBookList As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents workSheetList As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button2 = New System.Windows.Forms.Button
        Me.workBookList = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.workSheetList = New System.Windows.Forms.ComboBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.selectionList = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Button2
        '
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(176, 328)
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 18
        Me.Button2.Text = "Cancel"
        '
        'workBookList
        '
        Me.workBookList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.workBookList.Location = New System.Drawing.Point(144, 184)
        Me.workBookList.Name = "workBookList"
        Me.workBookList.Size = New System.Drawing.Size(168, 21)
        Me.workBookList.TabIndex = 17
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(48, 184)
        Me.Label3.Name = "Label3"
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Workbook name"
        '
        'workSheetList
        '
        Me.workSheetList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.workSheetList.Location = New System.Drawing.Point(144, 224)
        Me.workSheetList.Name = "workSheetList"
        Me.workSheetList.Size = New System.Drawing.Size(168, 21)
        Me.workSheetList.TabIndex = 15
        '
        'Button1
        '
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(288, 328)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 14
        Me.Button1.Text = "OK"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(48, 224)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 16)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Worksheet name"
        '
        'selectionList
        '
        Me.selectionList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.selectionList.Location = New System.Drawing.Point(144, 144)
        Me.selectionList.Name = "selectionList"
        Me.selectionList.Size = New System.Drawing.Size(168, 21)
        Me.selectionList.TabIndex = 22
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(48, 144)
        Me.Label2.Name = "Label2"
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "Selection"
        '
        'CheckBox1
        '
        Me.CheckBox1.Location = New System.Drawing.Point(48, 272)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.TabIndex = 23
        Me.CheckBox1.Text = "Stop logging all"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(72, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(264, 72)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "Choose selection to start logging. If the selection is already being logged then " & _
            "it will stop logging."
        '
        'ExcelIndividualLogForm
        '
        Me.AcceptButton = Me.Button1
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.Button2
        Me.ClientSize = New System.Drawing.Size(424, 414)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.selectionList)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.workBookList)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.workSheetList)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "ExcelIndividualLogForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Excel - log individual price"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents selectionList As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
