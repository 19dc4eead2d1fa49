' Fills one sheet per store in myFournBook with seller figures for the configured period. Each
' seller gets one column, holding a short name, totals and each supplier's share of that seller's
' revenue. Two grouped queries are built once inside the data context: one per store and seller
' from StatVendeur, one per store, supplier and seller from StatVente joined to Model. Sheet i is
' written from row i of dvMag, so the sheet order must follow dvMag.
Imports slStVt
Imports C1.C1Excel
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient
Imports Syvoza.slConnect.defs

Partial Public Module Analyse

    'Repartition vendeurs par fournisseur
    Public Sub RepartVendeursFourn()
        Dim ColVendeur As Integer
        Dim dFournFeuille As XLSheet

        Dim RowFourn As Integer

        Dim posVendeurColumn As New Dictionary(Of Integer, Integer)

        Dim idMag As Integer
        Dim idVend As Integer

        Dim idFourn As Integer

        ' The queries are deferred, so each filtered loop below runs against the database through
        ' cx and must stay inside this Using.
        Using cx As New extZalriNoDataClassesDataContext(gTxMgr.cx)

            Dim VendStat = From Vendeurs In cx.Vendeurs
                           Join Stat In cx.StatVendeur On Vendeurs.id Equals Stat.idVendeur
                           Where (Stat.date >= cfg.StartDateN) And Stat.date <= cfg.EndDateN
                           Group By magId = Stat.idMag, Vendeurs.id, Vendeurs.nom, Vendeurs.prenom Into ca = Sum(Stat.totVente),
                                nbrVt = Sum(Stat.reelNbrVente),
                                nbrArt = Sum(Stat.reelNbrArticle),
                                nbrJour = Count()
                           Order By ca Descending


            Dim MarqueStat = From Ventes In cx.StatVente
                             Join prod In cx.Model On Ventes.idMod Equals prod.id
                             Where (Ventes.date >= cfg.StartDateN) And Ventes.date <= cfg.EndDateN
                             Group By magId = Ventes.idMag, fournId = prod.idFourn, Ventes.idVendeur Into PV = Sum(Ventes.quantite * Ventes.prixVente),
                                    PA = Sum(Ventes.quantite * Ventes.prixAchat)


            For i = 0 To dvMag.Count - 1
                System.Windows.Forms.Application.DoEvents()
                idMag = dvMag(i)("id")
                dFournFeuille = myFournBook.Sheets(i)
                ' Columns restart at cst_ColVendeur1 on every sheet, in descending revenue order.
                posVendeurColumn.Clear()
                ColVendeur = cst_ColVendeur1

                For Each stat In VendStat.Where(Function(s) s.magId = idMag)

                    idVend = stat.id
                    posVendeurColumn.Add(idVend, ColVendeur)
                    ' Short names are written whole and longer ones are cut to 7 characters, so
                    ' "Ana Lopez" (9) becomes "Ana Lop".
                    If ((stat.prenom & " " & stat.nom).Length <= 7) Then
                        dFournFeuille(cst_RowVendeurs, ColVendeur).Value = stat.prenom & " " & stat.nom
                    Else
                        dFournFeuille(cst_RowVendeurs, ColVendeur).Value = (stat.prenom & " " & stat.nom).Substring(0, 7)
                    End If

                    dFournFeuille(cst_Fourn_RowTotCA, ColVendeur).Value = stat.ca
                    dFournFeuille(cst_Fourn_RowTotClient, ColVendeur).Value = stat.nbrVt
                    dFournFeuille(cst_Fourn_RowTotVol, ColVendeur).Value = stat.nbrArt
                    dFournFeuille(cst_Fourn_RowTotJours, ColVendeur).Value = stat.nbrJour

                    Dim MargeTotTarif As Double = 0
                    Dim MargeTot As Double = 0
                    Dim CATarifTot As Double = 0


                    For Each fourni In MarqueStat.Where(Function(s) s.magId = idMag And CInt(s.idVendeur) = idVend)
                        idFourn = fourni.fournId
                        ' Suppliers with their own row get PV divided by the seller's revenue, so
                        ' PV 300 against ca 1200 gives 0.25. Suppliers where GetFournLine returns
                        ' 0 or less are added into CATarifTot instead.
                        RowFourn = GetFournLine(idFourn)
                        If RowFourn > 0 Then
                            ' A zero revenue writes 0 rather than dividing by zero.
                            If stat.ca = 0 Then
                                dFournFeuille(RowFourn, ColVendeur).Value = 0
                            Else
                                dFournFeuille(RowFourn, ColVendeur).Value = fourni.PV / stat.ca
                            End If
                        Else
                            CATarifTot += fourni.PV
                        End If

                        ' The margin totals take in every supplier, with or without its own row.
                        MargeTotTarif = MargeTotTarif + fourni.PV
                        MargeTot = MargeTot + fourni.PA

                    Next

                    If stat.ca = 0 Then
                        dFournFeuille(cst_Fourn_RowAutreFourn, ColVendeur).Value = 0
                    Else
                        ' All unlisted suppliers share one row. For example, 150 over ca 1200
                        ' gives 0.125.
                        dFournFeuille(cst_Fourn_RowAutreFourn, ColVendeur).Value = CATarifTot / stat.ca
                    End If
                    ' Sale value over purchase value. For example, PV 1500 and PA 1000 give 1.5; no
                    ' purchase value gives 0.
                    If MargeTot = 0 Then
                        dFournFeuille(cst_Fourn_RowTotMarge, ColVendeur).Value = 0
                    Else
                        dFournFeuille(cst_Fourn_RowTotMarge, ColVendeur).Value = MargeTotTarif / MargeTot
                    End If

                    ColVendeur += 1

                Next

            Next

        End Using

    End Sub

End Module
