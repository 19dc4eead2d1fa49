' Keeps the module's shared cfg settings in an XML file at configFile. LoadConfig replaces cfg
' with the file's contents when the file exists, and otherwise calls SaveConfig to write the
' current cfg, which creates the file.
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


Partial Public Module Analyse
    Sub LoadConfig()
        If My.Computer.FileSystem.FileExists(configFile) Then
            Dim reader As New System.Xml.Serialization.XmlSerializer(GetType(cZalrinoConfig))
            Using file As New System.IO.FileStream(configFile, System.IO.FileMode.Open)
                cfg = DirectCast(reader.Deserialize(file), cZalrinoConfig)
            End Using
        Else
            ' Writing the current cfg here means a later LoadConfig finds a file.
            SaveConfig()
        End If
    End Sub

    Sub SaveConfig()
        Dim writer As New System.Xml.Serialization.XmlSerializer(GetType(cZalrinoConfig))
        ' FileMode.Create overwrites any existing file, so each save replaces the whole file.
        Using file As New System.IO.FileStream(configFile, System.IO.FileMode.Create)
            writer.Serialize(file, cfg)
            file.Close()
        End Using
    End Sub
    Public Class cZalrinoConfig
        Public StartDateN As Date = Now
        Public EndDateN As Date = Now
        Public StartDateNMoins1 As Date = Now
        Public EndDateNMoins1 As Date = Now
        Public critStr As String = ""
        Public critList As New List(Of Integer)
    End Class


End Module
