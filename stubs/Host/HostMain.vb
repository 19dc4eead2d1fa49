' Stand-in for the host program (the maker's till / back-office): sets the station from its settings
' (App.config, overridden by /caisse /backoffice /mag=N /magname=Name /user=N /src=folder), the French
' culture, the database connection, starts the card reader, loads extZalriNo.dll and shows its
' ribbon entries.
Imports System.Configuration
Imports System.Globalization
Imports System.Threading
Imports Syvoza.slBase.defs
Imports Syvoza.slConnect.defs

Public Module HostMain

    Public Sub Main(args As String())
        Dim status As String = Init(args)
        Using reader As New CardReader()
            reader.Start()
            Application.EnableVisualStyles()
            ' An error in a module window (e.g. in its Load) is reported, and the host keeps running.
            AddHandler Application.ThreadException, Sub(o, e)
                                                        Console.Error.WriteLine(e.Exception.ToString())
                                                        MessageBox.Show(e.Exception.Message, "Erreur")
                                                    End Sub
            Application.Run(New HostForm(ModuleLoader.LoadEntries(), status))
        End Using
    End Sub

    ''' <summary>Sets the culture, the station, the user, the module folders and the database
    ''' connection as the host does at start; returns the database state.</summary>
    Public Function Init(args As String()) As String
        Dim fr As New CultureInfo("fr-FR")
        Thread.CurrentThread.CurrentCulture = fr
        Thread.CurrentThread.CurrentUICulture = fr
        CultureInfo.DefaultThreadCurrentCulture = fr
        CultureInfo.DefaultThreadCurrentUICulture = fr

        ' The module's relative paths (c:\slairtag) and its outputs land in the host folder.
        Dim hostFolder As String = AppDomain.CurrentDomain.BaseDirectory
        Environment.CurrentDirectory = hostFolder

        Dim s = ConfigurationManager.AppSettings
        Dim cs As String = ConfigurationManager.ConnectionStrings("Detail").ConnectionString
        MyPoste.IdMag = CInt(s("IdMag"))
        MyPoste.MagName = s("MagName")
        MyPoste.IsCaisse = CBool(s("IsCaisse"))
        gDBConfigMgr.userId = CInt(s("UserId"))
        Dim src As String = s("ModuleSourceFolder")
        For Each a In args
            Dim kv As String() = a.TrimStart("/"c, "-"c).Split({"="c}, 2)
            Dim v As String = If(kv.Length > 1, kv(1), "")
            Select Case kv(0).ToLowerInvariant()
                Case "caisse" : MyPoste.IsCaisse = True
                Case "backoffice" : MyPoste.IsCaisse = False
                Case "mag" : MyPoste.IdMag = CInt(v)
                Case "magname" : MyPoste.MagName = v
                Case "user" : gDBConfigMgr.userId = CInt(v)
                Case "src" : src = v
            End Select
        Next
        ModuleLoader.ModuleFolder = hostFolder
        ModuleLoader.SourceFolder = Path.GetFullPath(Path.Combine(hostFolder, src))

        Try
            gTxMgr.ConnectionString = cs
            Return "Base: " & gTxMgr.cx.State.ToString()
        Catch ex As Exception
            Console.Error.WriteLine("Database: " & ex.Message)
            Return "Base: " & ex.Message
        End Try
    End Function

End Module
