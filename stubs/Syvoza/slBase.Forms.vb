' Stand-in for the maker's framework (Syvoza.slBase): frmBaseDlg, the base form of the dialogs.
Namespace Syvoza.slBase

    ''' <summary>A fixed-size modal dialog. Its OK / Cancel buttons are the ones the designer wires
    ''' (DialogResult, AcceptButton, CancelButton); Escape cancels a dialog that has no CancelButton.</summary>
    Public Class frmBaseDlg
        Inherits Form

        Public Sub New()
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            ShowInTaskbar = False
            StartPosition = FormStartPosition.CenterScreen
        End Sub

        Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
            If keyData = Keys.Escape AndAlso CancelButton Is Nothing Then
                DialogResult = DialogResult.Cancel
                Return True
            End If
            Return MyBase.ProcessDialogKey(keyData)
        End Function
    End Class

End Namespace
