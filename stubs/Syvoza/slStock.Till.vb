' Stand-in for the maker's framework (Syvoza.slStock): article code check.
Imports System.Data.SqlClient

Namespace Syvoza.slStock

    Public Class Utils
        ''' <summary>Returns the article id when an Article with that code exists, else -1
        ''' (after a message when showMessage).</summary>
        Public Shared Function CheckCode(code As String, showMessage As Boolean) As Long
            Dim id As Long
            If Long.TryParse(Trim(code), id) Then
                Using cmd As New SqlCommand("SELECT COUNT(*) FROM Article WHERE id = @id", Syvoza.slConnect.defs.gTxMgr.cx)
                    cmd.Parameters.AddWithValue("@id", id)
                    If CInt(cmd.ExecuteScalar()) > 0 Then Return id
                End Using
            End If
            If showMessage Then Syvoza.slTools.SyvozaMessage.Show("Article inconnu : " & code, "Erreur")
            Return -1
        End Function
    End Class

End Namespace
