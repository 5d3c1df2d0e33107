' Stand-in for Excel's object model (namespace Microsoft.Office.Interop.Excel), which only Excel
' itself provides: an in-memory model of workbooks, worksheets, cells, shapes and header/footer
' texts, with the members that the add-in calls, behaving as Excel does for them. Copy, Cut, Paste
' and PasteSpecial move the cells' text through the system clipboard, tab between cells and CR LF
' between rows.
Imports System.Globalization
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports Microsoft.Office.Core

Namespace Microsoft.Office.Interop.Excel
    Public Enum XlCellType
        xlCellTypeConstants = 2
    End Enum

    Public Enum XlSheetVisibility
        xlSheetVisible = -1
        xlSheetHidden = 0
        xlSheetVeryHidden = 2
    End Enum

    Public Enum XlWindowState
        xlMaximized = -4137
        xlMinimized = -4140
        xlNormal = -4143
    End Enum

    Public Class Application
        Private ReadOnly books As New List(Of Workbook)
        Private bookNumber As Integer
        Public Property ActiveWorkbook As Workbook
        ''' <summary>
        ''' DisplayAlerts, ScreenUpdating and WindowState are only stored here. In Excel they
        ''' suppress prompts, stop screen redraws or change the window.
        ''' </summary>
        Public Property DisplayAlerts As Boolean = True
        Public Property ScreenUpdating As Boolean = True
        Public Property WindowState As XlWindowState = XlWindowState.xlNormal

        Public Sub New()
            Workbooks = New Workbooks(Me)
            ActiveWindow = New Window(Me)
        End Sub

        Public ReadOnly Property Workbooks As Workbooks
        Public ReadOnly Property ActiveWindow As Window

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return If(ActiveWorkbook Is Nothing, Nothing, ActiveWorkbook.ActiveSheet)
            End Get
        End Property

        Public ReadOnly Property Worksheets As Sheets
            Get
                Return ActiveWorkbook.Worksheets
            End Get
        End Property

        Public ReadOnly Property Selection As Range
            Get
                Return If(ActiveSheet Is Nothing, Nothing, ActiveSheet.Selection)
            End Get
        End Property

        ''' <summary>The selection's first cell.</summary>
        Public ReadOnly Property ActiveCell As Range
            Get
                ' Excel's ActiveCell can be any cell inside the selection. This stub always gives
                ' the selection's top-left cell.
                Return Selection.Item(1, 1)
            End Get
        End Property

        Public ReadOnly Property Range(ByVal Cell1 As Object) As Range
            Get
                Return ActiveSheet.Range(Cell1)
            End Get
        End Property

        Public ReadOnly Property Rows(ByVal RowIndex As Long) As Range
            Get
                Return ActiveSheet.Cells.Item(RowIndex, 1).EntireRow
            End Get
        End Property

        Public ReadOnly Property Columns(ByVal ColumnIndex As Long) As Range
            Get
                Return ActiveSheet.Cells.Item(1, ColumnIndex).EntireColumn
            End Get
        End Property

        Friend Function NewWorkbook() As Workbook
            bookNumber += 1
            Dim book As New Workbook(Me, "Book" & bookNumber)
            books.Add(book)
            book.Activate()
            Return book
        End Function

        Friend ReadOnly Property OpenBooks As List(Of Workbook)
            Get
                Return books
            End Get
        End Property
    End Class

    Public Class Window
        Private ReadOnly app As Application

        Friend Sub New(ByVal app As Application)
            Me.app = app
        End Sub

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return app.ActiveSheet
            End Get
        End Property

        Public ReadOnly Property RangeSelection As Range
            Get
                Return app.Selection
            End Get
        End Property
    End Class

    Public Class Workbooks
        Private ReadOnly app As Application

        Friend Sub New(ByVal app As Application)
            Me.app = app
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return app.OpenBooks.Count
            End Get
        End Property

        ''' <summary>A workbook by its 1-based position or its name.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Workbook
            Get
                If TypeOf Index Is String Then Return app.OpenBooks.First(Function(b) b.Name = CStr(Index))
                Return app.OpenBooks(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>A new workbook of one sheet, which becomes the active one.</summary>
        Public Function Add() As Workbook
            Dim book As Workbook = app.NewWorkbook()
            book.Worksheets.Add()
            Return book
        End Function
    End Class

    Public Class Workbook
        ''' <summary>The font of a cell that was given none.</summary>
        Public Const StandardFont As String = "ＭＳ Ｐゴシック"
        Public ReadOnly Property Application As Application
        Public Property Name As String
        Public Property ActiveSheet As Worksheet
        Public ReadOnly Property Worksheets As Sheets

        Friend Sub New(ByVal app As Application, ByVal name As String)
            Application = app
            Me.Name = name
            Worksheets = New Sheets(Me)
        End Sub

        Public ReadOnly Property Sheets As Sheets
            Get
                Return Worksheets
            End Get
        End Property

        Public Sub Activate()
            Application.ActiveWorkbook = Me
        End Sub
    End Class

    Public Class Sheets
        Implements IEnumerable(Of Worksheet)
        Private ReadOnly book As Workbook
        Friend ReadOnly List As New List(Of Worksheet)

        Friend Sub New(ByVal book As Workbook)
            Me.book = book
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        ''' <summary>A sheet by its 1-based position or its name.</summary>
        Default Public ReadOnly Property Item(ByVal Index As Object) As Worksheet
            Get
                If TypeOf Index Is String Then
                    Dim sheet As Worksheet = List.FirstOrDefault(Function(s) String.Equals(s.Name, CStr(Index), StringComparison.OrdinalIgnoreCase))
                    ' A missing name raises ArgumentException here, where Excel raises a
                    ' COMException for an index out of range.
                    If sheet Is Nothing Then Throw New ArgumentException("No sheet named " & CStr(Index))
                    Return sheet
                End If
                Return List(CInt(Index) - 1)
            End Get
        End Property

        ''' <summary>Adds a sheet before Before, after After, or else before the active sheet, and activates it.</summary>
        Public Function Add(Optional ByVal Before As Object = Nothing, Optional ByVal After As Object = Nothing) As Worksheet
            Dim number As Integer = 1
            While List.Any(Function(s) s.Name.Equals("Sheet" & number, StringComparison.OrdinalIgnoreCase))
                number += 1
            End While
            Dim sheet As New Worksheet(book, "Sheet" & number)
            Dim position As Integer
            If After IsNot Nothing Then
                position = List.IndexOf(CType(After, Worksheet)) + 1
            ElseIf Before IsNot Nothing Then
                position = List.IndexOf(CType(Before, Worksheet))
            Else
                position = Math.Max(0, List.IndexOf(book.ActiveSheet))
            End If
            List.Insert(position, sheet)
            sheet.Activate()
            Return sheet
        End Function

        ''' <summary>Copies every sheet into a new workbook, which becomes the active one.</summary>
        Public Sub Copy()
            Dim target As Workbook = book.Application.NewWorkbook()
            For Each sheet As Worksheet In List
                target.Worksheets.List.Add(sheet.CopyTo(target))
            Next
            target.ActiveSheet = target.Worksheets.List(List.IndexOf(book.ActiveSheet))
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Worksheet) Implements IEnumerable(Of Worksheet).GetEnumerator
            Return List.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>One cell's content.</summary>
    Friend Class Cell
        Public Value As Object
        Public FontName As String
    End Class

    Public Class Worksheet
        Friend Const MaxRows As Long = 1048576
        Friend Const MaxColumns As Long = 16384
        Private ReadOnly book As Workbook
        Private sheetName As String
        Private visibility As XlSheetVisibility = XlSheetVisibility.xlSheetVisible
        Friend ReadOnly CellData As New Dictionary(Of Long, Cell)
        Friend ReadOnly HiddenRows As New HashSet(Of Long)
        Friend ReadOnly HiddenColumns As New HashSet(Of Long)
        Public Property ProtectContents As Boolean
        Public ReadOnly Property Shapes As New Shapes
        Public ReadOnly Property PageSetup As New PageSetup
        Public Property Selection As Range

        Friend Sub New(ByVal book As Workbook, ByVal name As String)
            Me.book = book
            sheetName = name
            Selection = Range("A1")
        End Sub

        Public Property Name As String
            Get
                Return sheetName
            End Get
            Set(ByVal value As String)
                If book.Worksheets.List.Any(Function(s) s IsNot Me AndAlso s.Name.Equals(value, StringComparison.OrdinalIgnoreCase)) Then
                    Throw New ArgumentException("The name " & value & " is already taken.")
                End If
                sheetName = value
            End Set
        End Property

        Public ReadOnly Property Index As Integer
            Get
                Return book.Worksheets.List.IndexOf(Me) + 1
            End Get
        End Property

        ''' <summary>Hiding the active sheet activates the next visible one; the last visible sheet can't be hidden.</summary>
        Public Property Visible As XlSheetVisibility
            Get
                Return visibility
            End Get
            Set(ByVal value As XlSheetVisibility)
                If value <> XlSheetVisibility.xlSheetVisible AndAlso visibility = XlSheetVisibility.xlSheetVisible Then
                    Dim others As Worksheet = OtherVisibleSheet()
                    If others Is Nothing Then Throw New InvalidOperationException("A workbook must keep at least one visible sheet.")
                    If book.ActiveSheet Is Me Then book.ActiveSheet = others
                End If
                visibility = value
            End Set
        End Property

        Private Function OtherVisibleSheet() As Worksheet
            Dim list As List(Of Worksheet) = book.Worksheets.List
            Dim position As Integer = list.IndexOf(Me)
            Return list.Skip(position + 1).Concat(list.Take(position).Reverse()).FirstOrDefault(Function(s) s.Visible = XlSheetVisibility.xlSheetVisible)
        End Function

        ''' <summary>Makes this sheet and its workbook the active ones; a hidden sheet can't be activated.</summary>
        Public Sub Activate()
            If visibility <> XlSheetVisibility.xlSheetVisible Then Throw New InvalidOperationException("Activate method of Worksheet class failed")
            book.ActiveSheet = Me
            book.Activate()
        End Sub

        Public Sub Delete()
            ' No confirmation is ever shown here. Excel can prompt before deleting a sheet unless
            ' DisplayAlerts is off.
            If OtherVisibleSheet() Is Nothing Then Throw New InvalidOperationException("A workbook must keep at least one visible sheet.")
            If book.ActiveSheet Is Me Then book.ActiveSheet = OtherVisibleSheet()
            book.Worksheets.List.Remove(Me)
        End Sub

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxColumns)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxColumns, RangeKind.Columns)
            End Get
        End Property

        ''' <summary>The range from the first to the last row and column that hold a value; A1 on an empty sheet.</summary>
        Public ReadOnly Property UsedRange As Range
            Get
                ' Only cells that hold a value count here, so a cell that was given just a font
                ' does not widen the used range. In Excel, formatted cells count too.
                Dim cells = ValueCells()
                If cells.Count = 0 Then Return Range("A1")
                Return Bounds(cells)
            End Get
        End Property

        ''' <summary>The row and column of each cell that holds a value.</summary>
        Friend Function ValueCells() As List(Of (Row As Long, Column As Long))
            Return CellData.Where(Function(p) p.Value.Value IsNot Nothing).Select(Function(p) (p.Key \ (MaxColumns + 1), p.Key Mod (MaxColumns + 1))).ToList()
        End Function

        ''' <summary>The block from the first to the last row and column of some cells.</summary>
        Friend Function Bounds(ByVal cells As List(Of (Row As Long, Column As Long))) As Range
            Return New Range(Me, cells.Min(Function(p) p.Row), cells.Min(Function(p) p.Column), cells.Max(Function(p) p.Row), cells.Max(Function(p) p.Column))
        End Function

        ''' <summary>A range by an address as Excel writes it: A1, $A$1:$B$2, A:D or 1:3.</summary>
        Public ReadOnly Property Range(ByVal Cell1 As Object) As Range
            Get
                ' Named ranges and comma-joined unions are rejected here. A bare row number or
                ' column letter is taken as the whole row or column: "5" gives rows 5 to 5 and
                ' columns 1 to 16384, and "A" gives A1:A1048576. Excel rejects both of these
                ' forms.
                Dim m As Match = Regex.Match(CStr(Cell1), "^\$?([A-Z]*)\$?([0-9]*)(?::\$?([A-Z]*)\$?([0-9]*))?$", RegexOptions.IgnoreCase)
                If Not m.Success OrElse m.Groups(1).Value & m.Groups(2).Value = "" Then Throw New ArgumentException("Not an address: " & CStr(Cell1))
                Dim col1 As Long = ColumnNumber(m.Groups(1).Value, 1)
                Dim row1 As Long = If(m.Groups(2).Value = "", 1, CLng(m.Groups(2).Value))
                Dim col2 As Long = If(m.Groups(3).Success, ColumnNumber(m.Groups(3).Value, MaxColumns), col1)
                Dim row2 As Long = If(m.Groups(4).Success AndAlso m.Groups(4).Value <> "", CLng(m.Groups(4).Value), If(m.Groups(2).Value = "", MaxRows, row1))
                If m.Groups(1).Value = "" Then col2 = MaxColumns
                Return New Range(Me, row1, col1, row2, col2)
            End Get
        End Property

        Private Shared Function ColumnNumber(ByVal letters As String, ByVal whenNone As Long) As Long
            If letters = "" Then Return whenNone
            Dim number As Long = 0
            For Each c As Char In letters.ToUpperInvariant()
                number = number * 26 + (AscW(c) - AscW("A"c) + 1)
            Next
            Return number
        End Function

        ''' <summary>Pastes the clipboard's text at Destination's first cell.</summary>
        Public Sub Paste(ByVal Destination As Range)
            Destination.PasteSpecial()
        End Sub

        Friend Function Key(ByVal row As Long, ByVal column As Long) As Long
            Return row * (MaxColumns + 1) + column
        End Function

        Friend Function GetCell(ByVal row As Long, ByVal column As Long, ByVal create As Boolean) As Cell
            Dim found As Cell = Nothing
            If Not CellData.TryGetValue(Key(row, column), found) AndAlso create Then
                found = New Cell
                CellData(Key(row, column)) = found
            End If
            Return found
        End Function

        Friend Function CopyTo(ByVal target As Workbook) As Worksheet
            Dim sheet As New Worksheet(target, sheetName) With {.visibility = visibility, .ProtectContents = ProtectContents}
            For Each pair In CellData
                sheet.CellData(pair.Key) = New Cell With {.Value = pair.Value.Value, .FontName = pair.Value.FontName}
            Next
            sheet.HiddenRows.UnionWith(HiddenRows)
            sheet.HiddenColumns.UnionWith(HiddenColumns)
            For Each shape As Shape In Shapes
                sheet.Shapes.AddShape(shape.Type, shape.Text)
            Next
            PageSetup.CopyTo(sheet.PageSetup)
            Return sheet
        End Function
    End Class

    Friend Enum RangeKind
        Cells
        Rows
        Columns
    End Enum

    ''' <summary>A block of cells, or of whole rows or columns, of one sheet.</summary>
    Public Class Range
        Implements IEnumerable
        Private ReadOnly sheet As Worksheet
        Private ReadOnly row1, col1, row2, col2 As Long
        Private ReadOnly kind As RangeKind

        Friend Sub New(ByVal sheet As Worksheet, ByVal row1 As Long, ByVal col1 As Long, ByVal row2 As Long, ByVal col2 As Long, Optional ByVal kind As RangeKind = RangeKind.Cells)
            Me.sheet = sheet
            Me.row1 = row1 : Me.col1 = col1 : Me.row2 = row2 : Me.col2 = col2
            Me.kind = kind
        End Sub

        Public ReadOnly Property Worksheet As Worksheet
            Get
                Return sheet
            End Get
        End Property

        ''' <summary>
        ''' A cell by row and column relative to the range; with one number, the n-th row of a rows
        ''' range, the n-th column of a columns range, or the n-th cell row by row; with an address, that range.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal RowIndex As Object, Optional ByVal ColumnIndex As Object = Nothing) As Range
            Get
                If TypeOf RowIndex Is String Then Return sheet.Range(RowIndex)
                Dim n As Long = CLng(RowIndex)
                If ColumnIndex IsNot Nothing Then
                    Dim r As Long = row1 + n - 1, c As Long = col1 + CLng(ColumnIndex) - 1
                    Return New Range(sheet, r, c, r, c)
                End If
                Select Case kind
                    Case RangeKind.Rows
                        Return New Range(sheet, row1 + n - 1, col1, row1 + n - 1, col2, RangeKind.Rows)
                    Case RangeKind.Columns
                        Return New Range(sheet, row1, col1 + n - 1, row2, col1 + n - 1, RangeKind.Columns)
                End Select
                Dim width As Long = col2 - col1 + 1
                Return Item((n - 1) \ width + 1, (n - 1) Mod width + 1)
            End Get
        End Property

        Public ReadOnly Property Row As Long
            Get
                Return row1
            End Get
        End Property

        Public ReadOnly Property Column As Long
            Get
                Return col1
            End Get
        End Property

        Public ReadOnly Property Rows As Range
            Get
                Return New Range(sheet, row1, col1, row2, col2, RangeKind.Rows)
            End Get
        End Property

        Public ReadOnly Property Columns As Range
            Get
                Return New Range(sheet, row1, col1, row2, col2, RangeKind.Columns)
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(sheet, row1, col1, row2, col2)
            End Get
        End Property

        ''' <summary>The number of cells, or of rows or columns for a Rows or Columns range.</summary>
        Public ReadOnly Property Count As Long
            Get
                ' Count is a Long here and never overflows. Excel's Count overflows on ranges with
                ' more cells than 32 bits hold, such as a whole sheet's Cells.
                Select Case kind
                    Case RangeKind.Rows
                        Return row2 - row1 + 1
                    Case RangeKind.Columns
                        Return col2 - col1 + 1
                End Select
                Return (row2 - row1 + 1) * (col2 - col1 + 1)
            End Get
        End Property

        Public ReadOnly Property EntireRow As Range
            Get
                Return New Range(sheet, row1, 1, row2, Worksheet.MaxColumns, RangeKind.Rows)
            End Get
        End Property

        Public ReadOnly Property EntireColumn As Range
            Get
                Return New Range(sheet, 1, col1, Worksheet.MaxRows, col2, RangeKind.Columns)
            End Get
        End Property

        ''' <summary>Whether all the rows (of an EntireRow) or columns (of an EntireColumn) are hidden.</summary>
        Public Property Hidden As Boolean
            Get
                ' On a plain cell range this reads and writes columns, and with only some hidden
                ' it gives False. Excel allows Hidden only on whole rows or columns, and gives
                ' Null when only some of them are hidden.
                If kind = RangeKind.Rows Then Return LongRange(row1, row2).All(AddressOf sheet.HiddenRows.Contains)
                Return LongRange(col1, col2).All(AddressOf sheet.HiddenColumns.Contains)
            End Get
            Set(ByVal value As Boolean)
                Dim target As HashSet(Of Long) = If(kind = RangeKind.Rows, sheet.HiddenRows, sheet.HiddenColumns)
                For Each n As Long In If(kind = RangeKind.Rows, LongRange(row1, row2), LongRange(col1, col2))
                    If value Then target.Add(n) Else target.Remove(n)
                Next
            End Set
        End Property

        Private Shared Function LongRange(ByVal first As Long, ByVal last As Long) As IEnumerable(Of Long)
            Return Enumerable.Range(0, CInt(last - first + 1)).Select(Function(i) first + i)
        End Function

        ''' <summary>The first cell's value; setting it sets every cell, and text that reads as a number becomes one.</summary>
        Public Property Value As Object
            Get
                ' Only the first cell is read, even for a block. Excel returns a two-dimensional
                ' array for a range of several cells.
                Dim found As Cell = sheet.GetCell(row1, col1, False)
                Return If(found Is Nothing, Nothing, found.Value)
            End Get
            Set(ByVal value As Object)
                Dim number As Double
                If TypeOf value Is String AndAlso Double.TryParse(CStr(value), NumberStyles.Float, CultureInfo.InvariantCulture, number) Then value = number
                If TypeOf value Is String AndAlso CStr(value) = "" Then value = Nothing
                For Each c As Range In Me
                    sheet.GetCell(c.row1, c.col1, True).Value = value
                Next
            End Set
        End Property

        ''' <summary>The first cell's value as it shows.</summary>
        Public ReadOnly Property Text As String
            Get
                ' Text is the value's invariant string here, with no number format or column width
                ' applied. Excel shows the formatted text, or "####" when it does not fit.
                Return If(Value Is Nothing, "", Convert.ToString(Value, CultureInfo.InvariantCulture))
            End Get
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        ''' <summary>$A$1 or $A$1:$B$2.</summary>
        Public ReadOnly Property Address As String
            Get
                Dim first As String = "$" & ColumnLetters(col1) & "$" & row1
                If row1 = row2 AndAlso col1 = col2 Then Return first
                Return first & ":$" & ColumnLetters(col2) & "$" & row2
            End Get
        End Property

        Private Shared Function ColumnLetters(ByVal column As Long) As String
            Dim letters As String = ""
            While column > 0
                letters = ChrW(AscW("A"c) + CInt((column - 1) Mod 26)) & letters
                column = (column - 1) \ 26
            End While
            Return letters
        End Function

        Public Sub [Select]()
            ' Select works on any sheet here. In Excel it fails unless the range's sheet is the
            ' active one.
            sheet.Selection = Cells
        End Sub

        ''' <summary>Scrolls the range into view: nothing to do without a screen.</summary>
        Public Sub Show()
        End Sub

        ''' <summary>Columns fit their widths: nothing to do, as widths are not kept.</summary>
        Public Sub AutoFit()
        End Sub

        ''' <summary>Puts the cells' text onto the clipboard.</summary>
        Public Sub Copy()
            Dim text As New StringBuilder
            For r As Long = row1 To row2
                If r > row1 Then text.Append(vbCrLf)
                For c As Long = col1 To col2
                    If c > col1 Then text.Append(vbTab)
                    text.Append(Item(r - row1 + 1, c - col1 + 1).Text)
                Next
            Next
            ' Only plain text goes on the clipboard, with no final line break. Excel ends the
            ' copied text with CR LF and also puts its own cell formats there.
            If text.Length = 0 Then Clipboard.Clear() Else Clipboard.SetText(text.ToString())
        End Sub

        ''' <summary>As Copy: the cells stay until the clipboard is pasted elsewhere.</summary>
        Public Sub Cut()
            ' A paste after Cut never clears these cells here, so a cut acts as a copy. In Excel,
            ' pasting a cut range moves the cells.
            Copy()
        End Sub

        ''' <summary>Pastes the clipboard's text from the first cell on, a line a row and a tab a column.</summary>
        Public Sub PasteSpecial()
            ' None of Excel's optional arguments is taken, and only plain text is pasted, so fonts
            ' are not carried across.
            Dim lines() As String = Clipboard.GetText().Split(New String() {vbCrLf, vbLf}, StringSplitOptions.None)
            For r As Integer = 0 To lines.Length - 1
                Dim fields() As String = lines(r).Split(CChar(vbTab))
                For c As Integer = 0 To fields.Length - 1
                    Item(r + 1, c + 1).Value = fields(c)
                Next
            Next
        End Sub

        ''' <summary>The block that holds the range's constant cells; an error when there are none.</summary>
        Public Function SpecialCells(ByVal Type As XlCellType) As Range
            ' Type is ignored here, and the bounding block of the value cells is returned. Excel
            ' returns exactly the matching cells, which may be several separate areas, and
            ' searches the used range when called on a single cell.
            Dim found = sheet.ValueCells().Where(Function(p) p.Row >= row1 AndAlso p.Row <= row2 AndAlso p.Column >= col1 AndAlso p.Column <= col2).ToList()
            If found.Count = 0 Then Throw New System.Runtime.InteropServices.COMException("No cells were found.")
            Return sheet.Bounds(found)
        End Function

        ''' <summary>The range grown, edges included, until it is bordered by empty rows and columns.</summary>
        Public ReadOnly Property CurrentRegion As Range
            Get
                Dim r1 As Long = row1, c1 As Long = col1, r2 As Long = row2, c2 As Long = col2
                Dim grown As Boolean = True
                While grown
                    grown = False
                    For Each p In sheet.ValueCells()
                        Dim r As Long = p.Row, c As Long = p.Column
                        If r >= r1 - 1 AndAlso r <= r2 + 1 AndAlso c >= c1 - 1 AndAlso c <= c2 + 1 AndAlso Not (r >= r1 AndAlso r <= r2 AndAlso c >= c1 AndAlso c <= c2) Then
                            r1 = Math.Min(r1, r) : r2 = Math.Max(r2, r) : c1 = Math.Min(c1, c) : c2 = Math.Max(c2, c)
                            grown = True
                        End If
                    Next
                End While
                Return New Range(sheet, r1, c1, r2, c2)
            End Get
        End Property

        ''' <summary>Each row of a rows range, each column of a columns range, or else each cell, row by row.</summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            If kind = RangeKind.Rows Then Return LongRange(row1, row2).Select(Function(r) New Range(sheet, r, col1, r, col2, kind)).GetEnumerator()
            If kind = RangeKind.Columns Then Return LongRange(col1, col2).Select(Function(c) New Range(sheet, row1, c, row2, c, kind)).GetEnumerator()
            Return (From r In LongRange(row1, row2) From c In LongRange(col1, col2) Select New Range(sheet, r, c, r, c)).GetEnumerator()
        End Function
    End Class

    Public Class Font
        Private ReadOnly range As Range

        Friend Sub New(ByVal range As Range)
            Me.range = range
        End Sub

        ''' <summary>The first cell's font; setting it sets every cell's.</summary>
        Public Property Name As String
            Get
                Dim found As Cell = range.Worksheet.GetCell(range.Row, range.Column, False)
                ' A cell with no font reports the fixed StandardFont here, not the workbook's own
                ' standard font as in Excel. For a range of several cells this gives the first
                ' cell's font, where Excel gives Null when the fonts differ.
                Return If(found Is Nothing OrElse found.FontName Is Nothing, Workbook.StandardFont, found.FontName)
            End Get
            Set(ByVal value As String)
                For Each c As Range In range
                    range.Worksheet.GetCell(c.Row, c.Column, True).FontName = value
                Next
            End Set
        End Property
    End Class

    Public Class Shapes
        Implements IEnumerable(Of Shape)
        Private ReadOnly list As New List(Of Shape)

        Default Public ReadOnly Property Item(ByVal Index As Integer) As Shape
            Get
                Return list(Index - 1)
            End Get
        End Property

        ''' <summary>Adds a shape of the given type holding the given text (the host's way of drawing one).</summary>
        Public Function AddShape(ByVal Type As MsoShapeType, ByVal Text As String) As Shape
            ' AddShape here takes a shape type and a text. Excel's takes an autoshape type with a
            ' position and size, and gives the new shape no text.
            Dim shape As New Shape(Type, Text)
            list.Add(shape)
            Return shape
        End Function

        Public Function GetEnumerator() As IEnumerator(Of Shape) Implements IEnumerable(Of Shape).GetEnumerator
            Return list.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

    ''' <summary>A shape; its text is the text frame's text, or the text effect's for a text effect.</summary>
    Public Class Shape
        Public ReadOnly Property Type As MsoShapeType
        Friend Property Text As String

        Friend Sub New(ByVal type As MsoShapeType, ByVal text As String)
            Me.Type = type
            Me.Text = text
        End Sub

        Public ReadOnly Property TextFrame As TextFrame
            Get
                If Type = MsoShapeType.msoTextEffect Then Throw New InvalidOperationException("A text effect has no text frame.")
                Return New TextFrame(Me)
            End Get
        End Property

        Public ReadOnly Property TextEffect As TextEffectFormat
            Get
                If Type <> MsoShapeType.msoTextEffect Then Throw New InvalidOperationException("This shape is no text effect.")
                Return New TextEffectFormat(Me)
            End Get
        End Property
    End Class

    Public Class TextFrame
        Private ReadOnly shape As Shape

        Friend Sub New(ByVal shape As Shape)
            Me.shape = shape
        End Sub

        Public Function Characters() As Characters
            Return New Characters(shape)
        End Function
    End Class

    ''' <summary>A shape's text, as its text frame's characters or its text effect hold it.</summary>
    Public MustInherit Class ShapeText
        Private ReadOnly shape As Shape

        Friend Sub New(ByVal shape As Shape)
            Me.shape = shape
        End Sub

        Public Property Text As String
            Get
                Return shape.Text
            End Get
            Set(ByVal value As String)
                shape.Text = value
            End Set
        End Property
    End Class

    Public Class Characters
        Inherits ShapeText

        Friend Sub New(ByVal shape As Shape)
            MyBase.New(shape)
        End Sub
    End Class

    Public Class TextEffectFormat
        Inherits ShapeText

        Friend Sub New(ByVal shape As Shape)
            MyBase.New(shape)
        End Sub
    End Class

    ''' <summary>The page setup's six header and footer texts.</summary>
    Public Class PageSetup
        Public Property LeftHeader As String = ""
        Public Property CenterHeader As String = ""
        Public Property RightHeader As String = ""
        Public Property LeftFooter As String = ""
        Public Property CenterFooter As String = ""
        Public Property RightFooter As String = ""

        Friend Sub CopyTo(ByVal target As PageSetup)
            target.LeftHeader = LeftHeader : target.CenterHeader = CenterHeader : target.RightHeader = RightHeader
            target.LeftFooter = LeftFooter : target.CenterFooter = CenterFooter : target.RightFooter = RightFooter
        End Sub
    End Class
End Namespace
