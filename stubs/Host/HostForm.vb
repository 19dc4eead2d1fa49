' Stand-in for the host program's main window: one tab per ribbon tab, one box per group, one button
' per module entry (caption, image, tooltip); the two-argument entries are separators.
Imports Syvoza.slBase.defs

Public Class HostForm
    Inherits Form

    Public Sub New(entries As List(Of ModuleEntry), status As String)
        Text = String.Format("Hôte extZalriNo - {0} {1} ({2}) - {3}", If(MyPoste.IsCaisse, "Caisse", "Back-office"),
                             MyPoste.IdMag, MyPoste.MagName, status)
        Size = New Size(1000, 300)
        Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
        Dim tips As New ToolTip
        For Each tabGroup In entries.GroupBy(Function(e) e.Dest.Tab)
            Dim page As New TabPage(tabGroup.Key)
            Dim row As New FlowLayoutPanel With {.Dock = DockStyle.Fill}
            For Each grp In tabGroup.GroupBy(Function(e) e.Dest.Group)
                Dim box As New GroupBox With {.Text = grp.Key, .AutoSize = True}
                Dim flow As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False, .Location = New Point(4, 18)}
                For Each entry In grp
                    If entry.Dest.IsSeparator Then
                        flow.Controls.Add(New Label With {.BorderStyle = BorderStyle.Fixed3D, .Size = New Size(2, 70)})
                        Continue For
                    End If
                    Dim b As New Button With {.Text = entry.Dest.Caption, .Image = entry.Dest.Image, .Size = New Size(110, 70),
                        .TextImageRelation = TextImageRelation.ImageAboveText, .Tag = entry, .Name = entry.Owner.Name & "." & entry.Dest.Action}
                    tips.SetToolTip(b, entry.Dest.ToolTip)
                    AddHandler b.Click, AddressOf EntryClick
                    flow.Controls.Add(b)
                Next
                box.Controls.Add(flow)
                row.Controls.Add(box)
            Next
            page.Controls.Add(row)
            tabs.TabPages.Add(page)
        Next
        Controls.Add(tabs)
    End Sub

    Private Sub EntryClick(sender As Object, e As EventArgs)
        Dim entry As ModuleEntry = DirectCast(DirectCast(sender, Button).Tag, ModuleEntry)
        Try
            If entry.Dest.Action = ModuleLoader.UpdateCommand Then
                MessageBox.Show(String.Join(vbCrLf, ModuleLoader.UpdateExtModule()), "Mise à jour du module : fichiers copiés")
            Else
                ModuleLoader.Invoke(entry)
            End If
        Catch ex As Exception
            Console.Error.WriteLine(ex.ToString())
            MessageBox.Show(ex.Message, entry.Dest.Caption)
        End Try
    End Sub

End Class
