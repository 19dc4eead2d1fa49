' Fills C1Excel workbooks with per-store sheets and supplier sales figures. CreateSheets clones
' the first sheet once per store row in dvMag. InitVentesReseauFourn sums each supplier's sales
' over the configured period and writes the largest ones onto the first sheet of myFournBook,
' folding the rest into one "Autres ..." row.
Imports C1.C1Excel
Imports C1.Win.C1Input
Imports Syvoza.slConnect
Imports Syvoza.slTools

Partial Public Module Analyse

    Public Sub CreateSheets(ByVal book As C1XLBook)
        Dim iSheet As Integer
        Dim sheet1 As XLSheet
        Dim sheetx As XLSheet

        ' The first sheet is named and titled before cloning, so each clone starts from it; dvMag
        ' needs at least one row here.
        sheet1 = book.Sheets(0)
        sheet1.Name = CStr(dvMag(0)("raison_sociale"))
        sheet1(cst_RowTitleMag, 1).Value = CStr((dvMag(0)("raison_sociale")))

        ' With a single store the loop does not run and only the first sheet exists.
        For iSheet = 1 To dvMag.Count - 1
            sheetx = sheet1.Clone
            sheetx.Name = CStr(dvMag(iSheet)("raison_sociale"))
            sheetx(cst_RowTitleMag, 1).Value = CStr((dvMag(iSheet)("raison_sociale")))
            book.Sheets.Add(sheetx)
        Next iSheet

    End Sub


#Region "suivi des volumes par les fournisseurs"

    Public Sub InitVentesReseauFourn()
        Dim totMontant As Double = 0
        Dim totVolume As Double = 0


        Using dc As New extZalriNoDataClassesDataContext(defs.gTxMgr.cx)

            ' Sorted by amount descending, so the first rows written are the largest suppliers.
            Dim myReseauVentesQuery = From v In dc.StatVente _
                                Join m In dc.Model On v.idMod Equals m.id _
                                Join f In dc.FournMag On m.idFourn Equals f.id _
                                Where v.date >= cfg.StartDateN _
                                    And v.date <= cfg.EndDateN _
                                    And chaineMagList.Contains(v.idMag) _
                                Group By f.id, f.raison_sociale Into volume = Sum(v.quantite), montant = Sum(v.quantite * v.prixVente) _
                                Order By montant Descending

            Dim sheet As XLSheet = myFournBook.Sheets(0)
            Dim row As Integer = cst_Fourn_FirstFournRow

            ' Clearing keeps a repeated call from failing on duplicate keys in Add.
            If FournLines Is Nothing Then
                FournLines = New Dictionary(Of Integer, Integer)
            Else
                FournLines.Clear()
            End If

            ' Lignes du corps
            For Each x In myReseauVentesQuery

                ' If the first supplier row is 5 and the others row is 15, the ten largest
                ' suppliers land on rows 5 to 14 and the rest are summed.
                If row < cst_Fourn_RowAutreFourn Then
                    FournLines.Add(x.id, row)

                    sheet(row, 0).Value = x.raison_sociale
                    ' The new figure is added to whatever the cell already holds.
                    sheet(row, cst_ColReseauVol).Value = CInt(sheet(row, cst_ColReseauVol).Value) + x.volume
                    sheet(row, cst_ColReseauMontant).Value = CDbl(sheet(row, cst_ColReseauMontant).Value) + x.montant
                Else
                    totMontant += x.montant
                    totVolume += x.volume

                End If
                row += 1
            Next

            'cumul autres fournisseurs
            sheet(cst_Fourn_RowAutreFourn, 0).Value = "Autres ..."
            sheet(cst_Fourn_RowAutreFourn, cst_ColReseauVol).Value = totVolume
            sheet(cst_Fourn_RowAutreFourn, cst_ColReseauMontant).Value = totMontant
        End Using
    End Sub
#End Region



End Module
