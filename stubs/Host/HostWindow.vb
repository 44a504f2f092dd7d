' Stand-in for the Excel program, which is not rebuilt: it opens the workbook named on its command line
' (with none, a new one), starts the add-in through its own start and shows one window with the ribbon's
' DOSE tab, a formula bar, the active sheet as a grid, sheet tabs, task panes, a status bar and Save.
Public Class HostWindow
    Inherits Form

    Private ReadOnly app As Excel.Application
    Private ReadOnly addIn As FirstExcelAddIn.ThisAddIn
    Private ReadOnly ribbonBar As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}
    Private ReadOnly formulaBar As New TextBox With {.Dock = DockStyle.Top}
    Private ReadOnly grid As New DataGridView With {.Dock = DockStyle.Fill, .VirtualMode = True, .AllowUserToAddRows = False,
        .AllowUserToDeleteRows = False, .RowHeadersWidth = 60, .SelectionMode = DataGridViewSelectionMode.CellSelect}
    Private ReadOnly sheetTabs As New ToolStrip With {.Dock = DockStyle.Bottom, .GripStyle = ToolStripGripStyle.Hidden}
    Private ReadOnly statusBar As New StatusStrip()
    Private ReadOnly panes As New Panel With {.Dock = DockStyle.Right, .Width = 270, .Visible = False}
    Private ReadOnly shownControls As New Dictionary(Of Control, RibbonControl)
    Private ReadOnly notes As New List(Of Label)
    Private ReadOnly tips As New ToolTip()
    ''' <summary>
    ''' The window follows the application by polling every 250 ms; Excel redraws as soon as
    ''' something changes.
    ''' </summary>
    Private ReadOnly timer As New Timer With {.Interval = 250}
    Private lastChanges As Integer = -1
    Private syncing As Boolean

    <STAThread>
    Public Shared Sub Main(args As String())
        Dim app As New Excel.Application With {.Visible = True}
        Dim addIn As New FirstExcelAddIn.ThisAddIn()
        addIn.Start(app)
        If args.Length > 0 Then app.Workbooks.Open(args(0)) Else app.Workbooks.Add()
        System.Windows.Forms.Application.Run(New HostWindow(app, addIn))
    End Sub

    Public Sub New(app As Excel.Application, addIn As FirstExcelAddIn.ThisAddIn)
        Me.app = app
        Me.addIn = addIn
        Text = "Excel (stand-in)"
        Size = New Size(1200, 760)
        statusBar.Items.Add("Ready")
        Controls.AddRange({grid, panes, sheetTabs, statusBar, formulaBar, ribbonBar})
        BuildRibbon()
        AddHandler grid.CellValueNeeded, Sub(s, e) e.Value = Sheet.Cells(e.RowIndex + 1, e.ColumnIndex + 1).Text
        AddHandler grid.CellValuePushed, Sub(s, e) Sheet.Cells(e.RowIndex + 1, e.ColumnIndex + 1).Value = CStr(e.Value)
        AddHandler grid.CellFormatting, AddressOf FormatCell
        AddHandler grid.CellPainting, AddressOf PaintIndicator
        AddHandler grid.CellToolTipTextNeeded, Sub(s, e) e.ToolTipText = If(CommentAt(e.RowIndex, e.ColumnIndex)?.Text(), "")
        AddHandler grid.SelectionChanged, AddressOf GridSelected
        AddHandler formulaBar.KeyDown, AddressOf FormulaEntered
        AddHandler timer.Tick, Sub() Sync()
        AddHandler FormClosed, Sub() addIn.Stop()
        timer.Start()
        Sync()
    End Sub

    Private ReadOnly Property Sheet As Excel.Worksheet
        Get
            Return app.ActiveSheet
        End Get
    End Property

    Private Sub BuildRibbon()
        Dim save As New Button With {.Text = "Save", .AutoSize = True}
        AddHandler save.Click, AddressOf SaveBook
        ribbonBar.Controls.Add(save)
        For Each ribbonTab In addIn.Ribbons.SelectMany(Function(r) r.Tabs)
            ribbonBar.Controls.Add(New Label With {.Text = ribbonTab.Label, .AutoSize = True, .Font = New Drawing.Font(Font, FontStyle.Bold)})
            For Each group In ribbonTab.Groups
                Dim box As New GroupBox With {.Text = group.Label, .AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink}
                Dim items As New FlowLayoutPanel With {.AutoSize = True, .AutoSizeMode = AutoSizeMode.GrowAndShrink, .Location = New Point(3, 16), .WrapContents = False}
                For Each item In group.Items
                    items.Controls.Add(MakeControl(item))
                Next
                box.Controls.Add(items)
                ribbonBar.Controls.Add(box)
            Next
        Next
    End Sub

    Private Function MakeControl(item As RibbonControl) As Control
        Dim shown As ButtonBase
        If TypeOf item Is RibbonToggleButton Then
            shown = New CheckBox With {.Appearance = Appearance.Button, .AutoCheck = False}
        Else
            shown = New Button()
        End If
        shown.Text = item.Label & If(TypeOf item Is RibbonMenu, " ▾", "")
        shown.AutoSize = True
        shown.Name = item.Name
        If item.ScreenTip <> "" Then tips.SetToolTip(shown, item.ScreenTip)
        AddHandler shown.Click, Sub()
                                    If TypeOf item Is RibbonMenu Then
                                        Dim menu As New ContextMenuStrip()
                                        For Each entry In CType(item, RibbonMenu).Items.OfType(Of RibbonButton)()
                                            Dim picked = entry
                                            menu.Items.Add(New ToolStripMenuItem(entry.Label, Nothing, Sub() Pick(picked)) With {.Enabled = entry.Enabled})
                                        Next
                                        menu.Show(shown, New Point(0, shown.Height))
                                    Else
                                        Pick(CType(item, RibbonButton))
                                    End If
                                End Sub
        shownControls(shown) = item
        Return shown
    End Function

    Private Sub Pick(button As RibbonButton)
        button.PerformClick()
        Sync()
    End Sub

    ''' <summary>Brings the window in line with the application: ribbon state, bars, tabs, panes and, after a change, the grid.</summary>
    Private Sub Sync()
        For Each kv In shownControls
            kv.Key.Enabled = kv.Value.Enabled
            If TypeOf kv.Value Is RibbonToggleButton Then CType(kv.Key, CheckBox).Checked = CType(kv.Value, RibbonToggleButton).Checked
        Next
        ribbonBar.Visible = app.RibbonVisible
        formulaBar.Visible = app.DisplayFormulaBar
        statusBar.Visible = app.DisplayStatusBar
        sheetTabs.Visible = app.ActiveWindow.DisplayWorkbookTabs
        Cursor = If(app.Cursor = Excel.XlMousePointer.xlWait, Cursors.WaitCursor, Cursors.Default)
        SyncPanes()
        If app.Changes <> lastChanges AndAlso app.ScreenUpdating Then
            lastChanges = app.Changes
            Redraw()
        End If
    End Sub

    Private Sub SyncPanes()
        For Each pane As Microsoft.Office.Tools.CustomTaskPane In addIn.CustomTaskPanes
            Dim hosted = pane.Control.Parent IsNot Nothing AndAlso pane.Control.Parent.Parent Is panes
            If pane.Visible AndAlso Not hosted Then
                Dim box As New GroupBox With {.Text = pane.Title, .Dock = DockStyle.Top, .Height = pane.Control.Height + 24}
                pane.Control.Dock = DockStyle.Fill
                box.Controls.Add(pane.Control)
                panes.Controls.Add(box)
            ElseIf Not pane.Visible AndAlso hosted Then
                Dim box = pane.Control.Parent
                box.Controls.Remove(pane.Control)
                panes.Controls.Remove(box)
            End If
        Next
        panes.Visible = panes.Controls.Count > 0
    End Sub

    ''' <summary>Draws the active sheet: its used block and a margin, hidden rows, the selection, shown comments and tabs.</summary>
    Private Sub Redraw()
        syncing = True
        Dim used = Sheet.UsedRange
        ' The grid holds at least 12 columns and 40 rows, and only a small margin past the used
        ' block, where Excel lets the sheet scroll to its last row and column.
        Dim cols = Math.Max(12, used.Column + used.Columns.Count + 4)
        Dim rows = Math.Max(40, used.Row + used.Rows.Count + 19)
        grid.Rows.Clear()
        grid.Columns.Clear()
        For c = 1 To cols
            grid.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = Sheet.Cells(1, c).Address.Split("$"c)(1), .SortMode = DataGridViewColumnSortMode.NotSortable})
        Next
        grid.RowCount = rows
        For r = 1 To rows
            grid.Rows(r - 1).HeaderCell.Value = CStr(r)
            grid.Rows(r - 1).Visible = Not Sheet.Rows(r).Hidden
        Next
        grid.ClearSelection()
        Dim sel As Excel.Range = app.Selection
        ' Past 2000 cells only the selection's first cell is highlighted, where Excel highlights
        ' the whole selected block.
        For Each cell As Excel.Range In If(sel.Count <= 2000, sel, sel.Cells(1, 1))
            If cell.Row <= rows AndAlso cell.Column <= cols AndAlso grid.Rows(cell.Row - 1).Visible Then grid(cell.Column - 1, cell.Row - 1).Selected = True
        Next
        formulaBar.Text = CStr(sel.Cells(1, 1).Formula)
        ShowNotes()
        sheetTabs.Items.Clear()
        For Each ws As Excel.Worksheet In app.ActiveWorkbook.Worksheets
            Dim target = ws
            sheetTabs.Items.Add(New ToolStripButton(ws.Name, Nothing, Sub() target.Select()) With {.Checked = ws Is Sheet})
        Next
        Text = app.ActiveWorkbook.Name & " - Excel (stand-in)"
        syncing = False
    End Sub

    Private Function CommentAt(row As Integer, col As Integer) As Excel.Comment
        If row < 0 OrElse col < 0 Then Return Nothing
        Return Sheet.Cells(row + 1, col + 1).Comment
    End Function

    ''' <summary>Comments that show (Visible, or all while the mode is xlCommentAndIndicator) as notes beside their cells.</summary>
    Private Sub ShowNotes()
        For Each note In notes
            grid.Controls.Remove(note)
        Next
        notes.Clear()
        For Each comment As Excel.Comment In Sheet.Comments
            If Not comment.Visible AndAlso app.DisplayCommentIndicator <> Excel.XlCommentDisplayMode.xlCommentAndIndicator Then Continue For
            Dim cell As Excel.Range = comment.Parent
            If cell.Row > grid.RowCount OrElse cell.Column > grid.ColumnCount Then Continue For
            Dim place = grid.GetCellDisplayRectangle(cell.Column - 1, cell.Row - 1, False)
            Dim note As New Label With {.Text = comment.Text(), .AutoSize = True, .BackColor = Color.LightYellow, .BorderStyle = BorderStyle.FixedSingle,
                .Location = New Point(place.Right + 4, Math.Max(0, place.Top - 4))}
            grid.Controls.Add(note)
            notes.Add(note)
        Next
    End Sub

    Private Sub FormatCell(sender As Object, e As DataGridViewCellFormattingEventArgs)
        Dim cell = Sheet.Cells(e.RowIndex + 1, e.ColumnIndex + 1)
        Dim fill = CDbl(cell.Interior.Color)
        If fill <> 16777215 Then e.CellStyle.BackColor = ColorTranslator.FromOle(CInt(fill))
        e.CellStyle.ForeColor = ColorTranslator.FromOle(CInt(cell.Font.Color))
        Dim style = If(CBool(cell.Font.Bold), FontStyle.Bold, FontStyle.Regular) Or If(CBool(cell.Font.Italic), FontStyle.Italic, FontStyle.Regular) Or
            If(CInt(cell.Font.Underline) = 2, FontStyle.Underline, FontStyle.Regular) Or If(CBool(cell.Font.Strikethrough), FontStyle.Strikeout, FontStyle.Regular)
        ' Cells are drawn in the grid's own font family at 0.8 times their point size, whatever
        ' Font.Name holds, where Excel draws each cell in its own font and size.
        If style <> FontStyle.Regular OrElse CDbl(cell.Font.Size) <> 11 Then e.CellStyle.Font = New Drawing.Font(grid.Font.FontFamily, CSng(cell.Font.Size) * 0.8F, style)
    End Sub

    ''' <summary>A red corner marks a commented cell unless the indicators are off.</summary>
    Private Sub PaintIndicator(sender As Object, e As DataGridViewCellPaintingEventArgs)
        If app.DisplayCommentIndicator = Excel.XlCommentDisplayMode.xlNoIndicator OrElse CommentAt(e.RowIndex, e.ColumnIndex) Is Nothing Then Return
        e.Paint(e.CellBounds, DataGridViewPaintParts.All)
        Dim r = e.CellBounds
        e.Graphics.FillPolygon(Brushes.Red, {New Point(r.Right - 7, r.Top), New Point(r.Right - 1, r.Top), New Point(r.Right - 1, r.Top + 6)})
        e.Handled = True
    End Sub

    ''' <summary>The user's selection becomes the sheet's: the block from the first to the last selected cell.</summary>
    Private Sub GridSelected(sender As Object, e As EventArgs)
        If syncing OrElse grid.SelectedCells.Count = 0 Then Return
        Dim cells = grid.SelectedCells.Cast(Of DataGridViewCell)().ToList()
        Dim first = Sheet.Cells(cells.Min(Function(c) c.RowIndex) + 1, cells.Min(Function(c) c.ColumnIndex) + 1)
        Dim last = Sheet.Cells(cells.Max(Function(c) c.RowIndex) + 1, cells.Max(Function(c) c.ColumnIndex) + 1)
        syncing = True
        ' Separate cells picked together become the one block around them, where Excel keeps each
        ' selected area apart.
        Sheet.Range(first, last).Select()
        formulaBar.Text = CStr(first.Formula)
        lastChanges = app.Changes
        syncing = False
        grid.Invalidate()
    End Sub

    Private Sub FormulaEntered(sender As Object, e As KeyEventArgs)
        If e.KeyCode <> Keys.Enter Then Return
        CType(app.Selection, Excel.Range).Cells(1, 1).Formula = formulaBar.Text
        e.SuppressKeyPress = True
        Sync()
    End Sub

    Private Sub SaveBook(sender As Object, e As EventArgs)
        Dim book = app.ActiveWorkbook
        If book.Path <> "" Then
            book.Save()
            Return
        End If
        Using dialog As New SaveFileDialog With {.FileName = book.Name & ".xlsx"}
            If dialog.ShowDialog(Me) = DialogResult.OK Then book.SaveAs(dialog.FileName)
        End Using
        Sync()
    End Sub

End Class
