' Stand-in for ComponentOne's C1.Win.C1FlexGrid: an editable grid whose cells hold values by (row, col).
' The values live in Row objects; a DataGridView child shows them formatted and takes the user's edits.
' The first Rows.Fixed rows are header rows (read-only, frozen); column captions sit in the last fixed row.
Imports System.ComponentModel

Namespace C1.Win.C1FlexGrid

    Public Enum AllowMergingEnum
        None = 0
        FixedOnly = 5
    End Enum
    Public Enum AllowDraggingEnum
        None = 0
    End Enum
    Public Enum AllowSortingEnum
        None = 0
    End Enum
    Public Enum AggregateEnum
        None = 0
        Sum = 1
    End Enum
    <Flags> Public Enum TreeStyleFlags
        None = 0
    End Enum
    Public Enum TextAlignEnum
        CenterCenter = 4
        GeneralCenter = 10
    End Enum

    Public Class RowColEventArgs
        Inherits EventArgs
        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Col As Integer
        Public Sub New(ByVal row As Integer, ByVal col As Integer)
            Me.Row = row : Me.Col = col
        End Sub
    End Class

    ''' <summary>
    ''' Only Font is kept here, and Restyle applies it to a whole row. C1FlexGrid's CellStyle also
    ''' carries colours, alignment, format and borders, and its styles can be given to single cells.
    ''' </summary>
    Public Class CellStyle
        Public Property Font As Font
    End Class

    ''' <summary>
    ''' Column and Style are stored but nothing reads them, so no outline tree is ever drawn. In
    ''' C1FlexGrid these settings choose the tree column and how the outline looks.
    ''' </summary>
    Public Class GridTree
        Public Property Column As Integer
        Public Property Style As TreeStyleFlags
    End Class

    Public Class Row
        Friend grid As C1FlexGrid
        Friend values As New List(Of Object)
        Public Property AllowMerging As Boolean
        Public Property TextAlign As TextAlignEnum = TextAlignEnum.GeneralCenter
        Public ReadOnly Property Style As New CellStyle
        ''' <summary>True for the grand-total row kept by Subtotal.</summary>
        Public Property IsNode As Boolean

        Public ReadOnly Property Index As Integer
            Get
                Return grid.Rows.list.IndexOf(Me)
            End Get
        End Property

        Default Public Property Item(ByVal col As Integer) As Object
            Get
                Return If(col < values.Count, values(col), Nothing)
            End Get
            Set(ByVal value As Object)
                While values.Count <= col : values.Add(Nothing) : End While
                values(col) = value
                grid.ShowCell(Index, col)
            End Set
        End Property
    End Class

    Public Class RowCollection
        Private ReadOnly grid As C1FlexGrid
        Friend ReadOnly list As New List(Of Row)
        Private _fixed As Integer = 1
        ''' <summary>
        ''' Stored but never applied to the DataGridView rows, which keep their own default height.
        ''' In C1FlexGrid, DefaultSize sets the default row height in pixels.
        ''' </summary>
        Public Property DefaultSize As Integer = 17

        Friend Sub New(ByVal grid As C1FlexGrid)
            Me.grid = grid
        End Sub

        Public Property Count As Integer
            Get
                Return list.Count
            End Get
            Set(ByVal value As Integer)
                While list.Count > value : RemoveAt(list.Count - 1) : End While
                While list.Count < value : Add() : End While
            End Set
        End Property

        Public Property Fixed As Integer
            Get
                Return _fixed
            End Get
            Set(ByVal value As Integer)
                _fixed = value
                While list.Count < value : Add() : End While
                grid.Restyle()
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Row
            Get
                Return list(index)
            End Get
        End Property

        Public Function Add() As Row
            Return Insert(list.Count)
        End Function

        Public Function Insert(ByVal index As Integer) As Row
            Dim r As New Row With {.grid = grid}
            r.Style.Font = grid.Font
            list.Insert(index, r)
            grid.ViewInsertRow(index)
            Return r
        End Function

        Public Sub RemoveAt(ByVal index As Integer)
            list.RemoveAt(index)
            grid.ViewRemoveRow(index)
        End Sub
    End Class

    Public Class Column
        Friend grid As C1FlexGrid
        Private _visible As Boolean = True
        Private _format As String
        Public Property DataType As Type
        Public Property Name As String

        Public ReadOnly Property Index As Integer
            Get
                Return grid.Cols.list.IndexOf(Me)
            End Get
        End Property

        ''' <summary>The column's heading, held in the last fixed row.</summary>
        Public Property Caption As String
            Get
                If grid.Rows.Fixed = 0 Then Return Name
                Return CStr(grid(grid.Rows.Fixed - 1, Index))
            End Get
            Set(ByVal value As String)
                If grid.Rows.Fixed > 0 Then grid(grid.Rows.Fixed - 1, Index) = value
            End Set
        End Property

        Public Property Format As String
            Get
                Return _format
            End Get
            Set(ByVal value As String)
                _format = value
                grid.ShowCol(Index)
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(ByVal value As Boolean)
                _visible = value
                grid.view.Columns(Index).Visible = value
            End Set
        End Property
    End Class

    Public Class ColumnCollection
        Private ReadOnly grid As C1FlexGrid
        Friend ReadOnly list As New List(Of Column)
        ''' <summary>
        ''' Stored only: the view neither freezes fixed columns nor styles them as headers. In
        ''' C1FlexGrid, fixed columns stay put while the grid scrolls and are shown as header cells.
        ''' </summary>
        Public Property Fixed As Integer

        Friend Sub New(ByVal grid As C1FlexGrid)
            Me.grid = grid
        End Sub

        Public Property Count As Integer
            Get
                Return list.Count
            End Get
            Set(ByVal value As Integer)
                While list.Count > value
                    list.RemoveAt(list.Count - 1)
                    grid.view.Columns.RemoveAt(list.Count)
                    For Each r As Row In grid.Rows.list
                        If r.values.Count > list.Count Then r.values.RemoveRange(list.Count, r.values.Count - list.Count)
                    Next
                End While
                While list.Count < value : Add() : End While
            End Set
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Column
            Get
                Return list(index)
            End Get
        End Property

        Public Function Add() As Column
            Dim c As New Column With {.grid = grid}
            list.Add(c)
            grid.ViewAddCol()
            Return c
        End Function
    End Class

    Public Class CellRange
        Private ReadOnly grid As C1FlexGrid
        Public ReadOnly Property r1 As Integer
        Public ReadOnly Property c1 As Integer
        Public ReadOnly Property r2 As Integer
        Public ReadOnly Property c2 As Integer

        Friend Sub New(ByVal grid As C1FlexGrid, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
            Me.grid = grid : Me.r1 = r1 : Me.c1 = c1 : Me.r2 = r2 : Me.c2 = c2
        End Sub

        ''' <summary>The top-left value; setting it writes every cell of the range.</summary>
        Public Property Data As Object
            Get
                Return grid(r1, c1)
            End Get
            Set(ByVal value As Object)
                For r As Integer = r1 To r2
                    For c As Integer = c1 To c2
                        grid(r, c) = value
                    Next
                Next
            End Set
        End Property
    End Class

    Public Class C1FlexGrid
        Inherits Control
        Implements ISupportInitialize

        Friend ReadOnly view As New DataGridView
        Private ReadOnly _rows As RowCollection
        Private ReadOnly _cols As ColumnCollection
        Private ReadOnly totalCols As New List(Of Integer)
        Private _allowEditing As Boolean = True
        Private showing As Boolean

        Public Property AllowMerging As AllowMergingEnum
        ''' <summary>
        ''' AllowDragging and AllowSorting are stored but never read. Every view column is
        ''' NotSortable and nothing lets the user drag columns, whatever these properties hold.
        ''' C1FlexGrid uses them to allow column dragging and sorting by clicking a header.
        ''' </summary>
        Public Property AllowDragging As AllowDraggingEnum
        Public Property AllowSorting As AllowSortingEnum
        Public ReadOnly Property Tree As New GridTree

        Public Event AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs)

        Public Sub New()
            _rows = New RowCollection(Me)
            _cols = New ColumnCollection(Me)
            With view
                .Dock = DockStyle.Fill
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .RowHeadersVisible = False
                .ColumnHeadersVisible = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .MultiSelect = False
            End With
            AddHandler view.CellEndEdit, AddressOf View_CellEndEdit
            AddHandler view.CellBeginEdit, AddressOf View_CellBeginEdit
            AddHandler view.CellPainting, AddressOf View_CellPainting
            Controls.Add(view)
            Size = New Size(240, 150)
        End Sub

        Public ReadOnly Property Rows As RowCollection
            Get
                Return _rows
            End Get
        End Property

        Public ReadOnly Property Cols As ColumnCollection
            Get
                Return _cols
            End Get
        End Property

        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Object
            Get
                Return _rows(row)(col)
            End Get
            Set(ByVal value As Object)
                _rows(row)(col) = value
            End Set
        End Property

        Public Property AllowEditing As Boolean
            Get
                Return _allowEditing
            End Get
            Set(ByVal value As Boolean)
                _allowEditing = value
                Restyle()
            End Set
        End Property

        ''' <summary>"count,fixed,..." as the designer writes it: sets the column count and fixed columns.</summary>
        Public WriteOnly Property ColumnInfo As String
            Set(ByVal value As String)
                Dim p() As String = value.Split(","c)
                _cols.Count = CInt(p(0))
                If p.Length > 1 Then _cols.Fixed = CInt(p(1))
            End Set
        End Property

        ''' <summary>The selected row, -1 when none.</summary>
        Public ReadOnly Property RowSel As Integer
            Get
                Return If(view.CurrentCell Is Nothing, -1, view.CurrentCell.RowIndex)
            End Get
        End Property

        Public Function GetCellRange(ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer) As CellRange
            Return New CellRange(Me, r1, c1, r2, c2)
        End Function

        Public Sub AutoSizeCols()
            view.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)
        End Sub

        ''' <summary>
        ''' Keeps one grand-total row just below the fixed rows and writes into it the sum of column col over
        ''' the data rows (and again the sums of the columns totalled before). Only AggregateEnum.Sum with no
        ''' grouping (-1) is supported.
        ''' </summary>
        Public Sub Subtotal(ByVal aggregate As AggregateEnum, ByVal groupOn As Integer, ByVal groupTo As Integer, ByVal col As Integer)
            ' Anything but a grand-total Sum throws here. C1FlexGrid's Subtotal also takes other
            ' aggregates and a group column, and inserts a subtotal row for each group.
            If aggregate <> AggregateEnum.Sum OrElse groupOn <> -1 Then Throw New NotSupportedException("Only a grand total is supported.")
            Dim total As Row = _rows.list.Find(Function(r) r.IsNode)
            If total Is Nothing Then
                total = _rows.Insert(_rows.Fixed)
                total.IsNode = True
                total.Style.Font = New Font(Font, FontStyle.Bold)
                total(0) = "Total"
                Restyle()
            End If
            If Not totalCols.Contains(col) Then totalCols.Add(col)
            For Each c As Integer In totalCols
                Dim sum As Decimal = 0
                For i As Integer = _rows.Fixed To _rows.Count - 1
                    Dim v As Object = _rows(i)(c)
                    If Not _rows(i).IsNode AndAlso v IsNot Nothing AndAlso Not TypeOf v Is DBNull AndAlso IsNumeric(v) Then sum += CDec(v)
                Next
                total(c) = sum
            Next
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ' ---- the view: a DataGridView mirroring Rows and Cols ----

        Friend Sub ViewAddCol()
            Dim c As New DataGridViewTextBoxColumn With {.SortMode = DataGridViewColumnSortMode.NotSortable, .ValueType = GetType(String)}
            view.Columns.Add(c)
            If view.Columns.Count = 1 Then
                ' rows wait for the first column
                While view.Rows.Count < _rows.Count : view.Rows.Add() : End While
                For i As Integer = 0 To _rows.Count - 1 : ShowRow(i) : Next
                Restyle()
            End If
        End Sub

        Friend Sub ViewInsertRow(ByVal index As Integer)
            If view.Columns.Count = 0 Then Return
            view.Rows.Insert(index, 1)
            ShowRow(index)
            ' Only an insert among the header rows moves the header styles.
            If index <= _rows.Fixed Then Restyle() Else Restyle(index)
        End Sub

        Friend Sub ViewRemoveRow(ByVal index As Integer)
            If index < view.Rows.Count Then view.Rows.RemoveAt(index)
        End Sub

        Friend Sub Restyle(Optional ByVal only As Integer = -1)
            For i As Integer = Math.Max(0, only) To If(only >= 0, only, view.Rows.Count - 1)
                Dim fixedRow As Boolean = i < _rows.Fixed
                Dim vr As DataGridViewRow = view.Rows(i)
                vr.ReadOnly = fixedRow OrElse _rows(i).IsNode OrElse Not _allowEditing
                vr.DefaultCellStyle.BackColor = If(fixedRow, SystemColors.Control, If(_rows(i).IsNode, SystemColors.Info, SystemColors.Window))
                If _rows(i).Style.Font IsNot Nothing AndAlso _rows(i).Style.Font IsNot Font Then vr.DefaultCellStyle.Font = _rows(i).Style.Font
                ' Only CenterCenter changes the alignment. GeneralCenter leaves the DataGridView
                ' default (middle left) for numbers as well as text, while C1FlexGrid's General
                ' alignments put text left and numbers right.
                If _rows(i).TextAlign = TextAlignEnum.CenterCenter Then vr.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
            Next
            If only >= 0 Then Return
            For i As Integer = 0 To view.Rows.Count - 1
                view.Rows(i).Frozen = i < _rows.Fixed
            Next
        End Sub

        Private Sub ShowRow(ByVal r As Integer)
            For c As Integer = 0 To _cols.Count - 1 : ShowCell(r, c) : Next
        End Sub

        Friend Sub ShowCol(ByVal c As Integer)
            For r As Integer = 0 To _rows.Count - 1 : ShowCell(r, c) : Next
        End Sub

        ''' <summary>Writes the formatted text of a cell into the view; in a merged fixed row, a run of equal
        ''' values shows its text once.</summary>
        Friend Sub ShowCell(ByVal r As Integer, ByVal c As Integer)
            If r < 0 OrElse r >= view.Rows.Count OrElse c >= view.Columns.Count Then Return
            showing = True
            view.Rows(r).Cells(c).Value = FormatCell(r, c)
            showing = False
            If c + 1 < view.Columns.Count AndAlso r < _rows.Fixed AndAlso _rows(r).AllowMerging Then ShowCell(r, c + 1)
        End Sub

        Private Function FormatCell(ByVal r As Integer, ByVal c As Integer) As String
            Dim v As Object = _rows(r)(c)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            If r < _rows.Fixed Then
                If _rows(r).AllowMerging AndAlso AllowMerging <> AllowMergingEnum.None AndAlso c > 0 AndAlso Equals(v, _rows(r)(c - 1)) Then Return ""
                Return v.ToString()
            End If
            Dim f As String = _cols(c).Format
            If Not String.IsNullOrEmpty(f) AndAlso TypeOf v Is IFormattable Then Return CType(v, IFormattable).ToString(f, Nothing)
            Return v.ToString()
        End Function

        ''' <summary>In a merged fixed row, a run of adjacent cells with the same value is drawn as one cell.</summary>
        Private Sub View_CellPainting(ByVal sender As Object, ByVal e As DataGridViewCellPaintingEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.RowIndex >= _rows.Fixed OrElse AllowMerging = AllowMergingEnum.None Then Return
            Dim r As Row = _rows(e.RowIndex)
            Dim v As Object = r(e.ColumnIndex)
            If Not r.AllowMerging OrElse v Is Nothing Then Return
            Dim a As Integer = e.ColumnIndex, b As Integer = e.ColumnIndex
            While a > 0 AndAlso Equals(r(a - 1), v) : a -= 1 : End While
            While b < _cols.Count - 1 AndAlso Equals(r(b + 1), v) : b += 1 : End While
            If a = b Then Return
            Dim rect As Rectangle = e.CellBounds
            For c As Integer = a To b
                If c <> e.ColumnIndex AndAlso view.Columns(c).Visible Then
                    Dim w As Integer = view.Columns(c).Width
                    If c < e.ColumnIndex Then rect.X -= w
                    rect.Width += w
                End If
            Next
            Dim g As Graphics = e.Graphics
            Dim clip As Region = g.Clip
            g.SetClip(e.CellBounds)
            Using br As New SolidBrush(e.CellStyle.BackColor) : g.FillRectangle(br, rect) : End Using
            g.DrawRectangle(SystemPens.ControlDark, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
            TextRenderer.DrawText(g, v.ToString(), e.CellStyle.Font, rect, e.CellStyle.ForeColor, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
            g.Clip = clip
            e.Handled = True
        End Sub

        Private Sub View_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs)
            If Not _allowEditing OrElse e.RowIndex < _rows.Fixed OrElse _rows(e.RowIndex).IsNode Then e.Cancel = True
        End Sub

        ''' <summary>Takes the typed text back into the cell value (as the column's DataType; a "%" format
        ''' reads the text in percent), shows it formatted and raises AfterEdit.</summary>
        Private Sub View_CellEndEdit(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If showing Then Return
            Dim text As String = CStr(If(view.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, "")).Trim()
            Dim col As Column = _cols(e.ColumnIndex)
            Dim value As Object = text
            Try
                If text = "" Then
                    value = Nothing
                ElseIf col.DataType IsNot Nothing AndAlso col.DataType IsNot GetType(String) Then
                    If col.DataType Is GetType(DateTime) Then
                        value = DateTime.Parse(text)
                    Else
                        Dim pct As Boolean = If(col.Format, "").Contains("%")
                        Dim n As Decimal = Decimal.Parse(text.Replace("%", "").Replace(" ", "").Replace(ChrW(160), "").Replace(ChrW(8239), ""))
                        If pct Then n /= 100
                        value = Convert.ChangeType(n, col.DataType)
                    End If
                End If
            Catch ex As FormatException
                ShowCell(e.RowIndex, e.ColumnIndex)
                Return
            End Try
            Me(e.RowIndex, e.ColumnIndex) = value
            RaiseEvent AfterEdit(Me, New RowColEventArgs(e.RowIndex, e.ColumnIndex))
        End Sub
    End Class

End Namespace
