' Fills per-store stock summaries into two spreadsheet workbooks, one broken down by product
' category and one by supplier, using the C1Excel sheet model. Each public routine walks the rows
' of dvMag, takes the store id from the "id" column and writes into the sheet with the same index,
' so sheet order must match dvMag row order. When cfg.critStr is empty the totals come from a
' grouped LINQ query over stock, article and model tables. Otherwise they come from a stored
' procedure called with the user id and store id. Category totals are added onto existing cells,
' while supplier totals overwrite theirs.
Imports C1.C1Excel

Imports Syvoza.slConnect.defs

Partial Public Module Analyse

    ''' <summary>
    ''' Category cells are summed onto rather than cleared first, so any value already in a category
    ''' row is part of the final total.
    ''' </summary>
    Public Sub RepartStocksCateg()
        Using mydb As New extZalriNoDataClassesDataContext(gTxMgr.cx)
            Dim curSheet As XLSheet
            ' Value is quantity times average purchase price, as for the suppliers.
            Dim rs = From s In mydb.StockMag
                     Join a In mydb.Article
                        On s.idArt Equals a.id
                     Join m In mydb.Model
                        On a.idMod Equals m.id
                     Join c In mydb.SousCategorie
                        On m.idSCat Equals c.id
                     Where s.idArt <> 0
                     Group By s.idMag, c.idCat
                              Into volume = Sum(s.quantite),
                                   montant = Sum(s.quantite * s.prixAchatMoy)

            With dvMag
                'Boucle sur les magasins
                For ilm As Integer = 0 To .Count - 1
                    ' Lets the UI process pending messages between stores during a long export.
                    Application.DoEvents()
                    ' ilm also picks the sheet, so the store read from this row lands in the sheet
                    ' at the same position.
                    Dim currEq As Integer = .Item(ilm).Item("id")
                    curSheet = myCategBook.Sheets(ilm)
                    ' A non-empty criteria string switches to the stored procedure, whose null
                    ' quantities and amounts become 0 through GetValueOrDefault.
                    If cfg.critStr.Length = 0 Then
                        ' rs is a composed query, so each store runs it again with an added store
                        ' filter. For example, 10 units at an average price of 2.5 give volume 10
                        ' and amount 25.
                        For Each cl In (From x In rs Where x.idMag = currEq)
                            AddStockCateg(curSheet, cl.idCat, cl.volume, cl.montant)
                        Next
                    Else
                        For Each stk In mydb.BRARERA_RepartStockCat(gDBConfigMgr.userId, currEq)
                            AddStockCateg(curSheet, stk.idCat, stk.Quantite.GetValueOrDefault, stk.Montant.GetValueOrDefault)
                        Next
                    End If
                Next
            End With
        End Using
    End Sub

    ''' <summary>
    ''' Adds to the category row, so categories sharing a row (21 and 22, and every unmapped one on
    ''' row 44) are summed.
    ''' </summary>
    Private Sub AddStockCateg(ByVal curSheet As XLSheet, ByVal idCat As Integer, ByVal volume As Double, ByVal montant As Double)
        ' Several category ids can share one row, so values are added, not assigned. An empty cell
        ' reads as 0 through CDbl(Nothing), so the first add starts from zero.
        Dim LC As Integer = GetCategLine(idCat)
        curSheet(LC, cst_Col_StockVol).Value = CDbl(curSheet(LC, cst_Col_StockVol).Value) + volume
        curSheet(LC, cst_Col_StockMontant).Value = CDbl(curSheet(LC, cst_Col_StockMontant).Value) + montant
    End Sub

    ''' <summary>
    ''' Unlike categories, mapped supplier rows are assigned directly, and suppliers without their
    ''' own row are pooled into cst_Fourn_RowAutreFourn.
    ''' </summary>
    Public Sub RepartStocksFourn()
        Using mydb As New extZalriNoDataClassesDataContext(gTxMgr.cx)
            Dim curSheet As XLSheet
            Dim montFour, montAutresFour As Double
            Dim volFour, volAutresFour As Double
            Dim LF As Integer

            With dvMag
                If cfg.critStr.Length = 0 Then
                    ' Same grouping and value formula as the category query, but keyed by the
                    ' model's supplier instead of the category.
                    Dim rs = From s In mydb.StockMag
                             Join a In mydb.Article
                                On s.idArt Equals a.id
                             Join m In mydb.Model
                                On a.idMod Equals m.id
                             Where s.idArt <> 0
                             Group By s.idMag, m.idFourn
                                      Into volume = Sum(s.quantite),
                                           montant = Sum(s.quantite * s.prixAchatMoy)

                    'Boucle sur les magasins
                    For ilm As Integer = 0 To .Count - 1
                        Application.DoEvents()
                        Dim currEq As Integer = .Item(ilm).Item("id")
                        curSheet = myFournBook.Sheets(ilm)
                        ' Pool totals restart for each store. In this branch montAutresFour
                        ' carries the pooled quantity and montFour the pooled amount.
                        montFour = 0
                        montAutresFour = 0
                        'Les fournisseurs
                        For Each fl In (From x In rs Where x.idMag = currEq)
                            LF = GetFournLine(fl.idFourn)
                            ' A line of 0 or less means the supplier has no row of its own. For
                            ' example, two such suppliers with 3 and 5 units put 8 on the
                            ' other-suppliers row.
                            If LF > 0 Then
                                'Qte
                                curSheet(LF, cst_Col_StockVol).Value = fl.volume
                                'Montant
                                curSheet(LF, cst_Col_StockMontant).Value = fl.montant
                            Else
                                montAutresFour = montAutresFour + fl.volume
                                montFour = montFour + fl.montant
                            End If

                        Next

                        'Les divers fournisseurs
                        'Qte
                        curSheet(cst_Fourn_RowAutreFourn, cst_Col_StockVol).Value = montAutresFour
                        'Montant
                        curSheet(cst_Fourn_RowAutreFourn, cst_Col_StockMontant).Value = montFour
                    Next
                Else
                    For ilm As Integer = 0 To .Count - 1
                        Application.DoEvents()
                        Dim currEq As Integer = .Item(ilm).Item("id")
                        curSheet = myFournBook.Sheets(ilm)
                        ' Pool totals restart for each store. In this branch the pooled quantity
                        ' goes to volAutresFour and the pooled amount to montAutresFour.
                        montFour = 0
                        montAutresFour = 0
                        volFour = 0
                        volAutresFour = 0
                        'Récupère l'assortiment
                        Dim repStk = mydb.BRARERA_RepartStockFourn(gDBConfigMgr.userId, currEq)
                        'Les fournisseurs
                        For Each stk In repStk
                            ' Stored-procedure rows follow the same mapped-or-pooled rule as the
                            ' query branch.
                            LF = GetFournLine(stk.idFourn)
                            If LF > 0 Then
                                'Qte
                                curSheet(LF, cst_Col_StockVol).Value = stk.Quantite
                                'Montant
                                curSheet(LF, cst_Col_StockMontant).Value = stk.Montant
                            Else
                                volAutresFour += stk.Quantite
                                montAutresFour += stk.Montant
                            End If

                        Next

                        'Les divers fournisseurs
                        'Qte
                        curSheet(cst_Fourn_RowAutreFourn, cst_Col_StockVol).Value = volAutresFour
                        'Montant
                        curSheet(cst_Fourn_RowAutreFourn, cst_Col_StockMontant).Value = montAutresFour
                    Next
                End If

            End With
        End Using
    End Sub

End Module
