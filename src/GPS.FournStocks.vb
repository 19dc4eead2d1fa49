' Fills two report tables for one store in C1Excel sheets. Table 1 compares, month by month, each
' supplier's share of sales a year earlier and in the current window, alongside targets and
' expected margins. Table 2 sums stock value, average purchase price and open orders per category
' or per supplier. T1Fourn reads sales for models with criterion cfg.critN over numberOfMonth
' months from startDate and writes them to sheetFourn on the rows given by FournLines. T2Categ and
' T2Fourn each pass a row-mapping function to T2, which adds amounts into cells through AddT2.
Imports C1.C1Excel

Partial Public Module GPS

#Region "1er tableau : achats fournisseur"
    Private Sub T1Fourn(ByVal idMag As Integer)
        ' Sales totals from the same window shifted back one year, keyed only by the month number
        ' (1-12), so they can be matched later against startDate.AddMonths(Month).Month.
        Dim monthLyRes = From v In db.StatVentes _
                        Join m In db.Models On v.idMod Equals m.id _
                        Join c In db.Mod_Crits On m.id Equals c.idMod _
                        Where v.idMag = idMag And v.date >= startDate.AddYears(-1) And v.date < startDate.AddYears(-1).AddMonths(numberOfMonth) And c.idCrit = cfg.critN _
                        Group By Month = v.date.Month Into PV = Sum(v.quantite * v.prixVente)

        Dim montantRes = From v In db.StatVentes _
                           Join m In db.Models On v.idMod Equals m.id _
                           Join c In db.Mod_Crits On m.id Equals c.idMod _
                           Where v.idMag = idMag And v.date >= startDate And v.date < startDate.AddMonths(numberOfMonth) And c.idCrit = cfg.critN _
                           Group By Month = v.date.Month Into PV = Sum(v.quantite * v.prixVente)

        ' Months with no sales have no key; the ContainsKey checks below handle that case.
        Dim resDic As Dictionary(Of Integer, Decimal) = monthLyRes.ToDictionary(Function(x) x.Month, Function(y) y.PV)
        Dim montantDic As Dictionary(Of Integer, Decimal) = montantRes.ToDictionary(Function(x) x.Month, Function(y) y.PV)
        ' The same year-earlier window split per supplier, adding the summed quantity, sales and
        ' purchase cost.
        Dim fournLyRes = From v In db.StatVentes _
                          Join m In db.Models On v.idMod Equals m.id _
                          Join c In db.Mod_Crits On m.id Equals c.idMod _
                          Where v.idMag = idMag And v.date >= startDate.AddYears(-1) And v.date < startDate.AddYears(-1).AddMonths(numberOfMonth) And c.idCrit = cfg.critN _
                          Group By Month = v.date.Month, m.idFourn Into volume = Sum(v.quantite), PV = Sum(v.quantite * v.prixVente), PA = Sum(v.quantite * v.prixAchat)

        Dim fournRes = From v In db.StatVentes _
                        Join m In db.Models On v.idMod Equals m.id _
                        Join c In db.Mod_Crits On m.id Equals c.idMod _
                        Where v.idMag = idMag And v.date >= startDate And v.date < startDate.AddMonths(numberOfMonth) And c.idCrit = cfg.critN _
                        Group By Month = v.date.Month, m.idFourn Into volume = Sum(v.quantite), PV = Sum(v.quantite * v.prixVente), PA = Sum(v.quantite * v.prixAchat)

        ' Each month takes cst_ColT1MonthWidth columns from cst_ColT1FirstMonth. Offsets 0-1 hold
        ' the year-earlier values, 2-3 the target and margin, and 4-5 the current values.
        For Month As Integer = 0 To numberOfMonth - 1
            ' The calendar month number for this column; with startDate in November, Month 2 gives
            ' 1 (January).
            Dim monthLy As Integer = startDate.AddMonths(Month).Month
            Dim col As Integer = cst_ColT1FirstMonth + Month * cst_ColT1MonthWidth
            If resDic.ContainsKey(monthLy) Then
                sheetFourn(cst_RowT1_CA, col).Value = resDic(monthLy)
                Dim resFournDic = fournLyRes.Where(Function(x) x.Month = monthLy).ToList
                For Each line In FournLines.Keys
                    Dim fourLyResDistinct = (From m In resFournDic Where m.idFourn = line).FirstOrDefault
                    If fourLyResDistinct Is Nothing Then
                        ' A supplier with no sales that month still gets zeros, so each FournLines
                        ' row is filled.
                        sheetFourn(FournLines(line), col).Value = 0
                        sheetFourn(FournLines(line), col + 1).Value = 0
                    Else
                        ' The supplier's share of the month's sales total.
                        sheetFourn(FournLines(line), col).Value = fourLyResDistinct.PV / resDic(monthLy)
                        ' Sales net of TVA minus purchase cost; PV 1200, TVA 1.2 and PA 600 give
                        ' 400.
                        sheetFourn(FournLines(line), col + 1).Value = fourLyResDistinct.PV / TVA - fourLyResDistinct.PA
                    End If
                Next
            Else
                ' Only the total cell is set here; the supplier cells of this column stay
                ' unwritten.
                sheetFourn(cst_RowT1_CA, col).Value = 0
            End If


            'Marge attendue et objectif
            Dim s = From o In db.BRARERA_GPSFourns Where o.idMag = idMag And o.mois = startDate.AddMonths(Month).ToString("MMyyyy")
            ' Rows match on mois, the month written as "MMyyyy".
            Dim margeRes = From o In s Select idFourn = o.idFourn, obj = o.obj, marge = o.marge
            ' The window runs one month from startDate.AddMonths(Month), so it covers a calendar
            ' month only when startDate falls on the first.
            Dim objRes = From o In db.Objectifs Where o.idMag = idMag And o.date >= startDate.AddMonths(Month) And o.date < startDate.AddMonths(Month + 1)
            Dim objectif As Decimal
            ' A nonzero Count converts to True.
            If objRes.Count Then
                objectif = objRes.Sum(Function(x) x.montant)
            Else
                objectif = 0
            End If
            sheetFourn(cst_RowT1_CA, col + 2).Value = objectif
            ' Supplier targets and margins are written only when the store has a nonzero target
            ' for the month.
            If objectif <> 0 Then
                For Each m In margeRes
                    ' Suppliers without a line in FournLines are skipped.
                    If FournLines.ContainsKey(m.idFourn) Then
                        ' obj is divided by 100, so 25 is written as 0.25.
                        sheetFourn(FournLines(m.idFourn), col + 2).Value = m.obj / 100
                        sheetFourn(FournLines(m.idFourn), col + 3).Value = m.marge
                    End If
                Next
            End If


            If montantDic.ContainsKey(monthLy) Then
                sheetFourn(cst_RowT1_CA, col + 4).Value = montantDic(monthLy)
                Dim resFournDic = fournRes.Where(Function(x) x.Month = monthLy).ToList
                For Each line In FournLines.Keys
                    Dim fourResDistinct = (From m In resFournDic Where m.idFourn = line).FirstOrDefault
                    If fourResDistinct Is Nothing Then
                        sheetFourn(FournLines(line), col + 4).Value = 0
                        sheetFourn(FournLines(line), col + 5).Value = 0
                    Else
                        ' The supplier's share of the current month's sales.
                        sheetFourn(FournLines(line), col + 4).Value = fourResDistinct.PV / montantDic(monthLy)
                        ' Sales-to-cost ratio: PV 1500 over PA 600 gives 2.5. A zero PA writes 0
                        ' and avoids dividing by zero.
                        If fourResDistinct.PA <> 0 Then
                            sheetFourn(FournLines(line), col + 5).Value = fourResDistinct.PV / fourResDistinct.PA
                        Else
                            sheetFourn(FournLines(line), col + 5).Value = 0
                        End If

                    End If
                Next
            Else
                sheetFourn(cst_RowT1_CA, col + 4).Value = 0
            End If

        Next

    End Sub
#End Region

#Region "2ème tableau : stocks"
    ''' <summary>
    ''' Table 2 of the categories, from row cst_RowT2_CatFirstRowDiff below each category line, with
    ''' the total at cst_RowT2_CatTotal.
    ''' </summary>
    Private Sub T2Categ(ByVal idMag As Integer)
        ' Category rows sit cst_RowT2_CatFirstRowDiff below the category line. When GetCategLine
        ' returns -1, the -1 is passed on so that T2 skips the row, although the amount still
        ' reaches the total row.
        T2(idMag, sheetCateg, Function(idCat, idFourn) If(GetCategLine(CatUniq(idCat)) = -1, -1, GetCategLine(CatUniq(idCat)) + cst_RowT2_CatFirstRowDiff), cst_RowT2_CatTotal)
    End Sub

    ''' <summary>
    ''' Table 2 of the suppliers, below table 1: its title cst_RowT2_TitleFourn rows and its lines
    ''' cst_RowT2_FournFirstRowDiff rows further down than the supplier count.
    ''' </summary>
    Private Sub T2Fourn(ByVal idMag As Integer)
        ' With 5 suppliers and cst_RowT2_FournFirstRowDiff 3, a supplier's stock row is its table
        ' 1 row plus 8.
        Dim shift As Integer = FournLines.Count + cst_RowT2_FournFirstRowDiff
        sheetFourn(FournLines.Count + cst_RowT2_TitleFourn, cst_ColFournLabels).Value = "Stocks"
        For Each kvp As KeyValuePair(Of Integer, Integer) In FournLines
            ' Copies each supplier label from table 1 onto its stock row.
            sheetFourn(kvp.Value + shift, cst_ColFournLabels).Value = sheetFourn(kvp.Value, cst_ColFournLabels).Value
        Next
        ' A totalRow of -1 means no total is written on the supplier sheet.
        T2(idMag, sheetFourn, Function(idCat, idFourn) If(GetFournLine(idFourn) = -1, -1, GetFournLine(idFourn) + shift), -1)
    End Sub

    ''' <summary>
    ''' Writes the stock value of the models with critN and with crit2, the average purchase price of
    ''' critN, the stock on order of crit3 (amount and quantity) and the stock of critNP1, on the row
    ''' that rowOf gives for a category and a supplier (-1: no row), and their total on totalRow.
    ''' </summary>
    Private Sub T2(ByVal idMag As Integer, ByVal sheet As XLSheet, ByVal rowOf As Func(Of Integer, Integer, Integer), ByVal totalRow As Integer)
        Dim quantites As New Dictionary(Of Integer, Decimal)
        ' Three passes, one per stock column, each with its own criterion.
        For Each col In {cst_ColT2_StockCritN, cst_ColT2_StockCrit2, cst_ColT2_StockCritNext}
            Dim idCrit As Integer = If(col = cst_ColT2_StockCritN, cfg.critN, If(col = cst_ColT2_StockCrit2, cfg.crit2, cfg.critNP1))
            ' Stock grouped per category and supplier, valued as quantity times average purchase
            ' price.
            Dim stocks = From s In db.StockMags Join a In db.Articles On s.idArt Equals a.id _
                         Join m In db.Models On a.idMod Equals m.id Join c In db.Mod_Crits On m.id Equals c.idMod _
                         Join sc In db.SousCategories On m.idSCat Equals sc.id _
                         Where s.idMag = idMag And c.idCrit = idCrit _
                         Group By sc.idCat, m.idFourn Into qte = Sum(s.quantite), montant = Sum(s.quantite * s.prixAchatMoy)
            For Each x In stocks
                ' Several groups can map to one row (one category, several suppliers), so AddT2
                ' adds to the cell rather than setting it.
                Dim row As Integer = rowOf(x.idCat, x.idFourn)
                AddT2(sheet, row, col, x.montant, totalRow)
                ' Quantities are kept only for critN, since they feed the average price below.
                If col = cst_ColT2_StockCritN And row <> -1 Then
                    quantites(row) = If(quantites.ContainsKey(row), quantites(row), 0) + x.qte
                End If
            Next
        Next
        ' Average purchase price: stock value over quantity; a line with no quantity gets none.
        For Each kvp As KeyValuePair(Of Integer, Decimal) In quantites
            ' Reads back the summed critN value, so this must run after every critN group has been
            ' added. A value of 3000 over 150 units gives 20.
            If kvp.Value <> 0 Then sheet(kvp.Key, cst_ColT2_PAM_N).Value = CDbl(sheet(kvp.Key, cst_ColT2_StockCritN).Value) / kvp.Value
        Next

        ' Ordered and not yet delivered.
        Dim commandes = From l In db.LigneComs Join co In db.Commandes On l.idCommande Equals co.id _
                        Join a In db.Articles On l.idArt Equals a.id _
                        Join m In db.Models On a.idMod Equals m.id Join c In db.Mod_Crits On m.id Equals c.idMod _
                        Join sc In db.SousCategories On m.idSCat Equals sc.id _
                        Where co.idMag = idMag And c.idCrit = cfg.crit3 And l.quantite > l.quantiteLivree _
                        Group By sc.idCat, m.idFourn Into qte = Sum(l.quantite - l.quantiteLivree), montant = Sum((l.quantite - l.quantiteLivree) * l.prixAchat)
        ' Only lines with undelivered quantity count; the amount is the remaining quantity times
        ' the line's purchase price.
        For Each x In commandes
            AddT2(sheet, rowOf(x.idCat, x.idFourn), cst_ColT2_StockComMontantCrit3, x.montant, totalRow)
            AddT2(sheet, rowOf(x.idCat, x.idFourn), cst_ColT2_StockComQteCrit3, x.qte, totalRow)
        Next
    End Sub

    ''' <summary>
    ''' Adds value to the cell of the row (none when -1) and to the total row (none when -1).
    ''' </summary>
    Private Sub AddT2(ByVal sheet As XLSheet, ByVal row As Integer, ByVal col As Integer, ByVal value As Double, ByVal totalRow As Integer)
        ' Each value is added to both its line and the total. CDbl of an empty cell's Nothing
        ' value gives 0, so the first add starts from zero.
        For Each r In {row, totalRow}
            ' Because cells are added to, running this twice on the same sheet would double the
            ' values.
            If r <> -1 Then sheet(r, col).Value = CDbl(sheet(r, col).Value) + value
        Next
    End Sub
#End Region

End Module
