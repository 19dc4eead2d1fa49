Imports C1.C1Excel

Imports Syvoza.slConnect.defs

Partial Public Module Analyse

    Public Sub RepartStocksFourn()
        Using mydb As New extZalriNoDataClassesDataContext(gTxMgr.cx)
            Dim curSheet As XLSheet
            Dim montFour, montAutresFour As Double
            Dim volFour, volAutresFour As Double
            Dim LF As Integer

            With dvMag
                If cfg.critStr.Length = 0 Then
                    ' The query is deferred: each per-store filter below sends it to the database
                    ' again. The value is quantity times average purchase price, e.g. 10 units at
                    ' 2.5 give 25.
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
                        ' Lets the form repaint between stores, so event handlers can run
                        ' mid-report.
                        Application.DoEvents()
                        Dim currEq As Integer = .Item(ilm).Item("id")
                        ' Sheet order must match store order in dvMag, and the book needs at least
                        ' as many sheets as stores.
                        curSheet = myFournBook.Sheets(ilm)
                        ' Other-supplier totals restart for each store.
                        montFour = 0
                        montAutresFour = 0
                        'Les fournisseurs
                        For Each fl In (From x In rs Where x.idMag = currEq)
                            LF = GetFournLine(fl.idFourn)
                            If LF > 0 Then
                                'Qte
                                curSheet(LF, 1).Value = fl.volume
                                'Montant
                                curSheet(LF, 3).Value = fl.montant
                            Else
                                ' In this branch montAutresFour holds the other suppliers'
                                ' quantity and montFour their value.
                                montAutresFour = montAutresFour + fl.volume
                                montFour = montFour + fl.montant
                            End If

                        Next

                        'Les divers fournisseurs
                        'Qte
                        curSheet(cst_Fourn_RowAutreFourn, 1).Value = montAutresFour
                        'Montant
                        curSheet(cst_Fourn_RowAutreFourn, 3).Value = montFour
                    Next
                Else
                    For ilm As Integer = 0 To .Count - 1
                        Application.DoEvents()
                        Dim currEq As Integer = .Item(ilm).Item("id")
                        curSheet = myFournBook.Sheets(ilm)
                        montFour = 0
                        montAutresFour = 0
                        volFour = 0
                        volAutresFour = 0
                        'Récupère l'assortiment
                        Dim repStk = mydb.BRARERA_RepartStockFourn(gDBConfigMgr.userId, currEq)
                        'Les fournisseurs
                        For Each stk In repStk
                            ' Lines with no dedicated row are summed into the other-suppliers
                            ' line.
                            LF = GetFournLine(stk.idFourn)
                            If LF > 0 Then
                                'Qte
                                curSheet(LF, 1).Value = stk.Quantite
                                'Montant
                                curSheet(LF, 3).Value = stk.Montant
                            Else
                                volAutresFour += stk.Quantite
                                montAutresFour += stk.Montant
                            End If

                        Next

                        'Les divers fournisseurs
                        'Qte
                        curSheet(cst_Fourn_RowAutreFourn, 1).Value = volAutresFour
                        'Montant
                        curSheet(cst_Fourn_RowAutreFourn, 3).Value = montAutresFour
                    Next
                End If

            End With
        End Using
    End Sub

End Module
