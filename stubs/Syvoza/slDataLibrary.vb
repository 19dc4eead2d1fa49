' Stand-in for the maker's framework (Syvoza.slDataLibrary): DataClass, the schema of the data sets
' that C1.Data fills (see the contract at the top of stubs/C1/C1Data.vb).
' DataSetDef "DSVenteManquee":
'   table MissedSale      -> DB table VenteManquee (id, idArt, idmag, date), written back by Update;
'   view RechVenteManque  -> missed sales per article over the range kept by ucDateRange.Store, in
'                            the current user's stores (filterMag): idArt, fourn, nomMod, cat, SCat,
'                            qtt (number of missed sales), couleur, taille, longueur, pa, pv (the
'                            model's purchase / sale price, Model.prixAchat / Model.prixVente).
'                            Filters name the columns idArt, idFourn, fourn, idCat, cat, idSCat,
'                            SCat, nomMod, couleur, taille, longueur.
Namespace Syvoza.slDataLibrary

    Public Class DataClass

        Public Shared ReadOnly Property Connection As IDbConnection
            Get
                Return Syvoza.slConnect.defs.gTxMgr.cx
            End Get
        End Property

        Public Shared Function GetDefinition(dataSetDef As String, tableOrViewName As String) As String
            If Not String.Equals(dataSetDef, "DSVenteManquee", StringComparison.OrdinalIgnoreCase) Then
                Throw New ArgumentException("Unknown data set: " & dataSetDef)
            End If
            Select Case tableOrViewName.ToLowerInvariant()
                Case "missedsale"
                    Return "SELECT id, idArt, idmag, date FROM VenteManquee"
                Case "rechventemanque"
                    Return "SELECT idArt, fourn, nomMod, cat, SCat, COUNT(*) AS qtt, couleur, taille, longueur, pa, pv FROM (" &
                        "SELECT vm.idArt, m.idFourn, f.raison_sociale AS fourn, m.nom AS nomMod, c.id AS idCat, c.nom AS cat," &
                        " sc.id AS idSCat, sc.nom AS SCat, m.couleur, m.taille, m.longueur, m.prixAchat AS pa, m.prixVente AS pv" &
                        " FROM VenteManquee vm" &
                        " INNER JOIN Article a ON a.id = vm.idArt" &
                        " INNER JOIN Model m ON m.id = a.idMod" &
                        " LEFT JOIN FournMag f ON f.id = m.idFourn" &
                        " LEFT JOIN SousCategorie sc ON sc.id = m.idSCat" &
                        " LEFT JOIN Categorie c ON c.id = sc.idCat" &
                        " WHERE vm.date >= @p0 AND vm.date < @p1 AND vm.idmag IN (SELECT id FROM filterMag WHERE uid = @p2)" &
                        ") v WHERE {filter} GROUP BY idArt, fourn, nomMod, cat, SCat, couleur, taille, longueur, pa, pv"
            End Select
            Throw New ArgumentException("Unknown table: " & tableOrViewName)
        End Function

        Public Shared Function GetParameters(dataSetDef As String, tableOrViewName As String) As Object()
            If Not String.Equals(tableOrViewName, "RechVenteManque", StringComparison.OrdinalIgnoreCase) Then Return {}
            Return {Syvoza.slCommun.ucDateRange.StoredStartDate.Date, Syvoza.slCommun.ucDateRange.StoredEndDate.Date.AddDays(1), Syvoza.slConnect.defs.gDBConfigMgr.userId}
        End Function

        Public Shared Function GetTableName(dataSetDef As String, tableName As String) As String
            If String.Equals(tableName, "MissedSale", StringComparison.OrdinalIgnoreCase) Then Return "VenteManquee"
            Return Nothing
        End Function

    End Class

End Namespace
