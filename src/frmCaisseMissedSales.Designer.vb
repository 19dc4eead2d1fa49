<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCaisseMissedSales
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCaisseMissedSales))
        Me.DSVenteManquee = New C1.Data.C1DataSet()
        Me.dvMissedSale = New C1.Data.C1DataView()
        Me.btAdd = New System.Windows.Forms.Button()
        Me.btDelete = New System.Windows.Forms.Button()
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
        Me.elemSel.Size = New System.Drawing.Size(381, 20)
        '
        'lblNoResult
        '
        Me.lblNoResult.Location = New System.Drawing.Point(26, 87)
        Me.lblNoResult.Size = New System.Drawing.Size(90, 14)
        '
        'btSearch
        '
        Me.btSearch.Location = New System.Drawing.Point(29, 57)
        Me.btSearch.Size = New System.Drawing.Size(87, 27)
        '
        'gbResult
        '
        Me.gbResult.Location = New System.Drawing.Point(11, 37)
        Me.gbResult.Size = New System.Drawing.Size(375, 170)
        '
        'fgResult
        '
        Me.fgResult.Rows.Count = 3
        Me.fgResult.Rows.DefaultSize = 17
        Me.fgResult.Size = New System.Drawing.Size(371, 153)
        Me.fgResult.Tree.Column = 0
        Me.fgResult.Tree.Style = CType(0, C1.Win.C1FlexGrid.TreeStyleFlags)
        '
        'szDialog
        '
        Me.szDialog.AutoSizeMode = C1.Win.C1Sizer.AutoSizeEnum.None
        Me.szDialog.Controls.Add(Me.btDelete)
        Me.szDialog.Controls.Add(Me.btAdd)
        Me.szDialog.GridDefinition = resources.GetString("szDialog.GridDefinition")
        Me.szDialog.Size = New System.Drawing.Size(392, 243)
        Me.szDialog.Controls.SetChildIndex(Me.btPrint, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btClose, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btAdd, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btDelete, 0)
        Me.szDialog.Controls.SetChildIndex(Me.btSearch, 0)
        Me.szDialog.Controls.SetChildIndex(Me.lblNoResult, 0)
        Me.szDialog.Controls.SetChildIndex(Me.elemSel, 0)
        Me.szDialog.Controls.SetChildIndex(Me.gbResult, 0)
        '
        'btClose
        '
        Me.btClose.Location = New System.Drawing.Point(322, 212)
        Me.btClose.Size = New System.Drawing.Size(64, 23)
        '
        'btPrint
        '
        Me.btPrint.Location = New System.Drawing.Point(216, 138)
        Me.btPrint.Size = New System.Drawing.Size(88, 24)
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
        Me.dvMissedSale.Sort = "id"
        Me.dvMissedSale.TableName = "MissedSale"
        Me.dvMissedSale.TableViewName = ""
        '
        'btAdd
        '
        Me.btAdd.Location = New System.Drawing.Point(14, 212)
        Me.btAdd.Name = "btAdd"
        Me.btAdd.Size = New System.Drawing.Size(75, 23)
        Me.btAdd.TabIndex = 92
        Me.btAdd.Text = "Ajouter"
        Me.btAdd.UseVisualStyleBackColor = True
        '
        'btDelete
        '
        Me.btDelete.Location = New System.Drawing.Point(95, 212)
        Me.btDelete.Name = "btDelete"
        Me.btDelete.Size = New System.Drawing.Size(75, 23)
        Me.btDelete.TabIndex = 93
        Me.btDelete.Text = "Effacer"
        Me.btDelete.UseVisualStyleBackColor = True
        '
        'frmCaisseMissedSales
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSearch = True
        Me.ClientSize = New System.Drawing.Size(392, 265)
        Me.MinimumSize = New System.Drawing.Size(400, 296)
        Me.Name = "frmCaisseMissedSales"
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
    Friend WithEvents DSVenteManquee As C1.Data.C1DataSet
    Friend WithEvents dvMissedSale As C1.Data.C1DataView
    Friend WithEvents btDelete As System.Windows.Forms.Button
    Friend WithEvents btAdd As System.Windows.Forms.Button

End Class
