' Stand-in for the maker's framework (Syvoza.slBaseGrid): frmBaseRech, the base of the search forms.
' Printing: btPrint writes the report (header, header table, grid) as a text file - the printer
' stand-in - into the folder named by the environment variable SYVOZA_PRINT_DIR (default: the temp
' folder), as <form name>_<yyyyMMdd_HHmmss_fff>.txt; LastPrintFile holds its path.
Imports System.IO
Imports C1.Win.C1FlexGrid
Imports Syvoza.slCommun

Namespace Syvoza.slBaseGrid

    ''' <summary>Search form: store selector, search button, result grid built from colList, print and
    ''' close buttons, status bar with progress. Derived forms override FillGrid.</summary>
    Public Class frmBaseRech
        Inherits Form

        Protected WithEvents szDialog As C1.Win.C1Sizer.C1Sizer
        Protected WithEvents elemSel As ucElemSelector
        Protected WithEvents lblNoResult As Label
        Protected WithEvents btSearch As Button
        Protected WithEvents gbResult As GroupBox
        Protected WithEvents fgResult As C1FlexGrid
        Protected WithEvents btPrint As Button
        Protected WithEvents btClose As Button
        Protected WithEvents C1StatusBar1 As C1.Win.C1Ribbon.C1StatusBar
        Private ReadOnly lblStatus As New ToolStripStatusLabel With {.Name = "lblStatus", .Spring = True, .TextAlign = ContentAlignment.MiddleLeft}
        Private ReadOnly pbSearch As New ToolStripProgressBar With {.Name = "pbSearch", .Maximum = 100, .Visible = False}

        ''' <summary>The result columns, in grid column order (column i of the grid is colList(i)).</summary>
        Protected colList() As cGridColDesc = {}
        ''' <summary>A total row (sums of the numeric columns) is kept above the results.</summary>
        Protected hasTotalRow As Boolean = True
        Protected fgAllowEdit As Boolean = True
        ''' <summary>Label / value lines printed under the report title (PrepareHeaders).</summary>
        Protected ReadOnly headerTable As New List(Of String())
        Private initDone As Boolean

        ''' <summary>Search once when the form opens.</summary>
        Public Property AutoSearch As Boolean
        ''' <summary>Access level the form needs (every station user holds Read).</summary>
        Public Property RequiredAccess As UserAccess = UserAccess.Read
        Public Property LastPrintFile As String

        Public Sub New()
            szDialog = New C1.Win.C1Sizer.C1Sizer With {.Name = "szDialog", .Dock = DockStyle.Fill, .Size = New Size(652, 426)}
            elemSel = New ucElemSelector With {.Name = "elemSel", .Location = New Point(12, 10), .TabIndex = 0}
            lblNoResult = New Label With {.Name = "lblNoResult", .Text = "Aucun résultat", .ForeColor = Color.Red, .Visible = False, .TabIndex = 2}
            btSearch = New Button With {.Name = "btSearch", .Text = "&Rechercher", .TabIndex = 1}
            gbResult = New GroupBox With {.Name = "gbResult", .Text = "Résultats", .TabIndex = 3}
            fgResult = New C1FlexGrid With {.Name = "fgResult", .Dock = DockStyle.Fill}
            btPrint = New Button With {.Name = "btPrint", .Text = "&Imprimer", .TabIndex = 4}
            btClose = New Button With {.Name = "btClose", .Text = "&Fermer", .TabIndex = 5}
            C1StatusBar1 = New C1.Win.C1Ribbon.C1StatusBar With {.Name = "C1StatusBar1", .Dock = DockStyle.Bottom}
            C1StatusBar1.Items.Add(lblStatus) : C1StatusBar1.Items.Add(pbSearch)
            gbResult.Controls.Add(fgResult)
            szDialog.Controls.AddRange(New Control() {elemSel, lblNoResult, btSearch, gbResult, btPrint, btClose})
            Controls.Add(szDialog)
            Controls.Add(C1StatusBar1)
            ClientSize = New Size(652, 448)
            StartPosition = FormStartPosition.CenterScreen
            ShowInTaskbar = False
            CancelButton = btClose
        End Sub

        ''' <summary>Reads the user's store choice and prepares the grid (once).</summary>
        Private Sub EnsureInit()
            If initDone Then Return
            initDone = True
            InitializeDialog()
            PrepareGrid()
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            EnsureInit()
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub OnShown(e As EventArgs)
            If AutoSearch Then ProcessStartSearch()
            MyBase.OnShown(e)
        End Sub

        ''' <summary>Initializes the dialog with database values: the stores of elemSel.</summary>
        Protected Overridable Sub InitializeDialog()
            elemSel.LoadSelection()
        End Sub

        ''' <summary>Builds the grid columns from colList: caption, type, format, visibility.</summary>
        Protected Overridable Sub PrepareGrid()
            fgResult.Cols.Fixed = 0
            fgResult.Rows.Fixed = 1
            fgResult.Rows.Count = 1
            fgResult.Cols.Count = colList.Length
            For i As Integer = 0 To colList.Length - 1
                Dim c As Column = fgResult.Cols(i)
                c.Caption = colList(i).Caption
                c.Name = colList(i).Caption
                c.DataType = colList(i).DataType
                c.Format = colList(i).Format
                c.Visible = colList(i).Visible
            Next
            fgResult.AllowEditing = fgAllowEdit
        End Sub

        ''' <summary>Runs before each search: stores the store choice for the user (filterMag).</summary>
        Protected Overridable Function PreProcessSearch() As Boolean
            elemSel.StoreSelection()
            Return True
        End Function

        ''' <summary>Fills fgResult; returns the number of rows found.</summary>
        Protected Overridable Function FillGrid() As Integer
            Return 0
        End Function

        ''' <summary>Runs a search: PreProcessSearch, FillGrid, total row, "no result" label.</summary>
        Public Sub ProcessStartSearch()
            EnsureInit()
            If Not PreProcessSearch() Then Return
            Dim n As Integer = FillGrid()
            If hasTotalRow AndAlso n > 0 Then AddTotalRow()
            lblNoResult.Visible = (n = 0)
            pbSearch.Visible = False
            Cursor = Cursors.Default
            lblStatus.Text = If(n = 0, "Aucun résultat", n & " ligne(s)")
        End Sub

        Private Sub AddTotalRow()
            For i As Integer = 0 To colList.Length - 1
                If colList(i).IsSummed Then fgResult.Subtotal(AggregateEnum.Sum, -1, -1, i)
            Next
            Dim label As Integer = Array.FindIndex(colList, Function(c) c.Visible)
            If label > 0 AndAlso fgResult.Rows.Count > fgResult.Rows.Fixed AndAlso fgResult.Rows(fgResult.Rows.Fixed).IsNode Then
                fgResult(fgResult.Rows.Fixed, label) = "Total"
            End If
        End Sub

        ''' <summary>Empties the result rows and shows the search in progress.</summary>
        Protected Sub BeginDatabaseSearch()
            Cursor = Cursors.WaitCursor
            fgResult.Rows.Count = fgResult.Rows.Fixed
            lblNoResult.Visible = False
            lblStatus.Text = "Recherche en cours..."
            pbSearch.Value = 0
            pbSearch.Visible = True
        End Sub

        Protected Sub EndDatabaseSearch()
            Cursor = Cursors.Default
            lblStatus.Text = ""
        End Sub

        ''' <summary>Shows the progress of the grid fill (fraction from 0 to 1).</summary>
        Protected Sub StepProgressBar(fraction As Double)
            pbSearch.Visible = True
            pbSearch.Value = CInt(Math.Max(0, Math.Min(1, fraction)) * 100)
        End Sub

        Public Sub SetIcon(image As Image)
            Dim bmp = TryCast(image, Bitmap)
            If bmp Is Nothing Then Return
            Try
                Icon = System.Drawing.Icon.FromHandle(bmp.GetHicon())
            Catch ex As Exception
                ' no icon conversion on this platform: the form keeps its icon
            End Try
        End Sub

        ''' <summary>The report title.</summary>
        Protected Overridable Function GetTextReportHeader() As String
            Return Text
        End Function

        ''' <summary>Fills headerTable; by default the stores and the print date.</summary>
        Protected Overridable Sub PrepareHeaders()
            SetDefaultHeaderTable(Nothing)
        End Sub

        ''' <summary>Header lines: the period of dates (when given), the stores, the print date.</summary>
        Protected Sub SetDefaultHeaderTable(dates As ucDateRange)
            headerTable.Clear()
            If dates IsNot Nothing Then headerTable.Add({"Période", dates.ToString()})
            headerTable.Add({"Magasins", elemSel.SelectionText})
            headerTable.Add({"Imprimé le", Now.ToString("dd/MM/yyyy HH:mm")})
        End Sub

        Private Function CellText(r As Integer, c As Integer) As String
            Dim v As Object = fgResult(r, c)
            If v Is Nothing OrElse TypeOf v Is DBNull Then Return ""
            Dim f As String = fgResult.Cols(c).Format
            If r >= fgResult.Rows.Fixed AndAlso Not String.IsNullOrEmpty(f) AndAlso TypeOf v Is IFormattable Then Return CType(v, IFormattable).ToString(f, Nothing)
            Return v.ToString()
        End Function

        ''' <summary>Prints the report (title, header table, visible grid columns) to the printer
        ''' stand-in; returns the file written.</summary>
        Public Function PrintReport() As String
            headerTable.Clear()
            PrepareHeaders()
            Dim cols = Enumerable.Range(0, fgResult.Cols.Count).Where(Function(c) fgResult.Cols(c).Visible).ToList()
            Dim first As Integer = Math.Max(0, fgResult.Rows.Fixed - 1)
            Dim cells = (From r In Enumerable.Range(first, fgResult.Rows.Count - first)
                         Select cols.Select(Function(c) CellText(r, c)).ToArray()).ToList()
            Dim widths = cols.Select(Function(c, i) cells.Max(Function(l) l(i).Length)).ToArray()
            Dim sb As New System.Text.StringBuilder
            Dim title As String = GetTextReportHeader()
            sb.AppendLine(title).AppendLine(New String("="c, title.Length))
            For Each h In headerTable
                sb.AppendLine(h(0) & " : " & h(1))
            Next
            sb.AppendLine()
            For Each l In cells
                Dim parts = l.Select(Function(t, i) If(colList.Length > cols(i) AndAlso colList(cols(i)).DataType IsNot Nothing AndAlso
                    colList(cols(i)).DataType IsNot GetType(String), t.PadLeft(widths(i)), t.PadRight(widths(i))))
                sb.AppendLine(String.Join("  ", parts).TrimEnd())
            Next
            Dim dir As String = If(Environment.GetEnvironmentVariable("SYVOZA_PRINT_DIR"), Path.GetTempPath())
            Directory.CreateDirectory(dir)
            LastPrintFile = Path.Combine(dir, String.Format("{0}_{1:yyyyMMdd_HHmmss_fff}.txt", Name, Now))
            File.WriteAllText(LastPrintFile, sb.ToString(), System.Text.Encoding.UTF8)
            lblStatus.Text = "Imprimé : " & LastPrintFile
            Return LastPrintFile
        End Function

        Private Sub btSearch_Click(sender As Object, e As EventArgs) Handles btSearch.Click
            ProcessStartSearch()
        End Sub

        Private Sub btPrint_Click(sender As Object, e As EventArgs) Handles btPrint.Click
            PrintReport()
        End Sub

        Private Sub btClose_Click(sender As Object, e As EventArgs) Handles btClose.Click
            Close()
        End Sub
    End Class

End Namespace
