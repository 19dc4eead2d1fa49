' Fills the category sheet for one store, month by month over numberOfMonth months from startDate,
' setting the same months a year earlier beside the current period. Four queries run first:
' monthly sales totals, and per-category sale and purchase sums, each for both periods. The loop
' then writes, for each month, last year's category shares and sale-to-purchase ratios, the
' month's goals, and the current shares and margins into one block of columns. CatUniq maps a
' category id to its sheet line through CategLines, and T1Categ also relies on sheetCateg,
' startDate, numberOfMonth and db already being set.
Imports System.Data.SqlClient
Imports System.Data.Linq.SqlClient
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports System.Data
Imports System.Text.RegularExpressions
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports System.Data.Linq
Imports System.Data.Linq.SqlClient.SqlMethods
Imports System.Linq.Expressions

Imports <xmlns:ss="urn:schemas-microsoft-com:office:spreadsheet">
Imports <xmlns:o="urn:schemas-microsoft-com:office:office">
Imports <xmlns:x="urn:schemas-microsoft-com:office:excel">
Imports <xmlns:html="http://www.w3.org/TR/REC-html40">


Partial Public Module GPS


    Private Sub T1Categ(ByVal idMag As Integer)
        ' Last year's sales total per month for the store, keyed by calendar month number, which
        ' is how cm looks it up in the loop.
        Dim categ = (From v In db.StatVentes Where v.idMag = idMag _
         And v.date >= startDate.AddYears(-1) And v.date < startDate.AddYears(-1).AddMonths(numberOfMonth) _
         Group By Month = v.date.Month _
        Into PV = Sum(v.quantite * v.prixVente)).ToDictionary(Function(x) x.Month, Function(y) y.PV)

        Dim categCaW As Dictionary(Of Integer, Decimal)
        ' Same total for the current period; its months fill the columns at offsets 4 and 5.
        categCaW = (From v In db.StatVentes Where v.idMag = idMag _
         And v.date >= startDate And v.date < startDate.AddMonths(numberOfMonth) _
         Group By Month = v.date.Month _
        Into PV = Sum(v.quantite * v.prixVente)).ToDictionary(Function(x) x.Month, Function(y) y.PV)

        ' Per month and category, reached through the model's subcategory, last year's sale and
        ' purchase sums; statsW below is the same for the current period.
        Dim stats = (From v In db.StatVentes Join m In db.Models On v.idMod Equals m.id _
                     Join c In db.SousCategories On m.idSCat Equals c.id _
                     Where v.idMag = idMag And v.date >= startDate.AddYears(-1) And v.date < startDate.AddYears(-1).AddMonths(numberOfMonth) _
                     Group By Month = v.date.Month, c.idCat _
                     Into PV = Sum(v.quantite * v.prixVente), PA = Sum(v.quantite * v.prixAchat))

        Dim statsW = (From v In db.StatVentes Join m In db.Models On v.idMod Equals m.id _
                     Join c In db.SousCategories On m.idSCat Equals c.id _
                     Where v.idMag = idMag And v.date >= startDate And v.date < startDate.AddMonths(numberOfMonth) _
                     Group By Month = v.date.Month, c.idCat _
                     Into PV = Sum(v.quantite * v.prixVente), PA = Sum(v.quantite * v.prixAchat))

        For m = 0 To numberOfMonth - 1
            Dim cm = startDate.AddMonths(m).Month
            ' Each month gets a block of cst_ColT1MonthWidth columns: offsets 0–1 hold last year,
            ' 2–3 the goals and 4–5 the current period.
            Dim n = cst_ColT1FirstMonth + m * cst_ColT1MonthWidth
            If categ.ContainsKey(cm) Then
                sheetCateg(cst_RowT1_CA, n).Value = categ(cm)
                Dim categ_W = stats.Where(Function(x) x.Month = cm).ToList

                For Each idGPSCateg As Integer In CategLines.Keys
                    Dim conditionLine = categ_W.Where(Function(o) o.idCat = CatUniq(idGPSCateg)).FirstOrDefault

                    If conditionLine Is Nothing Then
                        sheetCateg(CategLines(idGPSCateg), n).Value = 0
                        sheetCateg(CategLines(idGPSCateg), n + 1).Value = 0
                    Else
                        ' Share of the month's total as a fraction, e.g. 2,500 of 10,000 gives
                        ' 0.25; the next column is sales over purchases, 2,500 over 1,000 giving
                        ' 2.5, or 0 when nothing was bought.
                        sheetCateg(CategLines(idGPSCateg), n).Value = conditionLine.PV / categ(cm)
                        If conditionLine.PA = 0 Then
                            sheetCateg(CategLines(idGPSCateg), n + 1).Value = 0
                        Else
                            sheetCateg(CategLines(idGPSCateg), n + 1).Value = conditionLine.PV / conditionLine.PA
                        End If
                    End If
                Next


            Else
                ' With no sales that month only the total is set to 0; the category cells of this
                ' block are not written.
                sheetCateg(cst_RowT1_CA, n).Value = 0
            End If

            ' Category goals are keyed by month as text, a two-digit month then a four-digit year,
            ' as ToString("MMyyyy") produces.
            Dim categObj = (From o In db.BRARERA_GPSCategs Where o.idMag = idMag And _
                            o.mois = startDate.AddMonths(m).ToString("MMyyyy")).Select(Function(o) New With {.idCat = o.idCat, .obj = o.obj, .marge = o.marge})

            Dim objMens = (From o In db.Objectifs Where o.idMag = idMag And _
                    o.date >= startDate.AddMonths(m) And o.date < startDate.AddMonths(m + 1))

            Dim objVente As Decimal
            ' Sum runs only when rows exist, so a month with no goal rows reads as 0.
            If objMens.Count <> 0 Then
                objVente = objMens.Sum(Function(x) x.montant)
            Else
                objVente = 0
            End If
            sheetCateg(cst_RowT1_CA, n + 2).Value = objVente
            ' When the month's sales goal is 0, category goals and margins are left unwritten.
            If objVente <> 0 Then

                For Each o In categObj
                    ' The goal is stored as a percentage and written as a fraction like the
                    ' shares, so 25 becomes 0.25. Categories without a row on the sheet are skipped.
                    If CategLines.ContainsKey(o.idCat) Then
                        sheetCateg(CategLines(o.idCat), n + 2).Value = o.obj / 100
                        sheetCateg(CategLines(o.idCat), n + 3).Value = o.marge
                    End If
                Next
            End If

            If categCaW.ContainsKey(cm) Then
                sheetCateg(cst_RowT1_CA, n + 4).Value = categCaW(cm)
                Dim categ_W = statsW.Where(Function(x) x.Month = cm).ToList

                For Each idGPSCateg As Integer In CategLines.Keys
                    ' Matches through CatUniq, so stats rows for categories without a sheet line
                    ' map to -1.
                    Dim conditionLine = categ_W.Where(Function(o) CatUniq(o.idCat) = idGPSCateg).FirstOrDefault
                    If conditionLine Is Nothing Then
                        sheetCateg(CategLines(idGPSCateg), n + 4).Value = 0
                        sheetCateg(CategLines(idGPSCateg), n + 5).Value = 0
                    Else
                        sheetCateg(CategLines(idGPSCateg), n + 4).Value = conditionLine.PV / categCaW(cm)
                        ' Margin is sales divided by TVA minus purchases; e.g. PV 1,200, TVA 1.2
                        ' and PA 600 give 400.
                        sheetCateg(CategLines(idGPSCateg), n + 5).Value = conditionLine.PV / TVA - conditionLine.PA
                    End If
                Next
            Else
                sheetCateg(cst_RowT1_CA, n + 4).Value = 0
            End If


        Next

    End Sub



    ''' <summary>
    ''' The category id that carries the GPS line of idCat: itself when it has a line, else -1.
    ''' </summary>
    Private Function CatUniq(ByVal idCat As Integer) As Integer
        ' Called on a CategLines key, as in T1Categ, it returns that key unchanged.
        Return If(CategLines.ContainsKey(idCat), idCat, -1)
    End Function

End Module
