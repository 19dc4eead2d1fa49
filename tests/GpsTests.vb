Imports System.IO
Imports System.Xml.Linq
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid

' GPS: the parameters, the objectives and the workbook, from frmDetail's entries. Stores 1-2, suppliers A-C (11-13); criteria
' 1 N, 2 N-1, 3 on order, 4 N+1; categories 2 (sheet row 10) and 12 (row 12); an article's id is its model's id.
Public Class GpsTests
    ''' <summary>
    ''' Workbooks and the configuration file both live in the application's start folder.
    ''' </summary>
    Private Shared ReadOnly Folder As String = Application.StartupPath
    Private Shared ReadOnly ConfigFile As String = Path.Combine(Folder, "ExtZalrino.configGSP.xml")

    Public Sub New()
        Ui.Start()
        ' Old workbooks are removed so that Book() and Gps() find exactly one file per store.
        For Each f In Directory.GetFiles(Folder, "GPS_*.xls") : File.Delete(f) : Next
        Db.Clear("FournMag", "Categorie", "SousCategorie", "Model", "Article", "StockMag", "StatVente", "Critere", "Mod_Crit",
                 "Objectif", "Commande", "LigneCom", "BRARERA_GPSCateg", "BRARERA_GPSFourn", "filterMag")
        Db.Insert("FournMag", "id, raison_sociale", {1, "Magasin 1"}, {2, "Magasin 2"}, {11, "Fourn A"}, {12, "Fourn B"}, {13, "Fourn C"})
        ' Only categories 2 and 12 get real names; the others are called "Cat id" and have no
        ' subcategory, model or sale here.
        For Each id In {2, 31, 12, 30, 22, 21, 24, 49, 5, 27, 50, 6, 29, 4, 32, 7, 28, 3, 26, 10, 33, 17, 18, 11, 43}
            Db.Insert("Categorie", "id, nom", {id, If(id = 2, "Robes", If(id = 12, "Pulls", "Cat " & id))})
        Next
        Db.Insert("SousCategorie", "id, nom, idCat", {20, "Robes", 2}, {120, "Pulls", 12})
        Db.Insert("Critere", "id, nom", {1, "Saison N"}, {2, "Saison N-1"}, {3, "En commande"}, {4, "Saison N+1"})
        ' Each m is {model id, subcategory, supplier, criterion}. For example, 105 is a Robes
        ' model of supplier A on criterion 4, and 106 is a Pulls model of B on criterion 3.
        For Each m In {({101, 20, 11, 1}), ({102, 120, 12, 1}), ({103, 120, 13, 1}), ({104, 20, 12, 2}), ({105, 20, 11, 4}), ({106, 120, 12, 3})}
            Db.Insert("Model", "id, nom, idSCat, idFourn", {m(0), "M" & m(0), m(1), m(2)})
            Db.Insert("Article", "id, idMod", {m(0), m(0)})
            Db.Insert("Mod_Crit", "idMod, idCrit", {m(0), m(3)})
        Next
        ' March N-1 and N at store 1 (A 500, B 450 and C 50 on criterion N), March N at store 2.
        Sales({Day(1, -11, 10), 1, 101, 2, 100, 40}, {Day(1, -11, 12), 1, 102, 1, 300, 150}, {Day(1, -11, 20), 1, 104, 1, 500, 270},
              {Day(1, 1, 5), 1, 101, 3, 100, 50}, {Day(1, 1, 6), 1, 102, 1, 150, 75}, {Day(1, 1, 7), 1, 103, 1, 50, 30},
              {Day(1, 1, 5), 2, 101, 1, 100, 40})
        ' Rows are {store, article, quantity, average cost}, and stock value is quantity × cost.
        ' Pulls at store 1 hold 5×60 + 2×30 = 360 over 7 pieces, so the PAM is 360/7.
        Db.Insert("StockMag", "idMag, idArt, quantite, prixAchatMoy", {1, 101, 10, 40}, {1, 102, 5, 60}, {1, 103, 2, 30},
                  {1, 104, 4, 50}, {1, 105, 3, 20}, {2, 101, 1, 40})
        Db.Insert("Commande", "id, idMag", {1, 1}, {2, 2})
        ' The amount on order is (ordered − delivered) × price. Article 106 gives (10−4)×25 = 150
        ' for 6 pieces, the fully delivered line adds nothing, and order 2 at store 2 gives 100×25
        ' = 2500.
        Db.Insert("LigneCom", "idCommande, idArt, quantite, quantiteLivree, prixAchat", {1, 106, 10, 4, 25}, {1, 106, 3, 3, 25},
                  {1, 101, 5, 0, 40}, {2, 106, 100, 0, 25})
        ' Both amounts fall in March, so the sheet's March objective total is 10000 + 2000 =
        ' 12000.
        Db.Insert("Objectif", "idMag, date, montant", {1, Day(1, 1), 10000}, {1, Day(1, 1, 20), 2000})
        ' Objectives of March (k); category 99 has no line.
        Dim k = Text(1, 1, "MMyyyy")
        ' obj is a percentage that the sheet shows as a fraction (60 → 0.6), and marge is an
        ' amount; the second row belongs to April.
        Db.Insert("BRARERA_GPSCateg", "idMag, mois, idCat, obj, marge", {1, k, 2, 60, 1000}, {1, Text(1, 2, "MMyyyy"), 2, 50, 900},
                  {1, k, 99, 5, 5})
        ' Supplier A gets 40% (0.4) with 500. C's row stays out of the sheet because C is past the
        ' supplier maximum.
        Db.Insert("BRARERA_GPSFourn", "idMag, mois, idFourn, obj, marge", {1, k, 11, 40, 500}, {1, k, 13, 10, 50})
    End Sub

    <Fact>
    Public Sub ParametersRoundTripThroughTheConfigFile()
        Config(1, 30)
        Ui.Answer("frmGPSStart", Sub(f)
                                     ' Combos are set by their displayed text, and the file stores
                                     ' the chosen criterion ids, hence 1 to 4 in the assert.
                                     Pick(f, "cbCritN", "Saison N") : Pick(f, "cbCrit2", "Saison N-1")
                                     Pick(f, "cbCrit3", "En commande") : Pick(f, "cbCritNP1", "Saison N+1")
                                     Find(Of RadioButton)(f, "rbPeriod2").Checked = True
                                     Find(Of TextBox)(f, "tbMaxFourn").Text = "2"
                                     Click(f, "ButtonOk")
                                 End Sub)
        Ui.Run(Sub() Ui.Press("ParamGPS", "frmDetail"))
        Dim x = XElement.Load(ConfigFile)
        ' The elements are read in a fixed order and compared as strings; periodNumber 2 comes
        ' from the second period button.
        Assert.Equal({"2", "1", "2", "3", "4", "2"}, {"periodNumber", "critN", "crit2", "crit3", "critNP1", "maxFourn"}.Select(Function(n) x.Element(n).Value))

        ' Shown again as saved; a change closed without OK leaves the file.
        Dim shown As String = Nothing
        Ui.Answer("frmGPSStart", Sub(f)
                                     ' The form is read before anything is changed, so shown holds
                                     ' the saved state.
                                     shown = String.Join("|", Find(Of ComboBox)(f, "cbCritN").Text, Find(Of ComboBox)(f, "cbCrit3").Text,
                                                         Find(Of RadioButton)(f, "rbPeriod2").Checked, Find(Of TextBox)(f, "tbMaxFourn").Text)
                                     Find(Of TextBox)(f, "tbMaxFourn").Text = "9"
                                     ' Closing without OK must not save the 9.
                                     f.Close()
                                 End Sub)
        Ui.Run(Sub() Ui.Press("ParamGPS", "frmDetail"))
        Assert.Equal("Saison N|En commande|True|2", shown)
        Assert.Equal("2", XElement.Load(ConfigFile).Element("maxFourn").Value)
    End Sub

    <Fact>
    Public Sub FirstRunAsksTheParametersAndCancellingTheStoresRunsNothing()
        ' A critN of −1 in the file makes the GPS entry ask for the parameters before anything
        ' else.
        Config(1, 30, critN:=-1)
        Ui.Answer("frmGPSStart", Sub(f)
                                     Pick(f, "cbCritN", "Saison N")
                                     Click(f, "ButtonOk")
                                 End Sub)
        ' Cancelling the store choice stops the run, so no workbook is written, but the parameters
        ' picked just before are already saved.
        Ui.Answer("frmElemSelect", "btCancel")
        Ui.Run(Sub() Ui.Press("GPS", "frmDetail"))
        Assert.Equal("1", XElement.Load(ConfigFile).Element("critN").Value)
        Ui.Answer("frmElemSelect", "btCancel")
        Ui.Run(Sub() Ui.Press("ObjGPS", "frmDetail"))
        Assert.Empty(Directory.GetFiles(Folder, "GPS_*.xls"))
    End Sub

    <Fact>
    Public Sub ObjectivesTypedInTheGridAreSavedAndShownAgain()
        Config(1, 2)
        ' Period 1 starts in February, so month 0 is February and month 1 is March.
        Dim feb = Text(1, 0, "MMyyyy"), mar = Text(1, 1, "MMyyyy")
        ' Pulls for February at store 1, plus a Robes row of store 2 that saving store 1 must
        ' leave alone.
        Db.Insert("BRARERA_GPSCateg", "idMag, mois, idCat, obj, marge", {1, feb, 12, 40, 300}, {2, feb, 2, 99, 9})
        ' Grid rows: 0 months, 1 captions, 2 total, then the lines (Robes 3, Cat 31 4, Pulls 5); February in columns 2-3.
        Dim seen As New List(Of Object)
        Ui.Answer("frmElemSelect", Sub(f) Choose(f, "Magasin 1"))
        Ui.Answer("frmGPSObj", Sub(f)
                                   Dim g = Grid(f)
                                   ' Pulls' February objective of 40 shows as 0.4, which is also
                                   ' the column total because Robes has none yet.
                                   seen.AddRange({g(5, 2), g(2, 2)})
                                   ' These are typed percentages: (3,3) is Robes' February margin
                                   ' and (4,4) is Cat 31's March objective.
                                   Type(f, 3, 2, "25") : Type(f, 3, 3, "1200") : Type(f, 4, 4, "12,5")
                                   ' Robes' 25 shows as 0.25. The February total becomes 0.25 +
                                   ' 0.4 = 0.65, and March's becomes 0.6 + 0.125 = 0.725.
                                   seen.AddRange({g(3, 2), g(2, 2), g(2, 4)})
                                   Click(f, "btOK")
                               End Sub)
        Ui.Answer("frmGPSObj", Sub(f)
                                   ' The second form lists the suppliers. With a maximum of 2,
                                   ' only A and B appear: 3 header rows plus 2 lines make 5 rows.
                                   seen.AddRange({Grid(f)(3, 0), Grid(f)(4, 0), Grid(f).Rows.Count})
                                   Type(f, 3, 2, "30")
                                   Click(f, "btOK")
                               End Sub)
        Ui.Run(Sub() Ui.Press("ObjGPS", "frmDetail"))
        Assert.Equal(New Object() {0.4D, 0.4D, 0.25D, 0.65D, 0.725D, "Fourn A", "Fourn B", 5}, seen)
        ' Saved (objective in percent / margin) for that store and month; the other store's are left.
        Dim saved = Function(t, mag, mois, id) {"obj", "marge"}.Select(Function(c) Db.Scalar(
            "SELECT " & c & " FROM BRARERA_GPS" & t &
            " WHERE idMag = @p0 AND mois = @p1 AND " & If(t = "Categ", "idCat", "idFourn") & " = @p2", mag, mois, id))
        ' The values come in obj, marge pairs. Robes February is 25/1200 and Pulls February is
        ' unchanged. Cat 31 March gets 12.5 with a DBNull margin because none was typed. Robes
        ' March and store 2's 99/9 are untouched, and A's February is 30 without a margin.
        Assert.Equal(New Object() {25D, 1200D, 40D, 300D, 12.5D, DBNull.Value, 60D, 1000D, 99D, 9D, 30D, DBNull.Value},
                     {saved("Categ", 1, feb, 2), saved("Categ", 1, feb, 12), saved("Categ", 1, mar, 31),
                      saved("Categ", 1, mar, 2), saved("Categ", 2, feb, 2), saved("Fourn", 1, feb, 11)}.SelectMany(Function(v) v))

        ' Reopened (the store is chosen already): the saved objectives in percent, with their total.
        seen.Clear()
        Ui.Answer("frmElemSelect", "btOK")
        ' Each array holds row, column pairs: the categories form reads Robes February, Cat 31
        ' March and the February total, and the suppliers form reads A's February.
        For Each at In {({3, 2, 4, 4, 2, 2}), ({3, 2})}
            Ui.Answer("frmGPSObj", Sub(f)
                                       ' Both forms are closed without OK, so nothing is saved
                                       ' again.
                                       For i = 0 To at.Length - 1 Step 2 : seen.Add(Grid(f)(at(i), at(i + 1))) : Next
                                       f.Close()
                                   End Sub)
        Next
        Ui.Run(Sub() Ui.Press("ObjGPS", "frmDetail"))
        ' The values are read back from the database, and the percentages return as fractions.
        Assert.Equal(New Object() {0.25D, 0.125D, 0.65D, 0.3D}, seen)
    End Sub

    <Fact>
    Public Sub WorkbookOfEachStoreFebruaryToAugust()
        Config(1, 2)
        Gps("Magasin 1", "Magasin 2")
        ' c is the categories sheet and f the suppliers sheet.
        Dim b = Book("Magasin 1"), c = b(0), f = b(1)
        ' Each month takes 8 columns starting at 1 + 8n, so March (n = 1) begins at column 9 and
        ' August (n = 6) at column 49.
        Assert.Equal(New Object() {"Magasin 1", Text(1, 0) & " - " & Text(1, 6), Text(1, 1), Text(1, 6), "Robes", "Robes"},
                     {c(0, 3).Value, c(0, 11).Value, c(6, 9).Value, c(6, 49).Value, c(10, 0).Value, c(49, 0).Value})
        ' Table 1, March (columns 9-14): share and ratio N-1, objective and its margin, share and margin N; row 8 the totals.
        Cells(c, {8, 9, 1000}, {10, 9, 0.7}, {10, 10, 700 / 350}, {12, 9, 0.3}, {12, 10, 2}, {8, 11, 12000}, {10, 11, 0.6}, {10, 12, 1000},
              {8, 13, 500}, {10, 13, 0.6}, {10, 14, 300 / 1.2 - 150}, {12, 13, 0.4}, {12, 14, 200 / 1.2 - 105}, {8, 19, 0})
        ' April has no Objectif amount, so its total objective is 0 and the Robes objective cell
        ' stays empty.
        Assert.Null(c(10, 19).Value)
        ' Suppliers A and B (C is past the maximum): share and margin N-1, objective, share and ratio N.
        Assert.Equal(New Object() {"Fourn A", "Fourn B", Nothing}, {f(10, 0).Value, f(11, 0).Value, f(12, 0).Value})
        ' Amounts are quantity × unit price, and margin is sales/1.2 minus cost. A's March N-1 is
        ' 2×100 = 200 with margin 200/1.2 − 80; on criterion N, A holds 200 of 500 (0.4) and B 300
        ' (0.6).
        Cells(f, {8, 9, 500}, {10, 9, 0.4}, {10, 10, 200 / 1.2 - 80}, {11, 9, 0.6}, {11, 10, 300 / 1.2 - 150}, {8, 11, 12000}, {10, 11, 0.4},
              {10, 12, 500}, {8, 13, 500}, {10, 13, 0.6}, {10, 14, 300 / 150}, {11, 13, 0.3}, {11, 14, 150 / 75})
        ' Table 2: stock N (column 1), crit. 2 (2), PAM (5), on order (6 amount, 8 quantity), N+1 (39); total row 79.
        Cells(c, {49, 1, 400}, {49, 2, 200}, {49, 5, 40}, {49, 39, 60}, {51, 1, 360}, {51, 5, 360 / 7}, {51, 6, 150}, {51, 8, 6},
              {79, 1, 760}, {79, 2, 200}, {79, 6, 150}, {79, 8, 6}, {79, 39, 60})
        ' With two suppliers, the supplier stock table starts at row 20.
        Assert.Equal(New Object() {"Stocks", "Fourn A", "Fourn B"}, {f(20, 0).Value, f(21, 0).Value, f(22, 0).Value})
        ' B's stock at store 1 is 102 on criterion N (5×60 = 300) and 104 on criterion 2 (4×50 =
        ' 200), plus 106's 150 on order for 6 pieces.
        Cells(f, {21, 1, 400}, {21, 5, 40}, {21, 39, 60}, {22, 1, 300}, {22, 2, 200}, {22, 5, 60}, {22, 6, 150}, {22, 8, 6})
        b = Book("Magasin 2")
        Assert.Equal(New Object() {"Magasin 2", "Fourn A", Nothing}, {b(0)(0, 3).Value, b(1)(10, 0).Value, b(1)(11, 0).Value})
        ' Store 2 has one sale of 100 (share 1), one piece of stock at 40, and order 2's 2500 for
        ' 100 pieces.
        Cells(b(0), {8, 13, 100}, {10, 13, 1}, {49, 1, 40}, {51, 6, 2500}, {51, 8, 100})
    End Sub

    <Fact>
    Public Sub MonthsFollowThePeriodAcrossTheYearEnd()
        ' Period 2 starts in August, so −12 is August a year earlier, −7 is January, −6 is
        ' February and 2 is October.
        Sales({Day(2, -12, 10), 1, 101, 1, 100, 40}, {Day(2, -7, 20), 1, 101, 3, 100, 40}, {Day(2, -6, 10), 1, 102, 1, 300, 100},
              {Day(2, 2, 5), 1, 101, 1, 120, 50})
        Db.Insert("Objectif", "idMag, date, montant", {1, Day(2, 5, 5), 5000})
        Db.Insert("BRARERA_GPSCateg", "idMag, mois, idCat, obj, marge", {1, Text(2, 5, "MMyyyy"), 2, 70, 800})
        Config(2, 2)
        Gps("Magasin 1")
        Dim b = Book("Magasin 1"), c = b(0), f = b(1)
        ' The column of month n is 1 + 8n, so January (n = 5) is at 41 and February at 49.
        Assert.Equal(New Object() {Text(2, 0) & " - " & Text(2, 6), Text(2, 5), Text(2, 6)}, {c(0, 11).Value, c(6, 41).Value, c(6, 49).Value})
        ' August (columns 1-6), October (17-22), January (41-46), February (49-54).
        Cells(c, {8, 1, 100}, {8, 21, 120}, {10, 21, 1}, {10, 22, 120 / 1.2 - 50}, {8, 41, 300}, {10, 41, 1}, {10, 42, 300 / 120},
              {8, 43, 5000}, {10, 43, 0.7}, {10, 44, 800}, {8, 49, 300}, {12, 49, 1}, {12, 50, 3})
        ' A's January N-1 is 3×100 = 300 with margin 300/1.2 − 120, and B's February margin is
        ' 300/1.2 − 100.
        Cells(f, {8, 41, 300}, {10, 41, 1}, {10, 42, 300 / 1.2 - 120}, {8, 49, 300}, {11, 49, 1}, {11, 50, 300 / 1.2 - 100})

        ' Full year, own sales: one on 1 January is this year's (column 5), not last year's (column 1), nor is next year's.
        Config(3, 2)
        ' The period-2 workbook is deleted so that Book() finds only the new one.
        For Each x In Directory.GetFiles(Folder, "GPS_*.xls") : File.Delete(x) : Next
        Db.Clear("StatVente")
        ' The sales fall on 1 January of the season, on 10 February, in March of the year before,
        ' and on 1 January of the next year.
        Sales({Day(3), 1, 101, 3, 100, 40}, {Day(3, 1, 10), 1, 102, 1, 300, 100}, {Day(3, -10), 1, 104, 2, 500, 270}, {Day(3, 12), 1, 101, 1, 100, 40})
        Gps("Magasin 1")
        b = Book("Magasin 1") : c = b(0)
        ' December is month 11, so its caption sits at column 1 + 8×11 = 89.
        Assert.Equal(Text(3, 11), c(6, 89).Value)
        ' January and February each get 3×100 = 300 in N, and March N-1 gets 2×500 = 1000; the
        ' next year's sale counts nowhere.
        Cells(c, {8, 1, 0}, {8, 5, 300}, {8, 13, 300}, {8, 17, 1000})
        Cells(b(1), {8, 1, 0}, {8, 5, 300})
    End Sub

    <Fact>
    Public Sub SupplierCutKeepsTheStoresLargestOnCriterionN()
        ' B leads on all criteria (model 104) and with store 2's sales, not on criterion N at store 1.
        Sales({Day(1, 1, 8), 2, 102, 10, 100, 50})
        Config(1, 1)
        Gps("Magasin 1")
        Dim f = Book("Magasin 1")(1)
        ' With one supplier the stock table starts a row earlier, at row 19, and lists only A.
        Assert.Equal(New Object() {"Fourn A", Nothing, "Stocks", "Fourn A", Nothing}, {f(10, 0).Value, f(11, 0).Value, f(19, 0).Value, f(20, 0).Value, f(21, 1).Value})
        ' Totals and shares still count the cut supplier: A's 200 is 0.4 of 500.
        Cells(f, {8, 9, 500}, {10, 9, 0.4}, {10, 11, 0.4}, {20, 1, 400})
    End Sub

    <Fact>
    Public Sub ZeroCostLinesGiveZeroAndNoPriceWithoutQuantity()
        ' Both sales are at store 2 with zero cost: A's 101 in March N-1 and B's 102 in March N.
        Sales({Day(1, -11, 10), 2, 101, 1, 100, 0}, {Day(1, 1, 8), 2, 102, 1, 100, 0})
        Db.Insert("StockMag", "idMag, idArt, quantite, prixAchatMoy", {2, 102, 0, 60})
        Config(1, 2)
        Gps("Magasin 2")
        Dim b = Book("Magasin 2"), c = b(0), f = b(1)
        ' Robes' ratio N-1, B's ratio N, Pulls' stock of no quantity (no PAM).
        Cells(c, {10, 9, 1}, {10, 10, 0}, {51, 1, 0})
        ' Pulls' stock line has no quantity, so its stock is 0 and its PAM cell stays empty.
        Assert.Equal(New Object() {"Fourn B", Nothing}, {f(11, 0).Value, c(51, 5).Value})
        ' A and B each sold 100 at store 2 in March N, so B's share is 0.5; its zero cost gives a
        ' ratio of 0.
        Cells(f, {11, 13, 0.5}, {11, 14, 0})
    End Sub

    ''' <summary>
    ''' Chooses the stores, answers two message prompts per store, and then requires exactly one
    ''' workbook per store, using the collected message details as the failure text.
    ''' </summary>
    Private Shared Sub Gps(ParamArray stores As String())
        Dim errors As New List(Of String)
        Ui.Answer("frmElemSelect", Sub(f) Choose(f, stores))
        ' Mono's Process.Start fails to open the saved book: the module reports it, once per store.
        For Each s In stores
            Ui.Answer("SyvozaMessage", Sub(f) errors.Add(Find(Of TextBox)(f, "txtDetail").Text))
            Ui.Answer("SyvozaMessage", "btnOK")
        Next
        Ui.Run(Sub() Ui.Press("GPS", "frmDetail"))
        Assert.True(stores.All(Function(s) Directory.GetFiles(Folder, "GPS_" & s & "_*.xls").Length = 1), String.Join(vbLf, errors))
    End Sub

    ' Day d of month n of period p's season, from Today as the module takes it; that month as text.
    Private Shared Function Day(p As Integer, Optional n As Integer = 0, Optional d As Integer = 1) As Date
        ' The start month for each period is 1 → February, 2 → August and 3 → January.
        Dim m = {2, 8, 1}(p - 1)
        ' The season starts at the latest such month that is not after today. In May, period 2
        ' gives last year's August, and Day(2, 5) gives this year's January.
        Return New Date(If(Today.Month >= m, Today.Year, Today.Year - 1), m, d).AddMonths(n)
    End Function

    ''' <summary>
    ''' The default format matches the sheet captions, while "MMyyyy" is the month key of the
    ''' objective tables.
    ''' </summary>
    Private Shared Function Text(p As Integer, n As Integer, Optional f As String = "MMMM yyyy") As String
        Return Day(p, n).ToString(f)
    End Function

    Private Shared Sub Choose(f As Form, ParamArray names As String())
        Dim l = Find(Of CheckedListBox)(f, "lstElems")
        ' IndexOf returns −1 for a missing name, and SetItemChecked rejects that with an
        ' exception.
        For Each n In names : l.SetItemChecked(l.Items.IndexOf(n), True) : Next
        Click(f, "btOK")
    End Sub

    Private Shared Sub Pick(f As Form, combo As String, text As String)
        Dim cb = Find(Of ComboBox)(f, combo)
        cb.SelectedIndex = cb.FindStringExact(text)
    End Sub

    Private Shared Function Grid(f As Form) As C1FlexGrid
        Return Find(Of C1FlexGrid)(f, "fgObj")
    End Function

    Private Shared Sub Type(f As Form, row As Integer, col As Integer, text As String)
        ' The value goes in through the view that the grid hosts as its first control, using
        ' BeginEdit and EndEdit as typing would.
        Dim v = DirectCast(Grid(f).Controls(0), DataGridView)
        v.CurrentCell = v(col, row)
        v.BeginEdit(True)
        v.EditingControl.Text = text
        v.EndEdit()
    End Sub

    Private Shared Sub Sales(ParamArray rows As Object()())
        ' Each row is {date, store, model, quantity, unit sale price, unit cost}.
        Db.Insert("StatVente", "date, idMag, idMod, quantite, prixVente, prixAchat", rows)
    End Sub

    Private Shared Sub Config(period As Integer, maxFourn As Integer, Optional critN As Integer = 1)
        ' Only the period, criterion N and the supplier maximum vary; crit2, crit3 and critNP1 are
        ' always 2, 3 and 4.
        Call <cGPSConfig><periodNumber><%= period %></periodNumber><critN><%= critN %></critN><crit2>2</crit2><crit3>3</crit3>
                 <critNP1>4</critNP1><maxFourn><%= maxFourn %></maxFourn></cGPSConfig>.Save(ConfigFile)
    End Sub

    ''' <summary>The store's workbook: its categories and suppliers sheets.</summary>
    Private Shared Function Book(store As String) As XLSheet()
        Dim b As New C1XLBook
        ' Single() fails unless exactly one workbook exists for that store.
        b.Load(Directory.GetFiles(Folder, "GPS_" & store & "_*.xls").Single())
        Return {b.Sheets(0), b.Sheets(1)}
    End Function

    ''' <summary>Checks cells given as {row, col, value}, to 2 decimals.</summary>
    Private Shared Sub Cells(sheet As XLSheet, ParamArray cells As Double()())
        For Each x In cells
            Dim v = sheet(CInt(x(0)), CInt(x(1))).Value
            ' An empty cell fails the check, and the 0.005 tolerance allows rounding to 2
            ' decimals.
            Assert.True(v IsNot Nothing AndAlso Math.Abs(CDbl(v) - x(2)) < 0.005, $"({x(0)},{x(1)}): expected {x(2)}, got {If(v, "nothing")}")
        Next
    End Sub
End Class
