Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.SqlClient


Namespace DB
''' <summary>
''' Data access wrapper for one row of the Person table. The fields are filled through the
''' properties or by SelectOne, and sent as stored procedure parameters by Insert, Update and
''' Delete. The connection, the provider, the error code and the affected row count come from
''' clsDBInteractionBase.
''' </summary>
Public Class clsPerson
    Inherits Global.ThemaPerson.DB.clsDBInteractionBase

#Region "Member Variables"
    ''' <summary>
    ''' The fields use SqlTypes so that a database NULL stays apart from an empty string, False or
    ''' zero. A Null value is passed to the procedure as NULL and not as a default.
    ''' </summary>
    Private m_bAktiv As SqlBoolean
    Private m_daErstellt_am As SqlDateTime
    Private m_daMutiert_am As SqlDateTime
    Private m_iMutierer As SqlInt32
    ''' <summary>
    ''' The key of the row. Update, Delete and SelectOne identify the record by this value alone, so
    ''' set it before calling them.
    ''' </summary>
    Private m_iPersonNr As SqlInt32
    Private m_sBemerkung As SqlString
    Private m_sInternet As SqlString
    Private m_sName As SqlString
    Private m_sTelefon As SqlString
    Private m_sFirma As SqlString
    Private m_sEMail As SqlString
    Private m_sPlz As SqlString
    Private m_sPostfach As SqlString
    Private m_sStrasse As SqlString
    Private m_sTelefax As SqlString
    Private m_sVorname As SqlString
    Private m_sOrt As SqlString
#End Region

    ''' <summary>Insert Row in Person table</summary>
    ''' <returns>True if the stored procedure reported no error</returns>
    Public Overrides Function Insert() As Boolean

        ' create the sql command object that will hold
        ' the command to be executed
        Dim slcmInsertCommand As New SqlCommand

        ' assign the name of the stored procedure that is to be executed
        slcmInsertCommand.CommandText = "dbo.[pr_Person_Insert]"

        ' the command type is stored procedure
        slcmInsertCommand.CommandType = CommandType.StoredProcedure

        ' assign the connection object to the command object
        slcmInsertCommand.Connection = m_scoMainConnection

        ' Parameter names, types and sizes must match the declaration of pr_Person_Insert. The
        ' string sizes are 50, and 255 for Bemerkung, and they should stay in step with the column
        ' widths. Open is inside the Try so that the Finally block also runs when opening fails.
        Try

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                  New SqlParameter("@iPersonNr", SqlDbType.Int, 4, ParameterDirection.Input, False, 10, 0, _
                  "", DataRowVersion.Proposed, m_iPersonNr))

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                New SqlParameter("@sFirma", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sFirma))

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                New SqlParameter("@sName", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sName))

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                New SqlParameter("@sVorname", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sVorname))

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                New SqlParameter("@sStrasse", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sStrasse))

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                New SqlParameter("@sPostfach", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sPostfach))

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                New SqlParameter("@sPlz", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sPlz))

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                New SqlParameter("@sOrt", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sOrt))

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                New SqlParameter("@sTelefon", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sTelefon))

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                New SqlParameter("@sTelefax", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sTelefax))

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                New SqlParameter("@sEMail", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sEMail))

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                New SqlParameter("@sInternet", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sInternet))

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                New SqlParameter("@sBemerkung", SqlDbType.VarChar, 255, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sBemerkung))

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                New SqlParameter("@bAktiv", SqlDbType.Bit, 1, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_bAktiv))

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                New SqlParameter("@daErstellt_am", SqlDbType.DateTime, 8, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_daErstellt_am))

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                New SqlParameter("@daMutiert_am", SqlDbType.DateTime, 8, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_daMutiert_am))

            ' add the parameter for the stored procedure
            slcmInsertCommand.Parameters.Add( _
                New SqlParameter("@iMutierer", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, _
                "", DataRowVersion.Proposed, m_iMutierer))

            ' The procedure reports its own status through this output parameter. It is read back
            ' after execution, and any value other than 0 is treated as a failure even when the
            ' statement itself raised no SQL error.
            slcmInsertCommand.Parameters.Add( _
               New SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, _
               "", DataRowVersion.Proposed, m_iErrorCode))

            ' open the connection or ensure it is done within the
            ' context of a local sqlTransaction
            If Me.m_bMainConnectionIsCreatedLocal Then
                ' MainConnection is created local, so there is no
                ' currently pending transaction and the command can
                ' be executed directly
                m_scoMainConnection.Open()
            Else
                ' MainConnection is created outside of a data access class, so the
                ' state of a currently pending transaction is unknown
                If m_cpMainConnectionProvider.bIsTransactionPending Then
                    ' assign the pending transaction to the command object, so the command will be
                    ' automatically enlisted within the connections currently pending transaction
                    slcmInsertCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
                End If
            End If

            ' remember how many rows were affected
            m_iRowsAffected = slcmInsertCommand.ExecuteNonQuery()

            ' error code 
            m_iErrorCode = CType(CType(slcmInsertCommand.Parameters("@iErrorCode").Value, SqlInt32), Int32)

            ' The method never returns False. It either returns True here or throws. This
            ' exception is caught just below and wrapped again, so a caller finds the procedure's
            ' error code text in InnerException, not in the outer message.
            If m_iErrorCode.Equals(New SqlInt32(0)) = False Then
                Throw New Exception("Stored Procedure 'pr_Person_Insert' reported the ErrorCode: " + m_iErrorCode.ToString())
            Else
                Return (True)
            End If

        Catch ex As Exception

            ' Every failure is rewrapped, whether from opening the connection, from building
            ' parameters, from the SQL call or from the error code check. Callers catching a
            ' specific exception type such as SqlException must look at InnerException.
            Throw New Exception("clsPerson::Insert::Error occured.", ex)

        Finally

            ' cleanup connection if applicable
            If Me.m_bMainConnectionIsCreatedLocal Then
                ' Only a connection this object opened itself is closed. A connection from the
                ' provider stays open, so a pending transaction can span several calls and several
                ' classes. The provider owner must close it.
                m_scoMainConnection.Close()
            End If

            ' This sits in Finally so that the command is released on the throw path as well as on
            ' success.
            slcmInsertCommand.Dispose()

        End Try

    End Function 'Insert

    ''' <summary>Update Record in Person table</summary>
    ''' <returns>True if the stored procedure reported no error</returns>
    Public Overrides Function Update() As Boolean

        ' create the sql command object
        ' that will hold the command to be executed
        Dim slcmUpdateCommand As New SqlCommand

        ' assign the name of the stored procedure that
        ' is to be executed
        slcmUpdateCommand.CommandText = "dbo.[pr_Person_Update]"

        ' the command type is stored procedure
        slcmUpdateCommand.CommandType = CommandType.StoredProcedure

        ' assign the connection object to the command object
        slcmUpdateCommand.Connection = m_scoMainConnection

        ' Sends the same parameter set as Insert, including daErstellt_am. The procedure receives
        ' whatever creation date this object holds, so load the record with SelectOne first or set
        ' the date explicitly. Otherwise a Null value goes out.
        Try

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                   New SqlParameter("@iPersonNr", SqlDbType.Int, 4, ParameterDirection.Input, False, 10, 0, _
                   "", DataRowVersion.Proposed, m_iPersonNr))

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                New SqlParameter("@sFirma", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sFirma))

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                New SqlParameter("@sName", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sName))

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                New SqlParameter("@sVorname", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sVorname))

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                New SqlParameter("@sStrasse", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sStrasse))

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                New SqlParameter("@sPostfach", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sPostfach))

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                New SqlParameter("@sPlz", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sPlz))

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                New SqlParameter("@sOrt", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sOrt))

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                New SqlParameter("@sTelefon", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sTelefon))

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                New SqlParameter("@sTelefax", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sTelefax))

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                New SqlParameter("@sEMail", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sEMail))

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                New SqlParameter("@sInternet", SqlDbType.VarChar, 50, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sInternet))

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                New SqlParameter("@sBemerkung", SqlDbType.VarChar, 255, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_sBemerkung))

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                New SqlParameter("@bAktiv", SqlDbType.Bit, 1, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_bAktiv))

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                New SqlParameter("@daErstellt_am", SqlDbType.DateTime, 8, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_daErstellt_am))

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                New SqlParameter("@daMutiert_am", SqlDbType.DateTime, 8, ParameterDirection.Input, True, 0, 0, _
                "", DataRowVersion.Proposed, m_daMutiert_am))

            ' add the parameter for the stored procedure
            slcmUpdateCommand.Parameters.Add( _
                New SqlParameter("@iMutierer", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0, _
                "", DataRowVersion.Proposed, m_iMutierer))

            ' Same status contract as in Insert: a nonzero value is turned into an exception
            ' below.
            slcmUpdateCommand.Parameters.Add( _
               New SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, _
               "", DataRowVersion.Proposed, m_iErrorCode))

            ' open the connection or ensure it is done within the
            ' context of a local sqlTransaction
            If Me.m_bMainConnectionIsCreatedLocal Then
                ' MainConnection is created local, so there is no
                ' currently pending transaction and the command can
                ' be executed directly
                m_scoMainConnection.Open()
            Else
                ' MainConnection is created outside of a data access class, so the
                ' state of a currently pending transaction is unknown
                If m_cpMainConnectionProvider.bIsTransactionPending Then
                    ' assign the pending transaction to the command object, so the command will be
                    ' automatically enlisted within the connections currently pending transaction
                    slcmUpdateCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
                End If
            End If

            ' remember how many rows were affected
            m_iRowsAffected = slcmUpdateCommand.ExecuteNonQuery()

            ' error code 
            m_iErrorCode = CType(CType(slcmUpdateCommand.Parameters("@iErrorCode").Value, SqlInt32), Int32)

            ' As in Insert, False is never returned. Either True comes back or the wrapped
            ' exception is thrown.
            If m_iErrorCode.Equals(New SqlInt32(0)) = False Then
                Throw New Exception("Stored Procedure 'pr_Person_Update' reported the ErrorCode: " + m_iErrorCode.ToString())
            Else
                Return (True)
            End If

        Catch ex As Exception

            Throw New Exception("clsPerson::Update::Error occured.", ex)

        Finally

            ' cleanup connection if applicable
            If Me.m_bMainConnectionIsCreatedLocal Then
                ' An externally provided connection is left open for its owner and for any pending
                ' transaction.
                m_scoMainConnection.Close()
            End If

            slcmUpdateCommand.Dispose()

        End Try

    End Function 'Update

    ''' <summary>Delete Record in Person table</summary>
    ''' <returns>True if the stored procedure reported no error</returns>
    Public Overrides Function Delete() As Boolean

        ' create the sql command object
        ' that will hold the command to be executed
        Dim slcmDeleteCommand As New SqlCommand

        ' assign the name of the stored procedure that
        ' is to be executed
        slcmDeleteCommand.CommandText = "dbo.[pr_Person_Delete]"

        ' the command type is stored procedure
        slcmDeleteCommand.CommandType = CommandType.StoredProcedure

        ' assign the connection object to the command object
        slcmDeleteCommand.Connection = m_scoMainConnection

        ' Delete needs only the key. The other fields are not sent and keep their values on this
        ' object after a successful delete.
        Try

            ' add the parameter for the stored procedure
            slcmDeleteCommand.Parameters.Add( _
                   New SqlParameter("@iPersonNr", SqlDbType.Int, 4, ParameterDirection.Input, False, 10, 0, _
                   "", DataRowVersion.Proposed, m_iPersonNr))

            slcmDeleteCommand.Parameters.Add( _
               New SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, _
               "", DataRowVersion.Proposed, m_iErrorCode))

            ' open the connection or ensure it is done within the
            ' context of a local sqlTransaction
            If Me.m_bMainConnectionIsCreatedLocal Then
                ' MainConnection is created local, so there is no
                ' currently pending transaction and the command can
                ' be executed directly
                m_scoMainConnection.Open()
            Else
                ' MainConnection is created outside of a data access class, so the
                ' state of a currently pending transaction is unknown
                If m_cpMainConnectionProvider.bIsTransactionPending Then
                    ' assign the pending transaction to the command object, so the command will be
                    ' automatically enlisted within the connections currently pending transaction
                    slcmDeleteCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
                End If
            End If

            ' remember how many rows were affected
            m_iRowsAffected = slcmDeleteCommand.ExecuteNonQuery()

            ' error code 
            m_iErrorCode = CType(CType(slcmDeleteCommand.Parameters("@iErrorCode").Value, SqlInt32), Int32)

            ' m_iRowsAffected is filled above but not checked. A key that matches no row only
            ' fails if the procedure itself sets a nonzero error code.
            If (m_iErrorCode.Equals(New SqlInt32(0)) = False) Then
                Throw New Exception("Stored Procedure 'pr_Person_Delete' reported the ErrorCode: " + m_iErrorCode.ToString())
            Else
                Return (True)
            End If

        Catch ex As Exception

            Throw New Exception("clsPerson::Delete::Error occured.", ex)

        Finally

            ' cleanup connection if applicable
            If Me.m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Close()
            End If

            slcmDeleteCommand.Dispose()

        End Try

    End Function 'Delete

    ''' <summary>Select one Record from Person table, fill DataTable and assign output variables</summary>
    ''' <returns>DataTable containing selected Record</returns>
    Public Overrides Function SelectOne() As DataTable

        ' create the sql command object that will hold the command to be executed
        Dim slcmSelectOneCommand As New SqlCommand

        ' assign the name of the stored procedure that is to be executed
        slcmSelectOneCommand.CommandText = "dbo.[pr_Person_SelectOne]"

        ' the command type is stored procedure
        slcmSelectOneCommand.CommandType = CommandType.StoredProcedure

        ' create a new DataTable
        Dim sldtSelectOneResult As New DataTable("Person")

        ' create a new data adapter
        Dim sldaSelectOneAdapter As New SqlDataAdapter(slcmSelectOneCommand)

        ' assign the connection object to the command object
        slcmSelectOneCommand.Connection = m_scoMainConnection

        ' The adapter opens and closes a closed connection by itself. The explicit Open for a
        ' local connection keeps the open and close handling the same as in the other methods.
        Try

            ' add the parameter for the stored procedure
            slcmSelectOneCommand.Parameters.Add( _
               New SqlParameter("@iPersonNr", SqlDbType.Int, 4, ParameterDirection.Input, False, 10, 0, _
               "", DataRowVersion.Proposed, m_iPersonNr))

            ' The output value is only available after Fill has consumed the result set, which is
            ' why the error code is read after Fill.
            slcmSelectOneCommand.Parameters.Add( _
                New SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, _
                "", DataRowVersion.Proposed, m_iErrorCode))

            ' open the connection or ensure it is done within the
            ' context of a local sqlTransaction
            If Me.m_bMainConnectionIsCreatedLocal Then
                ' MainConnection is created local, so there is no
                ' currently pending transaction and the command can
                ' be executed directly
                m_scoMainConnection.Open()
            Else
                ' MainConnection is created outside of a data access class, so the
                ' state of a currently pending transaction is unknown
                If m_cpMainConnectionProvider.bIsTransactionPending Then
                    ' assign the pending transaction to the command object, so the command will be
                    ' automatically enlisted within the connections currently pending transaction
                    slcmSelectOneCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
                End If
            End If

            ' fill the datatable within the dataadapter
            sldaSelectOneAdapter.Fill(sldtSelectOneResult)

            ' error code 
            m_iErrorCode = CType(CType(slcmSelectOneCommand.Parameters("@iErrorCode").Value, SqlInt32), Int32)

            ' The error code is checked before the result row is copied, so a reported error
            ' leaves the fields untouched.
            If m_iErrorCode.Equals(New SqlInt32(0)) = False Then
                Throw New Exception("Stored Procedure 'pr_Person_SelectOne' reported the ErrorCode: " + m_iErrorCode.ToString())
            End If

            ' fill member variables if one record was found
            If sldtSelectOneResult.Rows.Count > 0 Then
                ' PersonNr is cast with no DBNull check because it is the key. A NULL here would
                ' make the cast throw, and that exception is wrapped by the Catch below.
                m_iPersonNr = CType(sldtSelectOneResult.Rows(0)("PersonNr"), Int32)
                ' Each nullable column is mapped to the matching SqlTypes Null so that a later
                ' Update writes NULL back rather than an empty string. The column names must match
                ' the procedure's result set exactly. A missing column throws and is wrapped as a
                ' SelectOne error.
                If sldtSelectOneResult.Rows(0)("Firma") Is DBNull.Value Then
                    m_sFirma = SqlString.Null
                Else
                    m_sFirma = CType(sldtSelectOneResult.Rows(0)("Firma"), String)
                End If
                If sldtSelectOneResult.Rows(0)("Name") Is DBNull.Value Then
                    m_sName = SqlString.Null
                Else
                    m_sName = CType(sldtSelectOneResult.Rows(0)("Name"), String)
                End If
                If sldtSelectOneResult.Rows(0)("Vorname") Is DBNull.Value Then
                    m_sVorname = SqlString.Null
                Else
                    m_sVorname = CType(sldtSelectOneResult.Rows(0)("Vorname"), String)
                End If
                If sldtSelectOneResult.Rows(0)("Strasse") Is DBNull.Value Then
                    m_sStrasse = SqlString.Null
                Else
                    m_sStrasse = CType(sldtSelectOneResult.Rows(0)("Strasse"), String)
                End If
                If sldtSelectOneResult.Rows(0)("Postfach") Is DBNull.Value Then
                    m_sPostfach = SqlString.Null
                Else
                    m_sPostfach = CType(sldtSelectOneResult.Rows(0)("Postfach"), String)
                End If
                If sldtSelectOneResult.Rows(0)("Plz") Is DBNull.Value Then
                    m_sPlz = SqlString.Null
                Else
                    m_sPlz = CType(sldtSelectOneResult.Rows(0)("Plz"), String)
                End If
                If sldtSelectOneResult.Rows(0)("Ort") Is DBNull.Value Then
                    m_sOrt = SqlString.Null
                Else
                    m_sOrt = CType(sldtSelectOneResult.Rows(0)("Ort"), String)
                End If
                If sldtSelectOneResult.Rows(0)("Telefon") Is DBNull.Value Then
                    m_sTelefon = SqlString.Null
                Else
                    m_sTelefon = CType(sldtSelectOneResult.Rows(0)("Telefon"), String)
                End If
                If sldtSelectOneResult.Rows(0)("Telefax") Is DBNull.Value Then
                    m_sTelefax = SqlString.Null
                Else
                    m_sTelefax = CType(sldtSelectOneResult.Rows(0)("Telefax"), String)
                End If
                If sldtSelectOneResult.Rows(0)("EMail") Is DBNull.Value Then
                    m_sEMail = SqlString.Null
                Else
                    m_sEMail = CType(sldtSelectOneResult.Rows(0)("EMail"), String)
                End If
                If sldtSelectOneResult.Rows(0)("Internet") Is DBNull.Value Then
                    m_sInternet = SqlString.Null
                Else
                    m_sInternet = CType(sldtSelectOneResult.Rows(0)("Internet"), String)
                End If
                If sldtSelectOneResult.Rows(0)("Bemerkung") Is DBNull.Value Then
                    m_sBemerkung = SqlString.Null
                Else
                    m_sBemerkung = CType(sldtSelectOneResult.Rows(0)("Bemerkung"), String)
                End If
                If sldtSelectOneResult.Rows(0)("Aktiv") Is DBNull.Value Then
                    m_bAktiv = SqlBoolean.Null
                Else
                    ' The cast to Boolean expects the column to come back as bit. A different
                    ' column type can make the conversion fail at run time.
                    m_bAktiv = CType(sldtSelectOneResult.Rows(0)("Aktiv"), Boolean)
                End If
                If sldtSelectOneResult.Rows(0)("Erstellt_am") Is DBNull.Value Then
                    m_daErstellt_am = SqlDateTime.Null
                Else
                    ' The value comes back as DateTime and converts implicitly to SqlDateTime. A
                    ' value outside the range of SqlDateTime throws during that conversion.
                    m_daErstellt_am = CType(sldtSelectOneResult.Rows(0)("Erstellt_am"), DateTime)
                End If
                If sldtSelectOneResult.Rows(0)("Mutiert_am") Is DBNull.Value Then
                    m_daMutiert_am = SqlDateTime.Null
                Else
                    m_daMutiert_am = CType(sldtSelectOneResult.Rows(0)("Mutiert_am"), DateTime)
                End If
                If sldtSelectOneResult.Rows(0)("Mutierer") Is DBNull.Value Then
                    m_iMutierer = SqlInt32.Null
                Else
                    ' When no row was found, none of these assignments run, and every field keeps
                    ' its earlier value. Check Rows.Count of the returned table to tell "not
                    ' found" apart from "found".
                    m_iMutierer = CType(sldtSelectOneResult.Rows(0)("Mutierer"), Int32)
                End If

            End If

            ' return the datatable
            Return (sldtSelectOneResult)

        Catch ex As Exception

            Throw New Exception("clsPerson::SelectOne::Error occured.", ex)

        Finally

            ' cleanup connection if applicable
            If Me.m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Close()
            End If

            slcmSelectOneCommand.Dispose()
            ' Both objects are disposed in Finally. The returned DataTable does not depend on them
            ' and stays usable after this method ends.
            sldaSelectOneAdapter.Dispose()

        End Try

    End Function 'SelectOne

    ''' <summary>Selects all Records from Person table, fill DataTable and assign output variables</summary>
    ''' <returns>DataTable containing selected Records</returns>
    Public Overrides Function SelectAll() As DataTable

        ' create the sql command object
        ' that will hold the command to be executed
        Dim slcmSelectAllCommand As New SqlCommand

        ' assign the name of the stored procedure that
        ' is to be executed
        slcmSelectAllCommand.CommandText = "dbo.[pr_Person_SelectAll]"

        ' the command type is stored procedure
        slcmSelectAllCommand.CommandType = CommandType.StoredProcedure

        ' create a new DataTable
        Dim sldtSelectAllResult As New DataTable("Person")

        ' create a new data adapter
        Dim sldaSelectAllAdapter As New SqlDataAdapter(slcmSelectAllCommand)

        ' assign the connection object to the command object
        slcmSelectAllCommand.Connection = m_scoMainConnection

        ' SelectAll does not touch any field of this object. It only returns the table, which has
        ' zero rows when the Person table is empty.
        Try

            ' This is the only parameter. The procedure takes no filter, so every row is loaded
            ' into memory in one call.
            slcmSelectAllCommand.Parameters.Add( _
                New SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, _
                "", DataRowVersion.Proposed, m_iErrorCode))

            ' open the connection or ensure it is done within the
            ' context of a local sqlTransaction
            If Me.m_bMainConnectionIsCreatedLocal Then
                ' MainConnection is created local, so there is no
                ' currently pending transaction and the command can
                ' be executed directly
                m_scoMainConnection.Open()
            Else
                ' MainConnection is created outside of a data access class, so the
                ' state of a currently pending transaction is unknown
                If m_cpMainConnectionProvider.bIsTransactionPending Then
                    ' assign the pending transaction to the command object, so the command will be
                    ' automatically enlisted within the connections currently pending transaction
                    slcmSelectAllCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
                End If
            End If

            ' fill the datatable within the dataadapter
            sldaSelectAllAdapter.Fill(sldtSelectAllResult)

            ' error code 
            m_iErrorCode = CType(CType(slcmSelectAllCommand.Parameters("@iErrorCode").Value, SqlInt32), Int32)

            If (m_iErrorCode.Equals(New SqlInt32(0)) = False) Then
                Throw New Exception("Stored Procedure 'pr_Person_SelectAll' reported the ErrorCode: " + m_iErrorCode.ToString())
            End If

            ' The table is returned only after the error code check has passed.
            Return (sldtSelectAllResult)

        Catch ex As Exception

            ' Errors are wrapped as in the other methods, with the detail kept in InnerException.
            Throw New Exception("clsPerson::SelectAll::Error occured.", ex)

        Finally

            ' cleanup connection if applicable
            If Me.m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Close()
            End If

            slcmSelectAllCommand.Dispose()
            sldaSelectAllAdapter.Dispose()

        End Try

    End Function 'SelectAll


#Region "Public Properties"

    ''' <summary>
    ''' This is the only setter that rejects Null. The key has to be a real value for Update, Delete
    ''' and SelectOne to address a row.
    ''' </summary>
    Public Property iPersonNr() As SqlInt32
        Get
            Return (m_iPersonNr)
        End Get
        Set(ByVal Value As SqlInt32)
            ' make sure the value is not null
            If Value.IsNull Then
                ' The exception is thrown straight from the setter and is not wrapped. A caller
                ' sees ArgumentOutOfRangeException here but a plain Exception from the data
                ' methods.
                Throw New ArgumentOutOfRangeException("iPersonNr", "iPersonNr can't be NULL")
            End If
            m_iPersonNr = Value
        End Set
    End Property 'iPersonNr

    ''' <summary>
    ''' Null is accepted and passed on to the procedure as NULL. The length is not checked here, so
    ''' values longer than the parameter size of 50 are not caught at this point.
    ''' </summary>
    Public Property sFirma() As SqlString
        Get
            Return (m_sFirma)
        End Get
        Set(ByVal Value As SqlString)
            m_sFirma = Value
        End Set
    End Property 'sFirma

    Public Property sName() As SqlString
        Get
            Return (m_sName)
        End Get
        Set(ByVal Value As SqlString)
            m_sName = Value
        End Set
    End Property 'sName

    Public Property sVorname() As SqlString
        Get
            Return (m_sVorname)
        End Get
        Set(ByVal Value As SqlString)
            m_sVorname = Value
        End Set
    End Property 'sVorname

    Public Property sStrasse() As SqlString
        Get
            Return (m_sStrasse)
        End Get
        Set(ByVal Value As SqlString)
            m_sStrasse = Value
        End Set
    End Property 'sStrasse

    Public Property sPostfach() As SqlString
        Get
            Return (m_sPostfach)
        End Get
        Set(ByVal Value As SqlString)
            m_sPostfach = Value
        End Set
    End Property 'sPostfach

    Public Property sPlz() As SqlString
        Get
            Return (m_sPlz)
        End Get
        Set(ByVal Value As SqlString)
            m_sPlz = Value
        End Set
    End Property 'sPlz

    Public Property sOrt() As SqlString
        Get
            Return (m_sOrt)
        End Get
        Set(ByVal Value As SqlString)
            m_sOrt = Value
        End Set
    End Property 'sOrt

    Public Property sTelefon() As SqlString
        Get
            Return (m_sTelefon)
        End Get
        Set(ByVal Value As SqlString)
            m_sTelefon = Value
        End Set
    End Property 'sTelefon

    Public Property sTelefax() As SqlString
        Get
            Return (m_sTelefax)
        End Get
        Set(ByVal Value As SqlString)
            m_sTelefax = Value
        End Set
    End Property 'sTelefax

    Public Property sEMail() As SqlString
        Get
            Return (m_sEMail)
        End Get
        Set(ByVal Value As SqlString)
            m_sEMail = Value
        End Set
    End Property 'sEMail

    Public Property sInternet() As SqlString
        Get
            Return (m_sInternet)
        End Get
        Set(ByVal Value As SqlString)
            m_sInternet = Value
        End Set
    End Property 'sInternet

    ''' <summary>
    ''' Bemerkung is the only string field with parameter size 255. All the others use 50.
    ''' </summary>
    Public Property sBemerkung() As SqlString
        Get
            Return (m_sBemerkung)
        End Get
        Set(ByVal Value As SqlString)
            m_sBemerkung = Value
        End Set
    End Property 'sBemerkung

    ''' <summary>
    ''' Null is allowed here and is sent as a NULL bit. A caller reading this property must test
    ''' IsNull before reading Value, because Value throws on Null.
    ''' </summary>
    Public Property bAktiv() As SqlBoolean
        Get
            Return (m_bAktiv)
        End Get
        Set(ByVal Value As SqlBoolean)
            m_bAktiv = Value
        End Set
    End Property 'bAktiv

    ''' <summary>
    ''' SqlDateTime cannot hold dates before 1753-01-01. A DateTime such as DateTime.MinValue
    ''' already throws while it is being converted for this setter, before the setter itself runs.
    ''' </summary>
    Public Property daErstellt_am() As SqlDateTime
        Get
            Return (m_daErstellt_am)
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daErstellt_am = Value
        End Set
    End Property 'daErstellt_am

    ''' <summary>
    ''' Sent as is by Insert and Update. This class never sets it to the current time, so the caller
    ''' or the procedure has to set it.
    ''' </summary>
    Public Property daMutiert_am() As SqlDateTime
        Get
            Return (m_daMutiert_am)
        End Get
        Set(ByVal Value As SqlDateTime)
            m_daMutiert_am = Value
        End Set
    End Property 'daMutiert_am

    ''' <summary>
    ''' Sent as is by Insert and Update, and may be Null.
    ''' </summary>
    Public Property iMutierer() As SqlInt32
        Get
            Return (m_iMutierer)
        End Get
        Set(ByVal Value As SqlInt32)
            m_iMutierer = Value
        End Set
    End Property 'iMutierer

#End Region


End Class 'clsPerson
End Namespace
