' Maps one row of the ThemaPerson table onto typed SqlTypes fields and moves it to and from the
' database through stored procedures. Insert, Update, Delete, SelectOne and SelectAll all follow
' the same path: build a stored-procedure command, bind fields as parameters, run it on the
' inherited main connection, then read the @iErrorCode output and throw if it is not zero. The
' connection is opened and closed here only when it was created locally. Otherwise it is left as
' it is, and the provider's current transaction is attached if one is pending. SelectOne copies
' the fetched row back into the fields, so a caller can set iThemaPersonNr, call SelectOne, change
' properties and then call Update.
Namespace DB
''' <summary>
'''	Represents Table 'ThemaPerson'.
''' </summary>
Public Class clsThemaPerson
    Inherits clsDBInteractionBase

#Region "Members of ThemaPerson"

    ''' <summary>
    ''' The fields use SqlTypes so that each one can hold a database NULL. An unassigned SqlTypes
    ''' structure reads as Null, so any field the caller never sets reaches the procedures as NULL.
    ''' </summary>
    Private m_bAktiv As SqlTypes.SqlBoolean
    Private m_daErstellt_am As SqlTypes.SqlDateTime
    Private m_daMutiert_am As SqlTypes.SqlDateTime
    Private m_iMutierer As SqlTypes.SqlInt32
    Private m_iThemaNr As SqlTypes.SqlInt32
    ''' <summary>
    ''' This is the row key. Update, Delete and SelectOne select by it. It is the only field bound
    ''' with isNullable False, and its property setter refuses Null.
    ''' </summary>
    Private m_iThemaPersonNr As SqlTypes.SqlInt32
    Private m_iFunktionNr As SqlTypes.SqlInt32
    Private m_iPersonNr As SqlTypes.SqlInt32
    Private m_sBemerkung As SqlTypes.SqlString

#End Region


#Region "Constructor"

    ''' <summary>
    '''	Creates a new instance of the clsThemaPerson class.
    ''' </summary>
    Public Sub New()
        ' No field is initialised here. Connection state comes from the base class constructor.
        MyBase.New()
    End Sub

#End Region


#Region "Public Methods"

    ''' <summary>
    '''	Inserts a row into the ThemaPerson table.
    ''' </summary>
    ''' <returns>Returns True on success.</returns>
    Overrides Function Insert() As Boolean

        Dim scmCommand As SqlClient.SqlCommand
        scmCommand = New SqlClient.SqlCommand()

        ' The command type is StoredProcedure, so CommandText is the procedure name alone.
        ' Parameters are matched to it by name, not by order.
        scmCommand.CommandText = "dbo.[pr_ThemaPerson_Insert]"
        scmCommand.CommandType = CommandType.StoredProcedure
        scmCommand.Connection = m_scoMainConnection

        Try
            ' The key is sent as an input parameter, and nothing is read back into
            ' m_iThemaPersonNr after execution. The caller therefore has to set iThemaPersonNr
            ' before Insert.
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iThemaPersonNr", SqlDbType.Int, 4, ParameterDirection.Input, False, 10, 0, "", DataRowVersion.Proposed, m_iThemaPersonNr))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iThemaNr", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, m_iThemaNr))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iPersonNr", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, m_iPersonNr))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iFunktionNr", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, m_iFunktionNr))
            ' Bemerkung is declared as VarChar with size 255. The other sizes here match the fixed
            ' widths of Int (4), Bit (1) and DateTime (8).
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@sBemerkung", SqlDbType.VarChar, 255, ParameterDirection.Input, True, 0, 0, "", DataRowVersion.Proposed, m_sBemerkung))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@bAktiv", SqlDbType.Bit, 1, ParameterDirection.Input, True, 0, 0, "", DataRowVersion.Proposed, m_bAktiv))
            ' Erstellt_am and Mutiert_am are passed exactly as set. This method assigns no
            ' timestamps of its own.
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@daErstellt_am", SqlDbType.DateTime, 8, ParameterDirection.Input, True, 0, 0, "", DataRowVersion.Proposed, m_daErstellt_am))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@daMutiert_am", SqlDbType.DateTime, 8, ParameterDirection.Input, True, 0, 0, "", DataRowVersion.Proposed, m_daMutiert_am))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iMutierer", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, m_iMutierer))
            ' The value supplied for an Output parameter is not sent. It is only a slot that the
            ' procedure fills with its status code.
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, "", DataRowVersion.Proposed, m_iErrorCode))

            ' A locally created connection is opened here and closed in Finally. A shared
            ' connection is neither opened nor closed here. It only takes part in the provider's
            ' transaction when one is pending; otherwise the command runs without a transaction.
            If m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Open()
            Else
                If m_cpMainConnectionProvider.bIsTransactionPending Then
                    scmCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
                End If
            End If

            ' The affected row count is kept in m_iRowsAffected but is not checked. Success is
            ' decided only by the error code.
            m_iRowsAffected = scmCommand.ExecuteNonQuery
            Me.m_iErrorCode = New SqlTypes.SqlInt32(CType(scmCommand.Parameters("@iErrorCode").Value, SqlTypes.SqlInt32))
            ' Any code other than zero throws. This exception is caught by the Catch below, so
            ' callers receive the wrapped exception with this message as its InnerException.
            If Not Me.m_iErrorCode.Equals(New SqlTypes.SqlInt32(0)) Then
                Throw New Exception("Stored Procedure 'pr_ThemaPerson_Insert' reported the ErrorCode: " & _
                 Me.m_iErrorCode.ToString())
            End If

            ' This is the only return. Every failure ends in an exception, so the method never
            ' returns False.
            Return True

        Catch ex As Exception
            ' Every exception is wrapped in one that names the class and method. Examples are a
            ' connection failure, a procedure error and a nonzero code.
            Throw New Exception("clsThemaPerson::Insert::Error occured.", ex)
        Finally
            ' Finally runs on success and on failure alike. The command is always disposed, but a
            ' shared connection is left open for its owner.
            If m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Close()
            End If
            scmCommand.Dispose()
        End Try

    End Function

    ''' <summary>
    '''	Updates a row in the ThemaPerson table.
    ''' </summary>
    ''' <returns>Returns True on success.</returns>
    Overrides Function Update() As Boolean

        Dim scmCommand As SqlClient.SqlCommand
        scmCommand = New SqlClient.SqlCommand()

        ' Update binds the same parameters as Insert. Every column is overwritten with the current
        ' field values, including Nulls, and the row is chosen by @iThemaPersonNr.
        scmCommand.CommandText = "dbo.[pr_ThemaPerson_Update]"
        scmCommand.CommandType = CommandType.StoredProcedure
        scmCommand.Connection = m_scoMainConnection

        Try
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iThemaPersonNr", SqlDbType.Int, 4, ParameterDirection.Input, False, 10, 0, "", DataRowVersion.Proposed, m_iThemaPersonNr))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iThemaNr", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, m_iThemaNr))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iPersonNr", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, m_iPersonNr))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iFunktionNr", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, m_iFunktionNr))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@sBemerkung", SqlDbType.VarChar, 255, ParameterDirection.Input, True, 0, 0, "", DataRowVersion.Proposed, m_sBemerkung))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@bAktiv", SqlDbType.Bit, 1, ParameterDirection.Input, True, 0, 0, "", DataRowVersion.Proposed, m_bAktiv))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@daErstellt_am", SqlDbType.DateTime, 8, ParameterDirection.Input, True, 0, 0, "", DataRowVersion.Proposed, m_daErstellt_am))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@daMutiert_am", SqlDbType.DateTime, 8, ParameterDirection.Input, True, 0, 0, "", DataRowVersion.Proposed, m_daMutiert_am))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iMutierer", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, "", DataRowVersion.Proposed, m_iMutierer))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, "", DataRowVersion.Proposed, m_iErrorCode))

            If m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Open()
            Else
                If m_cpMainConnectionProvider.bIsTransactionPending Then
                    scmCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
                End If
            End If

            ' If no row matches the key, the row count is simply zero. As long as the procedure
            ' reports code 0, Update still returns True.
            m_iRowsAffected = scmCommand.ExecuteNonQuery
            Me.m_iErrorCode = New SqlTypes.SqlInt32(CType(scmCommand.Parameters("@iErrorCode").Value, SqlTypes.SqlInt32))
            If Not Me.m_iErrorCode.Equals(New SqlTypes.SqlInt32(0)) Then
                Throw New Exception("Stored Procedure 'pr_ThemaPerson_Update' reported the ErrorCode: " & _
                 Me.m_iErrorCode.ToString())
            End If

            Return True

        Catch ex As Exception
            Throw New Exception("clsThemaPerson::Update::Error occured.", ex)
        Finally
            If m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Close()
            End If
            scmCommand.Dispose()
        End Try

    End Function

    ''' <summary>
    '''	Deletes a row from the ThemaPerson table.
    ''' </summary>
    ''' <returns>Returns True on success.</returns>
    Overrides Function Delete() As Boolean

        Dim scmCommand As SqlClient.SqlCommand
        scmCommand = New SqlClient.SqlCommand()

        ' Delete needs only the key. All other fields are ignored and left unchanged on this
        ' object.
        scmCommand.CommandText = "dbo.[pr_ThemaPerson_Delete]"
        scmCommand.CommandType = CommandType.StoredProcedure
        scmCommand.Connection = m_scoMainConnection

        Try
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iThemaPersonNr", SqlDbType.Int, 4, ParameterDirection.Input, False, 10, 0, "", DataRowVersion.Proposed, m_iThemaPersonNr))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, "", DataRowVersion.Proposed, m_iErrorCode))

            If m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Open()
            Else
                If m_cpMainConnectionProvider.bIsTransactionPending Then
                    scmCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
                End If
            End If

            ' A key that matches no row is not treated as an error here. Only a nonzero
            ' @iErrorCode makes Delete fail.
            m_iRowsAffected = scmCommand.ExecuteNonQuery
            Me.m_iErrorCode = New SqlTypes.SqlInt32(CType(scmCommand.Parameters("@iErrorCode").Value, SqlTypes.SqlInt32))
            If Not Me.m_iErrorCode.Equals(New SqlTypes.SqlInt32(0)) Then
                Throw New Exception("Stored Procedure 'pr_ThemaPerson_Delete' reported the ErrorCode: " & _
                 Me.m_iErrorCode.ToString())
            End If

            Return True

        Catch ex As Exception
            Throw New Exception("clsThemaPerson::Delete::Error occured.", ex)
        Finally
            If m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Close()
            End If
            scmCommand.Dispose()
        End Try

    End Function

    ''' <summary>
    '''	Selects a single row from the ThemaPerson table.
    ''' </summary>
    ''' <returns>Returns a DataTable filled with the single row.</returns>
    Overrides Function SelectOne() As DataTable

        Dim scmCommand As SqlClient.SqlCommand
        scmCommand = New SqlClient.SqlCommand()

        scmCommand.CommandText = "dbo.[pr_ThemaPerson_SelectOne]"
        scmCommand.CommandType = CommandType.StoredProcedure

        Dim dtbResult As DataTable
        dtbResult = New DataTable("ThemaPerson")

        Dim sdaCommand As SqlClient.SqlDataAdapter
        ' The adapter wraps the same command object. The connection and parameters set on
        ' scmCommand afterwards are therefore the ones Fill uses.
        sdaCommand = New SqlClient.SqlDataAdapter(scmCommand)

        scmCommand.Connection = m_scoMainConnection

        Try
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iThemaPersonNr", SqlDbType.Int, 4, ParameterDirection.Input, False, 10, 0, "", DataRowVersion.Proposed, m_iThemaPersonNr))
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, "", DataRowVersion.Proposed, m_iErrorCode))

            If m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Open()
            Else
                If m_cpMainConnectionProvider.bIsTransactionPending Then
                    scmCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
                End If
            End If

            ' Fill runs the procedure and reads the whole result set into dtbResult.
            sdaCommand.Fill(dtbResult)
            ' Output parameter values become available only after the result set has been read, so
            ' @iErrorCode is read after Fill and not before it.
            Me.m_iErrorCode = New SqlTypes.SqlInt32(CType(scmCommand.Parameters("@iErrorCode").Value, SqlTypes.SqlInt32))
            If Not Me.m_iErrorCode.Equals(New SqlTypes.SqlInt32(0)) Then
                Throw New Exception("Stored Procedure 'pr_ThemaPerson_SelectOne' reported the ErrorCode: " & _
                 Me.m_iErrorCode.ToString())
            End If

            ' With an empty result, no field is touched and an empty table is returned without an
            ' exception. Callers must check Rows.Count to tell a missing key apart from a hit.
            If dtbResult.Rows.Count > 0 Then
                ' ThemaPersonNr is read without a DBNull check, unlike every column below it.
                m_iThemaPersonNr = CType(dtbResult.Rows(0)("ThemaPersonNr"), Integer)
                ' Each nullable column follows one pattern. DBNull becomes the SqlTypes Null, and
                ' any other value is cast to its CLR type and converted into the SqlTypes field.
                ' For example, a NULL Bemerkung leaves m_sBemerkung.IsNull True, and a following
                ' Update writes NULL back.
                If dtbResult.Rows(0)("ThemaNr") Is DBNull.Value Then
                    m_iThemaNr = SqlTypes.SqlInt32.Null
                Else
                    m_iThemaNr = CType(dtbResult.Rows(0)("ThemaNr"), Integer)
                End If
                If dtbResult.Rows(0)("PersonNr") Is DBNull.Value Then
                    m_iPersonNr = SqlTypes.SqlInt32.Null
                Else
                    m_iPersonNr = CType(dtbResult.Rows(0)("PersonNr"), Integer)
                End If
                If dtbResult.Rows(0)("FunktionNr") Is DBNull.Value Then
                    m_iFunktionNr = SqlTypes.SqlInt32.Null
                Else
                    m_iFunktionNr = CType(dtbResult.Rows(0)("FunktionNr"), Integer)
                End If
                If dtbResult.Rows(0)("Bemerkung") Is DBNull.Value Then
                    m_sBemerkung = SqlTypes.SqlString.Null
                Else
                    m_sBemerkung = CType(dtbResult.Rows(0)("Bemerkung"), String)
                End If
                If dtbResult.Rows(0)("Aktiv") Is DBNull.Value Then
                    m_bAktiv = SqlTypes.SqlBoolean.Null
                Else
                    m_bAktiv = CType(dtbResult.Rows(0)("Aktiv"), Boolean)
                End If
                If dtbResult.Rows(0)("Erstellt_am") Is DBNull.Value Then
                    m_daErstellt_am = SqlTypes.SqlDateTime.Null
                Else
                    m_daErstellt_am = CType(dtbResult.Rows(0)("Erstellt_am"), DateTime)
                End If
                If dtbResult.Rows(0)("Mutiert_am") Is DBNull.Value Then
                    m_daMutiert_am = SqlTypes.SqlDateTime.Null
                Else
                    m_daMutiert_am = CType(dtbResult.Rows(0)("Mutiert_am"), DateTime)
                End If
                If dtbResult.Rows(0)("Mutierer") Is DBNull.Value Then
                    m_iMutierer = SqlTypes.SqlInt32.Null
                Else
                    m_iMutierer = CType(dtbResult.Rows(0)("Mutierer"), Integer)
                End If
            End If
            ' The returned table holds the same values that were just copied into the fields.
            ' Callers may use either.
            Return dtbResult

        Catch ex As Exception
            ' As in the other methods, a nonzero procedure code surfaces as the InnerException of
            ' this wrapper.
            Throw New Exception("clsThemaPerson::SelectOne::Error occured.", ex)
        Finally
            If m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Close()
            End If
            scmCommand.Dispose()
            ' The adapter is disposed along with the command. The returned DataTable stays usable
            ' because Fill has already copied the rows into it.
            sdaCommand.Dispose()
        End Try

    End Function

    ''' <summary>
    '''	Selects all rows from the ThemaPerson table.
    ''' </summary>
    ''' <returns>Returns a DataTable filled with all rows.</returns>
    Overrides Function SelectAll() As System.Data.DataTable

        Dim scmCommand As SqlClient.SqlCommand
        scmCommand = New SqlClient.SqlCommand()

        ' SelectAll takes no key and does not write to any field. It only returns the rows that
        ' the procedure produces.
        scmCommand.CommandText = "dbo.[pr_ThemaPerson_SelectAll]"
        scmCommand.CommandType = CommandType.StoredProcedure

        Dim dtbResult As DataTable
        dtbResult = New DataTable("ThemaPerson")

        Dim sdaCommand As SqlClient.SqlDataAdapter
        sdaCommand = New SqlClient.SqlDataAdapter(scmCommand)

        scmCommand.Connection = m_scoMainConnection

        Try
            ' The error code is the only parameter. The set of rows returned is decided entirely
            ' by the procedure.
            scmCommand.Parameters.Add(New SqlClient.SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, "", DataRowVersion.Proposed, m_iErrorCode))

            If m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Open()
            Else
                If m_cpMainConnectionProvider.bIsTransactionPending Then
                    scmCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
                End If
            End If

            ' As in SelectOne, the output code is read only after Fill has consumed the result
            ' set.
            sdaCommand.Fill(dtbResult)
            Me.m_iErrorCode = New SqlTypes.SqlInt32(CType(scmCommand.Parameters("@iErrorCode").Value, SqlTypes.SqlInt32))
            If Not Me.m_iErrorCode.Equals(New SqlTypes.SqlInt32(0)) Then
                Throw New Exception("Stored Procedure 'pr_ThemaPerson_SelectAll' reported the ErrorCode: " & _
                 Me.m_iErrorCode.ToString())
            End If

            ' An empty table is a normal result when the procedure returns no rows and code 0.
            Return dtbResult

        Catch ex As Exception
            Throw New Exception("clsThemaPerson::SelectAll::Error occured.", ex)
        Finally
            If m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Close()
            End If
            scmCommand.Dispose()
            sdaCommand.Dispose()
        End Try

    End Function

#End Region


#Region "Public Properties"

    ''' <summary>
    ''' The setter throws ArgumentOutOfRangeException for Null, because the key is bound as a
    ''' non-nullable parameter. The getter can still return Null when the key was never set.
    ''' </summary>
    Public Property iThemaPersonNr() As SqlTypes.SqlInt32
        Set(ByVal Value As SqlTypes.SqlInt32)
            ' Any non-null value is accepted, including zero and negative numbers. No range check
            ' is made here.
            If Value.IsNull Then
                Throw New ArgumentOutOfRangeException("iThemaPersonNr", "iThemaPersonNr can't be NULL")
            Else
                m_iThemaPersonNr = Value
            End If
        End Set
        Get
            Return m_iThemaPersonNr
        End Get
    End Property

    ''' <summary>
    ''' The remaining setters accept any value, Null included. Insert and Update send such a value
    ''' to the procedure as NULL for that column.
    ''' </summary>
    Public Property iThemaNr() As SqlTypes.SqlInt32
        Set(ByVal Value As SqlTypes.SqlInt32)
            m_iThemaNr = Value
        End Set
        Get
            Return m_iThemaNr
        End Get
    End Property

    Public Property iPersonNr() As SqlTypes.SqlInt32
        Set(ByVal Value As SqlTypes.SqlInt32)
            m_iPersonNr = Value
        End Set
        Get
            Return m_iPersonNr
        End Get
    End Property

    Public Property iFunktionNr() As SqlTypes.SqlInt32
        Set(ByVal Value As SqlTypes.SqlInt32)
            m_iFunktionNr = Value
        End Set
        Get
            Return m_iFunktionNr
        End Get
    End Property

    Public Property sBemerkung() As SqlTypes.SqlString
        Set(ByVal Value As SqlTypes.SqlString)
            m_sBemerkung = Value
        End Set
        Get
            Return m_sBemerkung
        End Get
    End Property

    ''' <summary>
    ''' Null, True and False are three distinct states. SelectOne restores all three from the Aktiv
    ''' column.
    ''' </summary>
    Public Property bAktiv() As SqlTypes.SqlBoolean
        Set(ByVal Value As SqlTypes.SqlBoolean)
            m_bAktiv = Value
        End Set
        Get
            Return m_bAktiv
        End Get
    End Property

    ''' <summary>
    ''' The value is kept exactly as set or as loaded by SelectOne. Update sends it back unchanged,
    ''' so an existing creation date is kept only if this field still holds it.
    ''' </summary>
    Public Property daErstellt_am() As SqlTypes.SqlDateTime
        Set(ByVal Value As SqlTypes.SqlDateTime)
            m_daErstellt_am = Value
        End Set
        Get
            Return m_daErstellt_am
        End Get
    End Property

    ''' <summary>
    ''' Mutiert_am is not stamped automatically. To record a change time, the caller sets it before
    ''' calling Update.
    ''' </summary>
    Public Property daMutiert_am() As SqlTypes.SqlDateTime
        Set(ByVal Value As SqlTypes.SqlDateTime)
            m_daMutiert_am = Value
        End Set
        Get
            Return m_daMutiert_am
        End Get
    End Property

    ''' <summary>
    ''' Mutierer goes to the procedures like the other Int32 columns. It is not filled in
    ''' automatically.
    ''' </summary>
    Public Property iMutierer() As SqlTypes.SqlInt32
        Set(ByVal Value As SqlTypes.SqlInt32)
            m_iMutierer = Value
        End Set
        Get
            Return m_iMutierer
        End Get
    End Property

#End Region

End Class
End Namespace
