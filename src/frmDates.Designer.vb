Imports Syvoza.slCommun
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDates
    Inherits Syvoza.slBase.frmBaseDlg

    'Form écrase la méthode Dispose pour nettoyer la liste des composants.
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
        Me.btCancel = New System.Windows.Forms.Button()
        Me.btOK = New System.Windows.Forms.Button()
        Me.ucDatesN = New Syvoza.slCommun.ucDateRange()
        Me.ucDatesNMoins = New Syvoza.slCommun.ucDateRange()
        Me.btCrit = New System.Windows.Forms.Button()
        Me.lblCrit = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btCancel
        '
        Me.btCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btCancel.Location = New System.Drawing.Point(93, 247)
        Me.btCancel.Name = "btCancel"
        Me.btCancel.Size = New System.Drawing.Size(75, 23)
        Me.btCancel.TabIndex = 5
        Me.btCancel.Text = "&Annuler"
        '
        'btOK
        '
        Me.btOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btOK.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.btOK.Location = New System.Drawing.Point(12, 247)
        Me.btOK.Name = "btOK"
        Me.btOK.Size = New System.Drawing.Size(75, 23)
        Me.btOK.TabIndex = 4
        Me.btOK.Text = "&Ok"
        '
        'ucDatesN
        '
        Me.ucDatesN.Location = New System.Drawing.Point(28, 12)
        Me.ucDatesN.Name = "ucDatesN"
        Me.ucDatesN.Size = New System.Drawing.Size(116, 60)
        Me.ucDatesN.TabIndex = 0
        Me.ucDatesN.TitleBold = False
        Me.ucDatesN.TitleText = "&Période année N:"
        '
        'ucDatesNMoins
        '
        Me.ucDatesNMoins.Location = New System.Drawing.Point(28, 78)
        Me.ucDatesNMoins.Name = "ucDatesNMoins"
        Me.ucDatesNMoins.Size = New System.Drawing.Size(116, 60)
        Me.ucDatesNMoins.TabIndex = 1
        Me.ucDatesNMoins.TitleBold = False
        Me.ucDatesNMoins.TitleText = "Pé&riode année N-1:"
        '
        'btCrit
        '
        Me.btCrit.Location = New System.Drawing.Point(27, 157)
        Me.btCrit.Name = "btCrit"
        Me.btCrit.Size = New System.Drawing.Size(117, 22)
        Me.btCrit.TabIndex = 2
        Me.btCrit.Text = "Critères stocks ..."
        Me.btCrit.UseVisualStyleBackColor = True
        '
        'lblCrit
        '
        Me.lblCrit.Location = New System.Drawing.Point(13, 182)
        Me.lblCrit.Name = "lblCrit"
        Me.lblCrit.Size = New System.Drawing.Size(155, 62)
        Me.lblCrit.TabIndex = 3
        Me.lblCrit.Text = "Aucun filtrage"
        '
        'frmDates
        '
        Me.AcceptButton = Me.btOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btCancel
        Me.ClientSize = New System.Drawing.Size(177, 278)
        Me.Controls.Add(Me.lblCrit)
        Me.Controls.Add(Me.btCrit)
        Me.Controls.Add(Me.ucDatesNMoins)
        Me.Controls.Add(Me.btCancel)
        Me.Controls.Add(Me.btOK)
        Me.Controls.Add(Me.ucDatesN)
        Me.Name = "frmDates"
        Me.Text = "Options de calcul"
        Me.ResumeLayout(False)

End Sub
    Friend WithEvents btCancel As System.Windows.Forms.Button
    Friend WithEvents btOK As System.Windows.Forms.Button
    Friend WithEvents ucDatesN As ucDateRange
    Friend WithEvents ucDatesNMoins As ucDateRange
    Friend WithEvents btCrit As System.Windows.Forms.Button
    Friend WithEvents lblCrit As System.Windows.Forms.Label

End Class
