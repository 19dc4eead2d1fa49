' Builds two Excel workbooks of sales figures, one laid out by category and one by supplier, each
' from a template copied under a timestamped name. StartAnalyse drives the run: SetupAnalyse asks
' for the periods and criteria and for two store selections, then the templates are copied and
' loaded, titled, filled step by step and saved. The steps share state through module fields: the
' config, the two books, the chain store ids and the selected store view. The row and column
' constants fix where each figure lands, so they must match the templates' layout.
Imports System.Data.SqlClient
Imports Syvoza.slConnect.defs
Imports Syvoza.slTools
Imports Syvoza.slCommun.defs

Partial Public Module Analyse

    Public cfg As New cZalrinoConfig()
    Public configFile As String = Application.StartupPath + "\ExtZalrino.config.xml"
    Dim myCategBook As New C1.C1Excel.C1XLBook()
    Dim myFournBook As New C1.C1Excel.C1XLBook()
    ''' <summary>
    ''' Ids of the stores picked as the chain, rebuilt on each SetupAnalyse; InitVentesReseauCateg
    ''' keeps only sales whose store id is in this list.
    ''' </summary>
    Dim chaineMagList As New List(Of Integer)
    ''' <summary>
    ''' Stores picked in SetupAnalyse's second selection.
    ''' </summary>
    Dim dvMag As C1.Data.C1DataView

    ''' <summary>
    ''' Zero-based column indexes on the template sheets; each amount column sits two columns right
    ''' of its volume column (1/3, 6/8, 10/12, 14/16).
    ''' </summary>
    Const cst_Col_StockVol As Int32 = 1
    Const cst_Col_StockMontant As Int32 = 3

    Const cst_ColReseauVol As Int32 = 6
    Const cst_ColReseauMontant As Int32 = 8

    Const cst_ColAnneeNMoins1Vol As Int32 = 10
    Const cst_ColAnneeNMoins1Montant As Int32 = 12

    Const cst_ColAnneeNVol As Int32 = 14
    Const cst_ColAnneeNMontant As Int32 = 16

    Const cst_ColEcartVol As Int32 = 18
    Const cst_ColVendeur1 As Int32 = 22

    ''' <summary>
    ''' Zero-based row indexes of the title area; SetTitles writes the date line and the header row.
    ''' </summary>
    Const cst_RowTitleMag As Int32 = 2
    Const cst_RowTitleDate As Int32 = 3
    Const cst_RowTitles As Int32 = 6
    Const cst_RowVendeurs As Int32 = 7

#Region "Categories"

    ''' <summary>
    ''' Maps a category id to its sheet row; several ids may share a row, for example 21 and 22 both
    ''' go to row 14.
    ''' </summary>
    Private CategLines As Dictionary(Of Int32, Int32)

    Const cst_Cat_FirstCatRow As Int32 = 8
    ''' <summary>
    ''' Catch-all row that receives every category id with no entry in CategLines.
    ''' </summary>
    Const cst_Cat_RowAutreCateg As Int32 = 44
    Const cst_Cat_RowTotCA As Int32 = 54
    Const cst_Cat_RowTotClient As Int32 = 55
    Const cst_Cat_RowTotVol As Int32 = 58
    Const cst_Cat_RowTotMarge As Int32 = 59

    Const cst_Cat_RowTotJours As Int32 = 62
    Const cst_Cat_RowTotPassages As Int32 = 63
    Const cst_Cat_RowTotRealisation As Int32 = 64

    ''' <summary>
    ''' Returns the mapped row, or row 44 for an unmapped id: id 3 gives 21, an id absent from the
    ''' map gives 44. CategLines must already be built by SetupAnalyse, or ContainsKey is called on
    ''' Nothing.
    ''' </summary>
    Private ReadOnly Property GetCategLine(ByVal idCat As Int32) As Int32
        Get
            If (CategLines.ContainsKey(idCat)) Then
                Return CategLines(idCat)
            End If
            Return cst_Cat_RowAutreCateg
        End Get
    End Property

#End Region

#Region "Fournisseurs"

    Private FournLines As Dictionary(Of Int32, Int32)

    Const cst_Fourn_FirstFournRow As Int32 = 8
    Const cst_Fourn_MaxFourn As Int32 = 150
    Const cst_Fourn_RowAutreFourn As Int32 = 158
    Const cst_Fourn_RowTotCA As Int32 = 160
    Const cst_Fourn_RowTotClient As Int32 = 161
    Const cst_Fourn_RowTotVol As Int32 = 164
    Const cst_Fourn_RowTotMarge As Int32 = 165

    Const cst_Fourn_RowTotJours As Int32 = 168
    Const cst_Fourn_RowTotPassages As Int32 = 169
    Const cst_Fourn_RowTotRealisation As Int32 = 170

    ''' <summary>
    ''' Unlike categories there is no fallback row: an unmapped supplier gives -1, which is not a
    ''' valid sheet row, so a caller needs to test for it.
    ''' </summary>
    Private ReadOnly Property GetFournLine(ByVal idFourn As Int32) As Int32
        Get
            If (FournLines.ContainsKey(idFourn)) Then
                Return FournLines(idFourn)
            End If
            Return -1
        End Get
    End Property

#End Region

    Public Sub StartAnalyse()
        ' Returns without creating any file when a dialog in SetupAnalyse is cancelled.
        If Not SetupAnalyse() Then Exit Sub

        Dim frm As New frmStatus()
        frm.Show("Initialisation ...")

        Try


            ' Now() is read once per name, so the two timestamps can differ if the clock passes a
            ' second between the calls.
            Dim outputCateg As String = String.Format("{0}\{1:yyyyMMdd_HHmmss}_Categ.xls", Application.StartupPath, Now())
            Dim outputFourn As String = String.Format("{0}\{1:yyyyMMdd_HHmmss}_Fourn.xls", Application.StartupPath, Now())
            ' The books load the copies, not the templates, so saving later writes to the copies
            ' and leaves the templates unchanged.
            My.Computer.FileSystem.CopyFile(Application.StartupPath & "\ModeleCateg.xls", outputCateg)
            My.Computer.FileSystem.CopyFile(Application.StartupPath & "\ModeleFourn.xls", outputFourn)
            myCategBook.Load(outputCateg)
            myFournBook.Load(outputFourn)
            SetTitles(myCategBook)
            SetTitles(myFournBook)

            frm.Show("Préparation des données des catégories du réseau ...")
            InitVentesReseauCateg()

            frm.Show("Préparation des données des fournisseurs du réseau ...")
            InitVentesReseauFourn()

            frm.Show("Créations des feuilles des magasins ...")
            CreateSheets(myCategBook)
            CreateSheets(myFournBook)

            frm.Show("Calcul des stocks par catégorie ...")
            RepartStocksCateg()

            frm.Show("Calcul des stocks par fournisseur ...")
            RepartStocksFourn()

            frm.Show("Calcul des ventes par catégorie ...")
            RepartVentesCateg()

            frm.Show("Calcul des ventes par fournisseur ...")
            RepartVentesFourn()

            frm.Show("Calcul des ventes par catégorie et par vendeurs ...")
            RepartVendeursCat()

            frm.Show("Calcul des ventes par fournisseur et par vendeurs ...")
            RepartVendeursFourn()

            frm.Show("Sauvegarde des résultats ...")
            ' Nothing is saved until every step has run; an exception in any step leaves the
            ' copied files as they were and shows the error instead.
            myCategBook.Save(outputCateg)
            myFournBook.Save(outputFourn)

            frm.Hide()
            If (SyvozaMessage.Show("Analyse terminée.", "Voulez-vous ouvrir les fichiers ?", "Analyse", SyvozaMessageBoxButtons.OKCancel, MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK) Then
                ' Process.Start on a file path opens it with the program associated with its
                ' extension.
                Diagnostics.Process.Start(outputFourn)
                Diagnostics.Process.Start(outputCateg)
            End If

        Catch ex As Exception
            SyvozaMessage.Show("Erreur dans l'analyse:", ex.ToString(), "Erreur", SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on success and on error; the earlier Hide only clears the status form before
            ' the question dialog.
            frm.Hide()
        End Try
    End Sub

    ''' <summary>
    ''' Returns False as soon as any dialog is cancelled; the dates are saved once confirmed, even
    ''' if a later store selection is cancelled.
    ''' </summary>
    Public Function SetupAnalyse() As Boolean


        'alimente le conversion ligne catégorie
        If (CategLines Is Nothing) Then

            ' Built only on the first call, so later analyses reuse the same map.
            CategLines = New Dictionary(Of Int32, Int32)
            CategLines.Add(2, 8) 'PACK PHOTO
            CategLines.Add(12, 9) 'RATION DE GUERRE
            CategLines.Add(24, 10) ' CARTOUCHE
            CategLines.Add(31, 12) 'MEDIA IMPRESSION
            CategLines.Add(30, 13) 'DIVERS SEC. CONSO (cartes son)
            CategLines.Add(21, 14) 'Auto radios
            CategLines.Add(22, 14) 'Hauts parleurs
            CategLines.Add(49, 15) 'GPS
            CategLines.Add(17, 18) 'Gestions des piles
            CategLines.Add(18, 19) 'Gestion de l'énergie
            CategLines.Add(3, 21) 'MICRO INFORMATIQUE
            CategLines.Add(10, 22) 'COPIE
            CategLines.Add(5, 24) 'IMAGE SON
            CategLines.Add(7, 25) 'PHOTO NUMERIQUE
            CategLines.Add(6, 26) 'PHOTO ARGENTIQUE
            CategLines.Add(4, 27) 'TELEPHONIE
            CategLines.Add(26, 30) 'ARTICLES VIRTUELS
            CategLines.Add(33, 31) 'ARTICLES PROMOTIONNELS
            CategLines.Add(27, 33) 'Dejantage (ex plaques)
            CategLines.Add(50, 34) 'Accessoire jantes
            CategLines.Add(28, 35) 'Accessoire Vehicule
            CategLines.Add(29, 36) 'Audio video vehicule
            CategLines.Add(32, 37) 'PRODUITS VELO
            CategLines.Add(11, 41) 'PERSONNEL
            CategLines.Add(43, 42) 'Accessoires personnel

        End If

        ' Runs before the dates dialog is filled from cfg.
        LoadConfig()


        Using frm = New frmDates()
            frm.StartDateN = cfg.StartDateN
            frm.EndDateN = cfg.EndDateN
            frm.StartDateNMoins1 = cfg.StartDateNMoins1
            frm.EndDateNMoins1 = cfg.EndDateNMoins1
            frm.Crit = cfg.critStr
            frm.CritList = cfg.critList

            If (frm.ShowDialog() <> Windows.Forms.DialogResult.OK) Then
                Return False
            End If

            cfg.StartDateN = frm.StartDateN
            cfg.EndDateN = frm.EndDateN
            cfg.StartDateNMoins1 = frm.StartDateNMoins1
            cfg.EndDateNMoins1 = frm.EndDateNMoins1
            cfg.critStr = frm.Crit
            cfg.critList = frm.CritList
            SaveConfig()
        End Using

        ' The same selector serves both selections: this first one gives the chain, whose ids are
        ' copied out before the second call replaces the selection.
        If (Not (gMagSelector.SelectMultiElem("Magasins de la chaine"))) Then
            Return False
        End If

        chaineMagList.Clear()
        For i As Int32 = 0 To gMagSelector.SelectedElemList().Count - 1
            chaineMagList.Add(CInt(gMagSelector.SelectedElemList()(i)("id")))
        Next

        If (Not (gMagSelector.SelectMultiElem("Magasins à analyser"))) Then
            Return False
        End If

        ' Read after the second selection, so dvMag holds the stores to analyse, not the chain.
        dvMag = gMagSelector.SelectedElemList()
        Return True

    End Function

    ''' <summary>
    ''' Writes titles on the first sheet only; the header years come from EndDateN, so an end date
    ''' in 2023 gives "REAL RESEAU 2023 EN %", 2022, 2023 and "ECART 2023 / 2022".
    ''' </summary>
    Public Sub SetTitles(ByVal book As C1.C1Excel.C1XLBook)
        Dim s As C1.C1Excel.XLSheet = book.Sheets(0)

        ' The dates use the current culture's short date format.
        s(cst_RowTitleDate, 0).Value = "Analyse du " + cfg.StartDateN.ToShortDateString() + " au " + cfg.EndDateN.ToShortDateString()

        s(cst_RowTitles, cst_ColReseauVol).Value = "REAL RESEAU " & cfg.EndDateN.Year() & " EN %"
        ' The years are written as numbers, not as text.
        s(cst_RowTitles, cst_ColAnneeNMoins1Vol).Value = cfg.EndDateN.Year() - 1
        s(cst_RowTitles, cst_ColAnneeNVol).Value = cfg.EndDateN.Year()

        s(cst_RowTitles, cst_ColEcartVol).Value = "ECART " & cfg.EndDateN.Year() & " / " & cfg.EndDateN.Year() - 1

    End Sub

    ''' <summary>
    ''' Writes the network totals for the N period into the first category sheet; only chain stores
    ''' count, and the N-1 dates are not used here.
    ''' </summary>
    Public Sub InitVentesReseauCateg()

        Using dc As New extZalriNoDataClassesDataContext(gTxMgr.cx)

            'ventes réseau par catégorie
            Dim s As C1.C1Excel.XLSheet = myCategBook.Sheets(0)
            ' Sale joins model joins subcategory to reach the category id; montant sums quantity
            ' times selling price, so 3 units at 10 plus 1 unit at 25 in category 3 gives volume 4
            ' and montant 55, added on row 21.
            Dim ventesReseauQuery = From v In dc.StatVente Join m In dc.Model On v.idMod Equals m.id _
                                    Join c In dc.SousCategorie On m.idSCat Equals c.id _
            Where ((v.date >= cfg.StartDateN) And (v.date <= cfg.EndDateN) And (chaineMagList.Contains(v.idMag))) Group By idCat = c.idCat Into volume = Sum(v.quantite), montant = Sum(v.quantite * v.prixVente)

            For Each dr In ventesReseauQuery
                Dim rowIdx As Int32 = GetCategLine(dr.idCat)
                ' Adds to the cell instead of overwriting it, because several category ids can
                ' land on one row (21 and 22, plus every unmapped id on row 44). An empty cell
                ' converts to 0.
                s(rowIdx, Analyse.cst_ColReseauVol).Value = CInt((s(rowIdx, Analyse.cst_ColReseauVol).Value)) + dr.volume
                s(rowIdx, Analyse.cst_ColReseauMontant).Value = CDbl((s(rowIdx, Analyse.cst_ColReseauMontant).Value)) + dr.montant
            Next

        End Using

    End Sub
End Module
