' Stand-in for the maker's framework (Syvoza.slCaisse): the till's seller and payment dialogs, the
' wait for the card reader's file, and seller names.
Imports System.Data.SqlClient
Imports System.IO
Imports Syvoza.slBase.defs
Imports Syvoza.slTools

Namespace Syvoza.slCaisse

    Public Class cVendeurMgr
        ''' <summary>"prenom nom" of the seller, "" when unknown.</summary>
        Public Function get_VendeurName(id As Integer) As String
            Using cmd As New SqlCommand("SELECT prenom, nom FROM Vendeur WHERE id = @id", Syvoza.slConnect.defs.gTxMgr.cx)
                cmd.Parameters.AddWithValue("@id", id)
                Using dr As SqlDataReader = cmd.ExecuteReader()
                    If dr.Read() Then Return Trim(dr(0).ToString() & " " & dr(1).ToString())
                End Using
            End Using
            Return ""
        End Function
    End Class

    Partial Public Module Defs
        Public gVendeurMgr As New cVendeurMgr
    End Module

    ''' <summary>Modal choice among the sellers of the station's shop.</summary>
    Public Class frmSelVendeur
        Inherits Form

        Private Class Item
            Public Id As Integer
            Public Name As String
            Public Overrides Function ToString() As String
                Return Name
            End Function
        End Class

        Private ReadOnly lst As ListBox
        Private ReadOnly ok As Button

        Public Sub New()
            Name = "frmSelVendeur"
            Setup(Me, 300, 300, "Choix du vendeur")
            lst = New ListBox With {.Name = "lstVendeurs", .Location = New Point(12, 12), .Size = New Size(276, 240)}
            Controls.Add(lst)
            CancelButton = AddButton(Me, "btnCancel", "Annuler", DialogResult.Cancel, 0)
            ok = AddButton(Me, "btnOK", "OK", DialogResult.OK, 1)
            AcceptButton = ok
            AddHandler lst.SelectedIndexChanged, Sub() ok.Enabled = lst.SelectedIndex >= 0
            AddHandler lst.DoubleClick, Sub() If lst.SelectedIndex >= 0 Then DialogResult = DialogResult.OK
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            lst.Items.Clear()
            Using cmd As New SqlCommand("SELECT id, prenom, nom FROM Vendeur WHERE idMag = @idMag ORDER BY prenom, nom", Syvoza.slConnect.defs.gTxMgr.cx)
                cmd.Parameters.AddWithValue("@idMag", MyPoste.IdMag)
                Using dr As SqlDataReader = cmd.ExecuteReader()
                    While dr.Read()
                        lst.Items.Add(New Item With {.Id = CInt(dr(0)), .Name = Trim(dr(1).ToString() & " " & dr(2).ToString())})
                    End While
                End Using
            End Using
            If lst.Items.Count > 0 Then lst.SelectedIndex = 0
            ok.Enabled = lst.SelectedIndex >= 0
            MyBase.OnLoad(e)
        End Sub

        Public ReadOnly Property SelectedVendeurId As Integer
            Get
                Return If(lst.SelectedIndex >= 0, CType(lst.SelectedItem, Item).Id, 0)
            End Get
        End Property
    End Class

    ''' <summary>Modal choice of the payment type: one button per TypeRegl.</summary>
    Public Class frmRegl
        Inherits Form

        Public Property TypeRegl As slBase.defs.TypeRegl

        Public Sub New()
            Name = "frmRegl"
            Dim types = [Enum].GetValues(GetType(slBase.defs.TypeRegl)).Cast(Of slBase.defs.TypeRegl)().ToArray()
            Setup(Me, 220, 50 + 35 * types.Length, "Mode de règlement")
            For i As Integer = 0 To types.Length - 1
                Dim t As slBase.defs.TypeRegl = types(i)
                Dim b As New Button With {.Name = "btn" & t.ToString(), .Text = Syvoza.slCommun.Utils.GetTypeReglStr(t, False),
                    .Location = New Point(12, 12 + 35 * i), .Size = New Size(196, 29), .DialogResult = DialogResult.OK}
                AddHandler b.Click, Sub() TypeRegl = t
                Controls.Add(b)
            Next
            CancelButton = AddButton(Me, "btnCancel", "Annuler", DialogResult.Cancel, 0)
        End Sub

        ''' <summary>The payment type dialog (refund: False).</summary>
        Public Overloads Function ShowDialog(refund As Boolean) As DialogResult
            Return ShowDialog()
        End Function
    End Class

    Public Class frmVente
        ''' <summary>Waits until the file exists and can be opened for reading.</summary>
        Public Shared Sub WaitForFile(path As String)
            Do
                If File.Exists(path) Then
                    Try
                        Using New FileStream(path, FileMode.Open, FileAccess.Read, FileShare.Read)
                        End Using
                        Return
                    Catch ex As IOException
                    End Try
                End If
                Application.DoEvents()
                Threading.Thread.Sleep(50)
            Loop
        End Sub
    End Class

End Namespace
