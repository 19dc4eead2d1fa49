' Collects start-up settings for a run: four criterion choices, a maximum number of suppliers and
' a period. The constructor fills each criterion combo box with the same id/name list from the
' Criteres table, inside one data context that is disposed when the Using block ends. The
' properties read and write the controls directly, so a caller sets defaults after construction
' and reads the user's choices back afterwards.
Option Explicit On

Public Class frmGPSStart
    Public Sub New()

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

        ' Initialiser les colonnes et la provenance des données des combo box
        ' Pour Saison en cours
        Using cx As New dcGPSDataContext(Syvoza.slConnect.defs.gTxMgr.cx)
            cbCritN.DisplayMember = "nom"
            cbCritN.ValueMember = "id"
            ' Each combo gets its own query projecting only id and nom, sorted by nom, so the
            ' shown text is the name and SelectedValue is the id.
            cbCritN.DataSource = (From c In cx.Criteres Select c.id, c.nom Order By nom)
            cbCritN.RefreshCols()
            ' Pour saison précédente (utilisée lors du calcul de l’historique d’utilisation)
            cbCrit2.DisplayMember = "nom"
            cbCrit2.ValueMember = "id"
            cbCrit2.DataSource = (From c In cx.Criteres Select c.id, c.nom Order By nom)
            cbCrit2.RefreshCols()
            ' critères sur stock en commande (saison en cours)
            cbCrit3.DisplayMember = "nom"
            cbCrit3.ValueMember = "id"
            cbCrit3.DataSource = (From c In cx.Criteres Select c.id, c.nom Order By nom)
            cbCrit3.RefreshCols()
            ' critère de sélection de la saison N+1
            cbCritNP1.DisplayMember = "nom"
            cbCritNP1.ValueMember = "id"
            cbCritNP1.DataSource = (From c In cx.Criteres Select c.id, c.nom Order By nom)
            cbCritNP1.RefreshCols()
        End Using

    End Sub

    ' méthodes d’interface
    Public Property CritN() As Integer
        Get
            ' SelectedValue is an Object converted implicitly to Integer; with no item selected it
            ' is Nothing, which converts to 0.
            Return cbCritN.SelectedValue()
        End Get
        Set(ByVal value As Integer)
            cbCritN.SelectedValue = value
        End Set
    End Property
    Public Property Crit2() As Integer
        Get
            Return cbCrit2.SelectedValue()
        End Get
        Set(ByVal value As Integer)
            cbCrit2.SelectedValue = value
        End Set
    End Property

    Public Property Crit3() As Integer
        Get
            Return cbCrit3.SelectedValue()
        End Get
        Set(ByVal value As Integer)
            cbCrit3.SelectedValue = value
        End Set
    End Property

    Public Property CritNP1() As Integer
        Get
            Return cbCritNP1.SelectedValue()
        End Get
        Set(ByVal value As Integer)
            cbCritNP1.SelectedValue = value
        End Set
    End Property

    Public Property MaxFourn() As Integer
        Get
            ' CInt on the text box throws on empty or non-numeric text, so the getter fails rather
            ' than returning a default.
            Return CInt(tbMaxFourn.Text)
        End Get
        Set(ByVal value As Integer)
            tbMaxFourn.Text = CStr(value)
        End Set
    End Property

    Public Property Period() As Integer
        Get
            ' Anything other than button 1 or 2 reads as 3, including the case where no button is
            ' checked.
            If rbPeriod1.Checked Then
                Return 1
            ElseIf rbPeriod2.Checked Then
                Return 2
            Else
                Return 3
            End If
        End Get
        Set(ByVal value As Integer)
            ' Values outside 1 to 3 match no case and leave all buttons unchanged.
            Select Case value
                Case 1
                    rbPeriod1.Checked = True
                Case 2
                    rbPeriod2.Checked = True
                Case 3
                    rbPeriod3.Checked = True
            End Select
        End Set
    End Property

End Class
