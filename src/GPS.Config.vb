' Sets up the module's GPS state: SetupGPS fills the CategLines lookup once, then loads cfg from
' configFile, then calls ComputeStartDate. Configuration is an XML serialization of cGPSConfig,
' read by LoadConfig and written by SaveConfig.
Imports System.IO
Imports System.Xml.Serialization
Partial Public Module GPS

    ''' <summary>
    ''' Description du fichier de configuration
    ''' </summary>
    Public Class cGPSConfig
        Public Property periodNumber As Integer = 1
        ''' <summary>
        ''' XmlSerializer reads and writes these public fields just like the property, and an
        ''' element missing from the file leaves the initializer's value.
        ''' </summary>
        Public critN As Integer = -1
        Public crit2 As Integer = -1
        Public crit3 As Integer = -1
        Public critNP1 As Integer = -1
        Public maxFourn As Integer = 30
    End Class

    Private Sub SetupGPS()
        ' The guard keeps the table from being rebuilt, since Add throws on a key already present.
        If GPS.CategLines Is Nothing Then
            GPS.CategLines = New Dictionary(Of Integer, Integer)
            ' Each entry maps a key to a number, for example key 2 to 10.
            GPS.CategLines.Add(2, 10)
            GPS.CategLines.Add(31, 11)
            GPS.CategLines.Add(12, 12)
            GPS.CategLines.Add(30, 13)
            GPS.CategLines.Add(22, 14)
            GPS.CategLines.Add(21, 15)
            GPS.CategLines.Add(24, 16)
            GPS.CategLines.Add(49, 17)
            GPS.CategLines.Add(5, 19)
            GPS.CategLines.Add(27, 20)
            GPS.CategLines.Add(50, 21)
            GPS.CategLines.Add(6, 22)
            GPS.CategLines.Add(29, 23)
            GPS.CategLines.Add(4, 24)
            GPS.CategLines.Add(32, 25)
            GPS.CategLines.Add(7, 26)
            GPS.CategLines.Add(28, 27)
            GPS.CategLines.Add(3, 28)
            GPS.CategLines.Add(26, 29)
            GPS.CategLines.Add(10, 31)
            GPS.CategLines.Add(33, 32)
            GPS.CategLines.Add(17, 34)
            GPS.CategLines.Add(18, 35)
            GPS.CategLines.Add(11, 37)
            GPS.CategLines.Add(43, 38)
        End If

        ' LoadConfig runs first so that cfg is filled before ComputeStartDate is called.
        LoadConfig()
        ComputeStartDate()
    End Sub

#Region "Config"
    Private Sub LoadConfig()

        If My.Computer.FileSystem.FileExists(configFile) Then

            'Chargement
            Dim ser As XmlSerializer
            ser = New XmlSerializer(GetType(cGPSConfig))
            Using str As New FileStream(configFile, FileMode.Open)
                cfg = CType(ser.Deserialize(str), cGPSConfig)
            End Using
        Else
            ' With no file, the current cfg is written out, so the next run finds a file to load.
            SaveConfig()
        End If
    End Sub

    Private Sub SaveConfig()

        Dim ser As XmlSerializer

        ser = New XmlSerializer(GetType(cGPSConfig))
        ' FileMode.Create truncates any existing file, so the saved XML fully replaces the old
        ' content.
        Using str As New FileStream(configFile, FileMode.Create)
            ser.Serialize(str, cfg)
            str.Close()
        End Using
    End Sub
#End Region

End Module
