' Shows, adds and deletes today's missed sales for the current store in a grid dialog. FillGrid
' reloads the dataset, and the BeforeFill handler restricts that load to this store and today's
' date. Each add or delete saves through DSVenteManquee.Update and then calls ProcessStartSearch
' to reload the grid.
Imports Syvoza.slBase.defs
Imports Syvoza.slCommun

Public Class frmCaisseMissedSales

    ''' <summary>
    ''' Grid column indices; they must follow the order of myColList.
    ''' </summary>
    Private Enum coldef
        id = 0
        idArt = 1
        heure = 2
    End Enum

    Private myColList() As cGridColDesc = { _
        New cGridColDesc("id", cGridColDesc.gridColType.Key, 1), _
        New cGridColDesc("code", GetType(System.Int64)), _
        New cGridColDesc("heure", cGridColDesc.gridColType.Date) _
    }

    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid

        hasTotalRow = False
        colList = myColList

        ' Cash-register stations may select only one line at a time.
        If MyPoste.IsCaisse Then
            elemSel.SingleSelection = True
        End If

    End Sub

    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()

        Me.SetIcon(My.Resources.CaisseArtManques_16)

    End Sub

    Protected Overrides Function FillGrid() As Integer

        Me.BeginDatabaseSearch()

        DSVenteManquee.Clear()
        DSVenteManquee.Fill()

        Me.EndDatabaseSearch()

        Dim row As C1.Data.C1DataRow
        For i As Integer = 0 To dvMissedSale.Count - 1
            ' Progress is a fraction below 1, e.g. row 5 of 10 gives 0.5; an empty view skips the
            ' loop, so there is no division by zero.
            Me.StepProgressBar(i / dvMissedSale.Count)
            row = dvMissedSale(i)
            Dim line As C1.Win.C1FlexGrid.Row = fgResult.Rows.Add
            line(coldef.id) = row("id")
            line(coldef.idArt) = row("idArt")
            ' Only the time is shown because the fill is limited to one day.
            line(coldef.heure) = CType(row("date"), DateTime).ToShortTimeString
        Next

        Return dvMissedSale.Count
    End Function

    Private Sub btAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btAdd.Click

        Dim strCode As String

        strCode = Syvoza.slTools.cTools.GetInput("Entrez le code de l'article manqué", 13)

        Try

            ' Rejects non-integer input and zero before any lookup; a conversion overflow lands in
            ' the Catch below.
            If Not Syvoza.slTools.cTools.IsInteger(strCode) OrElse CType(strCode, Long) = 0 Then
                Syvoza.slTools.SyvozaMessage.Show("Code invalide", "Erreur")
                Exit Sub
            End If

            Dim artCode As Long = Syvoza.slStock.Utils.CheckCode(strCode, True)
            ' Only a positive result from CheckCode adds a row; otherwise nothing is saved.
            If artCode > 0 Then

                Dim row As C1.Data.C1DataRow = dvMissedSale.AddNew()
                row("idArt") = artCode
                row("idmag") = MyPoste.IdMag
                row("date") = Now
                row.EndEdit()

                DSVenteManquee.Update()
                ProcessStartSearch()
            End If

        Catch ex As Exception
            Syvoza.slTools.SyvozaMessage.Show("Format de code invalide", ex.ToString, "Erreur")
        End Try

    End Sub

    Private Sub btDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btDelete.Click
        ' A RowSel before the fixed rows means a header or no data row is selected.
        If fgResult.RowSel < fgResult.Rows.Fixed Then
            Exit Sub
        End If

        ' The hidden key column identifies the dataset row to delete.
        Dim id As Integer = fgResult(fgResult.RowSel, coldef.id)
        dvMissedSale.Delete(dvMissedSale.Find(id))

        DSVenteManquee.Update()
        ProcessStartSearch()
    End Sub

    Private Sub DSVenteManquee_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) _
    Handles DSVenteManquee.BeforeFill

        ' Two conditions: this store only, and dates from today's midnight up to but excluding
        ' tomorrow's, read as day/month/year by style 103.
        e.Filter.Add(New C1.Data.FilterCondition(DSVenteManquee, dvMissedSale.TableName, "idMag = " & MyPoste.IdMag))

        e.Filter.Add(New C1.Data.FilterCondition(DSVenteManquee, dvMissedSale.TableName, _
                     String.Format("date >= CONVERT(DATETIME, '{0}', 103) AND date < CONVERT(DATETIME, '{1}', 103)", Now.ToShortDateString, Now.AddDays(1).ToShortDateString)))
    End Sub

End Class
