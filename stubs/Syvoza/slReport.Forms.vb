' Stand-in for the maker's framework (Syvoza.slReport): frmMultiCritList, the choice of stock
' criteria (Critere) kept for the user in filterCrit.
Imports Syvoza.slCommun

Namespace Syvoza.slReport

    ''' <summary>Lists the criteria with check boxes. ResultList gives the ticked ids in and out; on
    ''' OK the choice is stored in filterCrit for the current user.</summary>
    Public Class frmMultiCritList
        Inherits Syvoza.slBase.frmBaseDlg

        Public ReadOnly lstCrit As New CheckedListBox With {.Name = "lstCrit", .CheckOnClick = True, .Location = New Point(12, 12),
            .Size = New Size(296, 250)}
        Private ReadOnly ids As New List(Of Integer)
        Private mResult As New List(Of Integer)

        Public Sub New()
            Name = "frmMultiCritList" : Text = "Critères"
            ClientSize = New Size(320, 310)
            Controls.Add(lstCrit)
            Dim ok As New Button With {.Name = "btOK", .Text = "&Ok", .Location = New Point(142, 274), .Size = New Size(80, 26)}
            Dim cancel As New Button With {.Name = "btCancel", .Text = "&Annuler", .DialogResult = DialogResult.Cancel,
                .Location = New Point(228, 274), .Size = New Size(80, 26)}
            Controls.Add(ok) : Controls.Add(cancel)
            AcceptButton = ok : CancelButton = cancel
            AddHandler ok.Click, AddressOf OkClick
            For Each r As DataRow In Query("SELECT id, nom FROM Critere ORDER BY nom").Rows
                ids.Add(CInt(r("id")))
                lstCrit.Items.Add(CStr(r("nom")))
            Next
        End Sub

        ''' <summary>The ticked criteria ids.</summary>
        Public Property ResultList As List(Of Integer)
            Get
                Return mResult
            End Get
            Set(value As List(Of Integer))
                mResult = If(value, New List(Of Integer)).ToList()
                For i As Integer = 0 To ids.Count - 1
                    lstCrit.SetItemChecked(i, mResult.Contains(ids(i)))
                Next
            End Set
        End Property

        ''' <summary>Number of ticked criteria, -1 when none.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Return If(mResult.Count = 0, -1, mResult.Count)
            End Get
        End Property

        ''' <summary>Names of the ticked criteria, comma separated.</summary>
        Public Function GetCritTitle() As String
            Return String.Join(", ", From i In Enumerable.Range(0, ids.Count) Where mResult.Contains(ids(i)) Select CStr(lstCrit.Items(i)))
        End Function

        Private Sub OkClick(sender As Object, e As EventArgs)
            mResult = (From i In lstCrit.CheckedIndices.Cast(Of Integer)() Select ids(i)).ToList()
            StoreUserFilter("filterCrit", "idCrit", mResult)
            DialogResult = DialogResult.OK
        End Sub
    End Class

End Namespace
