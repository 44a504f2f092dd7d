' Stand-in for Microsoft Excel's object model (Microsoft.Office.Interop.Excel). Excel itself is not
' rebuilt: this is an in-memory workbook that does for the add-in's calls what Excel does with them.
' Ranges are lazy lists of areas, so whole rows, columns or sheets never build a million cells.

Namespace Microsoft.Office.Interop.Excel

    Public Enum XlMousePointer
        xlDefault = -4143
        xlWait = 2
    End Enum

    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
        xlCalculationManual = -4135
    End Enum

    Public Enum XlInsertShiftDirection
        xlShiftDown = -4121
    End Enum

    Public Enum XlDirection
        xlUp = -4162
    End Enum

    Public Enum XlCellType
        xlCellTypeConstants = 2
        xlCellTypeBlanks = 4
    End Enum

    Public Enum XlSortOrder
        xlAscending = 1
        xlDescending = 2
    End Enum

    Public Enum XlYesNoGuess
        xlGuess = 0
        xlYes = 1
        xlNo = 2
    End Enum

    Public Enum XlSortOrientation
        xlSortColumns = 1
    End Enum

    Public Enum XlSortDataOption
        xlSortNormal = 0
    End Enum

    Public Enum XlAutoFilterOperator
        xlAnd = 1
        xlFilterValues = 7
    End Enum

    Public Enum XlCommentDisplayMode
        xlNoIndicator = 0
        xlCommentIndicatorOnly = -1
        xlCommentAndIndicator = 1
    End Enum

    Public Enum XlSheetVisibility
        xlSheetHidden = 0
        xlSheetVisible = -1
    End Enum

    Public Enum XlFileFormat
        xlCSV = 6
        xlOpenXMLWorkbook = 51
        xlWorkbookDefault = 51
        xlOpenXMLWorkbookMacroEnabled = 52
        xlExcel8 = 56
        xlCurrentPlatformText = -4158
    End Enum

    Public Enum Constants
        xlBoth = 1
        xlNone = -4142
        xlRight = -4152
    End Enum

    ''' <summary>A block of cells, rows R1 to R2 and columns C1 to C2, 1-based.</summary>
    Friend Class Rect
        Public R1, C1, R2, C2 As Integer
        Public Sub New(r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            Me.R1 = Math.Min(r1, r2) : Me.C1 = Math.Min(c1, c2) : Me.R2 = Math.Max(r1, r2) : Me.C2 = Math.Max(c1, c2)
        End Sub
        Public Function Contains(r As Integer, c As Integer) As Boolean
            Return r >= R1 AndAlso r <= R2 AndAlso c >= C1 AndAlso c <= C2
        End Function
        Public ReadOnly Property Size As Long
            Get
                Return CLng(R2 - R1 + 1) * (C2 - C1 + 1)
            End Get
        End Property
        Public Function Intersect(o As Rect) As Rect
            If o.R1 > R2 OrElse o.R2 < R1 OrElse o.C1 > C2 OrElse o.C2 < C1 Then Return Nothing
            Return New Rect(Math.Max(R1, o.R1), Math.Max(C1, o.C1), Math.Min(R2, o.R2), Math.Min(C2, o.C2))
        End Function
    End Class

    Friend Class Cell
        Public Row, Col As Integer
        Public Value As Object
        Public Formula As String
        Public Comment As Comment
        Public ReadOnly Property Used As Boolean
            Get
                Return Value IsNot Nothing OrElse Formula IsNot Nothing OrElse Comment IsNot Nothing
            End Get
        End Property
    End Class

    ''' <summary>One format set on a block: Prop is "Interior.Color", "Font.Bold" … or "*" for a reset.</summary>
    Friend Class FormatLayer
        Public Area As Rect
        Public Prop As String
        Public Value As Object
    End Class

    Public Class Application
        Public Event WorkbookOpen(Wb As Workbook)
        Public Event SheetSelectionChange(Sh As Object, Target As Range)

        Public ReadOnly Property Workbooks As Workbooks
        Public ReadOnly Property WorksheetFunction As New WorksheetFunction()
        Public Property Cursor As XlMousePointer = XlMousePointer.xlDefault
        ''' <summary>
        ''' Only stored: formulas are never calculated here, so setting xlCalculationManual changes
        ''' nothing, while Excel stops recalculating until it is set back.
        ''' </summary>
        Public Property Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic
        Public Property ScreenUpdating As Boolean = True
        Public Property DisplayFormulaBar As Boolean = True
        Public Property DisplayStatusBar As Boolean = True
        Private commentDisplay As XlCommentDisplayMode = XlCommentDisplayMode.xlCommentIndicatorOnly
        Public Property Visible As Boolean

        ''' <summary>How comments show; a change counts as one, so the host redraws.</summary>
        Public Property DisplayCommentIndicator As XlCommentDisplayMode
            Get
                Return commentDisplay
            End Get
            Set(value As XlCommentDisplayMode)
                commentDisplay = value
                Changes += 1
            End Set
        End Property

        ''' <summary>Whether the ribbon shows, as SHOW.TOOLBAR("Ribbon", …) last said.</summary>
        Public Property RibbonVisible As Boolean = True
        ''' <summary>Counts every change to a workbook, so the host knows when to redraw.</summary>
        Public Property Changes As Integer

        Public Sub New()
            Workbooks = New Workbooks(Me)
        End Sub

        Public Property ActiveWorkbook As Workbook

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return If(ActiveWorkbook Is Nothing, Nothing, ActiveWorkbook.ActiveSheet)
            End Get
        End Property

        Public ReadOnly Property ActiveWindow As Window
            Get
                Return If(ActiveWorkbook Is Nothing, Nothing, ActiveWorkbook.Window)
            End Get
        End Property

        Public ReadOnly Property Selection As Object
            Get
                Return If(ActiveWorkbook Is Nothing, Nothing, ActiveWorkbook.ActiveSheet.Sel)
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return ActiveWorkbook.ActiveSheet.Rows
            End Get
        End Property

        ''' <summary>
        ''' Takes exactly two ranges; Excel's Intersect takes up to thirty.
        ''' </summary>
        Public Function Intersect(Arg1 As Range, Arg2 As Range) As Range
            If Arg1.Sheet IsNot Arg2.Sheet Then Throw New COMException("Method 'Intersect' of object '_Application' failed")
            Dim areas As New List(Of Rect)
            For Each a In Arg1.Areas
                For Each b In Arg2.Areas
                    Dim x = a.Intersect(b)
                    If x IsNot Nothing Then areas.Add(x)
                Next
            Next
            Return If(areas.Count = 0, Nothing, New Range(Arg1.Sheet, areas))
        End Function

        ''' <summary>Excel's PROPER: a letter after a non-letter is capitalised, every other letter lowered.</summary>
        Public Function Proper(Arg1 As Object) As String
            Dim s = CStr(Arg1).ToCharArray()
            Dim prevLetter = False
            For i = 0 To s.Length - 1
                s(i) = If(prevLetter, Char.ToLower(s(i)), Char.ToUpper(s(i)))
                prevLetter = Char.IsLetter(s(i))
            Next
            Return New String(s)
        End Function

        ''' <summary>Runs SHOW.TOOLBAR("Ribbon",True/False), the one XLM macro the add-in sends.</summary>
        Public Function ExecuteExcel4Macro(String1 As String) As Object
            Dim m = Regex.Match(String1, "^SHOW\.TOOLBAR\(""Ribbon"",\s*(true|false)\)$", RegexOptions.IgnoreCase)
            ' Any other macro text throws here, where Excel runs whatever XLM macro it is given.
            If Not m.Success Then Throw New COMException("Macro not supported: " & String1)
            RibbonVisible = Boolean.Parse(m.Groups(1).Value)
            Changes += 1
            Return True
        End Function

        Friend Sub OnWorkbookOpen(wb As Workbook)
            RaiseEvent WorkbookOpen(wb)
        End Sub

        Friend Sub OnSelectionChange(sh As Worksheet, target As Range)
            RaiseEvent SheetSelectionChange(sh, target)
        End Sub
    End Class

    Public Class WorksheetFunction
        Public Function CountA(Arg1 As Object) As Double
            Dim n = 0
            For Each c In CType(Arg1, Range).UsedCells()
                If c.Value IsNot Nothing OrElse c.Formula IsNot Nothing Then n += 1
            Next
            Return n
        End Function

        ''' <summary>
        ''' There is no fourth argument to pick one occurrence, and an empty Arg2 makes
        ''' String.Replace throw, where Excel's SUBSTITUTE gives the text back unchanged.
        ''' </summary>
        Public Function Substitute(Arg1 As Object, Arg2 As Object, Arg3 As Object) As String
            Return CStr(Arg1).Replace(CStr(Arg2), CStr(Arg3))
        End Function
    End Class

    Public Class Workbooks
        Private ReadOnly app As Application
        Private ReadOnly books As New List(Of Workbook)

        Friend Sub New(app As Application)
            Me.app = app
        End Sub

        ''' <summary>A new workbook, Sheet1 to Sheet3, made active.</summary>
        Public Function Add(Optional Template As Object = Nothing) As Workbook
            ' Template is ignored; Excel builds the new workbook from it when one is given.
            Dim wb As New Workbook(app, "Book" & (books.Count + 1))
            For i = 1 To 3
                wb.Worksheets.Add(After:=If(i = 1, Nothing, wb.Worksheets(i - 1)))
            Next
            wb.Worksheets(1).Select()
            Return Activate(wb)
        End Function

        ''' <summary>Opens a workbook saved by SaveAs: "[Sheet name]" before each sheet's tab-separated rows.</summary>
        Public Function Open(Filename As String) As Workbook
            Dim full = Path.GetFullPath(Workbook.LocalPath(Filename))
            Dim wb As New Workbook(app, Path.GetFileName(full)) With {.Path = Path.GetDirectoryName(full)}
            wb.FileFormat = Workbook.FormatOf(full)
            Dim ws As Worksheet = Nothing
            Dim r = 0
            ' Reads only the bracketed, tab-separated text that Write produces, whatever the
            ' extension, where Excel reads the real .xlsx, .xls or .csv format the file is in.
            For Each line In File.ReadAllLines(full)
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    ws = wb.Worksheets.Add(After:=If(wb.Worksheets.Count = 0, Nothing, wb.Worksheets(wb.Worksheets.Count)))
                    ws.Name = line.Substring(1, line.Length - 2)
                    r = 0
                ElseIf ws IsNot Nothing Then
                    r += 1
                    Dim fields = line.Split(ControlChars.Tab)
                    For c = 1 To fields.Length
                        Dim v = Workbook.Unescape(fields(c - 1))
                        If v.StartsWith("=") Then ws.Cells(r, c).Formula = v Else ws.SetValue(r, c, v)
                    Next
                End If
            Next
            If wb.Worksheets.Count = 0 Then wb.Worksheets.Add()
            wb.Worksheets(1).Select()
            Activate(wb)
            app.OnWorkbookOpen(wb)
            Return wb
        End Function

        Private Function Activate(wb As Workbook) As Workbook
            books.Add(wb)
            app.ActiveWorkbook = wb
            app.Changes += 1
            Return wb
        End Function
    End Class

    Public Class Workbook
        Friend ReadOnly App As Application
        Public Property Name As String
        Public Property Path As String = ""
        Public Property FileFormat As XlFileFormat = XlFileFormat.xlWorkbookDefault
        Public ReadOnly Property Worksheets As Sheets
        Public ReadOnly Property Window As New Window()
        Friend ActiveSheet As Worksheet

        Friend Sub New(app As Application, name As String)
            Me.App = app
            Me.Name = name
            Worksheets = New Sheets(Me)
        End Sub

        Public ReadOnly Property Sheets As Sheets
            Get
                Return Worksheets
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                Return If(Path = "", Name, IO.Path.Combine(Path, Name))
            End Get
        End Property

        ''' <summary>Saves under a new name, which the workbook then takes; with no extension, FileFormat's is added.</summary>
        Public Sub SaveAs(Filename As Object, Optional FileFormat As Object = Nothing)
            If FileFormat IsNot Nothing Then Me.FileFormat = CType(FileFormat, XlFileFormat)
            Dim full = IO.Path.GetFullPath(WithExtension(CStr(Filename), Me.FileFormat))
            Write(full)
            Name = IO.Path.GetFileName(full)
            Path = IO.Path.GetDirectoryName(full)
        End Sub

        ''' <summary>Saves a copy; the open workbook keeps its name.</summary>
        Public Sub SaveCopyAs(Filename As String)
            Write(IO.Path.GetFullPath(LocalPath(Filename)))
        End Sub

        Public Sub Save()
            Write(FullName)
        End Sub

        Friend Shared Function LocalPath(p As String) As String
            Return p.Replace("\"c, IO.Path.DirectorySeparatorChar)
        End Function

        Private Shared ReadOnly Extensions As New Dictionary(Of XlFileFormat, String) From {
            {XlFileFormat.xlOpenXMLWorkbook, ".xlsx"}, {XlFileFormat.xlOpenXMLWorkbookMacroEnabled, ".xlsm"},
            {XlFileFormat.xlExcel8, ".xls"}, {XlFileFormat.xlCSV, ".csv"}, {XlFileFormat.xlCurrentPlatformText, ".txt"}}

        Friend Shared Function WithExtension(name As String, format As XlFileFormat) As String
            name = LocalPath(name)
            Return If(IO.Path.GetExtension(name) = "", name & Extensions(format), name)
        End Function

        Friend Shared Function FormatOf(name As String) As XlFileFormat
            Dim ext = IO.Path.GetExtension(name).ToLowerInvariant()
            For Each kv In Extensions
                If kv.Value = ext Then Return kv.Key
            Next
            Return XlFileFormat.xlWorkbookDefault
        End Function

        Private Sub Write(full As String)
            ' Writes the same text layout for every FileFormat, and only values and formulas, so
            ' formats, merges, hidden rows and comments are lost; Excel writes the file in the
            ' format it names and keeps them.
            Using w As New StreamWriter(full)
                For Each ws As Worksheet In Worksheets
                    w.WriteLine("[" & ws.Name & "]")
                    Dim used = ws.UsedRect()
                    If used Is Nothing Then Continue For
                    For r = 1 To used.R2
                        Dim fields As New List(Of String)
                        For c = 1 To used.C2
                            Dim cell = ws.GetCell(r, c)
                            If cell Is Nothing Then
                                fields.Add("")
                            ElseIf cell.Formula IsNot Nothing Then
                                fields.Add(Escape(cell.Formula))
                            Else
                                Dim v = Convert.ToString(cell.Value, CultureInfo.InvariantCulture)
                                ' Text that would read back as a number, a formula or an apostrophe keeps Excel's apostrophe.
                                If TypeOf cell.Value Is String AndAlso (v.StartsWith("=") OrElse v.StartsWith("'") OrElse Not TypeOf Worksheet.Coerce(v) Is String) Then v = "'" & v
                                fields.Add(Escape(v))
                            End If
                        Next
                        w.WriteLine(String.Join(ControlChars.Tab, fields))
                    Next
                Next
            End Using
        End Sub

        Private Shared Function Escape(s As String) As String
            Return If(s, "").Replace("\", "\\").Replace(ControlChars.Tab, "\t").Replace(vbCr, "").Replace(vbLf, "\n")
        End Function

        Friend Shared Function Unescape(s As String) As String
            Return Regex.Replace(s, "\\(.)", Function(m) If(m.Groups(1).Value = "t", ControlChars.Tab, If(m.Groups(1).Value = "n", vbLf, m.Groups(1).Value)))
        End Function
    End Class

    Public Class Window
        Public Property DisplayWorkbookTabs As Boolean = True
        Friend Book As Workbook

        Public ReadOnly Property Selection As Object
            Get
                Return Book.ActiveSheet.Sel
            End Get
        End Property
    End Class

    ''' <summary>A workbook's sheets; serves both Workbook.Sheets and Workbook.Worksheets.</summary>
    Public Class Sheets
        Implements IEnumerable
        Private ReadOnly book As Workbook
        Private ReadOnly list As New List(Of Worksheet)

        Friend Sub New(book As Workbook)
            Me.book = book
            book.Window.Book = book
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(Index As Object) As Object
            Get
                If TypeOf Index Is String Then
                    Dim ws = list.FirstOrDefault(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    If ws Is Nothing Then Throw New COMException("Subscript out of range")
                    Return ws
                End If
                Return list(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>Adds a sheet named with the next free SheetN, before or after the one given (else before the active one), and activates it.</summary>
        Public Function Add(Optional Before As Object = Nothing, Optional After As Object = Nothing, Optional Count As Object = Nothing, Optional Type As Object = Nothing) As Object
            ' Count and Type are ignored, so exactly one worksheet is added; Excel adds Count
            ' sheets of the given type.
            Dim n = 1
            While list.Any(Function(s) String.Equals(s.Name, "Sheet" & n, StringComparison.OrdinalIgnoreCase))
                n += 1
            End While
            Dim ws As New Worksheet(book, "Sheet" & n)
            Dim at As Integer
            If TypeOf Before Is Worksheet Then
                at = list.IndexOf(Before)
            ElseIf TypeOf After Is Worksheet Then
                at = list.IndexOf(After) + 1
            Else
                at = If(book.ActiveSheet Is Nothing, list.Count, list.IndexOf(book.ActiveSheet))
            End If
            list.Insert(at, ws)
            ws.Select()
            Return ws
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.ToList().GetEnumerator()
        End Function
    End Class

    Public Class Worksheet
        Friend Const MaxRows As Integer = 1048576
        Friend Const MaxCols As Integer = 16384
        Friend ReadOnly Book As Workbook
        Private cellMap As New Dictionary(Of Long, Cell)
        Friend ReadOnly Merges As New List(Of Rect)
        Friend ReadOnly Formats As New List(Of FormatLayer)
        Friend Hidden As New HashSet(Of Integer)
        Friend Sel As Range
        Private nameValue As String
        Public Property AutoFilterMode As Boolean
        Public Property Visible As XlSheetVisibility = XlSheetVisibility.xlSheetVisible

        Friend Sub New(book As Workbook, name As String)
            Me.Book = book
            nameValue = name
            Sel = Range("A1")
        End Sub

        Public Property Name As String
            Get
                Return nameValue
            End Get
            Set(value As String)
                nameValue = value
                Touch()
            End Set
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return Book.App
            End Get
        End Property

        Friend Sub Touch()
            Book.App.Changes += 1
        End Sub

        Public ReadOnly Property Range(Cell1 As Object, Optional Cell2 As Object = Nothing) As Range
            Get
                If Cell2 Is Nothing Then
                    If TypeOf Cell1 Is Range Then Return CType(Cell1, Range)
                    Return New Range(Me, ParseAddress(CStr(Cell1)))
                End If
                Dim a = Range(Cell1).Areas(0), b = Range(Cell2).Areas(0)
                Return New Range(Me, {New Rect(Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2))}.ToList())
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, {New Rect(1, 1, MaxRows, MaxCols)}.ToList())
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, {New Rect(1, 1, MaxRows, MaxCols)}.ToList(), RangeMode.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, {New Rect(1, 1, MaxRows, MaxCols)}.ToList(), RangeMode.Columns)
            End Get
        End Property

        ''' <summary>The block from the first to the last cell that holds a value, formula or comment; A1 when none does.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                Return New Range(Me, {If(UsedRect(), New Rect(1, 1, 1, 1))}.ToList())
            End Get
        End Property

        Friend Function UsedRect() As Rect
            Dim used = cellMap.Values.Where(Function(c) c.Used).ToList()
            If used.Count = 0 Then Return Nothing
            Return New Rect(used.Min(Function(c) c.Row), used.Min(Function(c) c.Col), used.Max(Function(c) c.Row), used.Max(Function(c) c.Col))
        End Function

        ''' <summary>
        ''' Replace is ignored, so the sheet always becomes the only selected one; Excel with
        ''' Replace False adds it to the selected sheets.
        ''' </summary>
        Public Sub [Select](Optional Replace As Object = Nothing)
            If Visible <> XlSheetVisibility.xlSheetVisible Then Throw New COMException("Select method of Worksheet class failed")
            Book.ActiveSheet = Me
            Book.App.ActiveWorkbook = Book
            Touch()
        End Sub

        Public ReadOnly Property Comments As Comments
            Get
                Return New Comments(cellMap.Values.Where(Function(c) c.Comment IsNot Nothing).OrderBy(Function(c) c.Row).ThenBy(Function(c) c.Col).Select(Function(c) c.Comment).ToList())
            End Get
        End Property

        Public Sub ShowAllData()
            Hidden.Clear()
            Touch()
        End Sub

        Private Shared Function Key(r As Integer, c As Integer) As Long
            Return CLng(r) * (MaxCols + 1) + c
        End Function

        Friend Function GetCell(r As Integer, c As Integer) As Cell
            Dim cell As Cell = Nothing
            cellMap.TryGetValue(Key(r, c), cell)
            Return cell
        End Function

        Friend Function MakeCell(r As Integer, c As Integer) As Cell
            Dim cell = GetCell(r, c)
            If cell Is Nothing Then
                cell = New Cell With {.Row = r, .Col = c}
                cellMap(Key(r, c)) = cell
            End If
            Return cell
        End Function

        Friend Sub Remove(cell As Cell)
            cellMap.Remove(Key(cell.Row, cell.Col))
        End Sub

        Friend Sub Put(cell As Cell)
            cellMap(Key(cell.Row, cell.Col)) = cell
            Touch()
        End Sub

        Friend Sub Drop(cell As Cell)
            If Not cell.Used Then cellMap.Remove(Key(cell.Row, cell.Col))
            Touch()
        End Sub

        ''' <summary>Stores a value as Excel does when one is typed: "" empties the cell, text that reads as a number becomes a Double,
        ''' and a leading apostrophe keeps the rest as text.</summary>
        Friend Sub SetValue(r As Integer, c As Integer, v As Object)
            Dim cell = MakeCell(r, c)
            cell.Formula = Nothing
            cell.Value = Coerce(v)
            Drop(cell)
        End Sub

        Friend Shared Function Coerce(v As Object) As Object
            Dim d As Double
            If TypeOf v Is String Then
                If CStr(v) = "" Then Return Nothing
                If CStr(v).StartsWith("'") Then Return CStr(v).Substring(1)
                ' Only plain invariant-culture numbers become Doubles; text that reads as a date,
                ' a percentage or a number with thousands separators stays text here, where Excel
                ' converts it as the user's locale reads it.
                If Double.TryParse(CStr(v), NumberStyles.AllowLeadingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowExponent, CultureInfo.InvariantCulture, d) Then Return d
                Return v
            End If
            If TypeOf v Is Integer OrElse TypeOf v Is Long OrElse TypeOf v Is Short OrElse TypeOf v Is Single OrElse TypeOf v Is Decimal Then Return Convert.ToDouble(v)
            Return v
        End Function

        ''' <summary>The cells that exist inside a block, row by row, without walking its empty cells.</summary>
        Friend Function CellsIn(a As Rect) As IEnumerable(Of Cell)
            If a.Size <= cellMap.Count Then
                Dim found As New List(Of Cell)
                For r = a.R1 To a.R2
                    For c = a.C1 To a.C2
                        Dim cell = GetCell(r, c)
                        If cell IsNot Nothing Then found.Add(cell)
                    Next
                Next
                Return found
            End If
            Return cellMap.Values.Where(Function(c) a.Contains(c.Row, c.Col)).OrderBy(Function(c) c.Row).ThenBy(Function(c) c.Col).ToList()
        End Function

        ''' <summary>What a cell shows: Excel's General format; in a merged block only its first cell shows anything.</summary>
        Friend Function TextOf(r As Integer, c As Integer) As String
            Dim m = Merges.FirstOrDefault(Function(x) x.Contains(r, c))
            If m IsNot Nothing AndAlso (m.R1 <> r OrElse m.C1 <> c) Then Return ""
            Return Show(ValueOf(r, c))
        End Function

        Friend Shared Function Show(v As Object) As String
            If v Is Nothing Then Return ""
            If TypeOf v Is Double Then Return CDbl(v).ToString("0.##########", CultureInfo.InvariantCulture)
            If TypeOf v Is Boolean Then Return If(CBool(v), "TRUE", "FALSE")
            If TypeOf v Is Date Then Return CDate(v).ToString("d")
            Return v.ToString()
        End Function

        ''' <summary>A cell's value; a formula cell's value is worked out for the one function the add-in writes, HYPERLINK.</summary>
        Friend Function ValueOf(r As Integer, c As Integer) As Object
            Dim cell = GetCell(r, c)
            If cell Is Nothing Then Return Nothing
            If cell.Formula Is Nothing Then Return cell.Value
            Dim m = Regex.Match(cell.Formula, "^=HYPERLINK\(""(?:[^""]|"""")*""\s*,\s*""((?:[^""]|"""")*)""\)$", RegexOptions.IgnoreCase)
            If m.Success Then Return m.Groups(1).Value.Replace("""""", """")
            ' Any other formula is never calculated: its value is its own text, where Excel gives
            ' the result.
            Return cell.Formula
        End Function

        Friend Function FormatOf(r As Integer, c As Integer, prop As String) As Object
            For i = Formats.Count - 1 To 0 Step -1
                Dim f = Formats(i)
                If (f.Prop = prop OrElse f.Prop = "*") AndAlso f.Area.Contains(r, c) Then Return f.Value
            Next
            Return Nothing
        End Function

        ''' <summary>Inserts (count &gt; 0) or deletes (count &lt; 0) rows or columns at a position, moving everything behind it.</summary>
        Friend Sub Shift(rows As Boolean, at As Integer, count As Integer)
            Dim moved As New Dictionary(Of Long, Cell)
            For Each cell In cellMap.Values
                Dim p = If(rows, cell.Row, cell.Col)
                If count < 0 AndAlso p >= at AndAlso p < at - count Then Continue For
                If p >= at Then p += count
                If rows Then cell.Row = p Else cell.Col = p
                If p >= 1 AndAlso p <= If(rows, MaxRows, MaxCols) Then moved(Key(cell.Row, cell.Col)) = cell
            Next
            cellMap = moved
            For Each list In {Merges, Formats.Select(Function(f) f.Area).ToList()}
                For Each a In list
                    If rows Then ShiftSpan(a.R1, a.R2, at, count, MaxRows) Else ShiftSpan(a.C1, a.C2, at, count, MaxCols)
                Next
            Next
            Merges.RemoveAll(Function(a) a.R2 < a.R1 OrElse a.C2 < a.C1)
            Formats.RemoveAll(Function(f) f.Area.R2 < f.Area.R1 OrElse f.Area.C2 < f.Area.C1)
            If rows Then
                Hidden = New HashSet(Of Integer)(Hidden.Where(Function(h) count > 0 OrElse h < at OrElse h >= at - count).Select(Function(h) If(h >= at, h + count, h)))
            End If
            Touch()
        End Sub

        Private Shared Sub ShiftSpan(ByRef a As Integer, ByRef b As Integer, at As Integer, count As Integer, max As Integer)
            If count > 0 Then
                If a >= at AndAlso a < max Then a = Math.Min(a + count, max)
                If b >= at AndAlso b < max Then b = Math.Min(b + count, max)
            Else
                Dim last = at - count - 1
                If b > last AndAlso b < max Then
                    b += count
                ElseIf b >= at AndAlso b <= last Then
                    b = at - 1
                End If
                If a > last Then
                    a += count
                ElseIf a >= at Then
                    a = at
                End If
            End If
        End Sub

        ''' <summary>Parses addresses such as A1, $B$2:C5, A:C, 3:7 and lists of them joined by commas.</summary>
        Friend Shared Function ParseAddress(address As String) As List(Of Rect)
            Dim areas As New List(Of Rect)
            For Each part In address.Replace("$", "").Split(","c)
                Dim ends = part.Trim().Split(":"c)
                Dim a = ParseRef(ends(0)), b = ParseRef(ends(ends.Length - 1))
                areas.Add(New Rect(If(a(0) = 0, 1, a(0)), If(a(1) = 0, 1, a(1)), If(b(0) = 0, MaxRows, b(0)), If(b(1) = 0, MaxCols, b(1))))
            Next
            Return areas
        End Function

        Private Shared Function ParseRef(s As String) As Integer()
            ' Accepts any three letters and any row number, where Excel rejects references past
            ' column XFD or row 1048576.
            Dim m = Regex.Match(s.ToUpperInvariant(), "^([A-Z]{0,3})(\d*)$")
            If Not m.Success OrElse s = "" Then Throw New COMException("Invalid address: " & s)
            Dim col = 0
            For Each ch In m.Groups(1).Value
                col = col * 26 + (AscW(ch) - 64)
            Next
            Return {If(m.Groups(2).Value = "", 0, Integer.Parse(m.Groups(2).Value)), col}
        End Function

        Friend Shared Function ColumnName(c As Integer) As String
            Dim s = ""
            While c > 0
                s = ChrW(65 + (c - 1) Mod 26) & s
                c = (c - 1) \ 26
            End While
            Return s
        End Function
    End Class

    Friend Enum RangeMode
        Cells
        Rows
        Columns
    End Enum

    Public Class Range
        Implements IEnumerable
        Friend ReadOnly Sheet As Worksheet
        Friend ReadOnly Areas As List(Of Rect)
        Friend ReadOnly Mode As RangeMode

        Friend Sub New(sheet As Worksheet, areas As List(Of Rect), Optional mode As RangeMode = RangeMode.Cells)
            Me.Sheet = sheet
            Me.Areas = areas
            Me.Mode = mode
        End Sub

        Private Function Single1(r As Integer, c As Integer) As Range
            Return New Range(Sheet, {New Rect(r, c, r, c)}.ToList())
        End Function

        Private ReadOnly Property First As Rect
            Get
                Return Areas(0)
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return First.R1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return First.C1
            End Get
        End Property

        Public ReadOnly Property Worksheet As Worksheet
            Get
                Return Sheet
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Sheet, Areas, RangeMode.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Sheet, Areas, RangeMode.Columns)
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Sheet, Areas)
            End Get
        End Property

        ''' <summary>Cells, rows or columns, as this range counts them; past Integer it overflows, as Excel's Count does.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Select Case Mode
                    Case RangeMode.Rows : Return First.R2 - First.R1 + 1
                    Case RangeMode.Columns : Return First.C2 - First.C1 + 1
                    Case Else : Return CInt(Areas.Sum(Function(a) a.Size))
                End Select
            End Get
        End Property

        ''' <summary>Item(row, column) counts from the range's first cell and may run past its end; Item(n) alone walks the
        ''' cells row by row, or gives the n-th row or column of a Rows or Columns range.</summary>
        Default Public ReadOnly Property Item(RowIndex As Object, Optional ColumnIndex As Object = Nothing) As Range
            Get
                Dim f = First, n = CInt(RowIndex)
                If ColumnIndex IsNot Nothing Then Return Single1(f.R1 + n - 1, f.C1 + CInt(ColumnIndex) - 1)
                Select Case Mode
                    Case RangeMode.Rows : Return New Range(Sheet, {New Rect(f.R1 + n - 1, f.C1, f.R1 + n - 1, f.C2)}.ToList())
                    Case RangeMode.Columns : Return New Range(Sheet, {New Rect(f.R1, f.C1 + n - 1, f.R2, f.C1 + n - 1)}.ToList())
                End Select
                Dim width = f.C2 - f.C1 + 1
                Return Single1(f.R1 + (n - 1) \ width, f.C1 + (n - 1) Mod width)
            End Get
        End Property

        Public ReadOnly Property Offset(Optional RowOffset As Object = 0, Optional ColumnOffset As Object = 0) As Range
            Get
                Return New Range(Sheet, Areas.Select(Function(a) New Rect(a.R1 + CInt(RowOffset), a.C1 + CInt(ColumnOffset), a.R2 + CInt(RowOffset), a.C2 + CInt(ColumnOffset))).ToList())
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(Sheet, Areas.Select(Function(a) New Rect(a.R1, 1, a.R2, Worksheet.MaxCols)).ToList())
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(Sheet, Areas.Select(Function(a) New Rect(1, a.C1, Worksheet.MaxRows, a.C2)).ToList())
            End Get
        End Property

        Public ReadOnly Property Address As String
            Get
                Return String.Join(",", Areas.Select(Function(a) AreaAddress(a)))
            End Get
        End Property

        Private Shared Function AreaAddress(a As Rect) As String
            If a.C1 = 1 AndAlso a.C2 = Worksheet.MaxCols Then Return "$" & a.R1 & ":$" & a.R2
            If a.R1 = 1 AndAlso a.R2 = Worksheet.MaxRows Then Return "$" & Worksheet.ColumnName(a.C1) & ":$" & Worksheet.ColumnName(a.C2)
            Dim s = "$" & Worksheet.ColumnName(a.C1) & "$" & a.R1
            Return If(a.Size = 1, s, s & ":$" & Worksheet.ColumnName(a.C2) & "$" & a.R2)
        End Function

        Public Property Value As Object
            Get
                Return Sheet.ValueOf(Row, Column)
            End Get
            Set(v As Object)
                If TypeOf v Is String AndAlso CStr(v).StartsWith("=") Then Formula = v : Return
                ForEachCell(Sub(r, c) Sheet.SetValue(r, c, v))
            End Set
        End Property

        Public Property Formula As Object
            Get
                Dim cell = Sheet.GetCell(Row, Column)
                Return If(cell Is Nothing, "", If(cell.Formula, Worksheet.Show(cell.Value)))
            End Get
            Set(v As Object)
                Dim s = CStr(v)
                ' Excel refuses a formula it cannot parse; here, one whose brackets or quotes do not pair.
                If s.StartsWith("=") AndAlso (s.Count(Function(ch) ch = "("c) <> s.Count(Function(ch) ch = ")"c) OrElse s.Count(Function(ch) ch = """"c) Mod 2 = 1) Then
                    Throw New COMException("Exception from HRESULT: 0x800A03EC")
                End If
                ForEachCell(Sub(r, c)
                                If s.StartsWith("=") Then
                                    Dim cell = Sheet.MakeCell(r, c)
                                    cell.Value = Nothing
                                    cell.Formula = s
                                    Sheet.Touch()
                                Else
                                    Sheet.SetValue(r, c, s)
                                End If
                            End Sub)
            End Set
        End Property

        Public ReadOnly Property HasFormula As Object
            Get
                Dim cell = Sheet.GetCell(Row, Column)
                Return cell IsNot Nothing AndAlso cell.Formula IsNot Nothing
            End Get
        End Property

        ''' <summary>The shown text; for several cells, the text when all show the same, else Nothing.</summary>
        Public ReadOnly Property Text As Object
            Get
                Dim t = Sheet.TextOf(Row, Column)
                If Count = 1 Then Return t
                For Each cell In CellsIn()
                    If Sheet.TextOf(cell(0), cell(1)) <> t Then Return Nothing
                Next
                Return t
            End Get
        End Property

        Public ReadOnly Property Top As Object
            Get
                ' Fixed sizes of 15 points a row and 48 a column are used whatever rows are hidden
                ' or resized; Excel sums the real heights and widths above and to the left.
                Return (Row - 1) * 15.0
            End Get
        End Property

        Public ReadOnly Property Left As Object
            Get
                Return (Column - 1) * 48.0
            End Get
        End Property

        ''' <summary>Whether the range's first row is hidden, as a filter leaves it.</summary>
        Public ReadOnly Property Hidden As Boolean
            Get
                ' Only hidden rows are kept, and any range reads its first row's state; Excel
                ' reads Hidden only on whole rows or columns and tracks hidden columns too.
                Return Sheet.Hidden.Contains(Row)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Friend Function GetFormat(prop As String) As Object
            Return Sheet.FormatOf(Row, Column, prop)
        End Function

        Friend Sub SetFormat(prop As String, v As Object)
            For Each a In Areas
                Sheet.Formats.Add(New FormatLayer With {.Area = a, .Prop = prop, .Value = v})
            Next
            Sheet.Touch()
        End Sub

        Private Iterator Function CellsIn() As IEnumerable(Of Integer())
            For Each a In Areas
                For r = a.R1 To a.R2
                    For c = a.C1 To a.C2
                        Yield {r, c}
                    Next
                Next
            Next
        End Function

        Private Sub ForEachCell(act As Action(Of Integer, Integer))
            For Each rc In CellsIn()
                act(rc(0), rc(1))
            Next
        End Sub

        Friend Function UsedCells() As IEnumerable(Of Cell)
            Return Areas.SelectMany(Function(a) Sheet.CellsIn(a))
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Select Case Mode
                Case RangeMode.Rows : Return Enumerable.Range(1, Count).Select(Function(i) Item(i)).GetEnumerator()
                Case RangeMode.Columns : Return Enumerable.Range(1, Count).Select(Function(i) Item(i)).GetEnumerator()
            End Select
            Return CellsIn().Select(Function(rc) Single1(rc(0), rc(1))).GetEnumerator()
        End Function

        ''' <summary>
        ''' The range's sheet is made active first, so selecting on an inactive sheet succeeds,
        ''' where Excel fails with Select method of Range class failed.
        ''' </summary>
        Public Function [Select]() As Object
            Sheet.Select()
            Sheet.Sel = Me
            Sheet.Touch()
            Sheet.Application.OnSelectionChange(Sheet, Me)
            Return True
        End Function

        Private Function AllWhole(rows As Boolean) As Boolean
            Return Areas.All(Function(a) If(rows, a.C1 = 1 AndAlso a.C2 = Worksheet.MaxCols, a.R1 = 1 AndAlso a.R2 = Worksheet.MaxRows))
        End Function

        ''' <summary>Deletes whole rows or columns; the ones behind move up or left.</summary>
        Public Function Delete(Optional Shift As Object = Nothing) As Object
            ' Shift is ignored; given part of a row or column, Excel removes just those cells and
            ' moves the rest up or left as Shift says.
            Dim rows = AllWhole(True)
            If Not rows AndAlso Not AllWhole(False) Then Throw New NotSupportedException("The stand-in deletes whole rows or columns only.")
            Dim lines = Areas.SelectMany(Function(a) If(rows, Enumerable.Range(a.R1, a.R2 - a.R1 + 1), Enumerable.Range(a.C1, a.C2 - a.C1 + 1))).Distinct().OrderByDescending(Function(x) x)
            For Each p In lines.ToList()
                Sheet.Shift(rows, p, -1)
            Next
            Return True
        End Function

        ''' <summary>Inserts as many whole rows or columns as this range spans, in front of it.</summary>
        Public Function Insert(Optional Shift As Object = Nothing, Optional CopyOrigin As Object = Nothing) As Object
            ' Only the first area counts, and Shift and CopyOrigin are ignored; Excel can also
            ' insert cells inside a partial range.
            Dim a = First
            If AllWhole(True) Then
                Sheet.Shift(True, a.R1, a.R2 - a.R1 + 1)
            ElseIf AllWhole(False) Then
                Sheet.Shift(False, a.C1, a.C2 - a.C1 + 1)
            Else
                Throw New NotSupportedException("The stand-in inserts whole rows or columns only.")
            End If
            Return True
        End Function

        ''' <summary>The cells that hold constants, or the empty cells within the used range; an error when none does.
        ''' On a single cell, as in Excel, the search covers the sheet's used range.</summary>
        Public Function SpecialCells(Type As XlCellType, Optional Value As Object = Nothing) As Range
            ' Value is ignored, so every constant is returned; Excel narrows xlCellTypeConstants
            ' by it to numbers, text, logical values or errors.
            Dim within = If(Areas.Count = 1 AndAlso First.Size = 1, Sheet.UsedRange, Me)
            Dim found As New List(Of Rect)
            If Type = XlCellType.xlCellTypeConstants Then
                For Each cell In within.UsedCells()
                    If cell.Value IsNot Nothing AndAlso cell.Formula Is Nothing Then found.Add(New Rect(cell.Row, cell.Col, cell.Row, cell.Col))
                Next
            ElseIf Type = XlCellType.xlCellTypeBlanks Then
                Dim used = Sheet.UsedRect()
                For Each a In within.Areas
                    Dim x = If(used Is Nothing, Nothing, a.Intersect(used))
                    If x Is Nothing Then Continue For
                    For r = x.R1 To x.R2
                        For c = x.C1 To x.C2
                            Dim cell = Sheet.GetCell(r, c)
                            If cell Is Nothing OrElse (cell.Value Is Nothing AndAlso cell.Formula Is Nothing) Then found.Add(New Rect(r, c, r, c))
                        Next
                    Next
                Next
            End If
            If found.Count = 0 Then Throw New COMException("No cells were found.")
            Return New Range(Sheet, found)
        End Function

        ''' <summary>A stable sort of the first area's rows on Key1's column: case ignored unless MatchCase, numbers before
        ''' text, blanks last; with xlGuess a first row of text over other kinds of data, or in another font, is the header.</summary>
        Public Function Sort(Optional Key1 As Object = Nothing, Optional Order1 As XlSortOrder = XlSortOrder.xlAscending, Optional Header As XlYesNoGuess = XlYesNoGuess.xlNo,
                             Optional OrderCustom As Object = Nothing, Optional MatchCase As Object = False, Optional Orientation As XlSortOrientation = XlSortOrientation.xlSortColumns,
                             Optional DataOption1 As XlSortDataOption = XlSortDataOption.xlSortNormal) As Object
            ' Only Key1 and the first area are used, and OrderCustom, Orientation and DataOption1
            ' are ignored; Excel also takes further keys, custom orders and sorting along rows.
            Dim a = First
            Dim keyCol = CType(Key1, Range).Column
            Dim top = a.R1
            If Header = XlYesNoGuess.xlYes OrElse (Header = XlYesNoGuess.xlGuess AndAlso LooksLikeHeader(a)) Then top += 1
            If top >= a.R2 Then Return True
            Dim rows = Enumerable.Range(top, a.R2 - top + 1).Select(Function(r) Enumerable.Range(a.C1, a.C2 - a.C1 + 1).Select(Function(c) Sheet.GetCell(r, c)).ToArray()).ToList()
            Dim cmp = If(CBool(MatchCase), StringComparer.Ordinal, StringComparer.OrdinalIgnoreCase)
            Dim rank = Function(cell As Cell) As Integer
                           Dim v = If(cell Is Nothing, Nothing, Sheet.ValueOf(cell.Row, cell.Col))
                           Return If(v Is Nothing, 2, If(TypeOf v Is Double OrElse TypeOf v Is Date, 0, 1))
                       End Function
            Dim compare = Function(x As Cell(), y As Cell()) As Integer
                              Dim cx = x(keyCol - a.C1), cy = y(keyCol - a.C1)
                              Dim rx = rank(cx), ry = rank(cy)
                              ' Kinds keep their order in both directions, so numbers stay ahead
                              ' of text even in descending order, and logical values sort among
                              ' the text as TRUE and FALSE; Excel puts them after all text and
                              ' reverses the kinds in a descending sort, keeping only blanks last.
                              If rx <> ry OrElse rx = 2 Then Return rx.CompareTo(ry)
                              Dim vx = Sheet.ValueOf(cx.Row, cx.Col), vy = Sheet.ValueOf(cy.Row, cy.Col)
                              Dim result = If(rx = 0, Convert.ToDouble(vx).CompareTo(Convert.ToDouble(vy)), cmp.Compare(Worksheet.Show(vx), Worksheet.Show(vy)))
                              Return If(Order1 = XlSortOrder.xlDescending, -result, result)
                          End Function
            Dim sorted = rows.OrderBy(Function(x) x, Comparer(Of Cell()).Create(compare)).ToList()
            ' Values, formulas and comments move with their rows, but formats and merges stay
            ' where they were, while Excel carries formatting along with the sorted cells.
            For Each cell In rows.SelectMany(Function(x) x).Where(Function(x) x IsNot Nothing).ToList()
                Sheet.Remove(cell)
            Next
            For i = 0 To sorted.Count - 1
                For Each cell In sorted(i).Where(Function(x) x IsNot Nothing)
                    cell.Row = top + i
                    Sheet.Put(cell)
                Next
            Next
            Return True
        End Function

        Private Function LooksLikeHeader(a As Rect) As Boolean
            If a.R2 <= a.R1 Then Return False
            Dim headText = Enumerable.Range(a.C1, a.C2 - a.C1 + 1).Select(Function(c) Sheet.ValueOf(a.R1, c)).Where(Function(v) v IsNot Nothing).ToList()
            If headText.Count = 0 OrElse Not headText.All(Function(v) TypeOf v Is String) Then Return False
            For c = a.C1 To a.C2
                If Not TypeOf Sheet.ValueOf(a.R1, c) Is String Then Continue For
                For r = a.R1 + 1 To a.R2
                    Dim v = Sheet.ValueOf(r, c)
                    If v IsNot Nothing AndAlso Not TypeOf v Is String Then Return True
                Next
            Next
            Return Not Equals(Sheet.FormatOf(a.R1, a.C1, "Font.Bold"), Sheet.FormatOf(a.R1 + 1, a.C1, "Font.Bold"))
        End Function

        ''' <summary>Filters the block of data around a single cell (or the range itself) on column Field of it: rows below
        ''' the header whose shown text is not Criteria1 are hidden.</summary>
        Public Function AutoFilter(Optional Field As Object = Nothing, Optional Criteria1 As Object = Nothing, Optional [Operator] As XlAutoFilterOperator = XlAutoFilterOperator.xlAnd) As Object
            Dim region = If(Count = 1, CurrentBlock(), First)
            Dim col = region.C1 + CInt(Field) - 1
            Dim wanted = If(TypeOf Criteria1 Is Array, CType(Criteria1, Array).Cast(Of Object)().Select(Function(x) CStr(x)).ToList(), {CStr(Criteria1)}.ToList())
            For r = region.R1 + 1 To region.R2
                Dim shown = Sheet.TextOf(r, col)
                ' Each call judges rows by its own column alone and unhides rows that an earlier
                ' filter on another column hid, where Excel keeps a row hidden while any column's
                ' filter rejects it; Operator is ignored.
                If wanted.Any(Function(w) String.Equals(w, shown, StringComparison.OrdinalIgnoreCase)) Then Sheet.Hidden.Remove(r) Else Sheet.Hidden.Add(r)
            Next
            Sheet.AutoFilterMode = True
            Sheet.Touch()
            Return True
        End Function

        ''' <summary>The block of filled cells around the range's first cell, bounded by blank rows and columns.</summary>
        Public ReadOnly Property CurrentRegion As Range
            Get
                Return New Range(Sheet, {CurrentBlock()}.ToList())
            End Get
        End Property

        Private Function CurrentBlock() As Rect
            Dim a = New Rect(Row, Column, Row, Column)
            Dim grown = True
            While grown
                grown = False
                Dim ring = New Rect(Math.Max(1, a.R1 - 1), Math.Max(1, a.C1 - 1), Math.Min(Worksheet.MaxRows, a.R2 + 1), Math.Min(Worksheet.MaxCols, a.C2 + 1))
                For Each cell In Sheet.CellsIn(ring)
                    If (cell.Value IsNot Nothing OrElse cell.Formula IsNot Nothing) AndAlso Not a.Contains(cell.Row, cell.Col) Then
                        a = New Rect(Math.Min(a.R1, cell.Row), Math.Min(a.C1, cell.Col), Math.Max(a.R2, cell.Row), Math.Max(a.C2, cell.Col))
                        grown = True
                    End If
                Next
            End While
            Return a
        End Function

        Public ReadOnly Property [End](Direction As XlDirection) As Range
            Get
                ' Only xlUp moves; any other direction returns the cell itself. Inside a filled
                ' run it moves just one cell up, where Excel runs to the top of that run.
                Dim r = Row
                If Direction = XlDirection.xlUp Then
                    Do While r > 1 AndAlso Sheet.ValueOf(r - 1, Column) Is Nothing
                        r -= 1
                    Loop
                    If r > 1 Then r -= 1
                End If
                Return Single1(r, Column)
            End Get
        End Property

        Public ReadOnly Property Comment As Comment
            Get
                Dim cell = Sheet.GetCell(Row, Column)
                Return If(cell Is Nothing, Nothing, cell.Comment)
            End Get
        End Property

        Public Sub ClearComments()
            For Each a In Areas
                For Each cell In Sheet.CellsIn(a).Where(Function(x) x.Comment IsNot Nothing).ToList()
                    cell.Comment.Delete()
                Next
            Next
        End Sub

        Public Function AddComment(Optional Text As Object = Nothing) As Comment
            Dim cell = Sheet.MakeCell(Row, Column)
            If cell.Comment IsNot Nothing Then Throw New COMException("The cell already has a comment.")
            cell.Comment = New Comment(cell, Sheet) With {.Content = CStr(Text)}
            Sheet.Touch()
            Return cell.Comment
        End Function

        ''' <summary>Merges the cells into one block; only the upper-left value stays.</summary>
        Public Function Merge(Optional Across As Object = False) As Object
            ' Across is ignored, so the whole block becomes one merge; Excel with Across True
            ' merges each row of it separately.
            Dim a = First
            For Each m In Sheet.Merges.Where(Function(x) x.Intersect(a) IsNot Nothing).ToList()
                a = New Rect(Math.Min(a.R1, m.R1), Math.Min(a.C1, m.C1), Math.Max(a.R2, m.R2), Math.Max(a.C2, m.C2))
                Sheet.Merges.Remove(m)
            Next
            For Each cell In Sheet.CellsIn(a).ToList()
                If cell.Row <> a.R1 OrElse cell.Col <> a.C1 Then
                    cell.Value = Nothing : cell.Formula = Nothing
                    Sheet.Drop(cell)
                End If
            Next
            Sheet.Merges.Add(a)
            Sheet.Touch()
            Return True
        End Function

        ''' <summary>Clears values, formulas, comments, formats and merges.</summary>
        Public Function Clear() As Object
            For Each a In Areas
                For Each cell In Sheet.CellsIn(a).ToList()
                    cell.Value = Nothing : cell.Formula = Nothing : cell.Comment = Nothing
                    Sheet.Drop(cell)
                Next
                Sheet.Merges.RemoveAll(Function(m) m.Intersect(a) IsNot Nothing)
            Next
            SetFormat("*", Nothing)
            Return True
        End Function
    End Class

    Public Class Interior
        Private ReadOnly rng As Range
        Friend Sub New(rng As Range)
            Me.rng = rng
        End Sub

        ''' <summary>The fill as an OLE colour (BGR); white when the cell has no fill.</summary>
        Public Property Color As Object
            Get
                Return If(rng.GetFormat("Interior.Color"), 16777215.0)
            End Get
            Set(value As Object)
                rng.SetFormat("Interior.Color", Convert.ToDouble(value))
            End Set
        End Property

        ''' <summary>xlNone takes the fill away.</summary>
        Public WriteOnly Property ColorIndex As Object
            Set(value As Object)
                ' Write-only, and any value other than xlNone is ignored, where Excel reads
                ' ColorIndex too and sets the palette colour it names.
                If CInt(value) = Constants.xlNone Then rng.SetFormat("Interior.Color", Nothing)
            End Set
        End Property
    End Class

    Public Class Font
        Private ReadOnly rng As Range
        Friend Sub New(rng As Range)
            Me.rng = rng
        End Sub

        Public Property Name As Object
            Get
                Return If(rng.GetFormat("Font.Name"), "Calibri")
            End Get
            Set(value As Object)
                rng.SetFormat("Font.Name", CStr(value))
            End Set
        End Property

        Public Property Color As Object
            Get
                Return If(rng.GetFormat("Font.Color"), 0.0)
            End Get
            Set(value As Object)
                rng.SetFormat("Font.Color", Convert.ToDouble(value))
            End Set
        End Property

        Public Property Size As Object
            Get
                Return If(rng.GetFormat("Font.Size"), 11.0)
            End Get
            Set(value As Object)
                rng.SetFormat("Font.Size", CDbl(value))
            End Set
        End Property

        Public Property Bold As Object
            Get
                Return If(rng.GetFormat("Font.Bold"), False)
            End Get
            Set(value As Object)
                rng.SetFormat("Font.Bold", CBool(value))
            End Set
        End Property

        Public Property Italic As Object
            Get
                Return If(rng.GetFormat("Font.Italic"), False)
            End Get
            Set(value As Object)
                rng.SetFormat("Font.Italic", CBool(value))
            End Set
        End Property

        Public Property Strikethrough As Object
            Get
                Return If(rng.GetFormat("Font.Strikethrough"), False)
            End Get
            Set(value As Object)
                rng.SetFormat("Font.Strikethrough", CBool(value))
            End Set
        End Property

        ''' <summary>xlUnderlineStyleSingle (2) or xlUnderlineStyleNone (-4142); True and False are taken for them.</summary>
        Public Property Underline As Object
            Get
                Return If(rng.GetFormat("Font.Underline"), -4142)
            End Get
            Set(value As Object)
                rng.SetFormat("Font.Underline", If(TypeOf value Is String OrElse TypeOf value Is Boolean, If(CBool(value), 2, -4142), CInt(value)))
            End Set
        End Property
    End Class

    Public Class Comments
        Implements IEnumerable
        Private ReadOnly list As List(Of Comment)
        Friend Sub New(list As List(Of Comment))
            Me.list = list
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return list.GetEnumerator()
        End Function
    End Class

    Public Class Comment
        Friend Cell As Cell
        Private ReadOnly sheet As Worksheet
        Friend Content As String
        Private visibleValue As Boolean
        Public ReadOnly Property Shape As Shape

        Friend Sub New(cell As Cell, sheet As Worksheet)
            Me.Cell = cell
            Me.sheet = sheet
            Shape = New Shape(Me)
            Shape.Top = CSng(Parent.Top) - 7.5F
            Shape.Left = CSng(Parent.Offset(0, 1).Left) + 10
        End Sub

        Public ReadOnly Property Parent As Object
            Get
                Return sheet.Range(Worksheet.ColumnName(Cell.Col) & Cell.Row)
            End Get
        End Property

        ''' <summary>
        ''' Start and Overwrite are ignored, so new text always replaces the whole comment; when
        ''' Start is given Excel places Text1 at that character and keeps the rest.
        ''' </summary>
        Public Function Text(Optional Text1 As Object = Nothing, Optional Start As Object = Nothing, Optional Overwrite As Object = Nothing) As String
            If Text1 IsNot Nothing Then Content = CStr(Text1) : sheet.Touch()
            Return Content
        End Function

        Public Property Visible As Boolean
            Get
                Return visibleValue
            End Get
            Set(value As Boolean)
                visibleValue = value
                sheet.Touch()
            End Set
        End Property

        Public Sub Delete()
            Cell.Comment = Nothing
            sheet.Drop(Cell)
        End Sub
    End Class

    Public Class Shape
        Private ReadOnly owner As Comment
        Public Property Top As Single
        Public Property Left As Single
        Public Property Width As Single = 108
        Public Property Height As Single = 59.25F
        Public ReadOnly Property TextFrame As TextFrame

        Friend Sub New(owner As Comment)
            Me.owner = owner
            TextFrame = New TextFrame(Me)
        End Sub

        ''' <summary>Fits the box to the text, about 6 points a character and 12 a line.</summary>
        Friend Sub FitText()
            Dim lines = If(owner.Text(), "").Split(ControlChars.Lf)
            Width = lines.Max(Function(l) l.Length) * 6.0F + 10
            Height = lines.Length * 12.0F + 6
        End Sub
    End Class

    Public Class TextFrame
        Private ReadOnly shape As Shape
        Private autoSizeValue As Boolean

        Friend Sub New(shape As Shape)
            Me.shape = shape
        End Sub

        Public Property AutoSize As Boolean
            Get
                Return autoSizeValue
            End Get
            Set(value As Boolean)
                autoSizeValue = value
                If value Then shape.FitText()
            End Set
        End Property
    End Class
End Namespace
