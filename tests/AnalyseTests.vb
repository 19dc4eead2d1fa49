Imports C1.C1Excel

' The analysis (frmDetail.Analyse -> Analyse.StartAnalyse): the dates dialog, the chain stores,
' the analysed stores, then the category and supplier workbooks written next to the module.
Public Class AnalyseTests
    Implements IDisposable
    Private Shared ReadOnly Folder As String = Application.StartupPath
    Private openError As String

    Public Sub New()
        Db.Clear("StatVente", "StatMag", "StatVendeur", "StockMag", "Article", "Model", "SousCategorie", "Vendeur",
                 "FournMag", "Critere", "Mod_Crit", "filterMag", "filterCrit")
        Dispose()
    End Sub

    ''' <summary>Removes the workbooks and the saved dates and criteria.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Outputs()
            IO.File.Delete(f)
        Next
        IO.File.Delete(IO.Path.Combine(Folder, "ExtZalrino.config.xml"))
    End Sub

    Private Shared Function Outputs() As String()
        Return IO.Directory.GetFiles(Folder, "*_Categ.xls").Concat(IO.Directory.GetFiles(Folder, "*_Fourn.xls")).ToArray()
    End Function

    ''' <summary>Stores A, B, C; suppliers X, Y, Z (in the chain) and W (sold in C only); categories 2,
    ''' 21 and 22 (one shared row), 99 (no row); sellers Jean and Al of B; January 2024 and 2023.</summary>
    Private Shared Sub Shop()
        Db.Insert("FournMag", "id, raison_sociale", {1, "Mag A"}, {2, "Mag B"}, {3, "Mag C"},
                  {11, "Fourn X"}, {12, "Fourn Y"}, {13, "Fourn Z"}, {14, "Fourn W"})
        Db.Insert("SousCategorie", "id, nom, idCat", {1, "Packs", 2}, {2, "Autoradios", 21}, {3, "HP", 22}, {4, "Divers", 99})
        Db.Insert("Model", "id, nom, idSCat, idFourn", {1, "M1", 1, 11}, {2, "M2", 2, 12}, {3, "M3", 3, 12}, {4, "M4", 4, 13}, {5, "M5", 1, 14})
        Db.Insert("Article", "id, idMod", {1, 1}, {2, 2}, {3, 3}, {4, 4}, {5, 5})
        Db.Insert("Vendeur", "id, nom, prenom, idMag", {1, "Dupont", "Jean", 2}, {2, "Li", "Al", 2})
        Dim n As Date = #1/10/2024#, n1 As Date = #1/10/2023#
        Db.Insert("StatVente", "date, idMag, idMod, idVendeur, quantite, prixVente, prixAchat",
                  {n, 1, 1, 9, 1, 100, 50}, {n, 2, 1, 1, 2, 10, 5}, {n, 2, 2, 1, 1, 30, 20}, {n, 2, 3, 1, 3, 20, 10},
                  {n, 2, 4, 2, 1, 50, 25}, {n, 3, 5, 9, 5, 10, 5}, {n1, 2, 2, 1, 1, 40, 20})
        Db.Insert("StatVendeur", "idMag, date, idVendeur, totVente, reelNbrVente, reelNbrArticle", {2, n, 1, 110, 2, 6}, {2, n, 2, 50, 1, 1})
        Db.Insert("StatMag", "idmag, date, nbrVente, nbrPassage", {2, n, 3, 10}, {2, n.AddDays(1), 1, 10}, {2, n1, 2, 8})
        Db.Insert("StockMag", "idMag, idArt, quantite, prixAchatMoy", {2, 1, 4, 2.5}, {2, 2, 1, 10}, {2, 3, 2, 5}, {2, 4, 3, 1}, {3, 5, 7, 1})
    End Sub

    ''' <summary>Runs the entry as a user does, over January 2024 (N) and January 2023 (N-1), and reads
    ''' back the category and the supplier workbooks.</summary>
    Private Function RunAnalysis(chain As String(), analysed As String(), Optional crit As String = Nothing, Optional open As Boolean = False) As C1XLBook()
        Ui.Answer("frmDates", Sub(f)
                                  Dim n = Find(Of Syvoza.slCommun.ucDateRange)(f, "ucDatesN"), n1 = Find(Of Syvoza.slCommun.ucDateRange)(f, "ucDatesNMoins")
                                  n.StartDate = #1/1/2024# : n.EndDate = #1/31/2024#
                                  n1.StartDate = #1/1/2023# : n1.EndDate = #1/31/2023#
                                  If crit IsNot Nothing Then Click(f, "btCrit")
                                  Click(f, "btOK")
                              End Sub)
        If crit IsNot Nothing Then Ui.Answer("frmMultiCritList", Sub(f) Pick(f, {crit}, "lstCrit"))
        Ui.Answer("frmElemSelect", Sub(f) Pick(f, chain))
        Ui.Answer("frmElemSelect", Sub(f) Pick(f, analysed))
        Ui.Answer("SyvozaMessage", If(open, "btnOK", "btnCancel"))
        ' Mono 6.8's Process.Start(document) always fails: the module reports it.
        If open Then Ui.Answer("SyvozaMessage", Sub(f)
                                                     openError = Find(Of TextBox)(f, "txtDetail").Text
                                                     Click(f, "btnOK")
                                                 End Sub)
        Ui.Run(Sub() Ui.Press("Analyse", "frmDetail"))
        Return {"_Categ.xls", "_Fourn.xls"}.Select(Function(suffix)
                                                        Dim b As New C1XLBook()
                                                        b.Load(IO.Directory.GetFiles(Folder, "*" & suffix).Single())
                                                        Return b
                                                    End Function).ToArray()
    End Function

    Private Shared Sub Pick(f As Form, names As String(), Optional list As String = "lstElems")
        Dim l = Find(Of CheckedListBox)(f, list)
        For i = 0 To l.Items.Count - 1
            l.SetItemChecked(i, names.Contains(CStr(l.Items(i))))
        Next
        Click(f, "btOK")
    End Sub

    ''' <summary>The numbers of row r in those columns, rounded to 4 places (an empty cell reads 0).</summary>
    Private Shared Function Nums(s As XLSheet, r As Integer, ParamArray cols As Integer()) As Double()
        Return cols.Select(Function(c) Math.Round(CDbl(s(r, c).Value), 4)).ToArray()
    End Function

    Private Shared Function Column(s As XLSheet, c As Integer, ParamArray rows As Integer()) As Double()
        Return rows.Select(Function(r) Nums(s, r, c)(0)).ToArray()
    End Function

    <Fact>
    Public Sub TheAnalysisWritesBothWorkbooks()
        Shop()
        ' Seller Zoe of B sold nothing: no revenue and no purchase cost.
        Db.Insert("Vendeur", "id, nom, prenom, idMag", {3, "Roy", "Zoe", 2})
        Db.Insert("StatVendeur", "idMag, date, idVendeur, totVente, reelNbrVente, reelNbrArticle", {2, #1/10/2024#, 3, 0, 0, 0})
        Dim b = RunAnalysis({"Mag A", "Mag B"}, {"Mag B", "Mag C"}, open:=True)
        ' One sheet per analysed store, named after it.
        For Each file In Outputs()
            Using fs = IO.File.OpenRead(file)
                Dim wb As New NPOI.HSSF.UserModel.HSSFWorkbook(fs)
                Assert.Equal({"Mag B", "Mag C"}, Enumerable.Range(0, wb.NumberOfSheets).Select(Function(i) wb.GetSheetName(i)))
            End Using
        Next
        For Each book In b
            Assert.Equal("Mag C", book.Sheets(1)(2, 1).Value)
            ' Chain sales (stores A and B, not C) on every sheet; category 2 and supplier X are the first rows.
            Assert.Equal({3.0, 120.0}, Nums(book.Sheets(1), 8, 6, 8))
            Assert.Equal({2023.0, 2024.0}, Nums(book.Sheets(0), 6, 10, 14))
        Next
        Assert.Equal("Fourn X", b(1).Sheets(0)(8, 0).Value)
        ' Store B: stock (vol, value), sales N (vol, value), then seller Jean's share, the best seller first.
        For Each s In {b(0).Sheets(0), b(1).Sheets(0)}
            Assert.Equal({4.0, 10.0, 2.0, 20.0, Math.Round(20 / 110, 4)}, Nums(s, 8, 1, 3, 14, 16, 22))
            Assert.Equal({"Jean Du", "Al Li"}, {s(7, 22).Value, s(7, 23).Value})
        Next
        ' Jean's sales, clients, articles and days.
        Assert.Equal({110.0, 2.0, 6.0, 1.0}, Column(b(0).Sheets(0), 22, 54, 55, 58, 62))
        Assert.Equal({7.0, 7.0, 5.0, 50.0}, Nums(b(0).Sheets(1), 8, 1, 3, 14, 16))
        ' Zoe's other-categories and other-suppliers shares and margin ratios are 0, not an error cell.
        Assert.Equal(New Object() {0.0, 0.0, 0.0, 0.0}, {b(0).Sheets(0)(44, 24).Value, b(0).Sheets(0)(59, 24).Value, b(1).Sheets(0)(158, 24).Value, b(1).Sheets(0)(165, 24).Value})
        ' Store B: chain, stock, sales N, Jean's and Al's shares. Categories 21 and 22 share row 14.
        Dim c = b(0).Sheets(0)
        Assert.Equal({4.0, 90.0, 3.0, 20.0, 4.0, 90.0, Math.Round(90 / 110, 4), 0.0}, Nums(c, 14, 6, 8, 1, 3, 14, 16, 22, 23))
        ' Category 99 has no row of its own: row 44.
        Assert.Equal({1.0, 50.0, 3.0, 3.0, 1.0, 50.0, 0.0, 1.0}, Nums(c, 44, 6, 8, 1, 3, 14, 16, 22, 23))
        ' Supplier W sells outside the chain only: store C's other-suppliers row (stock, sales N).
        Dim w = b(1).Sheets(1)
        Assert.Equal("Autres ...", w(158, 0).Value)
        Assert.Equal({7.0, 7.0, 5.0, 50.0}, Nums(w, 158, 1, 3, 14, 16))
        ' N-1, both books: margin ratio, clients, days, visits, conversion; the supplier rows lie 106 lower.
        For Each o In {0, 106}
            Dim s = b(o \ 106).Sheets(0)
            Assert.Equal({Math.Round(160 / 85, 4), 2.0}, Nums(s, 59 + o, 14, 10))
            Assert.Equal({4.0, 2.0, 20.0, 0.2}, Column(s, 14, 55 + o, 62 + o, 63 + o, 64 + o))
            Assert.Equal({2.0, 1.0, 8.0, 0.25}, Column(s, 10, 55 + o, 62 + o, 63 + o, 64 + o))
            ' Store C sold nothing in N-1: its N-1 cells stay empty.
            Assert.Equal(2.0, b(o \ 106).Sheets(1)(59 + o, 14).Value)
            Assert.All({59, 55, 62, 63, 64}, Sub(r) Assert.Null(b(o \ 106).Sheets(1)(r + o, 10).Value))
        Next
        Assert.Equal({1.0, 40.0}, Nums(b(0).Sheets(0), 14, 10, 12))
        Assert.Equal({1.0, 40.0}, Nums(b(1).Sheets(0), 9, 10, 12))
        ' OK to "Voulez-vous ouvrir les fichiers ?": the module opens them.
        Assert.Contains("Process.Start", openError)
        ' A second analysis, store B alone in the chain: store A's sales no longer count.
        Dispose()
        Assert.Equal({2.0, 20.0}, Nums(RunAnalysis({"Mag B"}, {"Mag B"})(0).Sheets(0), 8, 6, 8))
    End Sub

    <Fact>
    Public Sub StockCriteriaGoThroughTheProcedures()
        Shop()
        Db.Insert("Critere", "id, nom", {1, "Soldes"}, {2, "Neuf"})
        Db.Insert("Mod_Crit", "idMod, idCrit", {2, 1}, {4, 1}, {1, 2})
        Dim b = RunAnalysis({"Mag A", "Mag B"}, {"Mag B"}, "Soldes")
        ' Only models 2 (category 21, supplier Y) and 4 (category 99, supplier Z) count.
        Dim c = b(0).Sheets(0), f = b(1).Sheets(0)
        ' Stock volumes and values, categories 2, 21 and 99; suppliers X, Y, Z and the others.
        Assert.Equal({0.0, 1.0, 3.0}, Column(c, 1, 8, 14, 44))
        Assert.Equal({0.0, 10.0, 3.0}, Column(c, 3, 8, 14, 44))
        Assert.Equal({0.0, 1.0, 3.0, 0.0}, Column(f, 1, 8, 9, 10, 158))
        Assert.Equal({0.0, 10.0, 3.0, 0.0}, Column(f, 3, 8, 9, 10, 158))
    End Sub

    <Theory, InlineData(0), InlineData(1), InlineData(2)>
    Public Sub CancellingADialogStopsTheAnalysis(confirmed As Integer)
        Shop()
        If confirmed > 0 Then Ui.Answer("frmDates", "btOK")
        If confirmed > 1 Then Ui.Answer("frmElemSelect", Sub(f) Pick(f, {"Mag B"}))
        Ui.Answer(If(confirmed = 0, "frmDates", "frmElemSelect"), "btCancel")
        ' An error message would be a dialog left unanswered.
        Ui.Run(Sub() Ui.Press("Analyse", "frmDetail"))
        Assert.Empty(Outputs())
    End Sub

    <Fact>
    Public Sub OnlyThe150BestChainSuppliersGetARow()
        Db.Insert("FournMag", "id, raison_sociale", {1, "Mag A"})
        Db.Insert("SousCategorie", "id, nom, idCat", {1, "Packs", 2})
        ' Supplier Fi sells one article at 1000 - i and has one in stock.
        For i = 1 To 152
            Db.Insert("FournMag", "id, raison_sociale", {100 + i, "F" & i})
            Db.Insert("Model", "id, nom, idSCat, idFourn", {i, "M" & i, 1, 100 + i})
            Db.Insert("Article", "id, idMod", {i, i})
            Db.Insert("StatVente", "date, idMag, idMod, idVendeur, quantite, prixVente, prixAchat", {#1/10/2024#, 1, i, 9, 1, 1000 - i, 1})
            Db.Insert("StockMag", "idMag, idArt, quantite, prixAchatMoy", {1, i, 1, 1})
        Next
        Dim f = RunAnalysis({"Mag A"}, {"Mag A"})(1).Sheets(0)
        Assert.Equal({"F1", "F150", "Autres ..."}, {f(8, 0).Value, f(157, 0).Value, f(158, 0).Value})
        ' Stock, chain and sales N: F150 on row 157, F151 and F152 summed on row 158.
        Assert.Equal({1.0, 1.0, 1.0, 850.0, 1.0, 850.0}, Nums(f, 157, 1, 3, 6, 8, 14, 16))
        Assert.Equal({2.0, 2.0, 2.0, 1697.0, 2.0, 1697.0}, Nums(f, 158, 1, 3, 6, 8, 14, 16))
    End Sub
End Class
