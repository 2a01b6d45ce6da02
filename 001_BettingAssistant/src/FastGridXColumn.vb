''' <summary>
''' Describes one grid column: its name, header text, index, width, sub-row count, cell type,
''' alignment, header colours, default image and numeric up-down limits, all copied from the
''' constructor arguments.
''' </summary>
Public Class FastGridXColumn
    Public colIndex As Integer
    Public colName As String
    Public headerText As String
    Public colWidth As Integer
    ''' <summary>
    ''' FastGridXRow's default newCell passes this value to every cell of the column as that cell's
    ''' sub-row count.
    ''' </summary>
    Public subRowCount As Integer
    Public colType As FastGridX.columnType
    Public colAlignment As FastGridX.columnAlignment
    Public headerBackColor As Color
    Public headerForeColor As Color
    Public defaultImage As Image
    Public numericUpDownMin As Decimal
    Public numericUpDownMax As Decimal
    ''' <summary>
    ''' Because this is a Byte, the decimal count can only be 0 through 255.
    ''' </summary>
    Public numericUpDownDecimals As Byte
    Public numericUpDownIncrement As Decimal

    Public Sub New(colName_ As String, headerText_ As String, colIndex_ As Integer, colWidth_ As Integer, subRowCount_ As Integer, _
                   colType_ As FastGridX.columnType, colAlignment_ As FastGridX.columnAlignment, _
                   headerBackColor_ As Color, headerForeColor_ As Color, defaultImage_ As Image, _
                   numericUpDownMin_ As Decimal, numericUpDownMax_ As Decimal, numericUpDownIncrement_ As Decimal, numericUpDownDecimals_ As Byte)
        colName = colName_
        headerText = headerText_
        colIndex = colIndex_
        colWidth = colWidth_
        subRowCount = subRowCount_
        colType = colType_
        colAlignment = colAlignment_
        ' Only an unset Color (Color.Empty) falls back to LightGray; any named or ARGB colour,
        ' even Transparent, is kept as given.
        If headerBackColor_.IsEmpty Then
            headerBackColor = Color.LightGray
        Else
            headerBackColor = headerBackColor_
        End If
        ' The header text colour follows the same rule and defaults to Black.
        If headerForeColor_.IsEmpty Then
            headerForeColor = Color.Black
        Else
            headerForeColor = headerForeColor_
        End If
        defaultImage = defaultImage_
        numericUpDownMin = numericUpDownMin_
        numericUpDownMax = numericUpDownMax_
        numericUpDownIncrement = numericUpDownIncrement_
        numericUpDownDecimals = numericUpDownDecimals_
    End Sub
End Class
