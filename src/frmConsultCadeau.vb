' Lists gift cheques bought in a chosen date interval, restricted to the stores in the current
' user's store filter. It does this by overriding hooks of the inherited search form. The
' constructor hands the column layout to the base form. InitializeDialog locks the store selection
' to the workstation's own store when the workstation is a cash register, and PreProcessSearch
' keeps that choice before the base processing runs. FillGrid then runs one parameterised query
' and turns each reader row into a grid row.
Imports Syvoza.slBaseGrid
Imports Syvoza.slCommun
Imports Syvoza.slBase
Imports Syvoza.slConnect

''' <summary>
''' Class frmConsultCadeau
''' </summary>
''' <remarks></remarks>
Public Class frmConsultCadeau
    Inherits frmBaseRech

    ' Grid columns
    Private Enum colDef
        ''' <summary>
        ''' Each member's value is the grid column index, so the order here must match the order of
        ''' myColList; lastCol (6) equals the number of columns.
        ''' </summary>
        id
        dateAchat
        nomMag
        nomVendeur
        montant
        reglement
        lastCol
    End Enum

    ''' <summary>
    ''' The id column is hidden but still filled, so each row keeps the cheque key.
    ''' </summary>
    Private myColList() As cGridColDesc = {New cGridColDesc("id", cGridColDesc.gridColType.HiddenType, 1),
    New cGridColDesc("Achat", cGridColDesc.gridColType.DateType),
    New cGridColDesc("Magasin", cGridColDesc.gridColType.TextType),
    New cGridColDesc("Vendeur", cGridColDesc.gridColType.TextType),
    New cGridColDesc("Montant", cGridColDesc.gridColType.DecimalType, 2),
    New cGridColDesc("Règlement", cGridColDesc.gridColType.TextType)}
    ''' <summary>
    '''  Initialise a new instance of the gift cheque search form
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        'Design initialisation
        Me.InitializeComponent()

        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.Grid
        fgAllowEdit = False
        Me.colList = myColList

    End Sub
    ''' <summary>
    ''' Initialize the dialog with database values
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeDialog()
        'Call the inherite
        MyBase.InitializeDialog()

        'Specifics intialization for the cash register
        If MyPoste.IsCaisse Then
            ' On a cash register, the store is fixed to the workstation's store and the selector
            ' is disabled, so only that store can be searched.
            gMagSelector.MonoSelection = MyPoste.IdMag
            elemSel.SingleSelection = True
            elemSel.InitSelectionMode()
            elemSel.Enabled = False
        End If

        ' Change the icon
        SetIcon(My.Resources.Cadeau_16)

    End Sub
    ''' <summary>
    ''' Pre process the grid fill
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Function PreProcessSearch() As Boolean

        'If Caisse, keep the magasin selection
        If MyPoste.IsCaisse Then
            ' Keeps the single store chosen at initialisation before the base search preparation
            ' runs.
            elemSel.StoreMonoSelection()
        End If
        Return MyBase.PreProcessSearch()

    End Function
    ''' <summary>
    ''' Remplis la grille des résultends d'une recherche
    ''' </summary>
    ''' <remarks>Retourne le nombre de lignes trouvees</remarks>
    Protected Overrides Function FillGrid() As Integer

        ' Paired with EndDatabaseSearch below, around the query and the grid fill.
        BeginDatabaseSearch()

        Dim nb As Integer
        Dim r As C1.Win.C1FlexGrid.Row
        Dim SqlString As String
        Dim cmd As SqlClient.SqlCommand
        Dim dr As SqlClient.SqlDataReader

        ' Reader ordinals are 0 id, 1 dateAchat, 2 montant, 3 modeRegl, 4 nomVendeur, 5
        ' raison_sociale, then idMag and Vendeur.id, which are selected but never read. The date
        ' predicate comes from the date selector, and the store filter keeps only stores listed in
        ' filterMag for the @uid user.
        SqlString = "SELECT Zalrino_Cheque.id, Zalrino_Cheque.dateAchat, Zalrino_Cheque.montant, Zalrino_Cheque.modeRegl, Vendeur.prenom + ' ' + Vendeur.nom as nomVendeur, FournMag.raison_sociale, Zalrino_Cheque.idMag, Vendeur.id" &
                    " FROM Zalrino_Cheque" &
                    " INNER JOIN FournMag ON Zalrino_Cheque.idMag = FournMag.id" &
                    " INNER JOIN Vendeur ON Zalrino_Cheque.idVendeur = Vendeur.id " &
                    " WHERE " & ucDateSel.SearchInterval("dateAchat") & " AND Zalrino_Cheque.idMag in (select id from filterMag where uid=@uid)"
        cmd = New SqlClient.SqlCommand(SqlString, gTxMgr.cx)
        Using cmd
            ' Binds @uid to the current user id so filterMag returns only that user's stores.
            cmd.Parameters.AddWithValue("@uid", gDBConfigMgr.userId)
            dr = cmd.ExecuteReader
            Try
                While dr.Read

                    r = fgResult.Rows.Add
                    nb += 1
                    r(colDef.id) = dr.GetInt32(0)
                    r(colDef.dateAchat) = dr.GetDateTime(1)
                    r(colDef.montant) = dr.GetDecimal(2)
                    ' Turns the payment code into a label, for example 2 becomes "Chèque"; any
                    ' other code leaves the cell empty.
                    Select Case dr.GetInt32(3)
                        Case 1
                            r(colDef.reglement) = "Espèces"
                        Case 2
                            r(colDef.reglement) = "Chèque"
                        Case 3
                            r(colDef.reglement) = "Carte"

                    End Select
                    r(colDef.nomVendeur) = dr.GetString(4)
                    r(colDef.nomMag) = dr.GetString(5)
                End While
            Finally
                ' Runs even when a read fails, so the reader is closed before the command is
                ' disposed by Using.
                dr.Close()
                dr = Nothing
            End Try
        End Using

        EndDatabaseSearch()
        ' nb counts the rows added, which is the number of cheques found.
        Return nb
    End Function

End Class
