Imports Host

' The load into the host and the module update, through the host stand-in's loader.
Public Class LoadTests
    <Fact>
    Public Sub BothMenusRegisterTheirEntries()
        Ui.Run(Sub()
                   Dim entries = ModuleLoader.LoadEntries()
                   Assert.Equal(13, entries.Count)
                   Assert.Equal(2, entries.Where(Function(e) e.Dest.IsSeparator).Count())
                   Assert.Equal({"SaisieCadeau", "ConsultCadeau", "UpdateExtModule", "MissedSales"},
                                entries.Where(Function(e) e.Owner.Name = "frmCaisse2").Select(Function(e) e.Dest.Action))
                   Assert.True(entries.Where(Function(e) Not e.Dest.IsSeparator).All(Function(e) e.Dest.Image IsNot Nothing))
               End Sub)
    End Sub

    <Fact>
    Public Sub UpdateCopiesTheAssociatedFiles()
        Ui.Run(Sub()
                   For Each name In {"ModeleCateg.xls", "ModeleFourn.xls", "GPS.xls"}
                       IO.File.Delete(IO.Path.Combine(ModuleLoader.ModuleFolder, name))
                   Next
                   ' The host runs its own command on a click of "Mise à jour".
                   ModuleLoader.UpdateExtModule()
                   For Each name In {"ModeleCateg.xls", "ModeleFourn.xls", "GPS.xls"}
                       Assert.True(IO.File.Exists(IO.Path.Combine(ModuleLoader.ModuleFolder, name)), name)
                   Next
               End Sub)
    End Sub
End Class
