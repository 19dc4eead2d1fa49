' Builds, for each store the user picks, an Excel workbook from the GPS.xls template, and also
' lets the user edit the GPS criteria and enter objectives per store. The module keeps its state
' in shared fields: the config cfg, the data context db, the period startDate/numberOfMonth, the
' loaded workbook with its two sheets, and the id-to-row maps CategLines and FournLines. StartGPS
' opens db, then runs ProcessMagGPS once per selected store. ProcessMagGPS calls CreateBook first,
' which loads the book, sets both sheets and rebuilds FournLines, and only then runs the T1/T2
' steps. ComputeStartDate must run before the titles and objectives use the period.
Imports System.Data.Linq.SqlClient
Imports System.Data.SqlClient
Imports System.Data.Linq
Imports System.Data.Linq.Mapping
Imports System.Linq
Imports System.Linq.Expressions

Imports C1.C1Excel

Imports Syvoza.slConnect
Imports Syvoza.slCommun
Imports Syvoza.slTools

Partial Public Module GPS

    Private startDate As Date
    Private numberOfMonth As Integer
    Private db As dcGPSDataContext
    Private sheetCateg As XLSheet
    Private sheetFourn As XLSheet

    ' Dictionnaires contenant les N° de ligne d'une catégorie, ou d'un 
    ' fournisseur par rapport à leur ID
    Private CategLines As Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' Sheet layout. Columns and rows are zero-based indexes into the XLSheet; T1 month blocks
    ''' start at column 1 and are 8 columns wide.
    ''' </summary>
    Private Const cst_ColFournLabels As Integer = 0
    Private Const cst_ColTitleMag As Integer = 3
    Private Const cst_ColTitlePeriode As Integer = 11
    Private Const cst_ColTitleDate As Integer = 52
    Private Const cst_ColT1FirstMonth As Integer = 1
    Private Const cst_ColT1MonthWidth As Integer = 8
    Private Const cst_ColT2_StockCritN As Integer = 1
    Private Const cst_ColT2_StockCrit2 As Integer = 2
    Private Const cst_ColT2_PAM_N As Integer = 5
    Private Const cst_ColT2_StockComMontantCrit3 As Integer = 6
    Private Const cst_ColT2_StockComQteCrit3 As Integer = 8
    Private Const cst_ColT2_StockComCrit3 As Integer = 8
    Private Const cst_ColT2_StockCritNext As Integer = 39
    Private Const cst_RowT1_Title As Integer = 0
    Private Const cst_RowT1_Month As Integer = 6
    Private Const cst_RowT1_CA As Integer = 8
    Private Const cst_RowT1_FirstCatRow As Integer = 10
    Private Const cst_RowT1_FirstFournRow As Integer = 10
    Private Const cst_RowT2_TitleCat As Integer = 48
    ''' <summary>
    ''' A category's T2 row is its T1 row plus this offset, so the same label sits in both tables;
    ''' for example, T1 row 10 pairs with T2 row 49.
    ''' </summary>
    Private Const cst_RowT2_CatFirstRowDiff As Integer = 39
    Private Const cst_RowT2_CatTotal As Integer = 79
    Private Const cst_RowT2_TitleFourn As Integer = 18
    ''' <summary>
    ''' Same offset rule for suppliers in the T2 table: T1 row 10 maps to T2 row 19.
    ''' </summary>
    Private Const cst_RowT2_FournFirstRowDiff As Integer = 9

    ''' <summary>
    ''' Multiplier of 1 plus the base VAT rate, read once when the module initializes.
    ''' </summary>
    Private TVA As Double = 1 + Syvoza.slCommun.defs.gTVAMgr.GetBaseTVA
    Private currentMagBook As C1XLBook = New C1XLBook
    ''' <summary>
    ''' Filled by CreateBook for the current store and cleared at the start of each call, so the
    ''' rows never carry over between stores.
    ''' </summary>
    Private FournLines As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
    Private cfg As cGPSConfig = New cGPSConfig
    Private configFile As String = Application.StartupPath & "\ExtZalrino.configGSP.xml"

    ''' <summary>
    ''' Returns -1 when the category has no row, so callers can skip ids that are not laid out on
    ''' the sheet.
    ''' </summary>
    Private ReadOnly Property GetCategLine(ByVal idCat As Integer) As Integer
        Get
            If CategLines.ContainsKey(idCat) Then
                Return CategLines.Item(idCat)
            Else
                Return -1
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same lookup for suppliers: -1 means the supplier is not among the main suppliers of the
    ''' current store.
    ''' </summary>
    Private ReadOnly Property GetFournLine(ByVal idFourn As Integer) As Integer
        Get
            If FournLines.ContainsKey(idFourn) Then
                Return FournLines.Item(idFourn)
            Else
                Return -1
            End If
        End Get
    End Property

    '********************************************************
    ' Affichage de l'écran de paramétrage des critères
    '--------------------------------------------------------
    ' Description
    '   demande les critères et les sauvegardes dans un 
    '   fichier XML
    '********************************************************
    Public Sub StartParamGPS()

        SetupGPS()

        Using Frm As New frmGPSStart

            ' Init des données avec la config pour affichage
            Frm.CritN = cfg.critN
            Frm.Crit2 = cfg.crit2
            Frm.Crit3 = cfg.crit3
            Frm.CritNP1 = cfg.critNP1
            Frm.Period = cfg.periodNumber
            Frm.MaxFourn = cfg.maxFourn

            ' Affichage et récupération des données dans la config
            If (Frm.ShowDialog() = Windows.Forms.DialogResult.Cancel) Then Exit Sub
            cfg.critN = Frm.CritN
            cfg.crit2 = Frm.Crit2
            cfg.crit3 = Frm.Crit3
            cfg.critNP1 = Frm.CritNP1
            cfg.maxFourn = Frm.MaxFourn
            cfg.periodNumber = Frm.Period

            ' The period is recomputed before saving, so startDate and numberOfMonth match the
            ' newly chosen period.
            ComputeStartDate()
            SaveConfig()

        End Using

    End Sub
    Public Sub StartObjGPS()

        Dim idMag As Integer
        Dim nomMag As String = ""
        Dim i As Integer
        SetupGPS()

        ' A critN of -1 means no criteria have been set yet, so the settings dialog is shown
        ' first.
        If (cfg.critN = -1) Then StartParamGPS()

        If Not (Syvoza.slCommun.defs.gMagSelector.SelectOneElem(nomMag, idMag, "Magasin à saisir")) Then Exit Sub

        For i = 0 To Syvoza.slCommun.defs.gMagSelector.SelectedElemList.Count - 1
            GetObjectif(idMag)
        Next
    End Sub



    '********************************************************
    ' Affichage du GPS
    '--------------------------------------------------------
    ' Description
    '   Démarre une analyse et un affichage du GPS sous forme
    '   d'un livre EXCEL
    '********************************************************
    Public Sub StartGPS()

        Dim i As Integer

        SetupGPS()

        If (cfg.critN = -1) Then StartParamGPS()

        If Not (Syvoza.slCommun.defs.gMagSelector.SelectMultiElem("Magasins à analyser")) Then Exit Sub

        ' One context serves every selected store. It is closed only after the loop; the errors of
        ' each store are caught inside ProcessMagGPS, so one failing store does not stop the
        ' others.
        db = New dcGPSDataContext(Syvoza.slConnect.defs.gTxMgr.cx)

        For i = 0 To Syvoza.slCommun.defs.gMagSelector.SelectedElemList.Count - 1
            ProcessMagGPS(CInt(Syvoza.slCommun.defs.gMagSelector.SelectedElemList.Item(i)("id")))
        Next

        db.Connection.Close()

    End Sub

    ' ----------------------------------------------------------------------------------
    ' ProcessMagGPS()
    ' ----------------------------------------------------------------------------------
    '   Traitement. Crée un livre Excel
    '   Créer les feuilles concernant le GPS
    '   Remplit les feuilles avec les items (catégories ou fournisseurs) 
    '   Affiche le livre Excel
    ' ----------------------------------------------------------------------------------
    '   Entrée
    '       idMag       ID du magasin
    '   Sortie  :   None
    ' ----------------------------------------------------------------------------------
    Private Sub ProcessMagGPS(ByVal idMag As Integer)

        Dim frm As New frmStatus
        Dim NomFichier As String
        Dim nomMag As String

        Try
            ' First() throws when no store has this id; the Catch below reports it and nothing is
            ' created for that store.
            nomMag = db.FournMags.Where(Function(m As JALVELIX.FournMag) m.id = idMag).First().raison_sociale
            frm.Show("Création du fichier Excel " & nomMag & " ...")
            ' Must come first: it loads currentMagBook, sets sheetCateg and sheetFourn, and
            ' rebuilds FournLines for this store.
            NomFichier = CreateBook(nomMag, idMag)
            frm.Show(nomMag & " - création T1 Categories ...")
            T1Categ(idMag)
            frm.Show(nomMag & " - création T1 Fournisseurs ...")
            T1Fourn(idMag)
            frm.Show(nomMag & " - création T2 Categories ...")
            T2Categ(idMag)
            frm.Show(nomMag & " - création T2 Fournisseurs ...")
            T2Fourn(idMag)
            frm.Show("Sauvegarde du fichier sur disque ...")
            currentMagBook.Save(NomFichier)
            frm.Hide()
            Process.Start(NomFichier)
            ' The written cell values do not trigger recalculation when the file opens, so the
            ' user is told to force a full recalculation in Excel.
            SyvozaMessage.Show("Opération terminée", "Faites Ctrl + Alt + F9 dans Excel pour recalculer les formules", "GPS")

        Catch ex As Exception
            ' The status window is hidden before the error message appears. The whole exception
            ' text is shown, stack trace included.
            frm.Hide()
            SyvozaMessage.Show("Une erreur s'est produite pendant le traitement des données:", ex.ToString, "GPS")
        End Try
    End Sub
    ''' <summary>
    ''' Sets the first day and the length of the period of the current season: 1 "Février à août",
    ''' 2 "Août à février", 3 "Année complète".
    ''' </summary>
    Private Sub ComputeStartDate()
        Select Case cfg.periodNumber
            Case 1
                ' The season starts on 1 February of this year, or of last year if today is in
                ' January. For example, a run in January covers February through August of the
                ' previous year.
                startDate = New Date(If(Today.Month >= 2, Today.Year, Today.Year - 1), 2, 1)
                numberOfMonth = 7
            Case 2
                ' Starts on 1 August of this year from August on, otherwise of last year, and
                ' spans 7 months, August through the next February.
                startDate = New Date(If(Today.Month >= 8, Today.Year, Today.Year - 1), 8, 1)
                numberOfMonth = 7
            Case Else
                ' Any other period number falls back to the calendar year: January through
                ' December, 12 months.
                startDate = New Date(Today.Year, 1, 1)
                numberOfMonth = 12
        End Select
    End Sub

    ''' <summary>
    ''' Shows the objectives of the store per category, then per supplier.
    ''' </summary>
    Private Sub GetObjectif(ByVal idMag As Integer)
        Using dc As New dcGPSDataContext(Syvoza.slConnect.defs.gTxMgr.cx)
            ' Two dialogs are shown in turn, categories first and then suppliers, and both share
            ' one context.
            For Each type In {frmGPSObj.ExistingTypeObj.Categ, frmGPSObj.ExistingTypeObj.Fourn}
                Using frm As New frmGPSObj
                    frm.IdMag = idMag
                    frm.FirstMonth = startDate
                    frm.NumberOfMonth = numberOfMonth
                    frm.TypeObj = type
                    frm.CategList = CategLines
                    frm.FournList = GetMainFourns(dc, idMag)
                    frm.ShowDialog()
                End Using
            Next
        End Using
    End Sub

    ''' <summary>
    ''' The store's main suppliers, largest sales of the models with criterion critN first, at most
    ''' cfg.maxFourn, with their names.
    ''' </summary>
    Private Function GetMainFourns(ByVal dc As dcGPSDataContext, ByVal idMag As Integer) As Dictionary(Of Integer, String)
        ' Joins sales to models, their criteria and their suppliers, keeps this store's sales of
        ' models that carry criterion critN, sums quantity times sale price per supplier, and
        ' keeps the cfg.maxFourn largest totals.
        Dim fourns = (From v In dc.StatVentes Join m In dc.Models On v.idMod Equals m.id _
                      Join c In dc.Mod_Crits On m.id Equals c.idMod _
                      Join f In dc.FournMags On m.idFourn Equals f.id _
                      Where v.idMag = idMag And c.idCrit = cfg.critN _
                      Group By m.idFourn, f.raison_sociale Into PV = Sum(v.quantite * v.prixVente) _
                      Order By PV Descending).Take(cfg.maxFourn)
        Return fourns.ToDictionary(Function(f) f.idFourn, Function(f) f.raison_sociale)
    End Function

    ''' <summary>
    ''' Copies GPS.xls to a file named after the store, loads it and writes the titles, the
    ''' category labels and the main suppliers. Returns the path of the copy.
    ''' </summary>
    Private Function CreateBook(ByVal nomMag As String, ByVal idMag As Integer) As String
        ' The second-level timestamp in the name makes each run write a new file next to the
        ' template. CopyFile is called without overwrite, so it throws if that name already
        ' exists.
        Dim nomFichier As String = String.Format("{0}\GPS_{1}_{2:yyyyMMdd_HHmmss}.xls", Application.StartupPath, nomMag, Now())
        My.Computer.FileSystem.CopyFile(Application.StartupPath & "\GPS.xls", nomFichier)
        currentMagBook.Load(nomFichier)
        sheetCateg = currentMagBook.Sheets(0)
        sheetFourn = currentMagBook.Sheets(1)

        For Each sheet As XLSheet In {sheetCateg, sheetFourn}
            sheet(cst_RowT1_Title, cst_ColTitleMag).Value = nomMag
            ' The label spans from the first month to the last. With 7 months it runs from the
            ' start month to the month six months later, for example February to August.
            sheet(cst_RowT1_Title, cst_ColTitlePeriode).Value = startDate.ToString("MMMM yyyy") & " - " & startDate.AddMonths(numberOfMonth - 1).ToString("MMMM yyyy")
            sheet(cst_RowT1_Title, cst_ColTitleDate).Value = Today.ToShortDateString()
            For m As Integer = 0 To numberOfMonth - 1
                ' Month m goes in column 1 + 8m. With 7 months, the last header lands in column
                ' 49.
                sheet(cst_RowT1_Month, cst_ColT1FirstMonth + m * cst_ColT1MonthWidth).Value = startDate.AddMonths(m).ToString("MMMM yyyy")
            Next
        Next

        Dim noms As Dictionary(Of Integer, String) = db.Categories.ToDictionary(Function(c) c.id, Function(c) c.nom)
        For Each kvp As KeyValuePair(Of Integer, Integer) In CategLines
            ' Only categories found in the Categories table get a label. The name is written both
            ' to the T1 row and to the matching T2 row.
            If noms.ContainsKey(kvp.Key) Then
                sheetCateg(kvp.Value, cst_ColFournLabels).Value = noms(kvp.Key)
                sheetCateg(kvp.Value + cst_RowT2_CatFirstRowDiff, cst_ColFournLabels).Value = noms(kvp.Key)
            End If
        Next

        FournLines.Clear()
        For Each kvp As KeyValuePair(Of Integer, String) In GetMainFourns(db, idMag)
            ' The argument is evaluated before Add, so the first supplier gets row 10, the next
            ' row 11, and so on, in the order the dictionary enumerates.
            FournLines.Add(kvp.Key, cst_RowT1_FirstFournRow + FournLines.Count)
            sheetFourn(FournLines(kvp.Key), cst_ColFournLabels).Value = kvp.Value
        Next
        Return nomFichier
    End Function

End Module
