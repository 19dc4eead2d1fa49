' Stand-in for the maker's framework (Syvoza.slStVt): the product filters of the sales reports
' (ucBaseProdFilter, ucProdFilter, ucProdFilterQuick). Filter is an SQL condition on the product
' columns of the report's table view (idArt, idFourn, fourn, idCat, cat, idSCat, SCat, nomMod,
' couleur, taille), empty when nothing is chosen.
Imports Syvoza.slCommun

Namespace Syvoza.slStVt

    ''' <summary>The filter as the designer places it (no article code box: AllowBarCode False; any
    ''' supplier: idFourn -1). ucProdFilter / ucProdFilterQuick are built from it.</summary>
    Public Class ucBaseProdFilter
        Inherits UserControl

        Public Property AllowBarCode As Boolean
        Public Property AllowZeroBarCode As Boolean
        Public Property idFourn As Integer = -1

        Public Sub New()
            Size = New Size(509, 98)
        End Sub

        ''' <summary>Built in the place of a designer's filter, with its place.</summary>
        Public Sub New(src As ucBaseProdFilter)
            Me.New()
            Name = src.Name : Location = src.Location : Size = src.Size : TabIndex = src.TabIndex
            Anchor = src.Anchor : Dock = src.Dock
        End Sub

        ''' <summary>Adds a label and its control in row (0-3) and column (0-1) of the filter.</summary>
        Protected Shared Sub AddRow(owner As Control, caption As String, c As Control, col As Integer, row As Integer)
            Dim l As New Label With {.Text = caption, .Location = New Point(col * 255, row * 24 + 4), .Size = New Size(85, 15)}
            l.Visible = c.Visible
            c.Location = New Point(col * 255 + 88, row * 24 + 1)
            c.Width = 160
            owner.Controls.Add(l) : owner.Controls.Add(c)
        End Sub

        ''' <summary>'text' as an SQL string literal.</summary>
        Protected Shared Function Quote(text As String) As String
            Return "'" & text.Replace("'", "''") & "'"
        End Function

        ''' <summary>The conditions of the chosen values, joined with AND ("" when none).</summary>
        Public ReadOnly Property Filter As String
            Get
                Dim conds As New List(Of String)
                AddConditions(conds)
                Return String.Join(" AND ", conds)
            End Get
        End Property

        Protected Overridable Sub AddConditions(conds As List(Of String))
        End Sub
    End Class

    ''' <summary>Supplier, category, sub-category lists and model, colour, size texts.</summary>
    Public Class ucProdFilter
        Inherits ucBaseProdFilter

        Public ReadOnly cbFourn As New ComboBox With {.Name = "cbFourn", .DropDownStyle = ComboBoxStyle.DropDownList}
        Public ReadOnly cbCat As New ComboBox With {.Name = "cbCat", .DropDownStyle = ComboBoxStyle.DropDownList}
        Public ReadOnly cbSCat As New ComboBox With {.Name = "cbSCat", .DropDownStyle = ComboBoxStyle.DropDownList}
        Public ReadOnly txtModel As New TextBox With {.Name = "txtModel"}
        Public ReadOnly txtCouleur As New TextBox With {.Name = "txtCouleur"}
        Public ReadOnly txtTaille As New TextBox With {.Name = "txtTaille"}
        Private loaded As Boolean

        ''' <summary>An entry of a list: the id and the name shown.</summary>
        Private Class Entry
            Public id As Integer, nom As String
            Public Overrides Function ToString() As String
                Return nom
            End Function
        End Class

        Public Sub New(src As ucBaseProdFilter)
            MyBase.New(src)
            cbFourn.Visible = Utils.CanShowFourn
            AddRow(Me, "Fournisseur", cbFourn, 0, 0)
            AddRow(Me, "Catégorie", cbCat, 0, 1)
            AddRow(Me, "Sous catégorie", cbSCat, 1, 1)
            AddRow(Me, "Modèle", txtModel, 1, 0)
            AddRow(Me, "Couleur", txtCouleur, 0, 2)
            AddRow(Me, "Taille", txtTaille, 1, 2)
        End Sub

        ''' <summary>Fills the lists from the database (once; done when the control loads).</summary>
        Public Sub LoadLists()
            If loaded Then Return
            loaded = True
            Fill(cbFourn, "SELECT DISTINCT f.id, f.raison_sociale AS nom FROM FournMag f INNER JOIN Model m ON m.idFourn = f.id ORDER BY f.raison_sociale")
            Fill(cbCat, "SELECT id, nom FROM Categorie ORDER BY nom")
            Fill(cbSCat, "SELECT id, nom FROM SousCategorie ORDER BY nom")
        End Sub

        Private Shared Sub Fill(cb As ComboBox, sql As String)
            cb.Items.Clear()
            cb.Items.Add(New Entry With {.id = -1, .nom = "(Tous)"})
            For Each r As DataRow In Query(sql).Rows
                cb.Items.Add(New Entry With {.id = CInt(r("id")), .nom = CStr(r("nom"))})
            Next
            cb.SelectedIndex = 0
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            LoadLists()
            MyBase.OnLoad(e)
        End Sub

        Protected Overrides Sub AddConditions(conds As List(Of String))
            For Each p In {Tuple.Create(cbFourn, "idFourn"), Tuple.Create(cbCat, "idCat"), Tuple.Create(cbSCat, "idSCat")}
                Dim en = TryCast(p.Item1.SelectedItem, Entry)
                If en IsNot Nothing AndAlso en.id <> -1 Then conds.Add(p.Item2 & " = " & en.id)
            Next
            For Each p In {Tuple.Create(txtModel, "nomMod"), Tuple.Create(txtCouleur, "couleur"), Tuple.Create(txtTaille, "taille")}
                If p.Item1.Text.Trim() <> "" Then conds.Add(p.Item2 & " LIKE " & Quote(p.Item1.Text.Trim() & "%"))
            Next
        End Sub
    End Class

    ''' <summary>One search box: every word typed must be found in the model, supplier, category or
    ''' sub-category name.</summary>
    Public Class ucProdFilterQuick
        Inherits ucBaseProdFilter

        Public ReadOnly txtSearch As New TextBox With {.Name = "txtSearch"}

        Public Sub New(src As ucBaseProdFilter)
            MyBase.New(src)
            AddRow(Me, "Recherche", txtSearch, 0, 0)
            txtSearch.Width = 415
        End Sub

        Protected Overrides Sub AddConditions(conds As List(Of String))
            Dim cols = If(Utils.CanShowFourn, {"nomMod", "fourn", "cat", "SCat"}, {"nomMod", "cat", "SCat"})
            For Each w In txtSearch.Text.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
                Dim q As String = Quote("%" & w & "%")
                conds.Add("(" & String.Join(" OR ", cols.Select(Function(c) c & " LIKE " & q)) & ")")
            Next
        End Sub
    End Class

End Namespace
