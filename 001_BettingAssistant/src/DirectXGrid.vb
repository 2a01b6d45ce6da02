''' <summary>
''' Hosts a grid whose drawing and mouse handling happen in a native library, with each call keyed
''' by this panel's window handle. Every wrapper checks Environment.Is64BitProcess on each call and
''' routes to either the 64-bit entry points or the 32-bit ones. initGrid must run before OnPaint,
''' OnResize or Dispose do anything native; mouse forwarding and the setters do not wait for it.
''' addColumn also records each column's name, index and width on the managed side, and
''' setColumnWidth relies on that record to accept or ignore a name.
''' </summary>
Public Class DirectXGrid
    Inherits Panel

    ''' <summary>
    ''' Set once by initGrid and not reset anywhere shown. It makes initGrid run its body only once,
    ''' and it gates the native calls in OnPaint, OnResize and Dispose.
    ''' </summary>
    Private graphicsInitialised As Boolean
    ''' <summary>
    ''' The window handle the native grid was created for, recorded by initGrid.
    ''' </summary>
    Private gridHandle As IntPtr
    ''' <summary>
    ''' Read only inside initGrid, where it is passed to the native init. Changing it after initGrid
    ''' has no effect through this class; use setRowHeight for individual rows.
    ''' </summary>
    Public defaultRowHeight As Integer = 40
    ''' <summary>
    ''' Checked only by OnPaint, OnResize and refreshGrid. The other setters still reach the native
    ''' grid while painting is disabled, so a batch of updates can be made and then drawn with a
    ''' single refreshGrid once this is cleared.
    ''' </summary>
    Public disablePainting As Boolean

    ''' <summary>
    ''' The 64-bit entry points bind by their plain exported names. Because these Declare statements
    ''' give no Ansi, Unicode or Auto modifier, String arguments are marshalled as ANSI, which is
    ''' the Declare default.
    ''' </summary>
    Private Declare Function initGraphics Lib "RaldadorDirectX.dll" (ByVal windowHandle As Long, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal rowHeight As Integer) As Boolean
    Private Declare Function resizeRenderTarget Lib "RaldadorDirectX.dll" (ByVal windowHandle As Long, ByVal width As Integer, ByVal height As Integer) As Boolean
    Private Declare Sub releaseGraphics Lib "RaldadorDirectX.dll" (windowHandle As Long)
    Private Declare Function initFont Lib "RaldadorDirectX.dll" (ByVal windowHandle As Long, ByVal fontName As String, ByVal size As Single, ByVal align As Integer, ByVal paragraphAlign As Integer) As Integer
    Private Declare Sub refreshGrid Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal paintAll As Boolean)
    Private Declare Sub setHeadersColor Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal backColor As Integer, ByVal foreColor As Integer, ByVal font As Integer)
    Private Declare Sub setHeadersHeight Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal height As Integer)
    Private Declare Sub setGridLinesColor Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal gridLinesColor As Integer)
    Private Declare Sub setVerticalScrollBarProps Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal width As Integer, ByVal backColor As Integer, ByVal foreColor As Integer)
    Private Declare Sub setRowColor Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal row As Integer, ByVal backColor As Integer, ByVal foreColor As Integer)
    Private Declare Sub addColumn Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal name As String, ByVal title As String, ByVal width As Integer, ByVal backColor As Integer, ByVal foreColor As Integer, ByVal font As Integer)
    Private Declare Sub addRows Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal rowCount As Integer)
    Private Declare Sub clearRows Lib "RaldadorDirectX.dll" (windowHandle As Long)
    Private Declare Sub clearColumn Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal colName As String)
    Private Declare Sub spanRows Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal colName As String, ByVal startRow As Integer, ByVal count As Integer)
    Private Declare Sub setRowHeight Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal row As Integer, ByVal rowHeight As Integer)
    Private Declare Sub setColumnWidth Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal colName As String, ByVal width As Integer)
    Private Declare Sub setCellData Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal v As String, ByVal row As Integer, ByVal colName As String, ByVal font As Integer)
    Private Declare Sub setCellDataColor Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal v As String, ByVal row As Integer, ByVal colName As String, ByVal font As Integer, ByVal backColor As Integer, ByVal foreColor As Integer)
    Private Declare Function getCellData Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal row As Integer, ByVal colName As String) As String
    Private Declare Sub mouseDownExtern Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal x As Integer, ByVal y As Integer)
    Private Declare Sub mouseUpExtern Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal x As Integer, ByVal y As Integer)
    Private Declare Sub mouseMoveExtern Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal x As Integer, ByVal y As Integer, ByVal leftButtonDown As Boolean)
    Private Declare Sub mouseWheelExtern Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal x As Integer, ByVal y As Integer, ByVal delta As Integer)
    Private Declare Sub getVisibleRows Lib "RaldadorDirectX.dll" (windowHandle As Long, ByRef firstRow As Integer, ByRef lastRow As Integer)
    Private Declare Sub setTopRow Lib "RaldadorDirectX.dll" (windowHandle As Long, ByVal row As Integer)

    ''' <summary>
    ''' The 32-bit entry points are reached through stdcall-decorated aliases of the form _name@N,
    ''' where N is the number of argument bytes. For example, initGraphics takes six 4-byte
    ''' arguments on x86, giving _initGraphics@24. Adding or removing a parameter here means
    ''' changing that byte count to match.
    ''' </summary>
    Private Declare Function initGraphicsx86 Lib "RaldadorDirectXx86.dll" Alias "_initGraphics@24" (ByVal windowHandle As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer, ByVal rowHeight As Integer) As Boolean
    Private Declare Function resizeRenderTargetx86 Lib "RaldadorDirectXx86.dll" Alias "_resizeRenderTarget@12" (ByVal windowHandle As IntPtr, ByVal width As Integer, ByVal height As Integer) As Boolean
    Private Declare Sub releaseGraphicsx86 Lib "RaldadorDirectXx86.dll" Alias "_releaseGraphics@4" (windowHandle As IntPtr)
    Private Declare Function initFontx86 Lib "RaldadorDirectXx86.dll" Alias "_initFont@20" (ByVal windowHandle As IntPtr, ByVal fontName As String, ByVal size As Single, ByVal align As Integer, ByVal paragraphAlign As Integer) As Integer
    Private Declare Sub refreshGridx86 Lib "RaldadorDirectXx86.dll" Alias "_refreshGrid@8" (windowHandle As IntPtr, ByVal paintAll As Boolean)
    Private Declare Sub setHeadersColorx86 Lib "RaldadorDirectXx86.dll" Alias "_setHeadersColor@16" (windowHandle As IntPtr, ByVal backColor As Integer, ByVal foreColor As Integer, ByVal font As Integer)
    Private Declare Sub setHeadersHeightx86 Lib "RaldadorDirectXx86.dll" Alias "_setHeadersHeight@8" (windowHandle As IntPtr, ByVal height As Integer)
    Private Declare Sub setGridLinesColorx86 Lib "RaldadorDirectXx86.dll" Alias "_setGridLinesColor@8" (windowHandle As IntPtr, ByVal gridLinesColor As Integer)
    Private Declare Sub setVerticalScrollBarPropsx86 Lib "RaldadorDirectXx86.dll" Alias "_setVerticalScrollBarProps@16" (windowHandle As IntPtr, ByVal width As Integer, ByVal backColor As Integer, ByVal foreColor As Integer)
    Private Declare Sub setRowColorx86 Lib "RaldadorDirectXx86.dll" Alias "_setRowColor@16" (windowHandle As IntPtr, ByVal row As Integer, ByVal backColor As Integer, ByVal foreColor As Integer)
    Private Declare Sub addColumnx86 Lib "RaldadorDirectXx86.dll" Alias "_addColumn@28" (windowHandle As IntPtr, ByVal name As String, ByVal title As String, ByVal width As Integer, ByVal backColor As Integer, ByVal foreColor As Integer, ByVal font As Integer)
    Private Declare Sub addRowsx86 Lib "RaldadorDirectXx86.dll" Alias "_addRows@8" (windowHandle As IntPtr, ByVal rowCount As Integer)
    Private Declare Sub clearRowsx86 Lib "RaldadorDirectXx86.dll" Alias "_clearRows@4" (windowHandle As IntPtr)
    Private Declare Sub clearColumnx86 Lib "RaldadorDirectXx86.dll" Alias "_clearColumn@8" (windowHandle As IntPtr, ByVal colName As String)
    Private Declare Sub spanRowsx86 Lib "RaldadorDirectXx86.dll" Alias "_spanRows@16" (windowHandle As IntPtr, ByVal colName As String, ByVal startRow As Integer, ByVal count As Integer)
    Private Declare Sub setRowHeightx86 Lib "RaldadorDirectXx86.dll" Alias "_setRowHeight@12" (windowHandle As IntPtr, ByVal row As Integer, ByVal rowHeight As Integer)
    Private Declare Sub setColumnWidthx86 Lib "RaldadorDirectXx86.dll" Alias "_setColumnWidth@12" (windowHandle As IntPtr, ByVal colName As String, ByVal width As Integer)
    Private Declare Sub setCellDatax86 Lib "RaldadorDirectXx86.dll" Alias "_setCellData@20" (windowHandle As IntPtr, ByVal v As String, ByVal row As Integer, ByVal colName As String, ByVal font As Integer)
    Private Declare Sub setCellDataColorx86 Lib "RaldadorDirectXx86.dll" Alias "_setCellDataColor@28" (windowHandle As IntPtr, ByVal v As String, ByVal row As Integer, ByVal colName As String, ByVal font As Integer, ByVal backColor As Integer, foreColor As Integer)
    Private Declare Sub mouseDownExternx86 Lib "RaldadorDirectXx86.dll" Alias "_mouseDownExtern@12" (windowHandle As IntPtr, ByVal x As Integer, ByVal y As Integer)
    Private Declare Sub mouseUpExternx86 Lib "RaldadorDirectXx86.dll" Alias "_mouseUpExtern@12" (windowHandle As IntPtr, ByVal x As Integer, ByVal y As Integer)
    Private Declare Sub mouseMoveExternx86 Lib "RaldadorDirectXx86.dll" Alias "_mouseMoveExtern@16" (windowHandle As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal leftButtonDown As Boolean)
    Private Declare Sub mouseWheelExternx86 Lib "RaldadorDirectXx86.dll" Alias "_mouseWheelExtern@16" (windowHandle As IntPtr, ByVal x As Integer, ByVal y As Integer, ByVal delta As Integer)
    Private Declare Sub getVisibleRowsx86 Lib "RaldadorDirectXx86.dll" Alias "_getVisibleRows@12" (windowHandle As IntPtr, ByRef firstRow As Integer, ByRef lastRow As Integer)
    Private Declare Sub setTopRowx86 Lib "RaldadorDirectXx86.dll" Alias "_setTopRow@8" (windowHandle As IntPtr, ByVal row As Integer)

    ''' <summary>
    ''' The next column index to hand out. It is the count of successful addColumn calls, because
    ''' nothing here removes columns.
    ''' </summary>
    Public columnCount As Integer = 0
    ''' <summary>
    ''' Maps each column name to its integer index. Hashtable.Add throws ArgumentException on a
    ''' duplicate name, and in addColumn that throw happens after the native column and the width
    ''' entry already exist.
    ''' </summary>
    Public columnNames As New Hashtable
    ''' <summary>
    ''' Widths stored by column index, in the order the columns were added. setColumnWidth updates
    ''' this list as well as the native grid.
    ''' </summary>
    Public columnWidths As New ArrayList
    ''' <summary>
    ''' The reverse of columnNames, but keyed by the index as a string ("0", "1", …). A lookup with
    ''' an Integer key will not find these entries.
    ''' </summary>
    Public columnIndexes As New Hashtable

    ''' <summary>
    ''' Skipping the base call stops WinForms from filling the client area with BackColor before
    ''' each native paint, which would otherwise overwrite or flicker against the native output.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        ' Do nothing
    End Sub

    ''' <summary>
    ''' Every WM_PAINT triggers a full repaint (paintAll True). MyBase.OnPaint is not called, so
    ''' handlers attached to the Paint event are never raised.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        If graphicsInitialised And Not disablePainting Then
            ' The same bitness switch appears in every wrapper. The public methods share names
            ' with the 64-bit Declare statements, and overload resolution tells them apart by
            ' parameter list: a call with Handle as the first argument reaches the native one.
            If Environment.Is64BitProcess Then
                refreshGrid(Handle, True)
            Else
                refreshGridx86(Handle, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Release uses the handle recorded by initGrid, so it names the window the native grid was
    ''' created for even if that window no longer exists.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        If graphicsInitialised Then
            If Environment.Is64BitProcess Then
                releaseGraphics(gridHandle)
            Else
                releaseGraphicsx86(gridHandle)
            End If
        End If

        ' The native release above runs before the base Dispose, so it happens while the window
        ' still exists.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' The base call comes first so Resize handlers and layout run before the repaint. The render
    ''' target size is not changed here; callers adjust it with resizeRenderTarget.
    ''' </summary>
    Protected Overrides Sub OnResize(eventargs As EventArgs)
        MyBase.OnResize(eventargs)

        If graphicsInitialised And Not disablePainting Then
            If Environment.Is64BitProcess Then
                refreshGrid(Handle, True)
            Else
                refreshGridx86(Handle, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mouse input is forwarded whether or not initGrid has run. The base method is not called, so
    ''' MouseDown handlers on this control do not fire.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        If Environment.Is64BitProcess Then
            mouseDownExtern(Handle, e.X, e.Y)
        Else
            mouseDownExternx86(Handle, e.X, e.Y)
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        If Environment.Is64BitProcess Then
            mouseUpExtern(Handle, e.X, e.Y)
        Else
            mouseUpExternx86(Handle, e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' leftButtonDown is True only when Left is the sole button held. With both left and right
    ''' pressed, e.Button is Left Or Right, which is not equal to Left.
    ''' </summary>
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
        If Environment.Is64BitProcess Then
            mouseMoveExtern(Handle, e.X, e.Y, e.Button = MouseButtons.Left)
        Else
            mouseMoveExternx86(Handle, e.X, e.Y, e.Button = MouseButtons.Left)
        End If
    End Sub

    ''' <summary>
    ''' e.Delta is passed through unscaled; one standard wheel notch is ±120.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        If Environment.Is64BitProcess Then
            mouseWheelExtern(Handle, e.X, e.Y, e.Delta)
        Else
            mouseWheelExternx86(Handle, e.X, e.Y, e.Delta)
        End If
    End Sub

    ''' <summary>
    ''' Reading Handle creates the window handle if it does not exist yet. The native surface is
    ''' sized to the current Width and Height at origin 0,0 with defaultRowHeight, so the panel
    ''' should be laid out before this runs.
    ''' </summary>
    Public Sub initGrid()
        If Not graphicsInitialised Then
            gridHandle = Handle
            If Environment.Is64BitProcess Then
                ' The Boolean result of the native init is not examined; graphicsInitialised is
                ' set to True either way.
                initGraphics(Handle, 0, 0, Width, Height, defaultRowHeight)
            Else
                initGraphicsx86(Handle, 0, 0, Width, Height, defaultRowHeight)
            End If

            graphicsInitialised = True
        End If
    End Sub

    ''' <summary>
    ''' size is widened from Integer to Single for the native call. The Integer returned by the
    ''' native side is passed back unchanged.
    ''' </summary>
    Public Function initFont(fontName As String, size As Integer, align As Integer, paragraphAlign As Integer) As Integer
        If Environment.Is64BitProcess Then
            Return initFont(Handle, fontName, size, align, paragraphAlign)
        Else
            Return initFontx86(Handle, fontName, size, align, paragraphAlign)
        End If
    End Function

    ''' <summary>
    ''' Respects disablePainting but not graphicsInitialised. paintAll is forwarded as given,
    ''' whereas OnPaint and OnResize always pass True.
    ''' </summary>
    Public Sub refreshGrid(paintAll As Boolean)
        If Not disablePainting Then
            If Environment.Is64BitProcess Then
                refreshGrid(Handle, paintAll)
            Else
                refreshGridx86(Handle, paintAll)
            End If
        End If
    End Sub

    ''' <summary>
    ''' This setter and the others that follow pass their values straight to the native grid,
    ''' checking neither graphicsInitialised nor disablePainting; any change appears on the next
    ''' refresh or paint.
    ''' </summary>
    Public Sub setHeadersColor(backColor As Integer, foreColor As Integer, font As Integer)
        If Environment.Is64BitProcess Then
            setHeadersColor(Handle, backColor, foreColor, font)
        Else
            setHeadersColorx86(Handle, backColor, foreColor, font)
        End If
    End Sub

    Public Sub setHeadersHeight(height As Integer)
        If Environment.Is64BitProcess Then
            setHeadersHeight(Handle, height)
        Else
            setHeadersHeightx86(Handle, height)
        End If
    End Sub

    Public Sub setGridLinesColor(gridLinesColor As Integer)
        If Environment.Is64BitProcess Then
            setGridLinesColor(Handle, gridLinesColor)
        Else
            setGridLinesColorx86(Handle, gridLinesColor)
        End If
    End Sub

    Public Sub setVerticalScrollBarProps(width As Integer, backColor As Integer, foreColor As Integer)
        If Environment.Is64BitProcess Then
            setVerticalScrollBarProps(Handle, width, backColor, foreColor)
        Else
            setVerticalScrollBarPropsx86(Handle, width, backColor, foreColor)
        End If
    End Sub

    ''' <summary>
    ''' Row indexes are passed as given, with no range check on the managed side.
    ''' </summary>
    Public Sub setRowColor(row As Integer, backColor As Integer, foreColor As Integer)
        If Environment.Is64BitProcess Then
            setRowColor(Handle, row, backColor, foreColor)
        Else
            setRowColorx86(Handle, row, backColor, foreColor)
        End If
    End Sub

    ''' <summary>
    ''' The native column is added first and then recorded in managed state. For example, adding
    ''' "odds" with width 80 as the first column gives columnWidths(0)=80, columnNames("odds")=0,
    ''' columnIndexes("0")="odds", and columnCount becomes 1.
    ''' </summary>
    Public Sub addColumn(name As String, title As String, width As Integer, backColor As Integer, foreColor As Integer, font As Integer)
        If Environment.Is64BitProcess Then
            addColumn(Handle, name, title, width, backColor, foreColor, font)
        Else
            addColumnx86(Handle, name, title, width, backColor, foreColor, font)
        End If

        ' The width is appended at position columnCount, which keeps columnWidths aligned with the
        ' indexes stored in columnNames.
        columnWidths.Add(width)
        columnNames.Add(name, columnCount)
        ' The index is stored as a string key, matching how columnIndexes is keyed.
        columnIndexes.Add(columnCount.ToString, name)
        columnCount += 1
    End Sub

    ''' <summary>
    ''' Only the native grid tracks rows; there is no managed row count.
    ''' </summary>
    Public Sub addRows(rowCount As Integer)
        If Environment.Is64BitProcess Then
            addRows(Handle, rowCount)
        Else
            addRowsx86(Handle, rowCount)
        End If
    End Sub

    Public Sub clearRows()
        If Environment.Is64BitProcess Then
            clearRows(Handle)
        Else
            clearRowsx86(Handle)
        End If
    End Sub

    Public Sub clearColumn(colName As String)
        If Environment.Is64BitProcess Then
            clearColumn(Handle, colName)
        Else
            clearColumnx86(Handle, colName)
        End If
    End Sub

    ''' <summary>
    ''' The column is named by its string, not its index. The managed column tables are not
    ''' consulted, so a name never passed to addColumn still reaches the native call.
    ''' </summary>
    Public Sub setCellData(v As String, row As Integer, colName As String, font As Integer)
        If Environment.Is64BitProcess Then
            setCellData(Handle, v, row, colName, font)
        Else
            setCellDatax86(Handle, v, row, colName, font)
        End If
    End Sub

    ''' <summary>
    ''' Same as setCellData, but also passes background and foreground colours for the cell.
    ''' </summary>
    Public Sub setCellDataColor(v As String, row As Integer, colName As String, font As Integer, backColor As Integer, foreColor As Integer)
        If Environment.Is64BitProcess Then
            setCellDataColor(Handle, v, row, colName, font, backColor, foreColor)
        Else
            setCellDataColorx86(Handle, v, row, colName, font, backColor, foreColor)
        End If
    End Sub

    ''' <summary>
    ''' Forwards the column name, start row and count to the native spanRows with no managed-side
    ''' checks.
    ''' </summary>
    Public Sub spanRows(colName As String, startRow As Integer, count As Integer)
        If Environment.Is64BitProcess Then
            spanRows(Handle, colName, startRow, count)
        Else
            spanRowsx86(Handle, colName, startRow, count)
        End If
    End Sub

    Public Sub setRowHeight(row As Integer, rowHeight As Integer)
        If Environment.Is64BitProcess Then
            setRowHeight(Handle, row, rowHeight)
        Else
            setRowHeightx86(Handle, row, rowHeight)
        End If
    End Sub

    ''' <summary>
    ''' Must be called by the owner when the drawing surface should change size, since OnResize only
    ''' repaints. The native Boolean result is discarded.
    ''' </summary>
    Public Sub resizeRenderTarget(width As Integer, height As Integer)
        If Environment.Is64BitProcess Then
            resizeRenderTarget(Handle, width, height)
        Else
            resizeRenderTargetx86(Handle, width, height)
        End If
    End Sub

    Public Sub setVerticalScrollPos(pos As Integer)
        Return
    End Sub

    ''' <summary>
    ''' The native call writes both ByRef values straight into the caller's variables.
    ''' </summary>
    Public Sub getVisibleRows(ByRef firstRow As Integer, ByRef lastRow As Integer)
        If Environment.Is64BitProcess Then
            getVisibleRows(Handle, firstRow, lastRow)
        Else
            getVisibleRowsx86(Handle, firstRow, lastRow)
        End If
    End Sub

    ''' <summary>
    ''' The row is passed through without a range check.
    ''' </summary>
    Public Sub setTopRow(row As Integer)
        If Environment.Is64BitProcess Then
            setTopRow(Handle, row)
        Else
            setTopRowx86(Handle, row)
        End If
    End Sub

    Public Function hitTest(x As Integer, y As Integer) As DataGridView.HitTestInfo
        Return Nothing
    End Function

    ''' <summary>
    ''' Only names registered through addColumn are handled; any other name is ignored without
    ''' touching the native grid.
    ''' </summary>
    Public Sub setColumnWidth(colName As String, width As Integer)
        If columnNames.ContainsKey(colName) Then
            ' columnNames yields the index stored by addColumn. For example, "odds" gives 0, so
            ' columnWidths(0) receives the new width before the native column is resized.
            columnWidths(columnNames(colName)) = width

            If Environment.Is64BitProcess Then
                setColumnWidth(Handle, colName, width)
            Else
                setColumnWidthx86(Handle, colName, width)
            End If
        End If
    End Sub
End Class
