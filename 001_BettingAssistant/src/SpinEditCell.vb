''' <summary>
''' Provides a DataGridView column whose cells hold Decimal values edited with a numeric up-down
''' control. SpinEditColumn uses SpinEditCell as its cell template. A cell paints itself by
''' rendering a private OffsetNumericUpDown to a bitmap and redrawing the text area over it. When
''' editing starts, the grid hosts a DataGridViewUpDown, which InitializeEditingControl sets to the
''' cell's range, precision and step. That editing control then reports value changes back to the
''' grid through NotifyCurrentCellDirty.
''' </summary>
Public Class SpinEditColumn
    Inherits DataGridViewColumn

    Public Sub New()
        MyBase.New(New SpinEditCell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            MyBase.CellTemplate = value
        End Set
    End Property
End Class

Public Class SpinEditCell
    Inherits DataGridViewCell
    ''' <summary>
    ''' Used only for painting. It is never shown, just drawn to a bitmap.
    ''' </summary>
    Dim ctl As New OffsetNumericUpDown
    Dim ctl1 As DataGridViewUpDown
    ''' <summary>
    ''' These defaults match the range set in DataGridViewUpDown's constructor.
    ''' </summary>
    Dim min As Integer = -1000
    Dim max As Integer = 1000
    Public Property minimum() As Integer
        Get
            Return min
        End Get
        Set(ByVal value As Integer)
            min = value
        End Set
    End Property
    Public Overloads Property maximum() As Integer
        Get
            Return max
        End Get
        Set(ByVal value As Integer)
            max = value
        End Set
    End Property
    Public decimalPlaces As Integer
    ''' <summary>
    ''' Zero is treated as unset: InitializeEditingControl replaces it with 1.
    ''' </summary>
    Public increment As Decimal
    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' The grid creates its editing control from EditType, so this cast matches
        ' DataGridViewUpDown.
        ctl1 = CType(DataGridView.EditingControl, DataGridViewUpDown)
        ' Set the range, precision and step of the editing control, then the current cell value.
        ctl1.Minimum = min
        ctl1.Maximum = max
        ctl1.DecimalPlaces = decimalPlaces
        ' The substituted 1 is written back to the cell, so it also applies to later paints and
        ' clones.
        If increment = 0 Then increment = 1
        ctl1.Increment = increment
        ' Value is assigned last so the new Minimum and Maximum are already in force when it is
        ' checked against them.
        ctl1.Value = Me.Value
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' Return the type of the editing control that SpinEditCell uses.
            Return GetType(DataGridViewUpDown)
        End Get
    End Property

    Public Overrides Property ValueType() As Type
        Get
            ' Return the type of the value that SpinEditCell contains.
            Return GetType(Decimal)
        End Get
        Set(ByVal value As Type)
            MyBase.ValueType = value
        End Set
    End Property

    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            ' Use the System.Decimal value as the default value for a new row.
            Return 0D
        End Get
    End Property
    Public Overrides ReadOnly Property FormattedValueType() As Type
        Get
            ' Return the type of the formatted value that SpinEditCell uses.
            Return GetType(String)
        End Get
    End Property
    ''' <summary>
    ''' The grid clones the template for new cells. Copying these fields keeps each column's range
    ''' and step, instead of falling back to the field initializers.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim c As SpinEditCell = CType(MyBase.Clone(), SpinEditCell)
        c.min = min
        c.max = max
        c.decimalPlaces = decimalPlaces
        c.increment = increment
        Return c
    End Function
    Protected Overrides Sub Paint(ByVal graphics As System.Drawing.Graphics, ByVal clipBounds As System.Drawing.Rectangle, ByVal cellBounds As System.Drawing.Rectangle, ByVal rowIndex As Integer, ByVal cellState As System.Windows.Forms.DataGridViewElementStates, ByVal value As Object, ByVal formattedValue As Object, ByVal errorText As String, ByVal cellStyle As System.Windows.Forms.DataGridViewCellStyle, ByVal advancedBorderStyle As System.Windows.Forms.DataGridViewAdvancedBorderStyle, ByVal paintParts As System.Windows.Forms.DataGridViewPaintParts)
        Try
            Using fmt As New StringFormat
                fmt.LineAlignment = StringAlignment.Center
                graphics.FillRectangle(Brushes.White, cellBounds)
                ' The painting control is resized and given the same settings as the cell on every
                ' paint, so the picture matches the current value and size.
                ctl.Width = cellBounds.Width
                ctl.Height = cellBounds.Height
                ctl.Increment = increment
                ctl.Minimum = min
                ctl.Maximum = max
                ctl.DecimalPlaces = decimalPlaces
                ' CDec fails on values it cannot convert, such as Nothing. The empty Catch then
                ' ends painting with only the white fill drawn.
                ctl.Value = CDec(value)
                Using bmp As New Bitmap(cellBounds.Width, cellBounds.Height)
                    '' Draw the  UpDown control to bitmap bmp     
                    ctl.DrawToBitmap(bmp, New Rectangle(0, 0, cellBounds.Width, cellBounds.Height))
                    '' Draw the bmp to the real canvas     
                    graphics.DrawImage(bmp, cellBounds.X, cellBounds.Y)
                End Using
                ' Insets the text area by one pixel and leaves 21 pixels on the right for the spin
                ' buttons. For example, a 100x20 cell gives a 79x16 area at (X+1, Y+1).
                Dim rect As New Rectangle(cellBounds.X + 1, cellBounds.Y + 1, cellBounds.Width - 21, cellBounds.Height - 4)
                graphics.FillRectangle(Brushes.White, rect)
                Using textBrush As New SolidBrush(ctl.ForeColor)
                    ' Draws the control's own text in its font and colour, centred vertically by
                    ' fmt, over the white area.
                    graphics.DrawString(ctl.Text, ctl.Font, textBrush, rect, fmt)
                End Using
            End Using
        Catch ex As Exception
        End Try
    End Sub
End Class

''' <summary>
''' Editing control the grid hosts while a SpinEditCell is being edited.
''' </summary>
Class DataGridViewUpDown
    ' UpDown control is  OffsetNumericUpDown 
    Inherits OffsetNumericUpDown
    Implements IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    ''' <summary>
    ''' Set by OnValueChanged. The grid reads and resets it through EditingControlValueChanged.
    ''' </summary>
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As DataGridViewCellStyle) Implements IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        Me.Font = dataGridViewCellStyle.Font
        Me.ForeColor = dataGridViewCellStyle.ForeColor
        Me.BackColor = dataGridViewCellStyle.BackColor

    End Sub

    Public Property EditingControlFormattedValue() As Object Implements IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            ' Formats to the current number of decimal places. For example, 2.5 with two places
            ' gives "2.50".
            Return FormatNumber(Me.Value, Me.DecimalPlaces)
        End Get
        Set(ByVal Value As Object)
            Me.Value = CDec(Value)
        End Set
    End Property
    Public Function GetEditingControlFormattedValue(ByVal context As DataGridViewDataErrorContexts) As Object Implements IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return FormatNumber(Me.Value, Me.DecimalPlaces)
    End Function
    Public Property EditingControlRowIndex() As Integer Implements IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return Me.rowIndexNum
        End Get
        Set(ByVal Value As Integer)
            Me.rowIndexNum = Value
        End Set
    End Property

    Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Let the UpDownvEditingControl handle the key in question.
        Select Case (key And Keys.KeyCode)
            ' Up and Down always stay with the control, so they step the value instead of moving
            ' to another row. Other keys go to the grid whenever the grid wants them.
            Case Keys.Up, Keys.Down
                Return True
            Case Else
                Return Not dataGridViewWantsInputKey
        End Select
    End Function
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements IDataGridViewEditingControl.PrepareEditingControlForEdit

    End Sub
    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            Return False
        End Get
    End Property
    Public Property EditingControlDataGridView() As DataGridView Implements IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return Me.dataGridViewControl
        End Get
        Set(ByVal Value As DataGridView)
            Me.dataGridViewControl = Value
        End Set
    End Property
    Public Property EditingControlValueChanged() As Boolean Implements IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return Me.valueIsChanged
        End Get
        Set(ByVal Value As Boolean)
            Me.valueIsChanged = Value
        End Set
    End Property
    Public Overloads ReadOnly Property EditingPanelCursor() As Cursor Implements IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return MyBase.Cursor
        End Get
    End Property

    Protected Overrides Sub OnValueChanged(ByVal eventargs As System.EventArgs)
        ' Notify the DataGridView that the contents of the cell
        ' have changed.
        Me.valueIsChanged = True
        ' Marking the cell dirty lets the grid know an edit is pending so it can commit the new
        ' value.
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnValueChanged(eventargs)
    End Sub
    ''' <summary>
    ''' Same default range and step as SpinEditCell.
    ''' </summary>
    Sub New()
        Increment = 1
        Minimum = -1000
        Maximum = 1000
    End Sub
End Class
