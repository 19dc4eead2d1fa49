' Stand-in for the maker's framework (Syvoza.slConnect): the shared database connection (gTxMgr.cx)
' and the current user (gDBConfigMgr.userId).
Imports System.Data.SqlClient

Namespace Syvoza.slConnect

    Public Class cTxMgr
        Private mCx As SqlConnection
        Private mCs As String = ""

        ''' <summary>Set by the host (setting "Detail").</summary>
        Public Property ConnectionString As String
            Get
                Return mCs
            End Get
            Set(value As String)
                If value <> mCs AndAlso mCx IsNot Nothing Then mCx.Dispose() : mCx = Nothing
                mCs = value
            End Set
        End Property

        ''' <summary>The shared connection, opened again when a caller closed it.</summary>
        Public ReadOnly Property cx As SqlConnection
            Get
                If mCx Is Nothing Then mCx = New SqlConnection(mCs)
                If mCx.State = ConnectionState.Broken Then mCx.Close()
                If mCx.State = ConnectionState.Closed Then mCx.Open()
                Return mCx
            End Get
        End Property
    End Class

    Public Class cDBConfigMgr
        Public Property userId As Integer
    End Class

    Partial Public Module defs
        Public gTxMgr As New cTxMgr
        Public gDBConfigMgr As New cDBConfigMgr
    End Module

End Namespace
