' Shows and edits a store's monthly objectives (as percentages) and margins, either per category
' or per supplier depending on TypeObj, over NumberOfMonth months starting at FirstMonth. The
' caller sets the public properties before the form loads. Load builds two columns per month and
' one line per id from CategList or FournList, recording each id's row in gridLines, then fills
' each month from the matching table. OK rewrites every month from the grid through SaveMonth,
' which relies on the same gridLines map and column layout.
Imports Syvoza.slBase
Imports Syvoza.slConnect
Imports Syvoza.slTools
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel
Imports System.Linq
Imports extZalriNo.JALVELIX

Public Class frmGPSObj

    Public Property IdMag As Integer
    Public Property FirstMonth As Date
    Public Enum ExistingTypeObj
        Categ
        Fourn
    End Enum
    Public Property TypeObj As ExistingTypeObj
    ''' <summary>
    ''' Maps supplier id to the name shown in column 0; lines appear in the dictionary's enumeration
    ''' order.
    ''' </summary>
    Public Property FournList As Dictionary(Of Integer, String)
    ''' <summary>
    ''' Only the keys are read here; category names come from the Categories table.
    ''' </summary>
    Public Property CategList As Dictionary(Of Integer, Integer)
    Public Property NumberOfMonth As Integer
    ''' <summary>
    ''' Maps each category or supplier id to its grid row; it is filled during Load and read by the
    ''' fill methods and SaveMonth, so these depend on Load having run.
    ''' </summary>
    Private gridLines As New Dictionary(Of Integer, Integer)

    Private Sub frmGPSObj_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Using dc As New dcGPSDataContext(Syvoza.slConnect.defs.gTxMgr.cx)
            ' First throws if no store has IdMag, and this call sits outside the Try below.
            lblMag.Text = (From m In dc.FournMags Where m.id = Me.IdMag).First.raison_sociale
        End Using
        If Me.TypeObj = ExistingTypeObj.Categ Then
            Me.Text = "Objectifs GPS par catégories"
        Else
            Me.Text = "Objectifs GPS par fournisseurs"
        End If
        'Initialisation des colonnes
        For m As Integer = 1 To Me.NumberOfMonth
            ' Each call appends an objective and margin pair after the name column 0 and id column
            ' 1, so month m lands in columns 2m and 2m+1 (month 3 uses columns 6 and 7).
            AddCols()
        Next m

        fgObj.AllowMerging = AllowMergingEnum.FixedOnly
        ' With two fixed rows, the new row 0 holds the merged month titles while row 1 keeps the
        ' column captions.
        Dim merge = fgObj.Rows.Insert(0)
        fgObj.Rows.Fixed = 2
        merge.AllowMerging = True
        merge.TextAlign = TextAlignEnum.CenterCenter
        merge.Style.Font = New Font(merge.Style.Font, FontStyle.Bold)

        For m As Integer = 1 To Me.NumberOfMonth
            MergeCols(m)
        Next m
        Try
            If Me.TypeObj = ExistingTypeObj.Categ Then
                fgObj(0, 0) = "Catégories"
                'Initialisation des lignes : Catégories
                Using dc As New dcGPSDataContext(Syvoza.slConnect.defs.gTxMgr.cx)
                    Dim dCateg As Dictionary(Of Integer, String) = (From c In dc.Categories Select c).ToDictionary(Function(x) x.id, Function(x) x.nom)
                    For Each i As Integer In Me.CategList.Keys
                        merge = fgObj.Rows.Add
                        ' dCateg(i) throws if a CategList key has no Categories row; the Catch
                        ' reports it and leaves the grid partly filled.
                        merge(0) = dCateg(i)
                        merge(1) = i
                        ' Stores one past the row's current index; every later read and write for
                        ' this id goes through this value.
                        gridLines.Add(i, merge.Index + 1)
                    Next
                End Using
                For m As Integer = 1 To Me.NumberOfMonth
                    FillCategMonth(m)
                Next m
            Else 'Fournisseurs
                fgObj(0, 0) = "Fournisseurs"
                'Initialisation des lignes : Fournisseurs
                For Each kvp As KeyValuePair(Of Integer, String) In Me.FournList
                    merge = fgObj.Rows.Add
                    merge(0) = kvp.Value
                    merge(1) = kvp.Key
                    gridLines.Add(kvp.Key, merge.Index + 1)
                Next
                For m As Integer = 1 To Me.NumberOfMonth
                    FillFournMonth(m)
                Next m
            End If
        Catch ex As Exception
            SyvozaMessage.Show("Une erreur s'est produite au chargement des données d'objectif.", ex.ToString, Me.Text)
        End Try


        ' The id stays in the hidden column, but saving takes ids from gridLines, not from this
        ' column.
        fgObj.Cols(1).Visible = False
        fgObj.AutoSizeCols()
    End Sub

    Private Sub AddCols()

        Dim c As Column = fgObj.Cols.Add()
        c.Caption = "Objectif"
        c.DataType = GetType(Decimal)
        c.Format = "#,##0.00 %"
        c = fgObj.Cols.Add
        c.Caption = "Marge"
        c.DataType = GetType(Decimal)
        c.Format = "#,##0.00"
    End Sub

    Private Sub MergeCols(ByVal numMois As Integer)
        Dim range As CellRange = fgObj.GetCellRange(0, numMois * 2, 0, numMois * 2 + 1)
        ' Setting Data on the range writes the same title into both cells, which then merge
        ' because row 0 allows merging; the month name follows the current culture.
        range.Data = Me.FirstMonth.AddMonths(numMois - 1).ToString("MMMM yyyy")
    End Sub

    Private Sub FillCategMonth(ByVal numMois As Integer)
        ' Gives the two-digit month followed by the four-digit year, the same string SaveMonth
        ' writes into mois.
        Dim strMois As String = Me.FirstMonth.AddMonths(numMois - 1).ToString("MMyyyy")
        Dim colObj As Integer = numMois * 2
        Dim colMarge As Integer = numMois * 2 + 1

        ' Sums the objective column only; the total is recomputed once the month's values are
        ' written.
        fgObj.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, colObj)

        Using dc As New dcGPSDataContext(Syvoza.slConnect.defs.gTxMgr.cx)
            Dim objs = From o In dc.BRARERA_GPSCategs Where o.idMag = Me.IdMag And o.mois = strMois Select o.idCat, o.obj, o.marge

            ' Stored objectives are whole percentages, so 12.5 in the table shows as 12.50 % once
            ' divided by 100.
            For Each o In objs
                ' Rows for categories that are not in CategList are skipped.
                If gridLines.ContainsKey(o.idCat) Then
                    ' pour avoir l'objectif en %
                    fgObj(gridLines(o.idCat), colObj) = o.obj / 100
                    fgObj(gridLines(o.idCat), colMarge) = o.marge
                End If
            Next
        End Using

        fgObj.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, colObj)
    End Sub

    Private Sub FillFournMonth(ByVal numMois As Integer)
        Dim strMois As String = Me.FirstMonth.AddMonths(numMois - 1).ToString("MMyyyy")
        Dim colObj As Integer = numMois * 2
        Dim colMarge As Integer = numMois * 2 + 1
        ' Same steps as FillCategMonth, read from the supplier table; suppliers missing from
        ' FournList are skipped.
        fgObj.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, colObj)
        Using dc As New dcGPSDataContext(Syvoza.slConnect.defs.gTxMgr.cx)
            Dim objs = From o In dc.BRARERA_GPSFourns Where o.idMag = Me.IdMag And o.mois = strMois Select o.idFourn, o.obj, o.marge
            For Each o In objs
                If gridLines.ContainsKey(o.idFourn) Then
                    fgObj(gridLines(o.idFourn), colObj) = o.obj / 100
                    fgObj(gridLines(o.idFourn), colMarge) = o.marge
                End If
            Next
        End Using
        fgObj.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, colObj)
    End Sub


    Private Sub SaveCategMonth(ByVal numMois As Integer)
        SaveMonth("BRARERA_GPSCateg", "idCat", numMois)
    End Sub

    Private Sub SaveFournMonth(ByVal numMois As Integer)
        SaveMonth("BRARERA_GPSFourn", "idFourn", numMois)
    End Sub

    ''' <summary>
    ''' Replaces the store's objectives of the month by each line's objective (back from percent)
    ''' and margin.
    ''' </summary>
    Private Sub SaveMonth(ByVal table As String, ByVal idColumn As String, ByVal numMois As Integer)
        ' Must match the key format used when filling, or the delete and inserts target another
        ' month.
        Dim strMois As String = Me.FirstMonth.AddMonths(numMois - 1).ToString("MMyyyy")
        ' Deletes every row for this store and month, including ids not shown in the grid, before
        ' inserting one row per grid line; both steps run on the shared connection with no
        ' transaction opened here.
        Using cmd As New SqlClient.SqlCommand("DELETE FROM " & table & " WHERE idMag = @idMag AND mois = @mois", Syvoza.slConnect.defs.gTxMgr.cx)
            cmd.Parameters.AddWithValue("@idMag", Me.IdMag)
            cmd.Parameters.AddWithValue("@mois", strMois)
            cmd.ExecuteNonQuery()
        End Using
        For Each kvp As KeyValuePair(Of Integer, Integer) In gridLines
            Dim obj As Object = fgObj(kvp.Value, numMois * 2)
            Dim marge As Object = fgObj(kvp.Value, numMois * 2 + 1)
            Using cmd As New SqlClient.SqlCommand("INSERT INTO " & table & " (idMag, mois, " & idColumn & ", obj, marge) VALUES (@idMag, @mois, @id, @obj, @marge)", Syvoza.slConnect.defs.gTxMgr.cx)
                cmd.Parameters.AddWithValue("@idMag", Me.IdMag)
                cmd.Parameters.AddWithValue("@mois", strMois)
                cmd.Parameters.AddWithValue("@id", kvp.Key)
                ' Multiplies back to a percentage (0.125 becomes 12.5); empty or non-numeric cells
                ' are stored as NULL rather than zero.
                cmd.Parameters.AddWithValue("@obj", If(IsNumeric(obj), CDec(obj) * 100, DBNull.Value))
                cmd.Parameters.AddWithValue("@marge", If(IsNumeric(marge), CDec(marge), DBNull.Value))
                cmd.ExecuteNonQuery()
            End Using
        Next
    End Sub

    Private Sub btOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btOK.Click
        ' Months are saved in order; an exception stops the loop with earlier months already
        ' rewritten and DialogResult left unset.
        For m As Integer = 1 To Me.NumberOfMonth
            If Me.TypeObj = ExistingTypeObj.Categ Then
                SaveCategMonth(m)
            Else
                SaveFournMonth(m)
            End If
        Next m
        ' Setting DialogResult closes a modally shown form and returns OK to the caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub fgObj_AfterEdit(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.RowColEventArgs) Handles fgObj.AfterEdit
        ' Objective columns are the even ones from 2 upward, so only they refresh the total;
        ' margin edits do not.
        If e.Col Mod 2 = 0 Then
            fgObj.Subtotal(C1.Win.C1FlexGrid.AggregateEnum.Sum, -1, -1, e.Col)
        End If
    End Sub
End Class
