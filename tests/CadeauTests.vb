Imports System.IO
Imports Host
Imports Syvoza.slCommun.defs

' The gift cheque sale at the till ("Ajout", frmCaisse2.SaisieCadeau), with the card reader stand-in.
Public Class CadeauTests
    Implements IDisposable
    ''' <summary>
    ''' A fresh folder per test instance, so Ticket() sees only the ticket printed by the current
    ''' test; Dispose deletes it with everything in it.
    ''' </summary>
    Private ReadOnly tickets As String = Path.Combine(Path.GetTempPath(), "cadeau-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Read when the instance is built, before the constructor repoints TicketDir, so Dispose can
    ''' restore the value the other tests expect.
    ''' </summary>
    Private ReadOnly oldTicketDir As String = gTicketOptMgr.TicketDir
    Private ReadOnly seller As Integer

    Public Sub New()
        ' The test framework builds a new instance for each test, so each test starts with no
        ' cheques and exactly these two sellers.
        Db.Clear("Zalrino_Cheque", "Vendeur")
        Db.Insert("Vendeur", "nom, prenom, idMag", {"Martin", "Anne", 1}, {"Durand", "Paul", 1})
        ' Seller ids come from the database, so the second seller's id is read back for the row
        ' check in the cheque sale test.
        seller = CInt(Db.Scalar("SELECT id FROM Vendeur WHERE nom = @p0", "Durand"))
        ' The till's writes land in "c:/slairtag" under the current directory (see CardReader's header).
        Directory.CreateDirectory("c:/slairtag")
        For Each name In {"panier.txt", "resultvt.txt", "activation_carte_cadeau.txt"}
            ' Each exchange file is removed under both separator forms, so a Nothing from
            ' Exchange() means this test's sale wrote nothing.
            File.Delete("c:/slairtag/" & name) : File.Delete("c:\slairtag\" & name)
        Next
        Directory.CreateDirectory(tickets)
        gTicketOptMgr.TicketDir = tickets
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        gTicketOptMgr.TicketDir = oldTicketDir
        Directory.Delete(tickets, True)
    End Sub

    ''' <summary>Queues the seller (Paul Durand, the second one) and the amount.</summary>
    Private Shared Sub SellerAndAmount(amount As String)
        ' The handlers queued here are consumed in order: the seller form first, then the number
        ' form.
        Ui.Answer("frmSelVendeur", Sub(f)
                                       Find(Of ListBox)(f, "lstVendeurs").SelectedIndex = 1
                                       Click(f, "btnOK")
                                   End Sub)
        ' The amount is typed as a user would, with a comma decimal; "25,50" ends up as 25.50 in
        ' the cheque row and as 25.5 in panier.txt.
        Ui.Answer("frmEnterNumber", Sub(f) Enter(f, "txtNumber", amount))
    End Sub

    ''' <summary>Runs the till's entry; with a card reader unless none is wanted.</summary>
    Private Shared Sub Sale(Optional withReader As Boolean = True)
        ' The reader is built in both cases so that Using always disposes it, but it is started
        ' only when one is wanted.
        Dim reader As New CardReader()
        If withReader Then reader.Start()
        Using reader
            Ui.Run(Sub() Ui.Press("SaisieCadeau", "frmCaisse2"))
        End Using
        ' This check runs after every sale, whatever its outcome.
        Assert.False(File.Exists("c:/slairtag/activation_carte_cadeau.txt"), "activation file left")
    End Sub

    Private Shared Function Exchange(name As String) As String
        ' Returns Nothing when the file is absent, which the refused-payment test uses to show
        ' that no exchange took place.
        Return If(File.Exists("c:/slairtag/" & name), File.ReadAllText("c:/slairtag/" & name, Text.Encoding.Default), Nothing)
    End Function

    Private Shared Function Rows() As Integer
        Return CInt(Db.Scalar("SELECT COUNT(*) FROM Zalrino_Cheque"))
    End Function

    Private Function Ticket() As String()
        ' Single() throws unless the folder holds exactly one file, so this also proves that
        ' exactly one ticket was printed.
        Return File.ReadAllLines(Directory.GetFiles(tickets).Single())
    End Function

    Private Sub AssertCancelled()
        ' A cancelled sale leaves date;time;store;VENTE_ANNULEE; in resultvt.txt, with no cheque
        ' row and no ticket.
        Assert.Matches("^\d\d/\d\d/\d{4};\d\d:\d\d;Magasin 1;VENTE_ANNULEE;$", Exchange("resultvt.txt"))
        Assert.Equal(0, Rows())
        Assert.Empty(Directory.GetFiles(tickets))
    End Sub

    <Fact>
    Public Sub AChequeSaleIsConfirmedRecordedAndPrinted()
        SellerAndAmount("25,50")
        Ui.Answer("frmRegl", "btnCheque")
        Sale()
        ' The first 11 characters are the 10-character dd/MM/yyyy date followed by its separator.
        Assert.Equal(Today.ToString("dd/MM/yyyy") & ";", Exchange("resultvt.txt").Substring(0, 11))
        Assert.EndsWith(";Magasin 1;VENTE_EFFECTUEE;", Exchange("resultvt.txt"))
        Assert.Equal(1, Rows())
        ' modeRegl 2 is the value that the cheque button records.
        Assert.Equal(1, CInt(Db.Scalar("SELECT COUNT(*) FROM Zalrino_Cheque WHERE dateAchat = @p0 AND idVendeur = @p1 AND idMag = 1 AND montant = 25.50 AND modeRegl = 2",
                                       Today, seller)))
        Dim t As String() = Ticket()
        Assert.Equal("Magasin 1", t(0).Trim())
        Assert.StartsWith(Today.ToString("dd/MM/yyyy"), t(1))
        Assert.Contains("*** Cheque cadeau ***", t.Select(Function(l) l.Trim()))
        Assert.Contains("Vendeur: Paul Durand", t)
        Assert.Single(t, Function(l) l.StartsWith("Montant: 25,50"))
        ' Any run of spaces may pad the amount on the ticket's payment line.
        Assert.Single(t, Function(l) Text.RegularExpressions.Regex.IsMatch(l, "^Chèque +25,50$"))
    End Sub

    <Fact>
    Public Sub AnotherPaymentTypeIsRefusedAndCancelLeavesNoTrace()
        SellerAndAmount("25,50")
        Ui.Answer("frmRegl", "btnAvoir")
        Dim shown As String = Nothing
        Ui.Answer("SyvozaMessage", Sub(f)
                                       shown = Find(Of Label)(f, "lblText").Text
                                       Click(f, "btnOK")
                                   End Sub)
        ' After the refusal message the payment form comes back, and this second answer cancels
        ' it.
        Ui.Answer("frmRegl", "btnCancel")
        Sale()
        Assert.Contains("en espèces, en chèque ou en carte", shown)
        ' The refusal happens before any basket is sent, so not even panier.txt exists.
        Assert.Null(Exchange("panier.txt"))
        Assert.Null(Exchange("resultvt.txt"))
        Assert.Equal(0, Rows())
        Assert.Empty(Directory.GetFiles(tickets))
    End Sub

    <Fact>
    Public Sub AReaderRefusalCancelsTheSale()
        ' A zero amount paid in cash, which must end in the cancelled state that AssertCancelled
        ' checks.
        SellerAndAmount("0")
        Ui.Answer("frmRegl", "btnEspece")
        Sale()
        AssertCancelled()
    End Sub

    <Fact>
    Public Sub ClosingTheWaitWindowCancelsTheSale()
        SellerAndAmount("25,50")
        Ui.Answer("frmRegl", "btnCarteCredit")
        Ui.Answer("frmStatus", Sub(f) f.Close())
        Sale(withReader:=False)
        ' The basket was written before the wait window appeared, and the entered 25,50 shows
        ' there as 25.5 with a dot.
        Assert.Equal("Magasin 1;CARTE_CADEAU;;;;;;;25.5;0;", Exchange("panier.txt"))
        AssertCancelled()
    End Sub

    <Fact>
    Public Sub ASaveErrorIsShownAndTheTicketStillPrinted()
        ' Any insert of 25.50 breaks this constraint, so the save fails. The Finally drops the
        ' constraint whether or not the test passes, because later tests need the table as it was.
        Db.Exec("ALTER TABLE Zalrino_Cheque ADD CONSTRAINT ck_cadeau_test CHECK (montant < 20)")
        Dim shown As String = Nothing
        Try
            SellerAndAmount("25,50")
            Ui.Answer("frmRegl", "btnCheque")
            Ui.Answer("SyvozaMessage", Sub(f)
                                           ' The label and detail texts are joined with "|" so one
                                           ' string carries both the message and the database
                                           ' error that names the constraint.
                                           shown = Find(Of Label)(f, "lblText").Text & "|" & Find(Of TextBox)(f, "txtDetail").Text
                                           Click(f, "btnOK")
                                       End Sub)
            Sale()
        Finally
            Db.Exec("ALTER TABLE Zalrino_Cheque DROP CONSTRAINT ck_cadeau_test")
        End Try
        Assert.StartsWith("Erreur lors de la sauvegarde", shown)
        Assert.Contains("ck_cadeau_test", shown)
        Assert.EndsWith(";Magasin 1;VENTE_EFFECTUEE;", Exchange("resultvt.txt"))
        ' The sale still counts as done and the ticket still prints, yet no row was saved.
        Assert.Equal(0, Rows())
        Assert.Contains("Vendeur: Paul Durand", Ticket())
    End Sub
End Class
