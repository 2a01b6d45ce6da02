' A grid cell that keeps its own CheckedListBox of fixed choices and shows only how many are
' checked, as underlined blue text. Clicking the cell opens that list in a popup dialog for
' editing. The choices are added once, on first paint or on setCheckedItems, from the owning
' column's listType and the value of compileExchange. Checked state lives only in the cell's list
' box and not in the cell Value, so callers read it with getCheckedItems or
' getCheckedItemsAsStringCollection and restore it with setCheckedItems.
Imports System.Collections.Specialized

Public Class DataGridViewCheckedListBoxCell
    Inherits DataGridViewTextBoxCell

    ''' <summary>
    ''' Each cell instance owns this list box, which holds both the choices and which of them are
    ''' checked. It survives every popup, so selections persist between clicks.
    ''' </summary>
    Private checkedList As New CheckedListBox()
    ''' <summary>
    ''' Guards setValues so the choices are added once; without it every repaint would append the
    ''' whole list again and create duplicates.
    ''' </summary>
    Private valuesSet As Boolean

    Public Sub New()
        ' Lets a single click toggle an entry's check, instead of a first click that only selects
        ' it.
        checkedList.CheckOnClick = True
    End Sub
    ''' <summary>
    ''' Requires the cell to belong to a DataGridViewCheckedListBoxColumn, since it reads listType
    ''' through a cast of OwningColumn. Values of compileExchange other than 1, 2 or 3 add nothing.
    ''' </summary>
    Private Sub setValues()
        If Not valuesSet Then
            Select Case CType(OwningColumn, DataGridViewCheckedListBoxColumn).listType
                Case DataGridViewCheckedListBoxColumn.listTypeEnum.markets
                    ' initialise the listbox values
                    Select Case compileExchange
                        ' The item text is what getCheckedItems returns and what setCheckedItems
                        ' matches against, so changing an entry's wording stops saved selections
                        ' that use the old text from being restored.
                        Case 1
                            checkedList.Items.Add("All UK Win (Horse Racing)")
                            checkedList.Items.Add("All UK Place (Horse Racing)")
                            checkedList.Items.Add("All IRE Win (Horse Racing)")
                            checkedList.Items.Add("All IRE Place (Horse Racing)")
                            checkedList.Items.Add("All US Win (Horse Racing)")
                            checkedList.Items.Add("All US 3 TBP (Horse Racing)")
                            checkedList.Items.Add("All US 2 TBP (Horse Racing)")
                            checkedList.Items.Add("All AUS Win (Horse Racing)")
                            checkedList.Items.Add("All AUS Place (Horse Racing)")
                            checkedList.Items.Add("All AUS Win Gallops (Horse Racing)")
                            checkedList.Items.Add("All AUS Win Harness (Horse Racing)")
                            checkedList.Items.Add("All AUS Place Gallops (Horse Racing)")
                            checkedList.Items.Add("All AUS Place Harness (Horse Racing)")
                            checkedList.Items.Add("All NZL Win (Horse Racing)")
                            checkedList.Items.Add("All NZL Place (Horse Racing)")
                            checkedList.Items.Add("All NZL Win Gallops (Horse Racing)")
                            checkedList.Items.Add("All NZL Win Harness (Horse Racing)")
                            checkedList.Items.Add("All RSA Win (Horse Racing)")
                            checkedList.Items.Add("All RSA Place (Horse Racing)")
                            checkedList.Items.Add("All UAE Win (Horse Racing)")
                            checkedList.Items.Add("All UAE Place (Horse Racing)")
                            checkedList.Items.Add("All FRA Win (Horse Racing)")
                            checkedList.Items.Add("All FRA Place (Horse Racing)")
                            checkedList.Items.Add("All GER Win (Horse Racing)")
                            checkedList.Items.Add("All GER Place (Horse Racing)")
                            checkedList.Items.Add("All SWE Win (Horse Racing)")
                            checkedList.Items.Add("All SWE Place (Horse Racing)")
                            checkedList.Items.Add("All SIN Win (Horse Racing)")
                            checkedList.Items.Add("All SIN Place (Horse Racing)")
                            checkedList.Items.Add("All UK Win (Greyhounds)")
                            checkedList.Items.Add("All UK Place (Greyhounds)")
                            checkedList.Items.Add("All UK Win (Greyhounds Morning)")
                            checkedList.Items.Add("All UK Win (Greyhounds Afternoon)")
                            checkedList.Items.Add("All UK Win (Greyhounds BAGS)")
                            checkedList.Items.Add("All UK Win (Greyhounds Evening)")
                            checkedList.Items.Add("All UK Win (Greyhounds Televised)")
                            checkedList.Items.Add("All AUS Win (Greyhounds)")
                            checkedList.Items.Add("All AUS Place (Greyhounds)")
                            checkedList.Items.Add("All NZ Win (Greyhounds)")
                            checkedList.Items.Add("All NZ Place (Greyhounds)")
                            checkedList.Items.Add("All UK Forecast (Greyhounds)")
                            checkedList.Items.Add("All in play soccer match odds")
                            checkedList.Items.Add("All in play soccer correct score")
                            checkedList.Items.Add("All in play soccer over/under 2.5 goals")
                            checkedList.Items.Add("All in play tennis match odds")
                            checkedList.Items.Add("All in play tennis match odds (scores available)")
                            checkedList.Items.Add("All in play MLB Baseball match odds")
                        ' A shorter market list is shared by values 3 and 2; entries with the same
                        ' wording as in case 1 still match the same saved text.
                        Case 3, 2
                            checkedList.Items.Add("All UK Win (Horse Racing)")
                            checkedList.Items.Add("All UK Place (Horse Racing)")
                            checkedList.Items.Add("All IRE Win (Horse Racing)")
                            checkedList.Items.Add("All IRE Place (Horse Racing)")
                            checkedList.Items.Add("All AUS Win (Horse Racing)")
                            checkedList.Items.Add("All AUS Place (Horse Racing)")
                            checkedList.Items.Add("All NZL Win (Horse Racing)")
                            checkedList.Items.Add("All NZL Place (Horse Racing)")
                            checkedList.Items.Add("All US Win (Horse Racing)")
                            checkedList.Items.Add("All US Place (Horse Racing)")
                            checkedList.Items.Add("All RSA Win (Horse Racing)")
                            checkedList.Items.Add("All RSA Place (Horse Racing)")
                            checkedList.Items.Add("All UAE Win (Horse Racing)")
                            checkedList.Items.Add("All UAE Place (Horse Racing)")
                            checkedList.Items.Add("All FRA Win (Horse Racing)")
                            checkedList.Items.Add("All FRA Place (Horse Racing)")
                            checkedList.Items.Add("All GER Win (Horse Racing)")
                            checkedList.Items.Add("All GER Place (Horse Racing)")
                            checkedList.Items.Add("All UK Win (Greyhounds)")
                            checkedList.Items.Add("All UK Place (Greyhounds)")
                            checkedList.Items.Add("All IRE Win (Greyhounds)")
                            checkedList.Items.Add("All IRE Place (Greyhounds)")
                            checkedList.Items.Add("All UK Forecast (Greyhounds)")
                            checkedList.Items.Add("All AUS Win (Greyhounds)")
                            checkedList.Items.Add("All AUS Place (Greyhounds)")
                            checkedList.Items.Add("All in play soccer match odds")
                            checkedList.Items.Add("All in play soccer correct score")
                            checkedList.Items.Add("All in play soccer over/under 2.5 goals")
                            checkedList.Items.Add("All in play tennis match odds")
                            checkedList.Items.Add("All in play MLB Baseball match odds")
                    End Select

                ' Choices for which extra columns to show; the lists differ by compileExchange in
                ' the same way as the market lists above.
                Case DataGridViewCheckedListBoxColumn.listTypeEnum.additionalColumns
                    Select Case compileExchange
                        Case 1
                            checkedList.Items.Add("SP")
                            checkedList.Items.Add("Saddle cloth")
                            checkedList.Items.Add("Form")
                            checkedList.Items.Add("Days since last run")
                            checkedList.Items.Add("Jockey")
                            checkedList.Items.Add("Trainer")
                            checkedList.Items.Add("Owner")
                            checkedList.Items.Add("Age/weight")
                            checkedList.Items.Add("Bred")
                            checkedList.Items.Add("Dam")
                            checkedList.Items.Add("Sire")
                            checkedList.Items.Add("Dam sire")
                            checkedList.Items.Add("Colour/sex")
                            checkedList.Items.Add("Official rating")
                            checkedList.Items.Add("Forecast price")
                            checkedList.Items.Add("Jockey claim")
                            checkedList.Items.Add("Wearing")
                            checkedList.Items.Add("Stall draw")
                            checkedList.Items.Add("Offset bet matched flag")
                            checkedList.Items.Add("Offset bet references")
                            checkedList.Items.Add("Average last matched price")
                            checkedList.Items.Add("Selection ID")
                            checkedList.Items.Add("Silks URL")
                            checkedList.Items.Add("Silks description")
                            checkedList.Items.Add("Soccer Score")
                            checkedList.Items.Add("Tennis Scores")
                            checkedList.Items.Add("Close Profit/Loss")
                            checkedList.Items.Add("Race Status")
                            checkedList.Items.Add("Result")
                        Case 2, 3
                            checkedList.Items.Add("Saddle cloth")
                            checkedList.Items.Add("Form")
                            checkedList.Items.Add("Days since last run")
                            checkedList.Items.Add("Jockey")
                            checkedList.Items.Add("Trainer")
                            checkedList.Items.Add("Age/weight")
                            checkedList.Items.Add("Jockey claim")
                            checkedList.Items.Add("Wearing")
                            checkedList.Items.Add("Stall draw")
                            checkedList.Items.Add("Silks description")
                            checkedList.Items.Add("Offset bet matched flag")
                            checkedList.Items.Add("Offset bet references")
                            checkedList.Items.Add("Average last matched price")
                            checkedList.Items.Add("Selection ID")
                    End Select
            End Select
            ' Set even when no case matched, so an empty list is not rebuilt on later calls.
            valuesSet = True
        End If
    End Sub

    ''' <summary>
    ''' Ignores the cell's own value and draws the checked count in its place. For example, with
    ''' three entries ticked the cell shows "3 items".
    ''' </summary>
    Protected Overrides Sub Paint(graphics As Graphics, clipBounds As Rectangle, cellBounds As Rectangle, rowIndex As Integer, cellState As DataGridViewElementStates, value As Object, formattedValue As Object, errorText As String, cellStyle As DataGridViewCellStyle, advancedBorderStyle As DataGridViewAdvancedBorderStyle, paintParts As DataGridViewPaintParts)
        ' first set the values for checked list box if not already done
        setValues()

        ' then display as if a textbox
        formattedValue = checkedList.CheckedItems.Count.ToString & " items"
        ' A new underlined font is built from the style's font on every paint, so the cell always
        ' reads as a link whatever font the grid uses.
        Dim underlineFont As New Font(cellStyle.Font.Name, cellStyle.Font.Size, FontStyle.Underline)
        cellStyle.Font = underlineFont
        cellStyle.ForeColor = Color.Blue

        MyBase.Paint(graphics, clipBounds, cellBounds, rowIndex, cellState, value, formattedValue, errorText, cellStyle, advancedBorderStyle, paintParts)
        ' Disposed only after the base class has drawn with it; disposing it earlier would leave
        ' the base paint with a disposed font.
        underlineFont.Dispose()

    End Sub

    ''' <summary>
    ''' The cell's list box is put into a new modal popup, and ShowDialog blocks until the user
    ''' closes it. Checks made there stay in the list box afterwards.
    ''' </summary>
    Protected Overrides Sub OnClick(e As DataGridViewCellEventArgs)
        Dim popup As New CheckedListBoxPopup()

        ' Fill docking makes the list box take the whole popup client area.
        popup.Controls.Add(checkedList)
        checkedList.Dock = DockStyle.Fill
        ' The dialog title comes from the column header.
        popup.Text = DataGridView.Columns(ColumnIndex).HeaderText
        popup.ShowDialog()
        ' The list box is detached before the popup is disposed, because disposing a form also
        ' disposes its child controls; leaving it attached would destroy the cell's list and its
        ' checked state.
        popup.Controls.Remove(checkedList)
        popup.Dispose()

    End Sub

    ''' <summary>
    ''' Joins the checked entries' text with semicolons, in list order.
    ''' </summary>
    Public Function getCheckedItems() As String
        Dim ims As String = ""
        Dim item As Object
        For Each item In checkedList.CheckedItems
            ims &= item.ToString() & ";"
        Next
        ' A nonzero length counts as True here, so only a non-empty result has its trailing
        ' semicolon cut off. For example, "Form;Jockey;" becomes "Form;Jockey", and no checks
        ' returns "".
        If ims.Length Then ims = Mid(ims, 1, Len(ims) - 1)
        Return ims
    End Function

    ''' <summary>
    ''' Same entries as getCheckedItems, as a collection instead of one joined string; it is empty
    ''' when nothing is checked.
    ''' </summary>
    Public Function getCheckedItemsAsStringCollection() As StringCollection
        Dim cols As New StringCollection
        Dim item As Object
        For Each item In checkedList.CheckedItems
            cols.Add(item.ToString())
        Next
        Return cols
    End Function

    ''' <summary>
    ''' Takes the semicolon-joined form produced by getCheckedItems and ticks each entry whose text
    ''' matches. It only adds checks, so entries that were already checked stay checked.
    ''' </summary>
    Public Sub setCheckedItems(ims As String)
        ' Split on an empty string yields one empty element, which matches no entry, so "" checks
        ' nothing.
        Dim els As String() = Split(ims, ";")
        Dim x As Integer
        Dim y As Integer

        ' Fills the choices first, because this can run before the cell is ever painted and there
        ' would be nothing to match yet.
        setValues()
        If (els.Length) Then
            For x = 0 To els.Length - 1
                For y = 0 To checkedList.Items.Count - 1
                    ' Every entry is compared against every saved name. A name with no matching
                    ' entry is skipped without error, and a repeated name just sets the same check
                    ' again. For example, "Form;Jockey" ticks those two entries.
                    If (checkedList.Items(y) = els(x)) Then
                        checkedList.SetItemCheckState(y, CheckState.Checked)
                    End If
                Next
            Next
        End If

    End Sub

End Class
