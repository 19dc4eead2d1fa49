' Stand-in for the maker's framework (Syvoza.slCommun): the ticket printer (device stand-in: each ticket
' is printed to a text file in gTicketOptMgr.TicketDir, from the env var SYVOZA_TICKET_DIR or the temp
' folder; a missing folder is a printer that is offline), ticket options, VAT rate, payment labels and
' plain SQL execution.
Imports System.Data.SqlClient
Imports System.IO
Imports Syvoza.slBase.defs

Namespace Syvoza.slCommun

    Public Enum TicketLineMode
        Normal
        Xl2
    End Enum

    ''' <summary>What the till prints on its tickets; the host may change it.</summary>
    Public Class cTicketOptMgr
        Public Property Vendeur As Boolean = True
        Public Property Regl As Boolean = True
        Public Property ForceASCIIPrinter As Boolean
        Public Property TicketDir As String = If(Environment.GetEnvironmentVariable("SYVOZA_TICKET_DIR"), Path.GetTempPath())
    End Class

    Public Class cTVAMgr
        Public Property BaseTVA As Double = 0.2
        Public Function GetBaseTVA() As Double
            Return BaseTVA
        End Function
    End Class

    Partial Public Module defs
        Public gTicketOptMgr As New cTicketOptMgr
        Public gTVAMgr As New cTVAMgr
    End Module

    ''' <summary>Ticket printer: a ticket is a text file of Width columns, written line by line.</summary>
    Public Class cTicketPrinter
        Implements IDisposable

        Public Const Width As Integer = 40
        Private mOut As StreamWriter
        Public ReadOnly Property FileName As String

        Public Sub New()
            If Not Directory.Exists(gTicketOptMgr.TicketDir) Then Return
            Try
                FileName = Path.Combine(gTicketOptMgr.TicketDir, String.Format("ticket_{0:yyyyMMdd_HHmmss_fff}.txt", Now))
                mOut = New StreamWriter(FileName, False, Text.Encoding.UTF8)
            Catch ex As Exception
                mOut = Nothing
            End Try
        End Sub

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return mOut IsNot Nothing
            End Get
        End Property

        Public Shared Sub DisplayPrinterError()
            Syvoza.slTools.SyvozaMessage.Show("L'imprimante de tickets n'est pas disponible.", gTicketOptMgr.TicketDir, "Imprimante",
                Syvoza.slTools.SyvozaMessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub

        Private Sub Out(line As String)
            If mOut Is Nothing Then Throw New InvalidOperationException("Imprimante de tickets fermée")
            mOut.WriteLine(line)
        End Sub

        Private Shared Function Center(text As String) As String
            Return If(text.Length >= Width, text, Space((Width - text.Length) \ 2) & text)
        End Function

        ''' <summary>Shop name, date and time (duplicata: False).</summary>
        Public Sub PrintHeader(dateText As String, timeText As String, duplicata As Boolean)
            Out(Center(MyPoste.MagName))
            Out(dateText & Space(Math.Max(1, Width - dateText.Length - timeText.Length)) & timeText)
            Out(New String("-"c, Width))
        End Sub

        ''' <summary>Xl2 (double size) lines are centred.</summary>
        Public Sub PrintLn(text As String, Optional mode As TicketLineMode = TicketLineMode.Normal)
            Out(If(mode = TicketLineMode.Xl2, Center(text), text))
        End Sub

        Public Sub LineFeed()
            Out("")
        End Sub

        ''' <summary>Label on the left, amount on the right.</summary>
        Public Sub PrintArt(label As String, amount As Double)
            Dim a As String = amount.ToString("N2", Globalization.CultureInfo.GetCultureInfo("fr-FR"))
            Out(label & Space(Math.Max(1, Width - label.Length - a.Length)) & a)
        End Sub

        Public Sub PrintFooter(duplicata As Boolean)
            Out(New String("-"c, Width))
            Out(Center("Merci de votre visite"))
        End Sub

        ''' <summary>Cuts the ticket: the file is complete and closed.</summary>
        Public Sub EndTicket()
            Out(New String("="c, Width))
            mOut.Dispose()
            mOut = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If mOut IsNot Nothing Then mOut.Dispose() : mOut = Nothing
        End Sub
    End Class

    Partial Public Module Utils
        ''' <summary>Label of a payment type (abrege: False).</summary>
        Public Function GetTypeReglStr(t As TypeRegl, abrege As Boolean) As String
            Select Case t
                Case TypeRegl.Espece : Return "Espèces"
                Case TypeRegl.Cheque : Return "Chèque"
                Case TypeRegl.CarteCredit : Return "Carte"
                Case TypeRegl.Avoir : Return "Avoir"
                Case TypeRegl.BonAchat : Return "Bon d'achat"
                Case TypeRegl.Virement : Return "Virement"
            End Select
            Return t.ToString()
        End Function
    End Module

    Public Module SqlUtils
        ''' <summary>Runs the statement on the shared connection; Nothing when it succeeded, else the error text.</summary>
        Public Function ExecuteCommand(sql As String) As String
            Try
                Using cmd As New SqlCommand(sql, Syvoza.slConnect.defs.gTxMgr.cx)
                    cmd.ExecuteNonQuery()
                End Using
                Return Nothing
            Catch ex As Exception
                Return ex.Message
            End Try
        End Function
    End Module

End Namespace
