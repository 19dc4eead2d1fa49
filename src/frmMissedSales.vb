' Builds a report of missed sales: one grid row per record read from the DSVenteManquee data set,
' with columns described by myColList and addressed through the coldef enum. The constructor swaps
' in a quick or full product filter control according to the workstation setting, then hands the
' column list to the base class. Before each fill, the BeforeFill handler adds the product
' filter's condition to the query. FillGrid then copies each returned row into fgResult and
' returns how many rows it added.
Imports Syvoza
Imports Syvoza.slCommun
Imports Syvoza.slStVt
Imports Syvoza.slBase

Public Class frmMissedSales

    ''' <summary>
    ''' Each value is both an index into myColList and a grid column index, so its order must match
    ''' the array; lastCol equals the column count, 11.
    ''' </summary>
    Private Enum coldef
        idArt
        fourn
        cat
        scat
        model
        couleur
        taille
        longueur
        qtt
        pa
        pv
        lastCol
    End Enum

    Private myColList() As cGridColDesc = {New cGridColDesc("Numéro", GetType(Long)), _
                                           New cGridColDesc("Fournisseur", cGridColDesc.gridColType.sortString), _
                                           New cGridColDesc("Catégorie", cGridColDesc.gridColType.sortString), _
                                           New cGridColDesc("Sous catégorie", cGridColDesc.gridColType.sortString), _
                                           New cGridColDesc("Modèle", cGridColDesc.gridColType.sortString), _
                                           New cGridColDesc("Couleur", cGridColDesc.gridColType.sortString), _
                                           New cGridColDesc("Taille", cGridColDesc.gridColType.sortString), _
                                           New cGridColDesc("Longueur", cGridColDesc.gridColType.sortString), _
                                           New cGridColDesc("Qtt", cGridColDesc.gridColType.sortDble, 2), _
                                           New cGridColDesc("P.A.", cGridColDesc.gridColType.totalPrice, 2), _
                                           New cGridColDesc("P.V.", cGridColDesc.gridColType.totalPrice, 2)}

    Public Sub New()

        InitializeComponent()

        If Not DesignMode Then
            ' The designer's filter control is taken out and a replacement is built from it. The
            ' replacement must then be added to szDialog, or no filter would appear on the form.
            Me.szDialog.Controls.Remove(UcProdFilter1)
            If slBase.defs.MyPoste.LoadSimpleProductFilter Then
                UcProdFilter1 = New ucProdFilterQuick(UcProdFilter1)
            Else
                UcProdFilter1 = New ucProdFilter(UcProdFilter1)
            End If
            Me.szDialog.Controls.Add(UcProdFilter1)
        End If


        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid

        ' The base class reads colList, so it is assigned here before PrepareGrid indexes it by
        ' coldef.
        MyBase.colList = Me.myColList
        MyBase.RequiredAccess = UserAccess.Read

    End Sub

    Public Shadows Function ShowDialog() As System.Windows.Forms.DialogResult
        Me.SetIcon(My.Resources.CaisseArtManques_16)
        Return MyBase.ShowDialog
    End Function

    Protected Overrides Sub PrepareGrid()

        ' Visibility is set before MyBase.PrepareGrid so the base builds the grid with these
        ' options already applied.
        colList(coldef.fourn).Visible = slCommun.Utils.CanShowFourn
        colList(coldef.longueur).Visible = slCommun.defs.gGlobalOptions.UseLongueur

        MyBase.PrepareGrid()

        fgResult.AutoSizeCols()

    End Sub


    Protected Overrides Function FillGrid() As Integer

        ' The date selection is stored before the fill. DSVenteManquee.Fill raises BeforeFill,
        ' which adds the product filter.
        ucDateSel.Store()

        BeginDatabaseSearch()

        ' Clearing first stops rows from an earlier search from staying in the view.
        DSVenteManquee.Clear()
        DSVenteManquee.Fill(dvMissedSale.TableViewName)

        EndDatabaseSearch()

        ' With no records, 0 is returned and no rows are added.
        If dvMissedSale.Count = 0 Then
            Return 0
        End If

        Dim r As C1.Data.C1DataRow
        Dim myRow As C1.Win.C1FlexGrid.Row
        Dim i, Qtt As Integer
        For i = 0 To dvMissedSale.Count - 1
            ' Integer "/" yields a Double, so with 4 rows the steps are 0, 0.25, 0.5 and 0.75.
            StepProgressBar(i / dvMissedSale.Count)
            r = dvMissedSale(i)
            myRow = fgResult.Rows.Add
            Qtt = CInt(r("qtt"))
            With myRow
                .Item(coldef.idArt) = r("idArt")
                .Item(coldef.fourn) = r("fourn")
                .Item(coldef.model) = r("nomMod")
                .Item(coldef.cat) = r("cat")
                .Item(coldef.scat) = r("SCat")
                .Item(coldef.qtt) = Qtt
                .Item(coldef.couleur) = r("couleur")
                .Item(coldef.taille) = r("taille")
                .Item(coldef.longueur) = r("longueur")
                ' Prices are converted to Double to suit the numeric price columns.
                .Item(coldef.pa) = CDbl(r("pa"))
                .Item(coldef.pv) = CDbl(r("pv"))

            End With
        Next

        ' The row count is returned because one grid row was added for each view row.
        Return dvMissedSale.Count

    End Function

    Protected Overloads Overrides Function GetTextReportHeader() As String
        Return String.Format("Ventes manquées")
    End Function

    Protected Overrides Sub PrepareHeaders()
        MyBase.SetDefaultHeaderTable(Me.ucDateSel)
    End Sub


    Private Sub DSVenteManquee_BeforeFill(ByVal sender As Object, ByVal e As C1.Data.FillEventArgs) Handles DSVenteManquee.BeforeFill
        Dim sFilter As String = UcProdFilter1.Filter
        ' A non-zero Length counts as True, so an empty filter adds no condition and the fill is
        ' not limited by product.
        If sFilter.Length Then
            e.Filter.Add(New C1.Data.FilterCondition(Me.DSVenteManquee, dvMissedSale.TableViewName, sFilter))
        End If


    End Sub

End Class
