' Fills one worksheet per store with each salesperson's totals and category mix over the
' configured date range. Two grouped queries are built first: one per store and salesperson, one
' per store, category and salesperson. Each store then gets its salespeople laid out in adjacent
' columns, and their category rows are summed from the second query. Sheet positions follow the
' store view's order, so both must list stores in the same sequence.
Imports System.Linq
Imports System.Data
Imports System.Collections.Generic
Imports C1.Win.C1Input
Imports C1.Win.C1FlexGrid
Imports C1.C1Excel

Imports WSA = Syvoza.slStVt.WSA

Imports Syvoza.slTools
Imports Syvoza.slCommun
Imports Syvoza.slStock
Imports Syvoza.slStock.StockEnterprise
Imports Syvoza.slStock.StockDb
Imports Syvoza.slConnect.Depot.DEFS
Imports Syvoza.slConnect.DUSaisie
Imports Syvoza.slConnect.extERP
Imports Syvoza.slBase
Imports Syvoza.slReport
Imports C1.Data.ArrayConversion

Partial Public Module Analyse

#Region "Repart Vendeur par categorie"
    Sub RepartVendeursCat()
        Dim gidMag As Integer
        Dim gidVend As Integer
        Dim colVendeur As Integer
        Dim totCA As Double
        Dim totMarge As Double
        Dim pos As Integer
        Dim mySht As XLSheet
        Dim posVendeurColumn As New Dictionary(Of Integer, Integer)
        Using tdc As New extZalriNoDataClassesDataContext(Syvoza.slConnect.defs.gTxMgr.cx)
            ' Groups one row per store and salesperson and counts the daily stat rows as days
            ' worked. The ordering puts the highest revenue in the leftmost column of each sheet.
            ' LINQ queries are deferred, so they run only when enumerated inside the loops below,
            ' while the context is still open.
            Dim x = From v In tdc.Vendeurs _
                    Join s In tdc.StatVendeur On v.id Equals s.idVendeur _
                    Where s.date >= cfg.StartDateN And s.date <= cfg.EndDateN _
                    Group By idMag = s.idMag, v.id, v.nom, v.prenom Into _
                        ca = Sum(s.totVente), _
                        nbrVt = Sum(s.reelNbrVente), _
                        nbrArt = Sum(s.reelNbrArticle), _
                        nbrJour = Count() _
                    Order By ca Descending

            ' Sales value and purchase cost are quantity times unit price, summed per store,
            ' category and salesperson.
            Dim y = From v In tdc.StatVente _
                    Join m In tdc.Model On v.idMod Equals m.id _
                    Join sc In tdc.SousCategorie On m.idSCat Equals sc.id _
                    Where v.date >= cfg.StartDateN And v.date <= cfg.EndDateN _
                    Group By idMag = v.idMag, idCat = sc.idCat, idVendeur = v.idVendeur Into _
                        PV = Sum(v.quantite * v.prixVente), _
                        PA = Sum(v.quantite * v.prixAchat)

            For iMag As Integer = 0 To dvMag.Count - 1
                Application.DoEvents()
                gidMag = CInt(dvMag(iMag)("id"))
                ' The sheet index is the store's row index in the view, so a missing sheet for a
                ' store fails here.
                mySht = myCategBook.Sheets(iMag)
                posVendeurColumn.Clear()
                colVendeur = cst_ColVendeur1

                ' Each salesperson takes the next column, starting from the first salesperson
                ' column.
                For Each vend In From s In x Where s.idMag = gidMag
                    gidVend = vend.id
                    posVendeurColumn.Add(gidVend, colVendeur)
                    ' Names are cut to their first 7 characters, so a 12-character name keeps only
                    ' its first 7.
                    If Len(vend.prenom & " " & vend.nom) <= 7 Then
                        mySht(cst_RowVendeurs, colVendeur).Value = vend.prenom & " " & vend.nom
                    Else
                        mySht(cst_RowVendeurs, colVendeur).Value = (vend.prenom & " " & vend.nom).Substring(0, 7)
                    End If
                    mySht(cst_Cat_RowTotCA, colVendeur).Value = vend.ca
                    mySht(cst_Cat_RowTotClient, colVendeur).Value = vend.nbrVt
                    mySht(cst_Cat_RowTotVol, colVendeur).Value = vend.nbrArt
                    mySht(cst_Cat_RowTotJours, colVendeur).Value = vend.nbrJour
                    totCA = 0
                    totMarge = 0
                    ' Each row is placed on the sheet row returned by GetCategLine for its
                    ' category.
                    For Each sv In From s In y Where s.idMag = gidMag And CInt(s.idVendeur) = gidVend
                        pos = GetCategLine(sv.idCat)
                        ' A failing row shows its error and is skipped, and its values stay out of
                        ' both totals.
                        Try
                            If pos = cst_Cat_RowAutreCateg Then
                                ' Categories mapped to the shared other row add raw revenue here;
                                ' the other rows add their share (categories 21 and 22 share row 14).
                                mySht(cst_Cat_RowAutreCateg, colVendeur).Value = CDbl(mySht(cst_Cat_RowAutreCateg, colVendeur).Value) + Convert.ToDouble(sv.PV)
                            ElseIf vend.ca = 0 Then
                                mySht(pos, colVendeur).Value = 0
                            Else
                                ' Shares accumulate on the cell's existing value, and an empty
                                ' cell converts to 0. For example, 240 of sales in a category,
                                ' against 800 of total revenue, adds 0.3.
                                mySht(pos, colVendeur).Value = CDbl(mySht(pos, colVendeur).Value) + sv.PV / vend.ca
                            End If
                            totCA += Convert.ToDouble(sv.PV)
                            totMarge += Convert.ToDouble(sv.PA)
                        Catch ex As Exception
                            SyvozaMessage.Show("Erreur anormale:", ex.ToString, "ERREUR")
                        End Try
                    Next
                    ' The other-categories cell holds summed revenue until here, where it becomes
                    ' a share of the salesperson's revenue, e.g. 300 of 1200 gives 0.25; 0 with no revenue.
                    If vend.ca = 0 Then
                        mySht(cst_Cat_RowAutreCateg, colVendeur).Value = 0
                    Else
                        mySht(cst_Cat_RowAutreCateg, colVendeur).Value = CDbl(mySht(cst_Cat_RowAutreCateg, colVendeur).Value) / Convert.ToDouble(vend.ca)
                    End If
                    ' Sales value over purchase cost, e.g. 1500 sold against 1000 bought gives
                    ' 1.5; 0 with no purchase cost.
                    If totMarge = 0 Then
                        mySht(cst_Cat_RowTotMarge, colVendeur).Value = 0
                    Else
                        mySht(cst_Cat_RowTotMarge, colVendeur).Value = totCA / totMarge
                    End If
                    ' The column advances only after the salesperson's whole column is written.
                    colVendeur += 1
                Next
            Next
        End Using

    End Sub
#End Region

End Module
