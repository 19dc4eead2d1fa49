' Stand-in for ComponentOne's C1.Data (C1DataSet, C1DataView, C1DataRow, FilterCondition, FillEventArgs).
'
' Contract with the schema class named by C1DataSet.SchemaClassName (e.g. "Syvoza.slDataLibrary.DataClass"),
' which is found by reflection among the loaded assemblies (no compile-time reference):
'   Public Shared Function GetDefinition(dataSetDef As String, tableOrViewName As String) As String
'       the SELECT of that table or table view. If it holds the token {filter}, the BeforeFill conditions
'       go there ("(c1) AND (c2)", or "1=1" when there is none); otherwise " WHERE (c1) AND (c2)" is appended.
'       Conditions keep their SQL text as given and name the SELECT's underlying columns.
'   Public Shared Function GetParameters(dataSetDef As String, tableOrViewName As String) As Object()
'       the values of the SELECT's parameters @p0, @p1, ... in that order.
'   Public Shared Function GetTableName(dataSetDef As String, tableName As String) As String
'       the database table that rows of that table are written back to (Nothing for a read-only view);
'       its key column is "id", an identity column that INSERT leaves out.
'   Public Shared ReadOnly Property Connection As System.Data.IDbConnection
'       the connection that Fill and Update use (opened here when closed).
' Update writes added rows with INSERT and deleted rows with DELETE ... WHERE id = @p0, values as parameters.
' Fill() with no name fills every table or view named by the C1DataViews bound to the data set.
Imports System.ComponentModel
Imports System.Reflection

Namespace C1.Data

    Public Class FilterCondition
        Public Property TableName As String
        Public Property Condition As String

        Public Sub New(ByVal dataSet As C1DataSet, ByVal tableName As String, ByVal condition As String)
            Me.TableName = tableName : Me.Condition = condition
        End Sub
    End Class

    Public Class FillEventArgs
        Inherits EventArgs
        Public ReadOnly Property Filter As New List(Of FilterCondition)
    End Class

    Public Class C1DataSet
        Inherits Component
        Implements ISupportInitialize

        Public Property DataLibrary As String
        Public Property DataLibraryUrl As String
        Public Property DataSetDef As String
        Public Property FillOnRequest As Boolean
        Public Property Locale As Globalization.CultureInfo
        Public Property Name As String
        Public Property SchemaClassName As String
        Public Property SchemaDef As Object

        Public Event BeforeFill(ByVal sender As Object, ByVal e As FillEventArgs)

        Private ReadOnly tables As New Dictionary(Of String, DataTable)(StringComparer.OrdinalIgnoreCase)
        Friend ReadOnly views As New List(Of C1DataView)

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Empties the data set's tables.</summary>
        Public Sub Clear()
            For Each t As DataTable In tables.Values
                t.Clear()
            Next
        End Sub

        Public Sub Fill()
            For Each n As String In views.Select(Function(v) v.Source).Where(Function(s) s <> "").Distinct().ToList()
                Fill(n)
            Next
        End Sub

        ''' <summary>Reads the rows of one table or table view, with the conditions given by BeforeFill.</summary>
        Public Sub Fill(ByVal tableViewName As String)
            Dim sql As String = CStr(Schema("GetDefinition", DataSetDef, tableViewName))
            Dim e As New FillEventArgs()
            RaiseEvent BeforeFill(Me, e)
            Dim conds = e.Filter.Where(Function(f) String.IsNullOrEmpty(f.TableName) OrElse String.Equals(f.TableName, tableViewName, StringComparison.OrdinalIgnoreCase)) _
                                .Select(Function(f) "(" & f.Condition & ")").ToList()
            If sql.Contains("{filter}") Then
                sql = sql.Replace("{filter}", If(conds.Count = 0, "1=1", String.Join(" AND ", conds)))
            ElseIf conds.Count > 0 Then
                sql &= " WHERE " & String.Join(" AND ", conds)
            End If
            Dim t As New DataTable(tableViewName)
            Using cmd As IDbCommand = Connect().CreateCommand()
                cmd.CommandText = sql
                For Each v In CType(Schema("GetParameters", DataSetDef, tableViewName), Object())
                    AddParam(cmd, v)
                Next
                Using rd As IDataReader = cmd.ExecuteReader()
                    For i As Integer = 0 To rd.FieldCount - 1
                        t.Columns.Add(rd.GetName(i), rd.GetFieldType(i))
                    Next
                    Dim vals(rd.FieldCount - 1) As Object
                    While rd.Read()
                        rd.GetValues(vals)
                        t.Rows.Add(vals)
                    End While
                End Using
            End Using
            t.AcceptChanges()
            tables(tableViewName) = t
        End Sub

        ''' <summary>Writes the added and deleted rows back to the database.</summary>
        Public Sub Update()
            For Each kv In tables
                Dim dbTable As String = CStr(Schema("GetTableName", DataSetDef, kv.Key))
                If String.IsNullOrEmpty(dbTable) Then Continue For
                For Each r As DataRow In kv.Value.Rows
                    Using cmd As IDbCommand = Connect().CreateCommand()
                        If r.RowState = DataRowState.Added Then
                            Dim cols As New List(Of String), ps As New List(Of String)
                            For Each c As DataColumn In kv.Value.Columns
                                If String.Equals(c.ColumnName, "id", StringComparison.OrdinalIgnoreCase) OrElse r.IsNull(c) Then Continue For
                                cols.Add(c.ColumnName) : ps.Add(AddParam(cmd, r(c)))
                            Next
                            cmd.CommandText = String.Format("INSERT INTO {0} ({1}) VALUES ({2})", dbTable, String.Join(", ", cols), String.Join(", ", ps))
                        ElseIf r.RowState = DataRowState.Deleted Then
                            cmd.CommandText = String.Format("DELETE FROM {0} WHERE id = {1}", dbTable, AddParam(cmd, r("id", DataRowVersion.Original)))
                        Else
                            Continue For
                        End If
                        cmd.ExecuteNonQuery()
                    End Using
                Next
                kv.Value.AcceptChanges()
            Next
        End Sub

        Private Shared Function AddParam(ByVal cmd As IDbCommand, ByVal value As Object) As String
            Dim p As IDbDataParameter = cmd.CreateParameter()
            p.ParameterName = "@p" & cmd.Parameters.Count
            p.Value = value
            cmd.Parameters.Add(p)
            Return p.ParameterName
        End Function

        Private Function Connect() As IDbConnection
            Dim cx As IDbConnection = CType(Schema("Connection"), IDbConnection)
            If cx.State <> ConnectionState.Open Then cx.Open()
            Return cx
        End Function

        ''' <summary>Calls a shared member of the schema class.</summary>
        Private Function Schema(ByVal member As String, ParamArray args() As Object) As Object
            Dim t As Type = Nothing
            For Each a As Assembly In AppDomain.CurrentDomain.GetAssemblies()
                t = a.GetType(SchemaClassName, False)
                If t IsNot Nothing Then Exit For
            Next
            If t Is Nothing Then Throw New InvalidOperationException("Schema class not found: " & SchemaClassName)
            Return t.InvokeMember(member, BindingFlags.Public Or BindingFlags.Static Or BindingFlags.InvokeMethod Or BindingFlags.GetProperty, Nothing, Nothing, args)
        End Function

        ''' <summary>The rows read for a table or view (filled on first use).</summary>
        Friend Function GetTable(ByVal name As String) As DataTable
            If Not tables.ContainsKey(name) Then Fill(name)
            Return tables(name)
        End Function
    End Class

    Public Class C1DataView
        Inherits Component
        Implements ISupportInitialize

        Private _ds As C1DataSet
        Private _table As DataTable
        Private _dv As DataView

        Public Property Sort As String
        Public Property TableName As String = ""
        Public Property TableViewName As String = ""

        Public Sub New()
        End Sub

        ''' <summary>A view over rows read elsewhere (used by the framework's own selectors).</summary>
        Public Sub New(ByVal table As DataTable)
            _table = table
        End Sub

        Public Property DataSet As C1DataSet
            Get
                Return _ds
            End Get
            Set(ByVal value As C1DataSet)
                If _ds IsNot Nothing Then _ds.views.Remove(Me)
                _ds = value
                If _ds IsNot Nothing Then _ds.views.Add(Me)
            End Set
        End Property

        Friend ReadOnly Property Source As String
            Get
                Return If(String.IsNullOrEmpty(TableName), TableViewName, TableName)
            End Get
        End Property

        Private Function View() As DataView
            Dim t As DataTable = If(_ds Is Nothing, _table, _ds.GetTable(Source))
            If _dv Is Nothing OrElse _dv.Table IsNot t Then _dv = New DataView(t)
            If _dv.Sort <> If(Sort, "") Then _dv.Sort = If(Sort, "")
            Return _dv
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return View().Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As C1DataRow
            Get
                Return New C1DataRow(View()(index))
            End Get
        End Property

        Public Function AddNew() As C1DataRow
            Return New C1DataRow(View().AddNew())
        End Function

        Public Sub Delete(ByVal index As Integer)
            View().Delete(index)
        End Sub

        ''' <summary>The index of the row whose Sort column holds key, or -1.</summary>
        Public Function Find(ByVal key As Object) As Integer
            Return View().Find(key)
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class C1DataRow
        Private ReadOnly drv As DataRowView

        Friend Sub New(ByVal drv As DataRowView)
            Me.drv = drv
        End Sub

        Default Public Property Item(ByVal columnName As String) As Object
            Get
                Return drv(columnName)
            End Get
            Set(ByVal value As Object)
                drv(columnName) = If(value, DBNull.Value)
            End Set
        End Property

        Public Sub EndEdit()
            drv.EndEdit()
        End Sub
    End Class

End Namespace
