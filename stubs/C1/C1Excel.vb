' Stand-in for ComponentOne's C1.C1Excel (C1XLBook, its sheets and cells): it hands on to NPOI HSSF (.xls files).
Imports NPOI.HSSF.UserModel
Imports NPOI.SS.UserModel

Namespace C1.C1Excel

    ''' <summary>An Excel workbook: Load and Save read and write .xls files.</summary>
    Public Class C1XLBook
        Friend wb As HSSFWorkbook
        ' Sheets made by XLSheet.Clone that were not yet added with Sheets.Add.
        Friend pending As New List(Of ISheet)
        Private ReadOnly _sheets As XLSheetCollection

        Public Sub New()
            wb = New HSSFWorkbook()
            wb.CreateSheet("Sheet1")
            _sheets = New XLSheetCollection(Me)
        End Sub

        Public ReadOnly Property Sheets As XLSheetCollection
            Get
                Return _sheets
            End Get
        End Property

        Public Sub Load(ByVal fileName As String)
            Using fs As New IO.FileStream(fileName, IO.FileMode.Open, IO.FileAccess.Read)
                wb = New HSSFWorkbook(fs)
            End Using
            pending.Clear()
        End Sub

        Public Sub Save(ByVal fileName As String)
            ' A clone that was never added is no part of the book.
            For Each s As ISheet In pending
                wb.RemoveSheetAt(wb.GetSheetIndex(s))
            Next
            pending.Clear()
            Using fs As New IO.FileStream(fileName, IO.FileMode.Create, IO.FileAccess.Write)
                wb.Write(fs)
            End Using
        End Sub

        Friend Function Placed() As List(Of ISheet)
            Dim l As New List(Of ISheet)
            For i As Integer = 0 To wb.NumberOfSheets - 1
                If Not pending.Contains(wb.GetSheetAt(i)) Then l.Add(wb.GetSheetAt(i))
            Next
            Return l
        End Function
    End Class

    Public Class XLSheetCollection
        Private ReadOnly book As C1XLBook

        Friend Sub New(ByVal book As C1XLBook)
            Me.book = book
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As XLSheet
            Get
                Return New XLSheet(book, book.Placed()(index))
            End Get
        End Property

        ''' <summary>Places a sheet made by Clone at the end of the book.</summary>
        Public Function Add(ByVal sheet As XLSheet) As XLSheet
            If sheet.book IsNot book Then Throw New ArgumentException("The sheet belongs to another book.")
            book.pending.Remove(sheet.sh)
            book.wb.SetSheetOrder(sheet.sh.SheetName, book.wb.NumberOfSheets - 1)
            Return sheet
        End Function
    End Class

    Public Class XLSheet
        Friend ReadOnly book As C1XLBook
        Friend ReadOnly sh As ISheet

        Friend Sub New(ByVal book As C1XLBook, ByVal sh As ISheet)
            Me.book = book
            Me.sh = sh
        End Sub

        Public WriteOnly Property Name As String
            Set(ByVal value As String)
                ' Excel limits sheet names to 31 characters.
                If value.Length > 31 Then value = value.Substring(0, 31)
                book.wb.SetSheetName(book.wb.GetSheetIndex(sh), value)
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal row As Integer, ByVal col As Integer) As XLCell
            Get
                Return New XLCell(sh, row, col)
            End Get
        End Property

        ''' <summary>A copy of this sheet with its layout; it joins the book's sheets once given to Sheets.Add.</summary>
        Public Function Clone() As XLSheet
            Dim c As ISheet = book.wb.CloneSheet(book.wb.GetSheetIndex(sh))
            book.pending.Add(c)
            Return New XLSheet(book, c)
        End Function
    End Class

    Public Class XLCell
        Private ReadOnly sh As ISheet
        Private ReadOnly r, c As Integer

        Friend Sub New(ByVal sh As ISheet, ByVal row As Integer, ByVal col As Integer)
            Me.sh = sh : r = row : c = col
        End Sub

        ''' <summary>Nothing for an empty cell; numbers read back as Double, text as String.</summary>
        Public Property Value As Object
            Get
                Dim cell As ICell = sh.GetRow(r)?.GetCell(c)
                If cell Is Nothing Then Return Nothing
                Dim t As CellType = cell.CellType
                If t = CellType.Formula Then t = cell.CachedFormulaResultType
                Select Case t
                    Case CellType.Numeric
                        If DateUtil.IsCellDateFormatted(cell) Then Return cell.DateCellValue
                        Return cell.NumericCellValue
                    Case CellType.String : Return cell.StringCellValue
                    Case CellType.Boolean : Return cell.BooleanCellValue
                    Case Else : Return Nothing
                End Select
            End Get
            Set(ByVal value As Object)
                Dim row As IRow = If(sh.GetRow(r), sh.CreateRow(r))
                ' An existing cell keeps its style (the template's layout).
                Dim cell As ICell = If(row.GetCell(c), row.CreateCell(c))
                If value Is Nothing OrElse TypeOf value Is DBNull Then
                    cell.SetBlank()
                ElseIf TypeOf value Is String Then
                    cell.SetCellValue(CStr(value))
                ElseIf TypeOf value Is Boolean Then
                    cell.SetCellValue(CBool(value))
                ElseIf TypeOf value Is DateTime Then
                    cell.SetCellValue(CDate(value))
                ElseIf IsNumeric(value) AndAlso Not TypeOf value Is Char Then
                    cell.SetCellValue(Convert.ToDouble(value))
                Else
                    cell.SetCellValue(value.ToString())
                End If
            End Set
        End Property
    End Class

End Namespace
