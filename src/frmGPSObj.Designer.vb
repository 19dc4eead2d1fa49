<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGPSObj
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
        Me.LabelMagasin = New System.Windows.Forms.Label()
        Me.lblMag = New System.Windows.Forms.Label()
        Me.btOK = New System.Windows.Forms.Button()
        Me.fgObj = New C1.Win.C1FlexGrid.C1FlexGrid()
        CType(Me.fgObj, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelMagasin
        '
        Me.LabelMagasin.AutoSize = True
        Me.LabelMagasin.Location = New System.Drawing.Point(12, 13)
        Me.LabelMagasin.Name = "LabelMagasin"
        Me.LabelMagasin.Size = New System.Drawing.Size(53, 13)
        Me.LabelMagasin.TabIndex = 1
        Me.LabelMagasin.Text = "Magasin: "
        '
        'lblMag
        '
        Me.lblMag.AutoSize = True
        Me.lblMag.Location = New System.Drawing.Point(72, 13)
        Me.lblMag.Name = "lblMag"
        Me.lblMag.Size = New System.Drawing.Size(28, 13)
        Me.lblMag.TabIndex = 2
        Me.lblMag.Text = "Mag"
        '
        'btOK
        '
        Me.btOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btOK.Location = New System.Drawing.Point(685, 491)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 23)
        Me.btOK.TabIndex = 3
        Me.btOK.Text = "Valider"
        Me.btOK.UseVisualStyleBackColor = True
        '
        'fgObj
        '
        Me.fgObj.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.fgObj.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.fgObj.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.fgObj.ColumnInfo = "2,0,0,0,0,95,Columns:"
        Me.fgObj.Location = New System.Drawing.Point(12, 38)
        Me.fgObj.Name = "fgObj"
        Me.fgObj.Rows.Count = 1
        Me.fgObj.Rows.DefaultSize = 19
        Me.fgObj.Size = New System.Drawing.Size(749, 440)
        Me.fgObj.TabIndex = 0
        '
        'frmGPSObj
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(772, 520)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.lblMag)
        Me.Controls.Add(Me.LabelMagasin)
        Me.Controls.Add(Me.fgObj)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(780, 551)
        Me.Name = "frmGPSObj"
        Me.Text = "Objectifs GPS"
        CType(Me.fgObj, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelMagasin As System.Windows.Forms.Label
    Friend WithEvents lblMag As System.Windows.Forms.Label
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents fgObj As C1.Win.C1FlexGrid.C1FlexGrid
End Class
