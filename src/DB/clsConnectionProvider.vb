Imports System.Data.SqlClient

Namespace DB
''' <summary>
''' One connection shared by several record classes (Globals.conn). Its owner opens and closes it
''' around the calls; no transaction is begun on it.
''' </summary>
Public Class clsConnectionProvider

    Private m_scoDBConnection As New SqlConnection

    Public Property sConnectionString() As String
        Get
            Return m_scoDBConnection.ConnectionString
        End Get
        Set(ByVal Value As String)
            m_scoDBConnection.ConnectionString = Value
        End Set
    End Property

    Public ReadOnly Property scoDBConnection() As SqlConnection
        Get
            Return m_scoDBConnection
        End Get
    End Property

    Public ReadOnly Property bIsTransactionPending() As Boolean
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property stCurrentTransaction() As SqlTransaction
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' A connection that is open already is used as it is.
    ''' </summary>
    Public Function OpenConnection() As Boolean
        If m_scoDBConnection.State <> ConnectionState.Open Then
            m_scoDBConnection.Open()
        End If
        Return True
    End Function

    ''' <summary>
    ''' bCommitPendingTransaction would end a pending transaction; none is ever begun.
    ''' </summary>
    Public Function CloseConnection(ByVal bCommitPendingTransaction As Boolean) As Boolean
        m_scoDBConnection.Close()
        Return True
    End Function

End Class
End Namespace
