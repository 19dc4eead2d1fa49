<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMissedSales
    Inherits Syvoza.slBaseGrid.frmBaseRech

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMissedSales))
        Me.ucDateSel = New Syvoza.slCommun.ucDateRange
        Me.UcProdFilter1 = New Syvoza.slStVt.ucBaseProdFilter
        Me.DSVenteManquee = New C1.Data.C1DataSet
        Me.dvMissedSale = New C1.Data.C1DataView
        Me.gbResult.SuspendLayout()
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.szDialog.SuspendLayout()
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DSVenteManquee, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dvMissedSale, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'elemSel
        '
        Me.elemSel.Location = New System.Drawing.Point(11, 12)
        Me.elemSel.Size = New System.Drawing.Size(509, 20)
        '
        'lblNoResult
        '
        Me.lblNoResult.Location = New System.Drawing.Point(533, 119)
        Me.lblNoResult.Size = New System.Drawing.Size(93, 14)
        '
        'btSearch
        '
        Me.btSearch.Location = New System.Drawing.Point(536, 78)
        Me.btSearch.Size = New System.Drawing.Size(90, 38)
        '
        'gbResult
        '
        Me.gbResult.Location = New System.Drawing.Point(11, 141)
        Me.gbResult.Size = New System.Drawing.Size(640, 353)
        '
        'fgResult
        '
        Me.fgResult.Rows.Count = 3
        Me.fgResult.Rows.DefaultSize = 17
        Me.fgResult.Size = New System.Drawing.Size(636, 336)
        Me.fgResult.Tree.Column = 0
        Me.fgResult.Tree.Style = C1.Win.C1FlexGrid.TreeStyleFlags.None
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.Controls.Add(Me.ucDateSel)
        Me.szDialog.Controls.Add(Me.UcProdFilter1)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        Me.szDialog.Size = New System.Drawing.Size(661, 533)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.UcProdFilter1, 0)
        Me.szDialog.Controls.SetChildIndex(Me.ucDateSel, 0)
        '
        'btClose
        '
        Me.btClose.Location = New System.Drawing.Point(573, 499)
        Me.btClose.Size = New System.Drawing.Size(76, 25)
        '
        'btPrint
        '
        Me.btPrint.Location = New System.Drawing.Point(476, 499)
        Me.btPrint.Size = New System.Drawing.Size(91, 25)
        '
        'ucDateSel
        '
        Me.ucDateSel.Location = New System.Drawing.Point(526, 12)
        Me.ucDateSel.Name = "ucDateSel"
        Me.ucDateSel.Size = New System.Drawing.Size(125, 60)
        Me.ucDateSel.TabIndex = 93
        Me.ucDateSel.TitleBold = False
        Me.ucDateSel.TitleText = "Période:"
        '
        'UcProdFilter1
        '
        Me.UcProdFilter1.AllowBarCode = False
        Me.UcProdFilter1.AllowZeroBarCode = False
        Me.UcProdFilter1.idFourn = -1
        Me.UcProdFilter1.Location = New System.Drawing.Point(11, 38)
        Me.UcProdFilter1.Name = "UcProdFilter1"
        Me.UcProdFilter1.Size = New System.Drawing.Size(509, 98)
        Me.UcProdFilter1.TabIndex = 92
        '
        'DSVenteManquee
        '
        Me.DSVenteManquee.DataLibrary = "slDataLibrary"
        Me.DSVenteManquee.DataLibraryUrl = ""
        Me.DSVenteManquee.DataSetDef = "DSVenteManquee"
        Me.DSVenteManquee.FillOnRequest = False
        Me.DSVenteManquee.Locale = New System.Globalization.CultureInfo("fr-FR")
        Me.DSVenteManquee.Name = "DSVenteManquee"
        Me.DSVenteManquee.SchemaClassName = "Syvoza.slDataLibrary.DataClass"
        Me.DSVenteManquee.SchemaDef = Nothing
        '
        'dvMissedSale
        '
        Me.dvMissedSale.DataSet = Me.DSVenteManquee
        Me.dvMissedSale.Sort = "idArt"
        Me.dvMissedSale.TableName = ""
        Me.dvMissedSale.TableViewName = "RechVenteManque"
        '
        'frmMissedSales
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(661, 555)
        Me.Name = "frmMissedSales"
        Me.Text = "Ventes manquées"
        Me.gbResult.ResumeLayout(False)
        CType(Me.fgResult, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.szDialog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.szDialog.ResumeLayout(False)
        CType(Me.C1StatusBar1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DSVenteManquee, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dvMissedSale, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ucDateSel As Syvoza.slCommun.ucDateRange
    Friend WithEvents UcProdFilter1 As Syvoza.slStVt.ucBaseProdFilter
    Friend WithEvents DSVenteManquee As C1.Data.C1DataSet
    Friend WithEvents dvMissedSale As C1.Data.C1DataView
End Class
