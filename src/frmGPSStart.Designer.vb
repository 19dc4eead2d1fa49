<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGPSStart
    Inherits Syvoza.slBase.frmBaseDlg

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGPSStart))
        Me.LabelCritèreN = New System.Windows.Forms.Label
        Me.LabelCritèreN1 = New System.Windows.Forms.Label
        Me.LabelCritère3 = New System.Windows.Forms.Label
        Me.LabelCritère2 = New System.Windows.Forms.Label
        Me.cbCritN = New Syvoza.slCommun.cComboAutoComplete(Me.components)
        Me.cbCrit2 = New Syvoza.slCommun.cComboAutoComplete(Me.components)
        Me.cbCrit3 = New Syvoza.slCommun.cComboAutoComplete(Me.components)
        Me.cbCritNP1 = New Syvoza.slCommun.cComboAutoComplete(Me.components)
        Me.ButtonOk = New System.Windows.Forms.Button
        Me.LabelNombreMaximumDeFournisseursÀTraiter = New System.Windows.Forms.Label
        Me.tbMaxFourn = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rbPeriod1 = New System.Windows.Forms.RadioButton
        Me.rbPeriod2 = New System.Windows.Forms.RadioButton
        Me.rbPeriod3 = New System.Windows.Forms.RadioButton
        CType(Me.cbCritN, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCrit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCrit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cbCritNP1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelCritèreN
        '
        Me.LabelCritèreN.AutoSize = True
        Me.LabelCritèreN.Location = New System.Drawing.Point(17, 136)
        Me.LabelCritèreN.Name = "LabelCritèreN"
        Me.LabelCritèreN.Size = New System.Drawing.Size(114, 13)
        Me.LabelCritèreN.TabIndex = 0
        Me.LabelCritèreN.Text = "Critère saison en cours"
        '
        'LabelCritèreN1
        '
        Me.LabelCritèreN1.AutoSize = True
        Me.LabelCritèreN1.Location = New System.Drawing.Point(17, 217)
        Me.LabelCritèreN1.Name = "LabelCritèreN1"
        Me.LabelCritèreN1.Size = New System.Drawing.Size(156, 13)
        Me.LabelCritèreN1.TabIndex = 2
        Me.LabelCritèreN1.Text = "Critère stock saison précédente"
        '
        'LabelCritère3
        '
        Me.LabelCritère3.AutoSize = True
        Me.LabelCritère3.Location = New System.Drawing.Point(17, 190)
        Me.LabelCritère3.Name = "LabelCritère3"
        Me.LabelCritère3.Size = New System.Drawing.Size(213, 13)
        Me.LabelCritère3.TabIndex = 4
        Me.LabelCritère3.Text = "Critère stock en commande saison en cours"
        '
        'LabelCritère2
        '
        Me.LabelCritère2.AutoSize = True
        Me.LabelCritère2.Location = New System.Drawing.Point(17, 163)
        Me.LabelCritère2.Name = "LabelCritère2"
        Me.LabelCritère2.Size = New System.Drawing.Size(127, 13)
        Me.LabelCritère2.TabIndex = 6
        Me.LabelCritère2.Text = "Critère saison précédente"
        '
        'cbCritN
        '
        Me.cbCritN.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.cbCritN.AutoCompletion = True
        Me.cbCritN.Caption = ""
        Me.cbCritN.CaptionHeight = 17
        Me.cbCritN.CaptionVisible = False
        Me.cbCritN.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cbCritN.ColumnCaptionHeight = 17
        Me.cbCritN.ColumnFooterHeight = 17
        Me.cbCritN.ColumnHeaders = False
        Me.cbCritN.ContentHeight = 15
        Me.cbCritN.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.cbCritN.EditorBackColor = System.Drawing.SystemColors.Window
        Me.cbCritN.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCritN.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.cbCritN.EditorHeight = 15
        Me.cbCritN.ExtendRightColumn = True
        Me.cbCritN.Images.Add(CType(resources.GetObject("cbCritN.Images"), System.Drawing.Image))
        Me.cbCritN.ItemHeight = 15
        Me.cbCritN.LimitToList = True
        Me.cbCritN.Location = New System.Drawing.Point(238, 132)
        Me.cbCritN.MatchEntryTimeout = CType(2000, Long)
        Me.cbCritN.MaxDropDownItems = CType(5, Short)
        Me.cbCritN.MaxLength = 32767
        Me.cbCritN.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.cbCritN.Name = "cbCritN"
        Me.cbCritN.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.cbCritN.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cbCritN.RowTracking = False
        Me.cbCritN.Size = New System.Drawing.Size(137, 21)
        Me.cbCritN.SuperBack = True
        Me.cbCritN.TabIndex = 8
        Me.cbCritN.PropBag = resources.GetString("cbCritN.PropBag")
        '
        'cbCrit2
        '
        Me.cbCrit2.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.cbCrit2.AutoCompletion = True
        Me.cbCrit2.Caption = ""
        Me.cbCrit2.CaptionHeight = 17
        Me.cbCrit2.CaptionVisible = False
        Me.cbCrit2.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cbCrit2.ColumnCaptionHeight = 17
        Me.cbCrit2.ColumnFooterHeight = 17
        Me.cbCrit2.ColumnHeaders = False
        Me.cbCrit2.ContentHeight = 15
        Me.cbCrit2.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.cbCrit2.EditorBackColor = System.Drawing.SystemColors.Window
        Me.cbCrit2.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCrit2.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.cbCrit2.EditorHeight = 15
        Me.cbCrit2.ExtendRightColumn = True
        Me.cbCrit2.Images.Add(CType(resources.GetObject("cbCrit2.Images"), System.Drawing.Image))
        Me.cbCrit2.ItemHeight = 15
        Me.cbCrit2.LimitToList = True
        Me.cbCrit2.Location = New System.Drawing.Point(238, 159)
        Me.cbCrit2.MatchEntryTimeout = CType(2000, Long)
        Me.cbCrit2.MaxDropDownItems = CType(5, Short)
        Me.cbCrit2.MaxLength = 32767
        Me.cbCrit2.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.cbCrit2.Name = "cbCrit2"
        Me.cbCrit2.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.cbCrit2.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cbCrit2.RowTracking = False
        Me.cbCrit2.Size = New System.Drawing.Size(137, 21)
        Me.cbCrit2.SuperBack = True
        Me.cbCrit2.TabIndex = 9
        Me.cbCrit2.PropBag = resources.GetString("cbCrit2.PropBag")
        '
        'cbCrit3
        '
        Me.cbCrit3.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.cbCrit3.AutoCompletion = True
        Me.cbCrit3.Caption = ""
        Me.cbCrit3.CaptionHeight = 17
        Me.cbCrit3.CaptionVisible = False
        Me.cbCrit3.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cbCrit3.ColumnCaptionHeight = 17
        Me.cbCrit3.ColumnFooterHeight = 17
        Me.cbCrit3.ColumnHeaders = False
        Me.cbCrit3.ContentHeight = 15
        Me.cbCrit3.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.cbCrit3.EditorBackColor = System.Drawing.SystemColors.Window
        Me.cbCrit3.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCrit3.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.cbCrit3.EditorHeight = 15
        Me.cbCrit3.ExtendRightColumn = True
        Me.cbCrit3.Images.Add(CType(resources.GetObject("cbCrit3.Images"), System.Drawing.Image))
        Me.cbCrit3.ItemHeight = 15
        Me.cbCrit3.LimitToList = True
        Me.cbCrit3.Location = New System.Drawing.Point(238, 186)
        Me.cbCrit3.MatchEntryTimeout = CType(2000, Long)
        Me.cbCrit3.MaxDropDownItems = CType(5, Short)
        Me.cbCrit3.MaxLength = 32767
        Me.cbCrit3.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.cbCrit3.Name = "cbCrit3"
        Me.cbCrit3.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.cbCrit3.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cbCrit3.RowTracking = False
        Me.cbCrit3.Size = New System.Drawing.Size(137, 21)
        Me.cbCrit3.SuperBack = True
        Me.cbCrit3.TabIndex = 10
        Me.cbCrit3.PropBag = resources.GetString("cbCrit3.PropBag")
        '
        'cbCritNP1
        '
        Me.cbCritNP1.AddItemSeparator = Global.Microsoft.VisualBasic.ChrW(59)
        Me.cbCritNP1.AutoCompletion = True
        Me.cbCritNP1.Caption = ""
        Me.cbCritNP1.CaptionHeight = 17
        Me.cbCritNP1.CaptionVisible = False
        Me.cbCritNP1.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cbCritNP1.ColumnCaptionHeight = 17
        Me.cbCritNP1.ColumnFooterHeight = 17
        Me.cbCritNP1.ColumnHeaders = False
        Me.cbCritNP1.ContentHeight = 15
        Me.cbCritNP1.DeadAreaBackColor = System.Drawing.Color.Empty
        Me.cbCritNP1.EditorBackColor = System.Drawing.SystemColors.Window
        Me.cbCritNP1.EditorFont = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbCritNP1.EditorForeColor = System.Drawing.SystemColors.WindowText
        Me.cbCritNP1.EditorHeight = 15
        Me.cbCritNP1.ExtendRightColumn = True
        Me.cbCritNP1.Images.Add(CType(resources.GetObject("cbCritNP1.Images"), System.Drawing.Image))
        Me.cbCritNP1.ItemHeight = 15
        Me.cbCritNP1.LimitToList = True
        Me.cbCritNP1.Location = New System.Drawing.Point(238, 213)
        Me.cbCritNP1.MatchEntryTimeout = CType(2000, Long)
        Me.cbCritNP1.MaxDropDownItems = CType(5, Short)
        Me.cbCritNP1.MaxLength = 32767
        Me.cbCritNP1.MouseCursor = System.Windows.Forms.Cursors.Default
        Me.cbCritNP1.Name = "cbCritNP1"
        Me.cbCritNP1.RowDivider.Style = C1.Win.C1List.LineStyleEnum.None
        Me.cbCritNP1.RowSubDividerColor = System.Drawing.Color.DarkGray
        Me.cbCritNP1.RowTracking = False
        Me.cbCritNP1.Size = New System.Drawing.Size(137, 21)
        Me.cbCritNP1.SuperBack = True
        Me.cbCritNP1.TabIndex = 11
        Me.cbCritNP1.PropBag = resources.GetString("cbCritNP1.PropBag")
        '
        'ButtonOk
        '
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.Location = New System.Drawing.Point(295, 296)
        Me.ButtonOk.Name = "ButtonOk"
        Me.ButtonOk.Size = New System.Drawing.Size(75, 23)
        Me.ButtonOk.TabIndex = 12
        Me.ButtonOk.Text = "Ok"
        Me.ButtonOk.UseVisualStyleBackColor = True
        '
        'LabelNombreMaximumDeFournisseursÀTraiter
        '
        Me.LabelNombreMaximumDeFournisseursÀTraiter.AutoSize = True
        Me.LabelNombreMaximumDeFournisseursÀTraiter.Location = New System.Drawing.Point(17, 264)
        Me.LabelNombreMaximumDeFournisseursÀTraiter.Name = "LabelNombreMaximumDeFournisseursÀTraiter"
        Me.LabelNombreMaximumDeFournisseursÀTraiter.Size = New System.Drawing.Size(202, 13)
        Me.LabelNombreMaximumDeFournisseursÀTraiter.TabIndex = 13
        Me.LabelNombreMaximumDeFournisseursÀTraiter.Text = "Nombre maximum de fournisseurs à traiter"
        '
        'tbMaxFourn
        '
        Me.tbMaxFourn.Location = New System.Drawing.Point(238, 261)
        Me.tbMaxFourn.Name = "tbMaxFourn"
        Me.tbMaxFourn.Size = New System.Drawing.Size(37, 20)
        Me.tbMaxFourn.TabIndex = 14
        Me.tbMaxFourn.Text = "30"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbPeriod3)
        Me.GroupBox1.Controls.Add(Me.rbPeriod2)
        Me.GroupBox1.Controls.Add(Me.rbPeriod1)
        Me.GroupBox1.Location = New System.Drawing.Point(13, 13)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(143, 104)
        Me.GroupBox1.TabIndex = 15
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Période de travail"
        '
        'rbPeriod1
        '
        Me.rbPeriod1.AutoSize = True
        Me.rbPeriod1.Location = New System.Drawing.Point(16, 20)
        Me.rbPeriod1.Name = "rbPeriod1"
        Me.rbPeriod1.Size = New System.Drawing.Size(90, 17)
        Me.rbPeriod1.TabIndex = 0
        Me.rbPeriod1.TabStop = True
        Me.rbPeriod1.Text = "Février à août"
        Me.rbPeriod1.UseVisualStyleBackColor = True
        '
        'rbPeriod2
        '
        Me.rbPeriod2.AutoSize = True
        Me.rbPeriod2.Location = New System.Drawing.Point(16, 44)
        Me.rbPeriod2.Name = "rbPeriod2"
        Me.rbPeriod2.Size = New System.Drawing.Size(88, 17)
        Me.rbPeriod2.TabIndex = 1
        Me.rbPeriod2.TabStop = True
        Me.rbPeriod2.Text = "Août à février"
        Me.rbPeriod2.UseVisualStyleBackColor = True
        '
        'rbPeriod3
        '
        Me.rbPeriod3.AutoSize = True
        Me.rbPeriod3.Location = New System.Drawing.Point(16, 68)
        Me.rbPeriod3.Name = "rbPeriod3"
        Me.rbPeriod3.Size = New System.Drawing.Size(102, 17)
        Me.rbPeriod3.TabIndex = 2
        Me.rbPeriod3.TabStop = True
        Me.rbPeriod3.Text = "Année complète"
        Me.rbPeriod3.UseVisualStyleBackColor = True
        '
        'frmGPSStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(382, 333)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.tbMaxFourn)
        Me.Controls.Add(Me.LabelNombreMaximumDeFournisseursÀTraiter)
        Me.Controls.Add(Me.ButtonOk)
        Me.Controls.Add(Me.cbCritNP1)
        Me.Controls.Add(Me.cbCrit3)
        Me.Controls.Add(Me.cbCrit2)
        Me.Controls.Add(Me.cbCritN)
        Me.Controls.Add(Me.LabelCritère2)
        Me.Controls.Add(Me.LabelCritère3)
        Me.Controls.Add(Me.LabelCritèreN1)
        Me.Controls.Add(Me.LabelCritèreN)
        Me.Name = "frmGPSStart"
        Me.Text = "Paramètres GPS"
        CType(Me.cbCritN, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbCrit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbCrit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cbCritNP1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelCritèreN As System.Windows.Forms.Label
    Friend WithEvents LabelCritèreN1 As System.Windows.Forms.Label
    Friend WithEvents LabelCritère3 As System.Windows.Forms.Label
    Friend WithEvents LabelCritère2 As System.Windows.Forms.Label
    Friend WithEvents cbCritN As Syvoza.slCommun.cComboAutoComplete
    Friend WithEvents cbCrit2 As Syvoza.slCommun.cComboAutoComplete
    Friend WithEvents cbCrit3 As Syvoza.slCommun.cComboAutoComplete
    Friend WithEvents cbCritNP1 As Syvoza.slCommun.cComboAutoComplete
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents LabelNombreMaximumDeFournisseursÀTraiter As System.Windows.Forms.Label
    Friend WithEvents tbMaxFourn As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbPeriod3 As System.Windows.Forms.RadioButton
    Friend WithEvents rbPeriod2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbPeriod1 As System.Windows.Forms.RadioButton
End Class
