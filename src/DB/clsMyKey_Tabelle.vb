Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Namespace DB
''' <summary>
''' Draws the next key of a table from MyKey_Tabelle through pr_MyKey_Tabelle_get_dbkey, on the
''' provider's connection.
''' </summary>
Public Class clsMyKey_Tabelle
    Implements IDisposable

    ''' <summary>
    ''' Must be set before get_dbkey, which takes its connection from it; Dispose sets it back to
    ''' Nothing, and a later get_dbkey then fails before the Try below.
    ''' </summary>
    Private m_cpMainConnectionProvider As clsConnectionProvider

    Public WriteOnly Property cpMainConnectionProvider() As clsConnectionProvider
        Set(ByVal Value As clsConnectionProvider)
            m_cpMainConnectionProvider = Value
        End Set
    End Property

    ''' <summary>
    ''' Opens the provider's connection only when it is closed, and then closes it again.
    ''' </summary>
    Public Function get_dbkey(ByVal sTabelle As String) As Integer
        Dim scmCommand As New SqlCommand
        Dim scoConnection As SqlConnection = m_cpMainConnectionProvider.scoDBConnection
        ' The state is read before anything runs, so a connection the provider's owner already
        ' opened stays open afterwards, while one opened here is closed again in Finally, even
        ' when the procedure fails.
        Dim bOpenedHere As Boolean = scoConnection.State <> ConnectionState.Open
        Dim iErrorCode As SqlInt32

        scmCommand.CommandText = "dbo.[pr_MyKey_Tabelle_get_dbkey]"
        scmCommand.CommandType = CommandType.StoredProcedure
        scmCommand.Connection = scoConnection

        Try
            scmCommand.Parameters.Add(New SqlParameter("@sTabelle", SqlDbType.VarChar, 50, ParameterDirection.Input, False, 0, 0, "", DataRowVersion.Proposed, sTabelle))
            ' @iDbKey and @iErrorCode are output parameters that the procedure fills; they are
            ' sent as NULL.
            scmCommand.Parameters.Add(New SqlParameter("@iDbKey", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, "", DataRowVersion.Proposed, SqlInt32.Null))
            scmCommand.Parameters.Add(New SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, "", DataRowVersion.Proposed, SqlInt32.Null))

            If bOpenedHere Then
                scoConnection.Open()
            End If

            scmCommand.ExecuteNonQuery()
            iErrorCode = CType(scmCommand.Parameters("@iErrorCode").Value, SqlInt32)
            ' A nonzero code from the procedure becomes an exception, which the Catch below wraps
            ' again, so the code's message reaches callers as the InnerException.
            If Not iErrorCode.Equals(New SqlInt32(0)) Then
                Throw New Exception("Stored Procedure 'pr_MyKey_Tabelle_get_dbkey' reported the ErrorCode: " & iErrorCode.ToString())
            End If

            Return CType(scmCommand.Parameters("@iDbKey").Value, SqlInt32).Value

        Catch ex As Exception
            ' Every failure, including the error-code exception above, reaches the caller as one
            ' exception naming this method, with the cause kept as InnerException.
            Throw New Exception("clsMyKey_Tabelle::get_dbkey::Error occured.", ex)
        Finally
            If bOpenedHere Then
                scoConnection.Close()
            End If
            scmCommand.Dispose()
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Only drops the reference; the provider and its connection belong to whoever set it and
        ' are neither closed nor disposed here.
        m_cpMainConnectionProvider = Nothing
    End Sub

End Class
End Namespace
