' Stand-in for the maker's framework (Syvoza.slCommun): grid column descriptions (cGridColDesc), the
' date range control (ucDateRange), the store selector (gMagSelector and the elemSel control of the
' search forms), the auto-complete combo (cComboAutoComplete, over C1Combo), user access levels, and the options
' gGlobalOptions.UseLongueur / Utils.CanShowFourn.
' Settings read from the environment: SYVOZA_USE_LONGUEUR and SYVOZA_SHOW_FOURN ("0" turns the
' length column / the supplier column off; both default to on).
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Globalization

Namespace Syvoza.slCommun

    ''' <summary>Small SQL helpers on the shared connection (values always as parameters).</summary>
    Friend Module FormsDb
        Public Function Query(sql As String, ParamArray args() As Object) As DataTable
            Dim t As New DataTable
            Using cmd As New SqlCommand(sql, Syvoza.slConnect.defs.gTxMgr.cx)
                For i As Integer = 0 To args.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, args(i))
                Next
                Using dr = cmd.ExecuteReader()
                    t.Load(dr)
                End Using
            End Using
            Return t
        End Function

        Public Sub Exec(sql As String, ParamArray args() As Object)
            Using cmd As New SqlCommand(sql, Syvoza.slConnect.defs.gTxMgr.cx)
                For i As Integer = 0 To args.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, args(i))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Sub

        ''' <summary>Replaces the rows of a per-user filter table (filterMag, filterCrit) by ids.</summary>
        Public Sub StoreUserFilter(table As String, idCol As String, ids As IEnumerable(Of Integer))
            Dim uid As Integer = Syvoza.slConnect.defs.gDBConfigMgr.userId
            Exec("DELETE FROM " & table & " WHERE uid = @p0", uid)
            For Each id In ids.Distinct()
                Exec("INSERT INTO " & table & " (uid, " & idCol & ") VALUES (@p0, @p1)", uid, id)
            Next
        End Sub

        Public Function EnvFlag(name As String) As Boolean
            Return Environment.GetEnvironmentVariable(name) <> "0"
        End Function
    End Module

    Public Enum UserAccess
        Read = 1
    End Enum

    Public Class cGlobalOptions
        ''' <summary>Articles carry a length (Model.longueur): show it.</summary>
        Public Property UseLongueur As Boolean = EnvFlag("SYVOZA_USE_LONGUEUR")
        ''' <summary>Users of this installation may see supplier names.</summary>
        Public Property ShowFourn As Boolean = EnvFlag("SYVOZA_SHOW_FOURN")
    End Class

    Partial Public Module Utils
        ''' <summary>Supplier names may be shown (option SYVOZA_SHOW_FOURN).</summary>
        Public Function CanShowFourn() As Boolean
            Return defs.gGlobalOptions.ShowFourn
        End Function
    End Module

    Partial Public Module defs
        Public gMagSelector As New cElemSelector
        Public gGlobalOptions As New cGlobalOptions
    End Module

    ''' <summary>One result grid column: caption, kind, decimals, visibility.</summary>
    Public Class cGridColDesc
        Public Enum gridColType
            TextType
            DateType
            DecimalType
            HiddenType
            Key
            [Date]
            sortString
            sortDble
            totalPrice
            TypeGiven
        End Enum

        Public Property Caption As String
        Public Property ColType As gridColType
        Public Property Decimals As Integer
        Public Property Visible As Boolean = True
        Public Property ExplicitType As Type

        Public Sub New(caption As String, colType As gridColType, Optional decimals As Integer = 0)
            Me.Caption = caption : Me.ColType = colType : Me.Decimals = decimals
            If colType = gridColType.HiddenType OrElse colType = gridColType.Key Then Visible = False
        End Sub

        Public Sub New(caption As String, dataType As Type)
            Me.Caption = caption : ColType = gridColType.TypeGiven : ExplicitType = dataType
        End Sub

        ''' <summary>The .NET type of the column's cells (Nothing: any value, shown as given).</summary>
        Public ReadOnly Property DataType As Type
            Get
                Select Case ColType
                    Case gridColType.TypeGiven : Return ExplicitType
                    Case gridColType.HiddenType, gridColType.Key : Return GetType(Integer)
                    Case gridColType.DateType : Return GetType(DateTime)
                    Case gridColType.DecimalType : Return GetType(Decimal)
                    Case gridColType.sortDble, gridColType.totalPrice : Return GetType(Double)
                    Case gridColType.TextType, gridColType.sortString : Return GetType(String)
                End Select
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property Format As String
            Get
                Select Case ColType
                    Case gridColType.DateType : Return "d"
                    Case gridColType.DecimalType, gridColType.sortDble, gridColType.totalPrice : Return "N" & Decimals
                End Select
                Return ""
            End Get
        End Property

        ''' <summary>Columns summed in the total row of a search form.</summary>
        Public ReadOnly Property IsSummed As Boolean
            Get
                Return ColType = gridColType.DecimalType OrElse ColType = gridColType.sortDble OrElse ColType = gridColType.totalPrice
            End Get
        End Property
    End Class

    ''' <summary>A start and an end date under a title.</summary>
    Public Class ucDateRange
        Inherits UserControl

        Private ReadOnly lblTitle As New Label With {.Name = "lblTitle", .Location = New Point(0, 0), .Height = 15, .AutoSize = False}
        Private ReadOnly dtStart As New DateTimePicker With {.Name = "dtStart", .Format = DateTimePickerFormat.Short, .Location = New Point(0, 17)}
        Private ReadOnly dtEnd As New DateTimePicker With {.Name = "dtEnd", .Format = DateTimePickerFormat.Short, .Location = New Point(0, 39)}

        ''' <summary>The range kept by the last Store(), read by the data library's table views.</summary>
        Public Shared Property StoredStartDate As Date = Today
        Public Shared Property StoredEndDate As Date = Today

        Public Sub New()
            For Each c As Control In New Control() {lblTitle, dtStart, dtEnd}
                c.Width = 116
                c.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                Controls.Add(c)
            Next
            dtStart.Value = Today : dtEnd.Value = Today
            Size = New Size(116, 60)
        End Sub

        Public Property TitleText As String
            Get
                Return lblTitle.Text
            End Get
            Set(value As String)
                lblTitle.Text = value
            End Set
        End Property

        Public Property TitleBold As Boolean
            Get
                Return lblTitle.Font.Bold
            End Get
            Set(value As Boolean)
                lblTitle.Font = New Font(Font, If(value, FontStyle.Bold, FontStyle.Regular))
            End Set
        End Property

        Public Property StartDate As Date
            Get
                Return dtStart.Value
            End Get
            Set(value As Date)
                dtStart.Value = value
            End Set
        End Property

        Public Property EndDate As Date
            Get
                Return dtEnd.Value
            End Get
            Set(value As Date)
                dtEnd.Value = value
            End Set
        End Property

        ''' <summary>SQL condition on column for the whole days from StartDate to EndDate.</summary>
        Public Function SearchInterval(column As String) As String
            Return String.Format("{0} >= CONVERT(DATETIME, '{1}', 103) AND {0} < CONVERT(DATETIME, '{2}', 103)", column,
                StartDate.Date.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture),
                EndDate.Date.AddDays(1).ToString("dd/MM/yyyy", CultureInfo.InvariantCulture))
        End Function

        ''' <summary>Keeps this range for the data library (Syvoza.slDataLibrary.DataClass).</summary>
        Public Sub Store()
            StoredStartDate = StartDate.Date
            StoredEndDate = EndDate.Date
        End Sub

        Public Overrides Function ToString() As String
            Return "du " & StartDate.ToString("dd/MM/yyyy") & " au " & EndDate.ToString("dd/MM/yyyy")
        End Function
    End Class

    ''' <summary>Store selection (FournMag): dialogs, the chosen rows, and the user's filterMag rows.</summary>
    Public Class cElemSelector
        Private mSelected As DataTable

        ''' <summary>A store id that locks every selection to that one store (-1: not locked).</summary>
        Public Property MonoSelection As Integer = -1

        ''' <summary>All stores: id, raison_sociale.</summary>
        Public Function LoadElems() As DataTable
            Return Query("SELECT id, raison_sociale FROM FournMag ORDER BY raison_sociale")
        End Function

        ''' <summary>The ids stored in filterMag for the current user.</summary>
        Public Function LoadUserSelection() As List(Of Integer)
            Return (From r In Query("SELECT id FROM filterMag WHERE uid = @p0", Syvoza.slConnect.defs.gDBConfigMgr.userId).Rows.Cast(Of DataRow)()
                    Select CInt(r(0))).ToList()
        End Function

        ''' <summary>Writes the selection to filterMag for the current user and keeps its rows.</summary>
        Public Sub StoreSelection(ids As IEnumerable(Of Integer))
            StoreUserFilter("filterMag", "id", ids)
            Dim all = LoadElems()
            mSelected = all.Clone()
            For Each r As DataRow In all.Rows
                If ids.Contains(CInt(r("id"))) Then mSelected.ImportRow(r)
            Next
        End Sub

        ''' <summary>The rows (id, raison_sociale) of the last selection.</summary>
        Public Function SelectedElemList() As C1.Data.C1DataView
            If mSelected Is Nothing Then mSelected = LoadElems().Clone()
            Return New C1.Data.C1DataView(mSelected)
        End Function

        Public Function SelectMultiElem(title As String) As Boolean
            Dim ids = ShowSelection(title, False, LoadUserSelection())
            If ids Is Nothing Then Return False
            StoreSelection(ids)
            Return True
        End Function

        Public Function SelectOneElem(ByRef nom As String, ByRef id As Integer, title As String) As Boolean
            Dim ids = ShowSelection(title, True, LoadUserSelection())
            If ids Is Nothing OrElse ids.Count = 0 Then Return False
            StoreSelection(ids)
            id = ids(0)
            nom = CStr(mSelected.Rows(0)("raison_sociale"))
            Return True
        End Function

        ''' <summary>Shows the store list with check boxes; Nothing when cancelled. A locked
        ''' selection (MonoSelection) gives that store without asking.</summary>
        Public Function ShowSelection(title As String, oneOnly As Boolean, current As List(Of Integer)) As List(Of Integer)
            If MonoSelection <> -1 Then Return New List(Of Integer) From {MonoSelection}
            Using f As New frmElemSelect(title, oneOnly, LoadElems(), current)
                If f.ShowDialog() <> DialogResult.OK Then Return Nothing
                Return f.Result
            End Using
        End Function
    End Class

    ''' <summary>The selection dialog: stores with check boxes, OK / Annuler.</summary>
    Public Class frmElemSelect
        Inherits Form

        Public ReadOnly lstElems As New CheckedListBox With {.Name = "lstElems", .CheckOnClick = True, .Location = New Point(12, 12),
            .Size = New Size(296, 250), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right}
        Private ReadOnly ids As New List(Of Integer)
        Private ReadOnly singleSel As Boolean
        Public Property Result As List(Of Integer)

        Public Sub New(title As String, oneOnly As Boolean, elems As DataTable, current As List(Of Integer))
            Name = "frmElemSelect" : Text = title : singleSel = oneOnly
            FormBorderStyle = FormBorderStyle.FixedDialog : MaximizeBox = False : MinimizeBox = False
            ShowInTaskbar = False : StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(320, 310)
            Controls.Add(lstElems)
            For Each r As DataRow In elems.Rows
                ids.Add(CInt(r("id")))
                lstElems.Items.Add(CStr(r("raison_sociale")), current.Contains(CInt(r("id"))) AndAlso
                    Not (oneOnly AndAlso lstElems.CheckedIndices.Count > 0))
            Next
            Dim ok As New Button With {.Name = "btOK", .Text = "&Ok", .Location = New Point(142, 274), .Size = New Size(80, 26)}
            Dim cancel As New Button With {.Name = "btCancel", .Text = "&Annuler", .DialogResult = DialogResult.Cancel,
                .Location = New Point(228, 274), .Size = New Size(80, 26)}
            Controls.Add(ok) : Controls.Add(cancel)
            AcceptButton = ok : CancelButton = cancel
            AddHandler ok.Click, AddressOf OkClick
            AddHandler lstElems.ItemCheck, AddressOf ItemCheck
        End Sub

        Private Sub ItemCheck(sender As Object, e As ItemCheckEventArgs)
            If Not singleSel OrElse e.NewValue <> CheckState.Checked Then Return
            For Each i As Integer In lstElems.CheckedIndices.Cast(Of Integer).ToList()
                If i <> e.Index Then lstElems.SetItemChecked(i, False)
            Next
        End Sub

        Private Sub OkClick(sender As Object, e As EventArgs)
            Result = (From i In lstElems.CheckedIndices.Cast(Of Integer)() Select ids(i)).ToList()
            If Result.Count = 0 Then
                Syvoza.slTools.SyvozaMessage.Show("Sélectionnez au moins un magasin.", Text)
                Return
            End If
            DialogResult = DialogResult.OK
        End Sub
    End Class

    ''' <summary>The store selector of the search forms (elemSel): the chosen stores' names and a
    ''' button that opens the selection dialog.</summary>
    Public Class ucElemSelector
        Inherits UserControl

        Private ReadOnly txtSel As New TextBox With {.Name = "txtSel", .ReadOnly = True, .Location = New Point(0, 0),
            .Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top}
        Private ReadOnly btSel As New Button With {.Name = "btSel", .Text = "...", .Anchor = AnchorStyles.Right Or AnchorStyles.Top}
        Private mSel As New List(Of Integer)
        Private mNames As New Dictionary(Of Integer, String)

        ''' <summary>Only one store may be chosen.</summary>
        Public Property SingleSelection As Boolean

        Public Sub New()
            Size = New Size(383, 20)
            txtSel.Width = Width - 30
            btSel.SetBounds(Width - 28, 0, 28, 20)
            Controls.Add(txtSel) : Controls.Add(btSel)
            AddHandler btSel.Click, AddressOf SelClick
        End Sub

        ''' <summary>Names of the chosen stores, comma separated.</summary>
        Public ReadOnly Property SelectionText As String
            Get
                Return String.Join(", ", From id In mSel Where mNames.ContainsKey(id) Select mNames(id))
            End Get
        End Property

        ''' <summary>Loads the stores and the user's stored choice (all stores when there is none).</summary>
        Public Sub LoadSelection()
            mNames = LoadElems().Rows.Cast(Of DataRow)().ToDictionary(Function(r) CInt(r("id")), Function(r) CStr(r("raison_sociale")))
            mSel = gMagSelector.LoadUserSelection().Where(Function(i) mNames.ContainsKey(i)).ToList()
            If mSel.Count = 0 Then mSel = mNames.Keys.ToList()
            InitSelectionMode()
        End Sub

        Private Function LoadElems() As DataTable
            Return gMagSelector.LoadElems()
        End Function

        ''' <summary>Applies SingleSelection and a locked store (gMagSelector.MonoSelection).</summary>
        Public Sub InitSelectionMode()
            If gMagSelector.MonoSelection <> -1 Then
                mSel = New List(Of Integer) From {gMagSelector.MonoSelection}
            ElseIf SingleSelection AndAlso mSel.Count > 1 Then
                mSel = mSel.Take(1).ToList()
            End If
            txtSel.Text = SelectionText
        End Sub

        ''' <summary>Writes the chosen stores to filterMag for the current user.</summary>
        Public Sub StoreSelection()
            gMagSelector.StoreSelection(mSel)
        End Sub

        ''' <summary>Writes the locked store (or the single chosen one) to filterMag.</summary>
        Public Sub StoreMonoSelection()
            If gMagSelector.MonoSelection <> -1 Then mSel = New List(Of Integer) From {gMagSelector.MonoSelection}
            gMagSelector.StoreSelection(mSel.Take(1))
        End Sub

        Private Sub SelClick(sender As Object, e As EventArgs)
            Using f As New frmElemSelect("Magasins", SingleSelection, LoadElems(), mSel)
                If f.ShowDialog() = DialogResult.OK Then mSel = f.Result : txtSel.Text = SelectionText
            End Using
        End Sub
    End Class

    ''' <summary>The framework's combo: C1Combo (rows of a query, DisplayMember / ValueMember,
    ''' SelectedValue by id) that completes typed text from its list.</summary>
    Public Class cComboAutoComplete
        Inherits C1.Win.C1List.C1Combo

        Public Sub New(container As IContainer)
            If container IsNot Nothing Then container.Add(Me)
            AutoCompleteSource = AutoCompleteSource.ListItems
            AutoCompleteMode = AutoCompleteMode.SuggestAppend
        End Sub
    End Class

End Namespace
