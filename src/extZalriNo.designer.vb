Imports System.ComponentModel
Imports System.Data.Linq
Imports System.Data.Linq.Mapping


<Global.System.Data.Linq.Mapping.DatabaseAttribute(Name:="Detail")>  _
Partial Public Class extZalriNoDataClassesDataContext
	Inherits System.Data.Linq.DataContext
	
	Private Shared mappingSource As System.Data.Linq.Mapping.MappingSource = New AttributeMappingSource()
	
	Public Sub New(ByVal connection As System.Data.IDbConnection)
		MyBase.New(connection, mappingSource)
	End Sub
	
	Public ReadOnly Property StatVente() As System.Data.Linq.Table(Of StatVente)
		Get
			Return Me.GetTable(Of StatVente)
		End Get
	End Property
	
	Public ReadOnly Property Model() As System.Data.Linq.Table(Of Model)
		Get
			Return Me.GetTable(Of Model)
		End Get
	End Property
	
	Public ReadOnly Property SousCategorie() As System.Data.Linq.Table(Of SousCategorie)
		Get
			Return Me.GetTable(Of SousCategorie)
		End Get
	End Property
	
	Public ReadOnly Property FournMag() As System.Data.Linq.Table(Of FournMag)
		Get
			Return Me.GetTable(Of FournMag)
		End Get
	End Property
	
	Public ReadOnly Property StockMag() As System.Data.Linq.Table(Of StockMag)
		Get
			Return Me.GetTable(Of StockMag)
		End Get
	End Property
	
	Public ReadOnly Property Article() As System.Data.Linq.Table(Of Article)
		Get
			Return Me.GetTable(Of Article)
		End Get
	End Property
	
	Public ReadOnly Property StatMag() As System.Data.Linq.Table(Of StatMag)
		Get
			Return Me.GetTable(Of StatMag)
		End Get
	End Property
	
	Public ReadOnly Property StatVendeur() As System.Data.Linq.Table(Of StatVendeur)
		Get
			Return Me.GetTable(Of StatVendeur)
		End Get
	End Property
	
	Public ReadOnly Property Vendeurs() As System.Data.Linq.Table(Of Vendeur)
		Get
			Return Me.GetTable(Of Vendeur)
		End Get
	End Property
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.BRARERA_RepartStockFourn")>  _
	Public Function BRARERA_RepartStockFourn(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal uid As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="idMag", DbType:="Int")> ByVal idMag As System.Nullable(Of Integer)) As ISingleResult(Of BRARERA_RepartStockFournResult)
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod, System.Reflection.MethodInfo), uid, idMag)
		Return CType(result.ReturnValue, ISingleResult(Of BRARERA_RepartStockFournResult))
	End Function
	
	<Global.System.Data.Linq.Mapping.FunctionAttribute(Name:="dbo.BRARERA_RepartStockCat")>  _
	Public Function BRARERA_RepartStockCat(<Global.System.Data.Linq.Mapping.ParameterAttribute(DbType:="Int")> ByVal uid As System.Nullable(Of Integer), <Global.System.Data.Linq.Mapping.ParameterAttribute(Name:="idMag", DbType:="Int")> ByVal idMag As System.Nullable(Of Integer)) As ISingleResult(Of BRARERA_RepartStockCatResult)
		Dim result As IExecuteResult = Me.ExecuteMethodCall(Me, CType(System.Reflection.MethodInfo.GetCurrentMethod, System.Reflection.MethodInfo), uid, idMag)
		Return CType(result.ReturnValue, ISingleResult(Of BRARERA_RepartStockCatResult))
	End Function
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.FournMag")>  _
Public Class FournMag
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _raison_sociale As String
	
	Private _StatVendeur As EntitySet(Of StatVendeur)
	
	Private _StatMag As EntitySet(Of StatMag)
	
	Public Sub New()
		MyBase.New
		Me._StatVendeur = New EntitySet(Of StatVendeur)(AddressOf Me.attach_StatVendeur, AddressOf Me.detach_StatVendeur)
		Me._StatMag = New EntitySet(Of StatMag)(AddressOf Me.attach_StatMag, AddressOf Me.detach_StatMag)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property id() As Integer
		Get
			Return Me._id
		End Get
		Set
			If ((Me._id = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._id = value
				Me.SendPropertyChanged("id")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_raison_sociale", DbType:="VarChar(50)")>  _
	Public Property raison_sociale() As String
		Get
			Return Me._raison_sociale
		End Get
		Set
			If (String.Equals(Me._raison_sociale, value) = false) Then
				Me.SendPropertyChanging
				Me._raison_sociale = value
				Me.SendPropertyChanged("raison_sociale")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_StatVendeur", Storage:="_StatVendeur", ThisKey:="id", OtherKey:="idMag")>  _
	Public Property StatVendeur() As EntitySet(Of StatVendeur)
		Get
			Return Me._StatVendeur
		End Get
		Set
			Me._StatVendeur.Assign(value)
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_StatMag", Storage:="_StatMag", ThisKey:="id", OtherKey:="idmag")>  _
	Public Property StatMag() As EntitySet(Of StatMag)
		Get
			Return Me._StatMag
		End Get
		Set
			Me._StatMag.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_StatVendeur(ByVal entity As StatVendeur)
		Me.SendPropertyChanging
		entity.FournMag = Me
	End Sub
	
	Private Sub detach_StatVendeur(ByVal entity As StatVendeur)
		Me.SendPropertyChanging
		entity.FournMag = Nothing
	End Sub
	
	Private Sub attach_StatMag(ByVal entity As StatMag)
		Me.SendPropertyChanging
		entity.FournMag = Me
	End Sub
	
	Private Sub detach_StatMag(ByVal entity As StatMag)
		Me.SendPropertyChanging
		entity.FournMag = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.Vendeur")>  _
Public Class Vendeur
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _nom As String
	
	Private _prenom As String
	
	Private _StatVendeur As EntitySet(Of StatVendeur)
	
	Public Sub New()
		MyBase.New
		Me._StatVendeur = New EntitySet(Of StatVendeur)(AddressOf Me.attach_StatVendeur, AddressOf Me.detach_StatVendeur)
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property id() As Integer
		Get
			Return Me._id
		End Get
		Set
			If ((Me._id = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._id = value
				Me.SendPropertyChanged("id")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_nom", DbType:="VarChar(50)")>  _
	Public Property nom() As String
		Get
			Return Me._nom
		End Get
		Set
			If (String.Equals(Me._nom, value) = false) Then
				Me.SendPropertyChanging
				Me._nom = value
				Me.SendPropertyChanged("nom")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_prenom", DbType:="VarChar(50)")>  _
	Public Property prenom() As String
		Get
			Return Me._prenom
		End Get
		Set
			If (String.Equals(Me._prenom, value) = false) Then
				Me.SendPropertyChanging
				Me._prenom = value
				Me.SendPropertyChanged("prenom")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Vendeur_StatVendeur", Storage:="_StatVendeur", ThisKey:="id", OtherKey:="idVendeur")>  _
	Public Property StatVendeur() As EntitySet(Of StatVendeur)
		Get
			Return Me._StatVendeur
		End Get
		Set
			Me._StatVendeur.Assign(value)
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
	
	Private Sub attach_StatVendeur(ByVal entity As StatVendeur)
		Me.SendPropertyChanging
		entity.Vendeur = Me
	End Sub
	
	Private Sub detach_StatVendeur(ByVal entity As StatVendeur)
		Me.SendPropertyChanging
		entity.Vendeur = Nothing
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.StatVente")>  _
Public Class StatVente
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _date As Date
	
	Private _idMag As Integer
	
	Private _idMod As Integer
	
	Private _idVendeur As Integer
	
	Private _quantite As Integer
	
	Private _prixVente As Decimal
	
	Private _prixAchat As Decimal
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property id() As Integer
		Get
			Return Me._id
		End Get
		Set
			If ((Me._id = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._id = value
				Me.SendPropertyChanged("id")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="date", Storage:="_date", DbType:="DateTime NOT NULL")>  _
	Public Property [date]() As Date
		Get
			Return Me._date
		End Get
		Set
			If ((Me._date = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._date = value
				Me.SendPropertyChanged("[date]")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idMag", DbType:="Int NOT NULL")>  _
	Public Property idMag() As Integer
		Get
			Return Me._idMag
		End Get
		Set
			If ((Me._idMag = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._idMag = value
				Me.SendPropertyChanged("idMag")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idMod", DbType:="Int NOT NULL")>  _
	Public Property idMod() As Integer
		Get
			Return Me._idMod
		End Get
		Set
			If ((Me._idMod = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._idMod = value
				Me.SendPropertyChanged("idMod")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idVendeur", DbType:="Int NOT NULL")>  _
	Public Property idVendeur() As Integer
		Get
			Return Me._idVendeur
		End Get
		Set
			If ((Me._idVendeur = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._idVendeur = value
				Me.SendPropertyChanged("idVendeur")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_quantite", DbType:="Int NOT NULL")>  _
	Public Property quantite() As Integer
		Get
			Return Me._quantite
		End Get
		Set
			If ((Me._quantite = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._quantite = value
				Me.SendPropertyChanged("quantite")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_prixVente", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property prixVente() As Decimal
		Get
			Return Me._prixVente
		End Get
		Set
			If ((Me._prixVente = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._prixVente = value
				Me.SendPropertyChanged("prixVente")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_prixAchat", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property prixAchat() As Decimal
		Get
			Return Me._prixAchat
		End Get
		Set
			If ((Me._prixAchat = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._prixAchat = value
				Me.SendPropertyChanged("prixAchat")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.Model")>  _
Public Class Model
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _idSCat As Integer
	
	Private _idFourn As Integer
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property id() As Integer
		Get
			Return Me._id
		End Get
		Set
			If ((Me._id = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._id = value
				Me.SendPropertyChanged("id")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idSCat", DbType:="Int NOT NULL")>  _
	Public Property idSCat() As Integer
		Get
			Return Me._idSCat
		End Get
		Set
			If ((Me._idSCat = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._idSCat = value
				Me.SendPropertyChanged("idSCat")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idFourn", DbType:="Int NOT NULL")>  _
	Public Property idFourn() As Integer
		Get
			Return Me._idFourn
		End Get
		Set
			If ((Me._idFourn = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._idFourn = value
				Me.SendPropertyChanged("idFourn")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.SousCategorie")>  _
Public Class SousCategorie
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _idCat As Integer
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property id() As Integer
		Get
			Return Me._id
		End Get
		Set
			If ((Me._id = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._id = value
				Me.SendPropertyChanged("id")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idCat", DbType:="Int NOT NULL")>  _
	Public Property idCat() As Integer
		Get
			Return Me._idCat
		End Get
		Set
			If ((Me._idCat = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._idCat = value
				Me.SendPropertyChanged("idCat")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.StockMag")>  _
Public Class StockMag
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _idMag As Integer
	
	Private _idArt As Integer
	
	Private _quantite As Integer
	
	Private _prixAchatMoy As Decimal
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property id() As Integer
		Get
			Return Me._id
		End Get
		Set
			If ((Me._id = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._id = value
				Me.SendPropertyChanged("id")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idMag", DbType:="Int NOT NULL")>  _
	Public Property idMag() As Integer
		Get
			Return Me._idMag
		End Get
		Set
			If ((Me._idMag = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._idMag = value
				Me.SendPropertyChanged("idMag")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idArt", DbType:="Int NOT NULL")>  _
	Public Property idArt() As Integer
		Get
			Return Me._idArt
		End Get
		Set
			If ((Me._idArt = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._idArt = value
				Me.SendPropertyChanged("idArt")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_quantite", DbType:="Int NOT NULL")>  _
	Public Property quantite() As Integer
		Get
			Return Me._quantite
		End Get
		Set
			If ((Me._quantite = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._quantite = value
				Me.SendPropertyChanged("quantite")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_prixAchatMoy", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property prixAchatMoy() As Decimal
		Get
			Return Me._prixAchatMoy
		End Get
		Set
			If ((Me._prixAchatMoy = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._prixAchatMoy = value
				Me.SendPropertyChanged("prixAchatMoy")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

<Global.System.Data.Linq.Mapping.TableAttribute(Name:="dbo.Article")>  _
Public Class Article
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _idMod As Integer
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property id() As Integer
		Get
			Return Me._id
		End Get
		Set
			If ((Me._id = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._id = value
				Me.SendPropertyChanged("id")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idMod", DbType:="Int NOT NULL")>  _
	Public Property idMod() As Integer
		Get
			Return Me._idMod
		End Get
		Set
			If ((Me._idMod = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._idMod = value
				Me.SendPropertyChanged("idMod")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

<Table(Name:="dbo.StatVendeur")>  _
Public Class StatVendeur
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _idMag As Integer
	
	Private _date As Date
	
	Private _idVendeur As Integer
	
	Private _totVente As Decimal
	
	Private _remise As Decimal
	
	Private _nbrVente As Integer
	
	Private _nbrArticle As Decimal
	
	Private _reelTotVente As Decimal
	
	Private _reelNbrVente As Integer
	
	Private _reelNbrArticle As Decimal
	
	Private _FournMag As EntityRef(Of FournMag)
	
	Private _Vendeur As EntityRef(Of Vendeur)
	
	Public Sub New()
		MyBase.New
		Me._FournMag = CType(Nothing,EntityRef(Of FournMag))
		Me._Vendeur = CType(Nothing,EntityRef(Of Vendeur))
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property id() As Integer
		Get
			Return Me._id
		End Get
		Set
			If ((Me._id = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._id = value
				Me.SendPropertyChanged("id")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idMag", DbType:="Int NOT NULL")>  _
	Public Property idMag() As Integer
		Get
			Return Me._idMag
		End Get
		Set
			If ((Me._idMag = value)  _
						= false) Then
				If Me._FournMag.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._idMag = value
				Me.SendPropertyChanged("idMag")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="date", Storage:="_date", DbType:="DateTime NOT NULL")>  _
	Public Property [date]() As Date
		Get
			Return Me._date
		End Get
		Set
			If (Me._date = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._date = value
				Me.SendPropertyChanged("[date]")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idVendeur", DbType:="Int NOT NULL")>  _
	Public Property idVendeur() As Integer
		Get
			Return Me._idVendeur
		End Get
		Set
			If ((Me._idVendeur = value)  _
						= false) Then
				If Me._Vendeur.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._idVendeur = value
				Me.SendPropertyChanged("idVendeur")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_totVente", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property totVente() As Decimal
		Get
			Return Me._totVente
		End Get
		Set
			If (Me._totVente = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._totVente = value
				Me.SendPropertyChanged("totVente")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_remise", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property remise() As Decimal
		Get
			Return Me._remise
		End Get
		Set
			If (Me._remise = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._remise = value
				Me.SendPropertyChanged("remise")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_nbrVente", DbType:="Int NOT NULL")>  _
	Public Property nbrVente() As Integer
		Get
			Return Me._nbrVente
		End Get
		Set
			If ((Me._nbrVente = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._nbrVente = value
				Me.SendPropertyChanged("nbrVente")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_nbrArticle", DbType:="Decimal(9,2) NOT NULL")>  _
	Public Property nbrArticle() As Decimal
		Get
			Return Me._nbrArticle
		End Get
		Set
			If (Me._nbrArticle = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._nbrArticle = value
				Me.SendPropertyChanged("nbrArticle")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_reelTotVente", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property reelTotVente() As Decimal
		Get
			Return Me._reelTotVente
		End Get
		Set
			If (Me._reelTotVente = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._reelTotVente = value
				Me.SendPropertyChanged("reelTotVente")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_reelNbrVente", DbType:="Int NOT NULL")>  _
	Public Property reelNbrVente() As Integer
		Get
			Return Me._reelNbrVente
		End Get
		Set
			If ((Me._reelNbrVente = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._reelNbrVente = value
				Me.SendPropertyChanged("reelNbrVente")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_reelNbrArticle", DbType:="Decimal(9,2) NOT NULL")>  _
	Public Property reelNbrArticle() As Decimal
		Get
			Return Me._reelNbrArticle
		End Get
		Set
			If (Me._reelNbrArticle = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._reelNbrArticle = value
				Me.SendPropertyChanged("reelNbrArticle")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_StatVendeur", Storage:="_FournMag", ThisKey:="idMag", OtherKey:="id", IsForeignKey:=true)>  _
	Public Property FournMag() As FournMag
		Get
			Return Me._FournMag.Entity
		End Get
		Set
			Dim previousValue As FournMag = Me._FournMag.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._FournMag.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._FournMag.Entity = Nothing
					previousValue.StatVendeur.Remove(Me)
				End If
				Me._FournMag.Entity = value
				If (Not (value) Is Nothing) Then
					value.StatVendeur.Add(Me)
					Me._idMag = value.id
				Else
					Me._idMag = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("FournMag")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="Vendeur_StatVendeur", Storage:="_Vendeur", ThisKey:="idVendeur", OtherKey:="id", IsForeignKey:=true)>  _
	Public Property Vendeur() As Vendeur
		Get
			Return Me._Vendeur.Entity
		End Get
		Set
			Dim previousValue As Vendeur = Me._Vendeur.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._Vendeur.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._Vendeur.Entity = Nothing
					previousValue.StatVendeur.Remove(Me)
				End If
				Me._Vendeur.Entity = value
				If (Not (value) Is Nothing) Then
					value.StatVendeur.Add(Me)
					Me._idVendeur = value.id
				Else
					Me._idVendeur = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("Vendeur")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

<Table(Name:="dbo.StatMag")>  _
Public Class StatMag
	Implements System.ComponentModel.INotifyPropertyChanging, System.ComponentModel.INotifyPropertyChanged
	
	Private Shared emptyChangingEventArgs As PropertyChangingEventArgs = New PropertyChangingEventArgs(String.Empty)
	
	Private _id As Integer
	
	Private _idmag As Integer
	
	Private _date As Date
	
	Private _totVente As Decimal
	
	Private _totAchat As Decimal
	
	Private _totRemise As Decimal
	
	Private _especes As Decimal
	
	Private _cheque As Decimal
	
	Private _carte As Decimal
	
	Private _depense As Decimal
	
	Private _nbrVente As Integer
	
	Private _nbrArticle As Decimal
	
	Private _reelTotVente As Decimal
	
	Private _reelNbrVente As Integer
	
	Private _reelNbrArticle As Decimal
	
	Private _totVenteHT As Decimal
	
	Private _nbrPassage As Integer
	
	Private _commentaire As String
	
	Private _montantTVA1 As Decimal
	
	Private _montantTVA2 As Decimal
	
	Private _montantTVA3 As Decimal
	
	Private _montantTVA4 As Decimal
	
	Private _montantTVA5 As Decimal
	
	Private _FournMag As EntityRef(Of FournMag)
	
	Public Sub New()
		MyBase.New
		Me._FournMag = CType(Nothing,EntityRef(Of FournMag))
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_id", AutoSync:=AutoSync.OnInsert, DbType:="Int NOT NULL IDENTITY", IsPrimaryKey:=true, IsDbGenerated:=true)>  _
	Public Property id() As Integer
		Get
			Return Me._id
		End Get
		Set
			If ((Me._id = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._id = value
				Me.SendPropertyChanged("id")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idmag", DbType:="Int NOT NULL")>  _
	Public Property idmag() As Integer
		Get
			Return Me._idmag
		End Get
		Set
			If ((Me._idmag = value)  _
						= false) Then
				If Me._FournMag.HasLoadedOrAssignedValue Then
					Throw New ForeignKeyReferenceAlreadyHasValueException()
				End If
				Me.SendPropertyChanging
				Me._idmag = value
				Me.SendPropertyChanged("idmag")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Name:="date", Storage:="_date", DbType:="DateTime NOT NULL")>  _
	Public Property [date]() As Date
		Get
			Return Me._date
		End Get
		Set
			If (Me._date = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._date = value
				Me.SendPropertyChanged("[date]")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_totVente", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property totVente() As Decimal
		Get
			Return Me._totVente
		End Get
		Set
			If (Me._totVente = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._totVente = value
				Me.SendPropertyChanged("totVente")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_totAchat", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property totAchat() As Decimal
		Get
			Return Me._totAchat
		End Get
		Set
			If (Me._totAchat = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._totAchat = value
				Me.SendPropertyChanged("totAchat")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_totRemise", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property totRemise() As Decimal
		Get
			Return Me._totRemise
		End Get
		Set
			If (Me._totRemise = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._totRemise = value
				Me.SendPropertyChanged("totRemise")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_especes", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property especes() As Decimal
		Get
			Return Me._especes
		End Get
		Set
			If (Me._especes = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._especes = value
				Me.SendPropertyChanged("especes")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_cheque", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property cheque() As Decimal
		Get
			Return Me._cheque
		End Get
		Set
			If (Me._cheque = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._cheque = value
				Me.SendPropertyChanged("cheque")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_carte", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property carte() As Decimal
		Get
			Return Me._carte
		End Get
		Set
			If (Me._carte = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._carte = value
				Me.SendPropertyChanged("carte")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_depense", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property depense() As Decimal
		Get
			Return Me._depense
		End Get
		Set
			If (Me._depense = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._depense = value
				Me.SendPropertyChanged("depense")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_nbrVente", DbType:="Int NOT NULL")>  _
	Public Property nbrVente() As Integer
		Get
			Return Me._nbrVente
		End Get
		Set
			If ((Me._nbrVente = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._nbrVente = value
				Me.SendPropertyChanged("nbrVente")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_nbrArticle", DbType:="Decimal(9,2) NOT NULL")>  _
	Public Property nbrArticle() As Decimal
		Get
			Return Me._nbrArticle
		End Get
		Set
			If (Me._nbrArticle = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._nbrArticle = value
				Me.SendPropertyChanged("nbrArticle")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_reelTotVente", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property reelTotVente() As Decimal
		Get
			Return Me._reelTotVente
		End Get
		Set
			If (Me._reelTotVente = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._reelTotVente = value
				Me.SendPropertyChanged("reelTotVente")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_reelNbrVente", DbType:="Int NOT NULL")>  _
	Public Property reelNbrVente() As Integer
		Get
			Return Me._reelNbrVente
		End Get
		Set
			If ((Me._reelNbrVente = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._reelNbrVente = value
				Me.SendPropertyChanged("reelNbrVente")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_reelNbrArticle", DbType:="Decimal(9,2) NOT NULL")>  _
	Public Property reelNbrArticle() As Decimal
		Get
			Return Me._reelNbrArticle
		End Get
		Set
			If (Me._reelNbrArticle = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._reelNbrArticle = value
				Me.SendPropertyChanged("reelNbrArticle")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_totVenteHT", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property totVenteHT() As Decimal
		Get
			Return Me._totVenteHT
		End Get
		Set
			If (Me._totVenteHT = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._totVenteHT = value
				Me.SendPropertyChanged("totVenteHT")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_nbrPassage", DbType:="Int NOT NULL")>  _
	Public Property nbrPassage() As Integer
		Get
			Return Me._nbrPassage
		End Get
		Set
			If ((Me._nbrPassage = value)  _
						= false) Then
				Me.SendPropertyChanging
				Me._nbrPassage = value
				Me.SendPropertyChanged("nbrPassage")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_commentaire", DbType:="VarChar(250)")>  _
	Public Property commentaire() As String
		Get
			Return Me._commentaire
		End Get
		Set
			If (String.Equals(Me._commentaire, value) = false) Then
				Me.SendPropertyChanging
				Me._commentaire = value
				Me.SendPropertyChanged("commentaire")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_montantTVA1", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property montantTVA1() As Decimal
		Get
			Return Me._montantTVA1
		End Get
		Set
			If (Me._montantTVA1 = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._montantTVA1 = value
				Me.SendPropertyChanged("montantTVA1")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_montantTVA2", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property montantTVA2() As Decimal
		Get
			Return Me._montantTVA2
		End Get
		Set
			If (Me._montantTVA2 = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._montantTVA2 = value
				Me.SendPropertyChanged("montantTVA2")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_montantTVA3", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property montantTVA3() As Decimal
		Get
			Return Me._montantTVA3
		End Get
		Set
			If (Me._montantTVA3 = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._montantTVA3 = value
				Me.SendPropertyChanged("montantTVA3")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_montantTVA4", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property montantTVA4() As Decimal
		Get
			Return Me._montantTVA4
		End Get
		Set
			If (Me._montantTVA4 = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._montantTVA4 = value
				Me.SendPropertyChanged("montantTVA4")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_montantTVA5", DbType:="Decimal(19,2) NOT NULL")>  _
	Public Property montantTVA5() As Decimal
		Get
			Return Me._montantTVA5
		End Get
		Set
			If (Me._montantTVA5 = value)  _
						= false Then
				Me.SendPropertyChanging
				Me._montantTVA5 = value
				Me.SendPropertyChanged("montantTVA5")
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.AssociationAttribute(Name:="FournMag_StatMag", Storage:="_FournMag", ThisKey:="idmag", OtherKey:="id", IsForeignKey:=true)>  _
	Public Property FournMag() As FournMag
		Get
			Return Me._FournMag.Entity
		End Get
		Set
			Dim previousValue As FournMag = Me._FournMag.Entity
			If ((Object.Equals(previousValue, value) = false)  _
						OrElse (Me._FournMag.HasLoadedOrAssignedValue = false)) Then
				Me.SendPropertyChanging
				If (Not (previousValue) Is Nothing) Then
					Me._FournMag.Entity = Nothing
					previousValue.StatMag.Remove(Me)
				End If
				Me._FournMag.Entity = value
				If (Not (value) Is Nothing) Then
					value.StatMag.Add(Me)
					Me._idmag = value.id
				Else
					Me._idmag = CType(Nothing,Integer)
				End If
				Me.SendPropertyChanged("FournMag")
			End If
		End Set
	End Property
	
	Public Event PropertyChanging As PropertyChangingEventHandler Implements System.ComponentModel.INotifyPropertyChanging.PropertyChanging
	
	Public Event PropertyChanged As PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
	
	Protected Overridable Sub SendPropertyChanging()
		If ((Not (Me.PropertyChangingEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanging(Me, emptyChangingEventArgs)
		End If
	End Sub
	
	Protected Overridable Sub SendPropertyChanged(ByVal propertyName As String)
		If ((Not (Me.PropertyChangedEvent) Is Nothing)  _
					= true) Then
			RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
		End If
	End Sub
End Class

'''<summary>
'''Résultats de procédure stockée
'''</summary>
Public Class BRARERA_RepartStockCatResult
	
	Private _idCat As Integer
	
	Private _Montant As System.Nullable(Of Decimal)
	
	Private _Quantite As System.Nullable(Of Integer)
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idCat", DbType:="Int NOT NULL")>  _
	Public Property idCat() As Integer
		Get
			Return Me._idCat
		End Get
		Set
			If ((Me._idCat = value)  _
						= false) Then
				Me._idCat = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Montant", DbType:="Decimal(38,2)")>  _
	Public Property Montant() As System.Nullable(Of Decimal)
		Get
			Return Me._Montant
		End Get
		Set
			If (Me._Montant.Equals(value) = false) Then
				Me._Montant = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Quantite", DbType:="Int")>  _
	Public Property Quantite() As System.Nullable(Of Integer)
		Get
			Return Me._Quantite
		End Get
		Set
			If (Me._Quantite.Equals(value) = false) Then
				Me._Quantite = value
			End If
		End Set
	End Property
End Class

'''<summary>
'''Résultats de procédure stockée
'''</summary>
Public Class BRARERA_RepartStockFournResult
	
	Private _idFourn As Integer
	
	Private _Montant As System.Nullable(Of Decimal)
	
	Private _Quantite As System.Nullable(Of Integer)
	
	Public Sub New()
		MyBase.New
	End Sub
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_idFourn", DbType:="Int NOT NULL")>  _
	Public Property idFourn() As Integer
		Get
			Return Me._idFourn
		End Get
		Set
			If ((Me._idFourn = value)  _
						= false) Then
				Me._idFourn = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Montant", DbType:="Decimal(38,2)")>  _
	Public Property Montant() As System.Nullable(Of Decimal)
		Get
			Return Me._Montant
		End Get
		Set
			If (Me._Montant.Equals(value) = false) Then
				Me._Montant = value
			End If
		End Set
	End Property
	
	<Global.System.Data.Linq.Mapping.ColumnAttribute(Storage:="_Quantite", DbType:="Int")>  _
	Public Property Quantite() As System.Nullable(Of Integer)
		Get
			Return Me._Quantite
		End Get
		Set
			If (Me._Quantite.Equals(value) = false) Then
				Me._Quantite = value
			End If
		End Set
	End Property
End Class
