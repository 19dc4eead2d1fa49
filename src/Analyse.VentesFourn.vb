' Fills a per-store supplier sales workbook. For each store row in dvMag, the sheet at the same
' index in myFournBook gets figures for period N and period N-1: volume and amount per supplier
' row, an other-supplier total, a sale-to-purchase ratio and store traffic figures. Four grouped
' queries, over StatVente joined to Model and over StatMag, are built once and filtered by store
' inside the loop, so sheets and dvMag must line up index for index. Option Strict Off lets the
' late-bound dvMag row access and the implicit cell conversions compile.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports C1.C1Excel
Imports Syvoza.slConnect.defs

Partial Public Module Analyse


    Public Sub RepartVentesFourn()
        Using dc As New extZalriNoDataClassesDataContext(gTxMgr.cx)
            Dim curMag As Integer
            Dim montantN As Double
            Dim autreFournVolN As Double
            Dim sFourn As Integer
            Dim sheet As XLSheet
            Dim sumCaF, sumCaMarge As Double

            ' Groups period N sales by store and supplier. Volume is the total quantity, and PV
            ' and PA are quantity-weighted sale and purchase amounts. Nothing runs until the loop
            ' enumerates it.
            Dim sourceN = From v In dc.StatVente
                          Join m In dc.Model
                          On v.idMod Equals m.id
                          Where v.date >= cfg.StartDateN And v.date <= cfg.EndDateN
                          Group By v.idMag, m.idFourn
                          Into volume = Sum(v.quantite),
                               PV = Sum(v.quantite * v.prixVente), PA = Sum(v.quantite * v.prixAchat)

            Dim sourceNMoins1 = From v In dc.StatVente
                                Join m In dc.Model
                                On v.idMod Equals m.id
                                Where v.date >= cfg.StartDateNMoins1 And v.date <= cfg.EndDateNMoins1
                                Group By v.idMag, m.idFourn
                                Into volume = Sum(v.quantite),
                                     PV = Sum(v.quantite * v.prixVente), PA = Sum(v.quantite * v.prixAchat)


            ' Sums store traffic for period N, where nbrJour is the number of StatMag rows for
            ' that store in the date range.
            Dim reSource = From m In dc.StatMag
                           Where m.date >= cfg.StartDateN And m.date <= cfg.EndDateN
                           Group By m.idmag
                           Into nbrvt = Sum(m.nbrVente),
                                nbrJour = Count(),
                                passage = Sum(m.nbrPassage)

            Dim reSourceNMoins1 = From m In dc.StatMag
                                  Where m.date >= cfg.StartDateNMoins1 And m.date <= cfg.EndDateNMoins1
                                  Group By m.idmag
                                  Into nbrvt = Sum(m.nbrVente),
                                       nbrJour = Count(),
                                       passage = Sum(m.nbrPassage)

            For sheetRow = 0 To dvMag.Count - 1
                ' Keeps the window responsive, since each store runs several query enumerations.
                Application.DoEvents()
                curMag = dvMag.Item(sheetRow)("id")

                sheet = myFournBook.Sheets(sheetRow)
                montantN = 0.0
                autreFournVolN = 0.0
                sumCaF = 0.0
                sumCaMarge = 0.0

                ' GetFournLine maps a supplier id to its sheet row. A result of zero or less means
                ' the supplier has no row of its own, so its figures go into the other-supplier
                ' totals.
                For Each s In sourceN.Where(Function(p) p.idMag = curMag)
                    sFourn = GetFournLine(s.idFourn)
                    If sFourn > 0 Then
                        ' Adds to what the cell already holds, so suppliers mapping to the same
                        ' row are summed. An empty cell converts to zero.
                        sheet(sFourn, cst_ColAnneeNVol).Value = Decimal.Add(CInt(sheet(sFourn, cst_ColAnneeNVol).Value), s.volume)
                        sheet(sFourn, cst_ColAnneeNMontant).Value = CType(sheet(sFourn, cst_ColAnneeNMontant).Value, Double) + CDbl(s.PV)
                    Else
                        autreFournVolN = autreFournVolN + CDbl(s.volume)
                        montantN = montantN + CDbl(s.PV)
                    End If
                    sumCaF = sumCaF + CDbl(s.PV)
                    sumCaMarge = sumCaMarge + CDbl(s.PA)
                Next

                sheet(cst_Fourn_RowAutreFourn, cst_ColAnneeNVol).Value = autreFournVolN
                sheet(cst_Fourn_RowAutreFourn, cst_ColAnneeNMontant).Value = montantN
                ' Writes the ratio of sale to purchase amounts: PV 1500 and PA 1000 give 1.5. When
                ' PA totals zero, the cell is left untouched.
                If sumCaMarge <> 0 Then
                    sheet(cst_Fourn_RowTotMarge, cst_ColAnneeNVol).Value = sumCaF / sumCaMarge
                End If

                ' Resets the accumulators because they are reused for N-1. Without this, the N-1
                ' totals would include N.
                montantN = 0.0
                autreFournVolN = 0.0
                sumCaF = 0.0
                sumCaMarge = 0.0

                ' Repeats the N pass with the same row mapping, writing into the N-1 columns.
                For Each s In sourceNMoins1.Where(Function(p) p.idMag = curMag)
                    sFourn = GetFournLine(s.idFourn)
                    If sFourn > 0 Then
                        sheet(sFourn, cst_ColAnneeNMoins1Vol).Value = Decimal.Add(CInt(sheet(sFourn, cst_ColAnneeNMoins1Vol).Value), s.volume)
                        sheet(sFourn, cst_ColAnneeNMoins1Montant).Value = CType(sheet(sFourn, cst_ColAnneeNMoins1Montant).Value, Double) + CDbl(s.PV)
                    Else
                        autreFournVolN = autreFournVolN + CDbl(s.volume)
                        montantN = montantN + CDbl(s.PV)
                    End If
                    sumCaF = sumCaF + CDbl(s.PV)
                    sumCaMarge = sumCaMarge + CDbl(s.PA)
                Next

                sheet(cst_Fourn_RowAutreFourn, cst_ColAnneeNMoins1Vol).Value = autreFournVolN
                sheet(cst_Fourn_RowAutreFourn, cst_ColAnneeNMoins1Montant).Value = montantN
                If sumCaMarge <> 0 Then
                    sheet(cst_Fourn_RowTotMarge, cst_ColAnneeNMoins1Vol).Value = sumCaF / sumCaMarge
                End If

                ' A store with no StatMag rows in the range yields Nothing, and its traffic cells
                ' keep their previous contents.
                Dim re = reSource.FirstOrDefault(Function(p) p.idmag = curMag)
                If Not re Is Nothing Then
                    sheet(cst_Fourn_RowTotClient, cst_ColAnneeNVol).Value = re.nbrvt
                    sheet(cst_Fourn_RowTotJours, cst_ColAnneeNVol).Value = re.nbrJour
                    sheet(cst_Fourn_RowTotPassages, cst_ColAnneeNVol).Value = re.passage

                    ' Writes the conversion rate: 120 sales over 400 passages give 0.3. It is
                    ' skipped when there are no passages.
                    If re.passage <> 0 Then
                        sheet(cst_Fourn_RowTotRealisation, cst_ColAnneeNVol).Value = re.nbrvt / re.passage
                    End If
                End If


                ' Applies the same traffic figures and rate for N-1, in the N-1 volume column.
                Dim rem1 = reSourceNMoins1.FirstOrDefault(Function(p) p.idmag = curMag)
                If Not rem1 Is Nothing Then
                    sheet(cst_Fourn_RowTotClient, cst_ColAnneeNMoins1Vol).Value = rem1.nbrvt
                    sheet(cst_Fourn_RowTotJours, cst_ColAnneeNMoins1Vol).Value = rem1.nbrJour
                    sheet(cst_Fourn_RowTotPassages, cst_ColAnneeNMoins1Vol).Value = rem1.passage

                    If rem1.passage <> 0 Then
                        sheet(cst_Fourn_RowTotRealisation, cst_ColAnneeNMoins1Vol).Value = rem1.nbrvt / rem1.passage
                    End If
                End If

            Next
        End Using

    End Sub


End Module
