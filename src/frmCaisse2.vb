' Sells gift cheques and opens the gift-cheque consultation and missed-sales dialogs, and lists
' these entry points for the cash-register tab. A sale asks for a seller, an amount and a payment
' type. It then talks to an external reader only through text files in c:\slairtag: it writes
' panier.txt, polls for the activation file, and writes the outcome to resultvt.txt. Only a
' non-error activation is saved to the Zalrino_Cheque table and printed as a ticket. The
' activation file is deleted before the sale and again in Finally, so each sale waits for a fresh
' reply.
Imports System.IO
Imports System.Text

Imports Syvoza.slBase
Imports Syvoza.slBase.defs
Imports Syvoza.slCommun
Imports Syvoza.slCommun.defs

Public Class frmCaisse2

    Private Const kZalrinoActivationCarteCadeau As String = "c:\slairtag\activation_carte_cadeau.txt"

    ''' <summary>
    ''' Each entry pairs a tab, group and caption with a command name; for three of the four entries
    ''' that name is a shared sub of this class.
    ''' </summary>
    Public Shared Sub AddMenuItems(ByRef buttons As ArrayList)
        buttons.Add(New Syvoza.slBase.extDefs.cMenuDest("rbTabCaisse", "Zalrino - Chèques cadeaux", "Ajout", "SaisieCadeau", My.Resources.Cadeau_32))
        buttons.Add(New Syvoza.slBase.extDefs.cMenuDest("rbTabCaisse", "Zalrino - Chèques cadeaux", "Consult.", "ConsultCadeau", My.Resources.Cadeau_32))
        buttons.Add(New Syvoza.slBase.extDefs.cMenuDest("rbTabCaisse", "Zalrino - Chèques cadeaux", "Mise à jour", "UpdateExtModule", My.Resources.update_32, "Mise à jour du module"))
        buttons.Add(New Syvoza.slBase.extDefs.cMenuDest("rbTabCaisse", "rbGrpCaisseRecherche", "Ventes manquées", "MissedSales", My.Resources.CaisseArtManques_32, "Liste des ventes manquées de la journée"))
    End Sub

    ''' <summary>
    ''' Cancelling any of the first three dialogs exits before any file is touched.
    ''' </summary>
    Public Shared Sub SaisieCadeau()

        Dim montant As Double
        Dim reglType As TypeRegl

        Dim idVendeur As Integer

        Using selVendeur As New Syvoza.slCaisse.frmSelVendeur()
            If selVendeur.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If

            idVendeur = selVendeur.SelectedVendeurId
        End Using

        Using saisieMontant As New Syvoza.slTools.frmEnterNumber()

            If saisieMontant.ShowDialog("Entrez le montant du chèque", C1.Win.C1Input.FormatTypeEnum.Currency) = DialogResult.Cancel Then
                Exit Sub
            End If

            montant = CDbl(saisieMontant.Result)
        End Using

        Using selregl As New Syvoza.slCaisse.frmRegl()

            ' Repeats the payment dialog until one of the three accepted types is chosen or the
            ' user cancels.
            Do
                If selregl.ShowDialog(False) = DialogResult.Cancel Then
                    Exit Sub
                End If

                If selregl.TypeRegl <> TypeRegl.Espece AndAlso _
                        selregl.TypeRegl <> TypeRegl.Cheque AndAlso _
                        selregl.TypeRegl <> TypeRegl.CarteCredit Then

                    Syvoza.slTools.SyvozaMessage.Show("Le règlement d'un chèque cadeau ne peut être effectué qu'en espèces, en chèque ou en carte de crédit", "")

                Else
                    reglType = selregl.TypeRegl
                    Exit Do
                End If

            Loop

        End Using

        ' A leftover activation file must be removed first, or the polling loop below would end at
        ' once on an old reply.
        If Not My.Computer.FileSystem.DirectoryExists("c:\slairtag") Then
            My.Computer.FileSystem.CreateDirectory("c:\slairtag")
        ElseIf My.Computer.FileSystem.FileExists(kZalrinoActivationCarteCadeau) Then
            My.Computer.FileSystem.DeleteFile(kZalrinoActivationCarteCadeau)
        End If

        ' The decimal comma is replaced so the amount is culture independent, e.g. 25,5 becomes
        ' "MAG;CARTE_CADEAU;;;;;;;25.5;0;" with six empty fields between.
        Dim panier As String = String.Format("{0};CARTE_CADEAU;;;;;;;{1};0;", MyPoste.MagName, CType(montant, String).Replace(",", "."))
        My.Computer.FileSystem.WriteAllText("c:\slairtag\panier.txt", panier, False, Encoding.Default)

        Try
            Using attente As New Syvoza.slTools.frmStatus

                attente.AllowClose = True
                attente.DisplayImage = Syvoza.slTools.frmStatus.StatusImageEnum.Info

                attente.Show("Attente des informations du lecteur ... ")

                ' Ends when the reader writes its file or the user closes the status window;
                ' DoEvents keeps the window responsive between 50 ms sleeps.
                While attente.Visible AndAlso Not My.Computer.FileSystem.FileExists(kZalrinoActivationCarteCadeau)

                    Application.DoEvents()
                    Threading.Thread.Sleep(50)

                End While

                ' Closing the window counts as a cancelled sale and is reported to the reader with
                ' date, time and store.
                If Not attente.Visible Then
                    panier = String.Format("{0};{1};{2};VENTE_ANNULEE;", Now.ToShortDateString, Now.ToShortTimeString(), MyPoste.MagName)
                    My.Computer.FileSystem.WriteAllText("c:\slairtag\resultvt.txt", panier, False, Encoding.Default)
                    Exit Sub
                End If

                Syvoza.slCaisse.frmVente.WaitForFile(kZalrinoActivationCarteCadeau)

            End Using

            Using fileStream As New StreamReader(kZalrinoActivationCarteCadeau)

                ' The first line is skipped; the second carries the status, and "ERREUR;" cancels
                ' the sale.
                fileStream.ReadLine()
                Dim status As String = fileStream.ReadLine()

                If status = "ERREUR;" Then
                    panier = String.Format("{0};{1};{2};VENTE_ANNULEE;", Now.ToShortDateString, Now.ToShortTimeString(), MyPoste.MagName)
                    My.Computer.FileSystem.WriteAllText("c:\slairtag\resultvt.txt", panier, False, Encoding.Default)
                    Exit Sub
                End If

                ' The reader is told of success before the database insert and printing, so their
                ' failures do not change what it receives.
                panier = String.Format("{0};{1};{2};VENTE_EFFECTUEE;", Now.ToShortDateString, Now.ToShortTimeString(), MyPoste.MagName)
                My.Computer.FileSystem.WriteAllText("c:\slairtag\resultvt.txt", panier, False, Encoding.Default)

                ' Style 103 reads the date as day/month/year; the payment type is stored as its
                ' enum integer.
                Dim errMess As String = SqlUtils.ExecuteCommand(
                    String.Format("INSERT INTO Zalrino_Cheque (dateAchat, idVendeur, idMag, montant, modeRegl) VALUES(CONVERT(DATETIME, '{0}', 103),{1},{2},{3},{4})",
                    Now.ToShortDateString, idVendeur, MyPoste.IdMag, CType(montant, String).Replace(",", "."), CInt(reglType)))
                ' A non-Nothing result is the error text; the ticket is still printed afterwards.
                If Not errMess Is Nothing Then
                    Syvoza.slTools.SyvozaMessage.Show("Erreur lors de la sauvegarde: ", errMess, "")
                End If

                Using printer As New cTicketPrinter

                    ' Exiting here still runs the outer Finally, so the activation file is
                    ' removed.
                    If Not printer.IsOpen Then
                        cTicketPrinter.DisplayPrinterError()
                        Exit Sub
                    End If

                    Try

                        printer.PrintHeader(Now.ToShortDateString, Now.ToShortTimeString, False)

                        printer.PrintLn("*** Cheque cadeau ***", TicketLineMode.Xl2)
                        printer.LineFeed()

                        If gTicketOptMgr.Vendeur Then
                            printer.PrintLn("Vendeur: " & Syvoza.slCaisse.Defs.gVendeurMgr.get_VendeurName(idVendeur))
                            printer.LineFeed()
                        End If

                        ' ASCII-only printers get a plain "Eur" suffix instead of the culture
                        ' currency format.
                        If gTicketOptMgr.ForceASCIIPrinter Then
                            printer.PrintLn(String.Format("Montant: {0} Eur", montant))
                        Else
                            printer.PrintLn(String.Format("Montant: {0:C}", montant))
                        End If

                        If gTicketOptMgr.Regl Then
                            printer.LineFeed()
                            printer.PrintArt(Utils.GetTypeReglStr(reglType, False), montant)
                        End If

                        printer.PrintFooter(False)

                        printer.EndTicket()

                    Catch ex As Exception
                        cTicketPrinter.DisplayPrinterError()
                    End Try

                End Using

            End Using

        Catch ex As Exception
            Syvoza.slTools.SyvozaMessage.Show("Erreur lors du traitement du chèque cadeau", ex.ToString, "Exception")
        Finally
            If My.Computer.FileSystem.FileExists(kZalrinoActivationCarteCadeau) Then
                My.Computer.FileSystem.DeleteFile(kZalrinoActivationCarteCadeau)
            End If
        End Try
    End Sub

    Public Shared Sub ConsultCadeau()
        Using f As New frmConsultCadeau
            f.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Opening errors are shown to the user instead of propagating to the caller.
    ''' </summary>
    Public Shared Sub MissedSales()

        Try
            Using f As New frmCaisseMissedSales
                f.ShowDialog()
            End Using
        Catch ex As Exception
            Syvoza.slTools.SyvozaMessage.Show("Erreur lors de l'ouverture des ventes manquées", ex.ToString, "Exception")
        End Try
    End Sub

End Class
