' Stand-in for the host program's module loader: loads extZalriNo.dll from the module folder by
' reflection, collects the ribbon entries of frmCaisse2.AddMenuItems and frmDetail.AddMenuItems, runs
' an entry (the Shared Sub named by it) and deploys the module's associated files (the host's own
' UpdateExtModule).
Imports System.Reflection
Imports Syvoza.slBase.extDefs

''' <summary>One ribbon entry and the class that registered it.</summary>
Public Class ModuleEntry
    Public Property Owner As Type
    Public Property Dest As cMenuDest
End Class

Public Class ModuleLoader

    ''' <summary>The host's own command, run by the host and not by the module.</summary>
    Public Const UpdateCommand As String = "UpdateExtModule"

    ''' <summary>Where extZalriNo.dll sits; its associated files are copied here.</summary>
    Public Shared Property ModuleFolder As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>The module's delivery folder, where UpdateExtModule takes the files from.</summary>
    Public Shared Property SourceFolder As String

    Public Shared Function LoadModule() As Assembly
        Return Assembly.LoadFrom(Path.Combine(ModuleFolder, "extZalriNo.dll"))
    End Function

    ''' <summary>Calls frmCaisse2.AddMenuItems then frmDetail.AddMenuItems.</summary>
    Public Shared Function LoadEntries() As List(Of ModuleEntry)
        Dim asm As Assembly = LoadModule()
        Dim result As New List(Of ModuleEntry)
        For Each className As String In {"extZalriNo.frmCaisse2", "extZalriNo.frmDetail"}
            Dim t As Type = asm.GetType(className, True)
            Dim args As Object() = {New ArrayList}
            t.GetMethod("AddMenuItems", BindingFlags.Public Or BindingFlags.Static).Invoke(Nothing, args)
            For Each d As cMenuDest In DirectCast(args(0), ArrayList)
                result.Add(New ModuleEntry With {.Owner = t, .Dest = d})
            Next
        Next
        Return result
    End Function

    ''' <summary>Runs an entry: the owner's Shared Sub of that name.</summary>
    Public Shared Sub Invoke(entry As ModuleEntry)
        Try
            entry.Owner.GetMethod(entry.Dest.Action, BindingFlags.Public Or BindingFlags.Static).Invoke(Nothing, Nothing)
        Catch ex As TargetInvocationException When ex.InnerException IsNot Nothing
            Throw ex.InnerException
        End Try
    End Sub

    ''' <summary>Copies each of frmDetail.AddModuleAssociatedFiles' files from SourceFolder to the
    ''' module folder (overwriting) and returns the destination paths.</summary>
    Public Shared Function UpdateExtModule() As List(Of String)
        Dim files As Object() = {New List(Of cExtModuleAssociatedFile)}
        LoadModule().GetType("extZalriNo.frmDetail", True).GetMethod("AddModuleAssociatedFiles").Invoke(Nothing, files)
        Dim copied As New List(Of String)
        For Each f As cExtModuleAssociatedFile In DirectCast(files(0), List(Of cExtModuleAssociatedFile))
            Dim dest As String = Path.Combine(ModuleFolder, f.destFile)
            File.Copy(Path.Combine(SourceFolder, f.sourceFile), dest, True)
            copied.Add(dest)
        Next
        Return copied
    End Function

End Class
