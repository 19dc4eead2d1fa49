Imports C1.Win.C1FlexGrid
Imports Syvoza.slBase.defs
Imports Syvoza.slCommun
Imports Syvoza.slConnect.defs

' The search forms on frmBaseRech (gift cheques, till missed sales, missed sales report).
Public Class SearchTests

    ' Stores 1, 2 and suppliers 10, 11 (one FournMag table); sellers 1 (store 1) and 2 (store 2).
    Private Shared Sub Stores()
        ' Every table that the three forms read is emptied, lookups and children alike.
        Db.Clear("Zalrino_Cheque", "VenteManquee", "Vendeur", "FournMag", "filterMag", "Article", "Model", "SousCategorie", "Categorie")
        Db.Insert("FournMag", "id, raison_sociale", {1, "Magasin 1"}, {2, "Magasin 2"}, {10, "Fourn A"}, {11, "Fourn B"})
        ' The ids are given explicitly so that cheque rows can refer to sellers 1 and 2.
        Db.Insert("Vendeur", "id, nom, prenom, idMag", {1, "Durand", "Anne", 1}, {2, "Martin", "Paul", 2})
    End Sub

    Private Shared Sub Cheques(ParamArray rows As Object()())
        ' Each row is {date and time, seller, store, amount, payment mode}.
        Db.Insert("Zalrino_Cheque", "dateAchat, idVendeur, idMag, montant, modeRegl", rows)
    End Sub

    Private Shared Sub UserStores(uid As Integer, ParamArray ids As Integer())
        ' Replaces the user's store filter with exactly the given ids.
        Db.Exec("DELETE FROM filterMag WHERE uid = @p0", uid)
        For Each id In ids
            Db.Insert("filterMag", "uid, id", {uid, id})
        Next
    End Sub

    Private Shared Function StoresOf(uid As Integer) As String
        Dim t As New DataTable
        ' The ids are read in order so the result can be compared as a fixed string.
        Using cmd As New SqlClient.SqlCommand("SELECT id FROM filterMag WHERE uid = " & uid & " ORDER BY id", gTxMgr.cx)
            t.Load(cmd.ExecuteReader())
        End Using
        Return String.Join(",", t.Rows.Cast(Of DataRow).Select(Function(r) r(0)))
    End Function

    ''' <summary>The result rows (visible cells joined by "|", rows by " / ", sorted unless told), or
    ''' "no result" when the form says so.</summary>
    Private Shared Function Rows(f As Form, Optional sorted As Boolean = True) As String
        ' The form's own no-result label takes precedence over whatever the grid still holds.
        If Ui.Find(Of Label)(f, "lblNoResult").Visible Then Return "no result"
        Dim g = Ui.Find(Of C1FlexGrid)(f, "fgResult")
        ' Fixed header rows and node rows are skipped, and hidden columns are left out.
        Dim lines = (From r In Enumerable.Range(g.Rows.Fixed, g.Rows.Count - g.Rows.Fixed) Where Not g.Rows(r).IsNode
                     Select String.Join("|", From c In Enumerable.Range(0, g.Cols.Count) Where g.Cols(c).Visible Select g(r, c))).ToList()
        ' The ordinal sort makes the text independent of the grid's order; the till test turns it
        ' off to see the display order.
        If sorted Then lines.Sort(StringComparer.Ordinal)
        Return String.Join(" / ", lines)
    End Function

    Private Shared Function Search(f As Form, start As Date, [end] As Date) As String
        Dim d = Ui.Find(Of ucDateRange)(f, "ucDateSel")
        ' Both ends of the range are set before the search button is clicked, as a user would
        ' choose them.
        d.StartDate = start : d.EndDate = [end]
        Ui.Click(f, "btSearch")
        Return Rows(f)
    End Function

    ''' <summary>Answers the form: act, then a search per pair of dates (results into seen), then closes it.</summary>
    Private Shared Sub Searches(form As String, seen As List(Of String), act As Action(Of Form), ParamArray dates As Date())
        Ui.Answer(form, Sub(f)
            If act IsNot Nothing Then act(f)
            For i = 0 To dates.Length - 1 Step 2
                seen.Add(Search(f, dates(i), dates(i + 1)))
            Next
            ' Closing the form hands control back to the entry that opened it.
            f.Close()
        End Sub)
    End Sub

    ''' <summary>Runs job as the back office (no till, no store lock), restoring the station after.</summary>
    Private Shared Sub AsBackOffice(job As Action)
        Ui.Run(Sub()
            ' The flags are saved first so that the Finally can restore them even if the job
            ' throws.
            Dim caisse = MyPoste.IsCaisse, locked = gMagSelector.MonoSelection
            ' The value −1 lifts the lock to a single store, so the search offers every store in
            ' the user's filter.
            MyPoste.IsCaisse = False : gMagSelector.MonoSelection = -1
            Try
                job()
            Finally
                MyPoste.IsCaisse = caisse : gMagSelector.MonoSelection = locked
            End Try
        End Sub)
    End Sub

    ' --- Gift cheque search ---

    <Fact>
    Public Sub GiftChequeSearchListsTheChequesOfTheRange()
        Stores()
        ' There are two cheques in March, at stores 1 and 2, and two in April, with payment modes
        ' 1, 3, 2 and 4.
        Cheques({#3/5/2024 10:00#, 1, 1, 20D, 1}, {#3/20/2024 15:30#, 2, 2, 50D, 3}, {#4/2/2024 9:00#, 1, 1, 30D, 2}, {#4/3/2024 9:00#, 1, 1, 40D, 4})
        UserStores(1, 1, 2)
        Dim seen As New List(Of String)
        ' Three searches run: March, April, and 2023, where nothing exists.
        Searches("frmConsultCadeau", seen, Nothing, #3/1/2024#, #3/31/2024#, #4/1/2024#, #4/30/2024#, #1/1/2023#, #12/31/2023#)
        AsBackOffice(Sub() Ui.Press("ConsultCadeau", "frmDetail"))
        ' Mode 1 shows Espèces, 2 Chèque, 3 Carte and 4 nothing, and amounts carry a comma and two
        ' decimals.
        Assert.Equal({"05/03/2024 10:00:00|Magasin 1|Anne Durand|20,00|Espèces / 20/03/2024 15:30:00|Magasin 2|Paul Martin|50,00|Carte",
                      "02/04/2024 09:00:00|Magasin 1|Anne Durand|30,00|Chèque / 03/04/2024 09:00:00|Magasin 1|Anne Durand|40,00|", "no result"}, seen)
    End Sub

    <Fact>
    Public Sub AtTheTillChequeSearchIsLockedToTheStationStore()
        Stores()
        Cheques({#3/5/2024 10:00#, 1, 1, 20D, 1}, {#3/6/2024 10:00#, 2, 2, 50D, 1})
        ' The user's filter holds only store 2, yet the till lists only store 1's cheque.
        UserStores(1, 2)
        Dim seen As New List(Of String)
        ' The store selector's state is noted before the search runs.
        Searches("frmConsultCadeau", seen, Sub(f) seen.Add(Ui.Find(Of ucElemSelector)(f, "elemSel").Enabled.ToString()), #3/1/2024#, #3/31/2024#)
        Ui.Run(Sub() Ui.Press("ConsultCadeau", "frmCaisse2"))
        Assert.Equal({"False", "05/03/2024 10:00:00|Magasin 1|Anne Durand|20,00|Espèces"}, seen)
        ' After the till run, the user's stored filter holds store 1 instead of store 2.
        Assert.Equal("1", StoresOf(1))
    End Sub

    ' --- Till missed sales: today 9:00 and 10:30 in shop 1, yesterday in shop 1, today 11:00 in shop 2 ---

    Private Shared Sub TillData()
        Stores()
        Db.Insert("Article", "id, idMod", {101, 1}, {102, 1})
        ' Today minus 6 hours is 18:00 the day before, so that row falls outside today's list.
        Db.Insert("VenteManquee", "idArt, idmag, date", {101, 1, Today.AddHours(9)}, {102, 1, Today.AddHours(10.5)},
                  {101, 1, Today.AddHours(-6)}, {102, 2, Today.AddHours(11)})
    End Sub

    ''' <summary>Answers the till form: notes its rows, then clicks Ajouter and types text; a message
    ''' that follows (when said) is noted and closed.</summary>
    Private Shared Sub Add(seen As List(Of String), text As String, said As Boolean)
        Ui.Answer("frmCaisseMissedSales", Sub(f)
            ' The rows stay unsorted to keep the grid's order.
            seen.Add(Rows(f, False))
            Ui.Click(f, "btAdd")
        End Sub)
        Ui.Answer("frmGetInput", Sub(f) Ui.Enter(f, "txtInput", text))
        ' The answer is queued only when a message is expected, because a valid code shows none
        ' and a queued answer would wait for the next message.
        If said Then Ui.Answer("SyvozaMessage", Sub(f)
            seen.Add(Ui.Find(Of Label)(f, "lblText").Text)
            Ui.Click(f, "btnOK")
        End Sub)
    End Sub

    <Fact>
    Public Sub TillMissedSalesAddsValidCodesAndDeletesRows()
        TillData()
        Dim seen As New List(Of String)
        ' "abc" and "0" are rejected as "Code invalide", "999" matches no article and is refused
        ' with a message, and "102" is added.
        Add(seen, "abc", True)
        Add(seen, "0", True)
        Add(seen, "999", True)
        Add(seen, "102", False)
        Ui.Answer("frmCaisseMissedSales", Sub(f)
            seen.Add(Rows(f, False))
            ' The user selects the first row's code cell.
            Dim view = DirectCast(Ui.Find(Of C1FlexGrid)(f, "fgResult").Controls(0), DataGridView)
            ' Row 1 is the first data row under the header.
            view.CurrentCell = view.Rows(1).Cells(1)
            Ui.Click(f, "btDelete")
            seen.Add(Rows(f, False))
            f.Close()
        End Sub)
        Ui.Run(Sub() Ui.Press("MissedSales", "frmCaisse2"))
        ' The till reopens its form after each add and shows today's store 1 rows at their times,
        ' unchanged until 102 is accepted.
        Assert.Equal({"101|09:00 / 102|10:30", "Code invalide", "101|09:00 / 102|10:30", "Code invalide", "101|09:00 / 102|10:30"}, seen.Take(5))
        ' An unknown article is refused with a message: nothing is added.
        Assert.Equal("101|09:00 / 102|10:30", seen(6))
        ' The new row carries the current time.
        Assert.Matches("^101\|09:00 / 102\|10:30 / 102\|\d\d:\d\d$", seen(7))
        Assert.Matches("^102\|10:30 / 102\|\d\d:\d\d$", seen(8))
        ' The deleted 9:00 row is also gone from the table.
        Assert.Equal(0, CInt(Db.Scalar("SELECT COUNT(*) FROM VenteManquee WHERE idmag = 1 AND date = @p0", Today.AddHours(9))))
    End Sub

    ' --- Missed sales report: article 101, a dress of supplier A, missed on 5 and 6 March (stores 1, 2);
    ' 102, jeans of supplier B, on 10 March and 2 April ---

    Private Shared Sub ReportData()
        Stores()
        Db.Insert("Categorie", "id, nom", {1, "Robes"}, {2, "Pantalons"})
        Db.Insert("SousCategorie", "id, nom, idCat", {1, "Longues", 1}, {2, "Jeans", 2})
        Db.Insert("Model", "id, nom, idSCat, idFourn, prixAchat, prixVente, couleur, taille, longueur",
                  {1, "Robe longue", 1, 10, 20D, 50D, "Rouge", "38", "L"}, {2, "Jean slim", 2, 11, 30D, 80D, "Bleu", "40", "32"})
        Db.Insert("Article", "id, idMod", {101, 1}, {102, 2})
        ' Article 101 is missed twice in March, once per store, and 102 once in March and once in
        ' April.
        Db.Insert("VenteManquee", "idArt, idmag, date", {101, 1, #3/5/2024 10:00#}, {101, 2, #3/6/2024 11:00#},
                  {102, 1, #3/10/2024 12:00#}, {102, 1, #4/2/2024 9:00#})
        UserStores(1, 1, 2)
    End Sub

    ''' <summary>
    ''' The columns are article, supplier, category, subcategory, model, colour, size, length,
    ''' missed count, cost and sale price; the dress count of 2 comes from its two March misses.
    ''' </summary>
    Private Const Dress As String = "101|Fourn A|Robes|Longues|Robe longue|Rouge|38|L|2|20|50"
    Private Const Jeans As String = "102|Fourn B|Pantalons|Jeans|Jean slim|Bleu|40|32|1|30|80"

    <Fact>
    Public Sub MissedSalesReportListsArticlesOfTheRangeAndPrints()
        ReportData()
        Dim seen As New List(Of String)
        Ui.Answer("frmMissedSales", Sub(f)
            seen.Add(Search(f, #4/1/2024#, #4/30/2024#))
            seen.Add(Search(f, #1/1/2023#, #12/31/2023#))
            seen.Add(Search(f, #3/1/2024#, #3/31/2024#))
            Ui.Click(f, "btPrint")
            ' The printed file is read back through the form's LastPrintFile.
            seen.Add(IO.File.ReadAllText(CType(f, Syvoza.slBaseGrid.frmBaseRech).LastPrintFile))
            f.Close()
        End Sub)
        AsBackOffice(Sub() Ui.Press("ConsultArtManques", "frmDetail"))
        ' April lists only the jeans, 2023 lists nothing, and March lists both.
        Assert.Equal({Jeans, "no result", Dress & " / " & Jeans}, seen.Take(3))
        Dim report = seen(3).Replace(vbCrLf, vbLf).Split(vbLf(0))
        ' The print opens with a title, its underline, the date range and the user's stores.
        Assert.Equal({"Ventes manquées", "===============", "Période : du 01/03/2024 au 31/03/2024", "Magasins : Magasin 1, Magasin 2"}, report.Take(4))
        Assert.Contains(report, Function(l) l.StartsWith("Numéro  Fournisseur"))
        Assert.Contains(report, Function(l) l.Trim().StartsWith("101  Fourn A") AndAlso l.Contains("Robe longue"))
    End Sub

    <Fact>
    Public Sub ReportProductFiltersNarrowTheRows()
        ReportData()
        Dim seen As New List(Of String)
        Ui.Answer("frmMissedSales", Sub(f)
            Dim cat = Ui.Find(Of ComboBox)(f, "cbCat")
            ' A category narrows the rows to its articles, and index 0 clears it before the model
            ' text filter is tried.
            cat.SelectedIndex = cat.FindStringExact("Pantalons")
            seen.Add(Search(f, #3/1/2024#, #3/31/2024#))
            cat.SelectedIndex = 0
            Ui.Find(Of TextBox)(f, "txtModel").Text = "Robe"
            seen.Add(Search(f, #3/1/2024#, #3/31/2024#))
            f.Close()
        End Sub)
        Ui.Answer("frmMissedSales", Sub(f)
            ' The free words must all match the same article: "jean pant" fits the jeans, while
            ' "robe jean" fits neither article alone.
            Ui.Find(Of TextBox)(f, "txtSearch").Text = "jean pant"
            seen.Add(Search(f, #3/1/2024#, #3/31/2024#))
            Ui.Find(Of TextBox)(f, "txtSearch").Text = "robe jean"
            seen.Add(Search(f, #3/1/2024#, #3/31/2024#))
            f.Close()
        End Sub)
        ' The first press takes the first queued form answer, and the second press, with the
        ' simple product filter on, takes the next one.
        AsBackOffice(Sub()
            Ui.Press("ConsultArtManques", "frmDetail")
            ' The flag is reset in the Finally so other tests see the station's default.
            MyPoste.LoadSimpleProductFilter = True
            Try
                Ui.Press("ConsultArtManques", "frmDetail")
            Finally
                MyPoste.LoadSimpleProductFilter = False
            End Try
        End Sub)
        Assert.Equal({Jeans, Dress, Jeans, "no result"}, seen)
    End Sub

    <Fact>
    Public Sub ReportHidesSupplierAndLengthWhenTheOptionsSaySo()
        ReportData()
        Dim seen As New List(Of String)
        Searches("frmMissedSales", seen, Nothing, #4/1/2024#, #4/30/2024#)
        AsBackOffice(Sub()
            Dim was = gGlobalOptions
            ' These options hide the supplier and length columns, and the original options come
            ' back in the Finally.
            gGlobalOptions = New cGlobalOptions With {.ShowFourn = False, .UseLongueur = False}
            Try
                Ui.Press("ConsultArtManques", "frmDetail")
            Finally
                gGlobalOptions = was
            End Try
        End Sub)
        ' April's jeans appear without the supplier and length columns.
        Assert.Equal("102|Pantalons|Jeans|Jean slim|Bleu|40|1|30|80", seen.Single())
    End Sub
End Class
