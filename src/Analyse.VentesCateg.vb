' Fills one Excel sheet per store with category sales for the current period and the same period a
' year earlier, plus store traffic totals. Four queries aggregate sales and store statistics over
' the two date ranges from cfg. The loop then writes store i of dvMag into sheet i of myCategBook,
' so the sheet order must match dvMag's. GetCategLine chooses the row for each category.
Imports C1.C1Excel

Partial Public Module Analyse

    Public Sub RepartVentesCateg()
        Using bdd As New extZalriNoDataClassesDataContext(Syvoza.slConnect.defs.gTxMgr.cx)
            Dim idMagasin As Integer
            ' The query is deferred and runs only when the loops below enumerate it for each
            ' store. It groups by store and category, and PV and PA sum quantity times unit sale
            ' and purchase price.
            Dim lst = _
                From v In bdd.StatVente
                        Join m In bdd.Model On v.idMod Equals m.id
                        Join c In bdd.SousCategorie On m.idSCat Equals c.id _
                        Where v.date >= cfg.StartDateN And v.date <= cfg.EndDateN _
                        Group By idMag = v.idMag, idCat = c.idCat Into volume = Sum(v.quantite), PV = Sum(v.quantite * v.prixVente), PA = Sum(v.quantite * v.prixAchat)

            ' Same aggregation over the prior-year range, feeding the N-1 columns.
            Dim lst1 = _
                From v In bdd.StatVente
                        Join m In bdd.Model On v.idMod Equals m.id
                        Join c In bdd.SousCategorie On m.idSCat Equals c.id _
                        Where v.date >= cfg.StartDateNMoins1 And v.date <= cfg.EndDateNMoins1 _
                        Group By idMag = v.idMag, idCat = c.idCat Into volume = Sum(v.quantite), PV = Sum(v.quantite * v.prixVente), PA = Sum(v.quantite * v.prixAchat)

            ' nbrJour counts the matching StatMag rows for the store, not calendar days.
            Dim lstCl = _
                From m In bdd.StatMag Where m.date >= cfg.StartDateN And m.date <= cfg.EndDateN _
                Group By idmag = m.idmag Into nbrvt = Sum(m.nbrVente), nbrJour = Count(), passage = Sum(m.nbrPassage)

            Dim lstCl1 = _
                From m In bdd.StatMag Where m.date >= cfg.StartDateNMoins1 And m.date <= cfg.EndDateNMoins1 _
                Group By idmag = m.idmag Into nbrvt = Sum(m.nbrVente), nbrJour = Count(), passage = Sum(m.nbrPassage)

            Dim row As Integer
            Dim PVGlobal, PAGlobal As Double

            For i As Integer = 0 To dvMag.Count - 1
                ' Keeps the UI responsive while each store's sheet is filled.
                Application.DoEvents()
                idMagasin = dvMag(i).Item("id")
                Dim lstSh As XLSheet = myCategBook.Sheets(i)
                PVGlobal = 0 : PAGlobal = 0
                For Each x In lst.Where(Function(s) s.idMag = idMagasin)
                    row = GetCategLine(x.idCat)
                    ' Adds to the value already in the cell rather than overwriting it. Two
                    ' categories that map to the same row therefore accumulate.
                    lstSh(row, cst_ColAnneeNVol).Value = CInt(lstSh(row, cst_ColAnneeNVol).Value) + x.volume
                    lstSh(row, cst_ColAnneeNMontant).Value = CDbl(lstSh(row, cst_ColAnneeNMontant).Value) + x.PV
                    PVGlobal += x.PV : PAGlobal += x.PA
                Next
                ' The margin row holds the sale-to-purchase ratio, e.g. PV 1500 over PA 1000 gives
                ' 1.5. It is left untouched when PA is zero.
                If PAGlobal <> 0 Then lstSh(cst_Cat_RowTotMarge, cst_ColAnneeNVol).Value = PVGlobal / PAGlobal
                ' The totals are reset so the prior-year ratio excludes current-year sales.
                PVGlobal = 0 : PAGlobal = 0
                For Each x In lst1.Where(Function(s) s.idMag = idMagasin)
                    row = GetCategLine(x.idCat)
                    lstSh(row, cst_ColAnneeNMoins1Vol).Value = CInt(lstSh(row, cst_ColAnneeNMoins1Vol).Value) + x.volume
                    lstSh(row, cst_ColAnneeNMoins1Montant).Value = CDbl(lstSh(row, cst_ColAnneeNMoins1Montant).Value) + x.PV
                    PVGlobal += x.PV : PAGlobal += x.PA
                Next
                If PAGlobal <> 0 Then lstSh(cst_Cat_RowTotMarge, cst_ColAnneeNMoins1Vol).Value = PVGlobal / PAGlobal
                Dim clN = lstCl.FirstOrDefault(Function(s) s.idmag = idMagasin)
                ' A store with no StatMag rows in the range keeps its totals rows unchanged.
                If clN IsNot Nothing Then
                    lstSh(cst_Cat_RowTotClient, cst_ColAnneeNVol).Value = clN.nbrvt
                    lstSh(cst_Cat_RowTotJours, cst_ColAnneeNVol).Value = clN.nbrJour
                    lstSh(cst_Cat_RowTotPassages, cst_ColAnneeNVol).Value = clN.passage
                    ' Realisation is sales per visit, e.g. 120 sales over 400 visits gives 0.3. It
                    ' is skipped when there are no visits.
                    If clN.passage <> 0 Then lstSh(cst_Cat_RowTotRealisation, cst_ColAnneeNVol).Value = clN.nbrvt / clN.passage
                End If
                Dim clNMoins1 = lstCl1.FirstOrDefault(Function(s) s.idmag = idMagasin)
                If clNMoins1 IsNot Nothing Then
                    lstSh(cst_Cat_RowTotClient, cst_ColAnneeNMoins1Vol).Value = clNMoins1.nbrvt
                    lstSh(cst_Cat_RowTotJours, cst_ColAnneeNMoins1Vol).Value = clNMoins1.nbrJour
                    lstSh(cst_Cat_RowTotPassages, cst_ColAnneeNMoins1Vol).Value = clNMoins1.passage
                    If clNMoins1.passage <> 0 Then lstSh(cst_Cat_RowTotRealisation, cst_ColAnneeNMoins1Vol).Value = clNMoins1.nbrvt / clNMoins1.passage
                End If

            Next
        End Using

    End Sub

End Module
