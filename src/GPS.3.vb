Imports C1.C1Excel

Partial Public Module GPS

#Region "1er tableau : achats fournisseur"
    Private Sub T1Fourn(ByVal idMag As Integer)
        Dim monthRes = From v In db.StatVentes _
                        Join m In db.Models On v.idMod Equals m.id _
                        Join c In db.Mod_Crits On m.id Equals c.idMod _
                        Where v.idMag = idMag And v.date >= startDate.AddYears(-1) And v.date <= startDate.AddYears(-1).AddMonths(numberOfMonth) And c.idCrit = cfg.critN _
                        Group By Month = v.date.Month Into PV = Sum(v.quantite * v.prixVente)

        Dim montantLyRes = From v In db.StatVentes _
                           Join m In db.Models On v.idMod Equals m.id _
                           Join c In db.Mod_Crits On m.id Equals c.idMod _
                           Where v.idMag = idMag And v.date >= startDate And v.date <= startDate.AddMonths(numberOfMonth) And c.idCrit = cfg.critN _
                           Group By Month = v.date.Month Into PV = Sum(v.quantite * v.prixVente)

        Dim resDic As Dictionary(Of Integer, Decimal) = monthRes.ToDictionary(Function(x) x.Month, Function(y) y.PV)
        Dim montantDic As Dictionary(Of Integer, Decimal) = montantLyRes.ToDictionary(Function(x) x.Month, Function(y) y.PV)
        Dim fournLyRes = From v In db.StatVentes _
                          Join m In db.Models On v.idMod Equals m.id _
                          Join c In db.Mod_Crits On m.id Equals c.idMod _
                          Where v.idMag = idMag And v.date >= startDate.AddYears(-1) And v.date <= startDate.AddYears(-1).AddMonths(numberOfMonth) And c.idCrit = cfg.critN _
                          Group By Month = v.date.Month, m.idFourn Into volume = Sum(v.quantite), PV = Sum(v.quantite * v.prixVente), PA = Sum(v.quantite * v.prixAchat)

        Dim fournRes = From v In db.StatVentes _
                        Join m In db.Models On v.idMod Equals m.id _
                        Join c In db.Mod_Crits On m.id Equals c.idMod _
                        Where v.idMag = idMag And v.date >= startDate And v.date <= startDate.AddMonths(numberOfMonth) And c.idCrit = cfg.critN _
                        Group By Month = v.date.Month, m.idFourn Into volume = Sum(v.quantite), PV = Sum(v.quantite * v.prixVente), PA = Sum(v.quantite * v.prixAchat)

        For Month As Integer = 0 To numberOfMonth - 1
            Dim monthLy As Integer = startDate.Month + Month
            ' Each month uses a block of 8 columns: share and margin last year, then target,
            ' expected margin, then share and markup this year. Month 2 starts at column 17.
            Dim col As Integer = 1 + Month * 8
            If resDic.ContainsKey(monthLy) Then
                ' Row 8 holds the store total for the month.
                sheetFourn(8, col).Value = resDic(monthLy)
                Dim resFournDic = fournLyRes.Where(Function(x) x.Month = monthLy).ToList
                For Each line In FournLines.Keys
                    Dim fourLyResDistinct = (From m In resFournDic Where m.idFourn = line).FirstOrDefault
                    ' Suppliers with no sales that month get 0, so their cells are always written.
                    If fourLyResDistinct Is Nothing Then
                        sheetFourn(FournLines(line), col).Value = 0
                        sheetFourn(FournLines(line), col + 1).Value = 0
                    Else
                        sheetFourn(FournLines(line), col).Value = fourLyResDistinct.PV / resDic(monthLy)
                        ' PV is divided by TVA before the purchase cost is subtracted.
                        sheetFourn(FournLines(line), col + 1).Value = fourLyResDistinct.PV / TVA - fourLyResDistinct.PA
                    End If
                Next
            Else
                sheetFourn(8, col).Value = 0
            End If


            'Marge attendue et objectif
            Dim s = From o In db.BRARERA_GPSFourns Where o.idMag = idMag And o.mois = startDate.AddMonths(Month).ToString("MMyyyy")
            Dim margeRes = From o In s Select idFourn = o.idFourn, obj = o.obj, marge = o.marge
            ' Half-open range covering the first day of this month up to, but not including, the
            ' next month.
            Dim objRes = From o In db.Objectifs Where o.idMag = idMag And o.date >= startDate.AddMonths(Month) And o.date < startDate.AddMonths(Month + 1)
            Dim objectif As Decimal
            ' Summing is done only when rows exist, since there is nothing to add for an empty
            ' month.
            If objRes.Count Then
                objectif = objRes.Sum(Function(x) x.montant)
            Else
                objectif = 0
            End If
            sheetFourn(8, col + 2).Value = objectif
            ' Per-supplier targets and margins are written only when the store has a target for
            ' the month. Otherwise those cells are left untouched.
            If objectif <> 0 Then
                For Each m In margeRes
                    ' Suppliers without a row on the sheet are skipped.
                    If FournLines.ContainsKey(m.idFourn) Then
                        ' obj is stored as a percentage, so 25 becomes 0.25.
                        sheetFourn(FournLines(m.idFourn), col + 2).Value = m.obj / 100
                        sheetFourn(FournLines(m.idFourn), col + 3).Value = m.marge
                    End If
                Next
            End If


            If montantDic.ContainsKey(monthLy) Then
                sheetFourn(8, col + 4).Value = montantDic(monthLy)
                Dim resFournDic = fournRes.Where(Function(x) x.Month = monthLy).ToList
                For Each line In FournLines.Keys
                    Dim fourResDistinct = (From m In resFournDic Where m.idFourn = line).FirstOrDefault
                    If fourResDistinct Is Nothing Then
                        sheetFourn(FournLines(line), col + 4).Value = 0
                        sheetFourn(FournLines(line), col + 5).Value = 0
                    Else
                        sheetFourn(FournLines(line), col + 4).Value = fourResDistinct.PV / montantDic(monthLy)
                        If fourResDistinct.PA <> 0 Then
                            ' The markup is sales over cost. A zero cost writes 0 and avoids a
                            ' division by zero.
                            sheetFourn(FournLines(line), col + 5).Value = fourResDistinct.PV / fourResDistinct.PA
                        Else
                            sheetFourn(FournLines(line), col + 5).Value = 0
                        End If

                    End If
                Next
            Else
                sheetFourn(8, col + 4).Value = 0
            End If

        Next

    End Sub
#End Region

End Module
