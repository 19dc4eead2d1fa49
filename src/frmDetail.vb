' Shared entry points of an extension module. AddMenuItems registers ribbon buttons, and for every
' named button except UpdateExtModule, the fourth argument repeats the name of a shared Sub in
' this class. AddModuleAssociatedFiles declares files that travel with the module. The remaining
' subs open a modal form or hand off to the Analyse and GPS classes.
Imports Syvoza.slBase.extDefs

Public Class frmDetail
    Public Shared Sub AddMenuItems(ByRef buttons As ArrayList)
        ' Arguments are tab, group, label, action name, icon and an optional tooltip.
        buttons.Add(New cMenuDest("rbTabCaisses", "BRARERA", "Consultation chèques cadeau", "ConsultCadeau", My.Resources.Cadeau_32))
        buttons.Add(New cMenuDest("rbTabCaisses", "BRARERA", "Analyse", "Analyse", My.Resources.Operations_32, "Lancement de l'analyse"))
        ' This entry carries only the tab and group, with no label or action.
        buttons.Add(New cMenuDest("rbTabCaisses", "BRARERA"))
        buttons.Add(New cMenuDest("rbTabCaisses", "BRARERA", "Paramètres GPS", "ParamGPS", My.Resources.Operations_32, "Paramètres pour le calcul des la GPS"))
        buttons.Add(New cMenuDest("rbTabCaisses", "BRARERA", "Objectifs GPS", "ObjGPS", My.Resources.Operations_32, "Saisie des objectifs pour le calcul des la GPS"))
        buttons.Add(New cMenuDest("rbTabCaisses", "BRARERA", "GPS", "GPS", My.Resources.Operations_32, "GPS"))
        buttons.Add(New cMenuDest("rbTabCaisses", "BRARERA"))
        buttons.Add(New cMenuDest("rbTabCaisses", "BRARERA", "Mise à jour", "UpdateExtModule", My.Resources.update_32, "Mise à jour du module"))

        ' This entry goes into a separate consultation group of the same tab.
        buttons.Add(New cMenuDest("rbTabCaisses", "rbGrpCaisseConsult", "Articles manqués", "ConsultArtManques", My.Resources.CaisseArtManques_32, "Liste des ventes manquées faute de stock"))
    End Sub
    Public Shared Sub AddModuleAssociatedFiles(ByRef associatedFiles As List(Of cExtModuleAssociatedFile))
        ' The source and destination names are identical, so each file keeps its name when copied.
        associatedFiles.Add(New cExtModuleAssociatedFile With {.sourceFile = "ModeleCateg.xls", .destFile = "ModeleCateg.xls"})
        associatedFiles.Add(New cExtModuleAssociatedFile With {.sourceFile = "ModeleFourn.xls", .destFile = "ModeleFourn.xls"})
        associatedFiles.Add(New cExtModuleAssociatedFile With {.sourceFile = "GPS.xls", .destFile = "GPS.xls"})
    End Sub


    Public Shared Sub ConsultCadeau()
        ' The form is shown modally, and Using disposes it once it closes.
        Using dlg As New frmConsultCadeau
            dlg.ShowDialog()
        End Using
    End Sub

    Public Shared Sub ConsultArtManques()
        Using dlg As New frmMissedSales
            dlg.ShowDialog()
        End Using
    End Sub

    Public Shared Sub Analyse()
        ' Delegates directly; the analysis logic lives in the Analyse class.
        extZalriNo.Analyse.StartAnalyse()
    End Sub

    Public Shared Sub ParamGPS()
        ' Each GPS entry point forwards to its own start method in the GPS class.
        extZalriNo.GPS.StartParamGPS()
    End Sub


    Public Shared Sub ObjGPS()
        extZalriNo.GPS.StartObjGPS()
    End Sub

    Public Shared Sub GPS()
        extZalriNo.GPS.StartGPS()
    End Sub

End Class
