Imports System
Imports System.Data.SqlTypes

Namespace DB
	''' <summary>
	''' Reads and writes one job function through the pr_Funktion_* stored procedures. The
	''' connection is either opened and closed by each call, or taken open from a shared provider
	''' and enlisted in its pending transaction.
	''' </summary>
	Public Class clsFunktion
		Inherits clsDBInteractionBase
		
		''' <summary>
		''' The SqlTypes fields start as Null, so a field never set or read is sent to the
		''' procedures as a database NULL.
		''' </summary>
		Private m_bAktiv As SqlBoolean
		Private m_daMutiert_am As SqlDateTime
		Private m_daErstellt_am As SqlDateTime
		Private m_iMutierer As SqlInt32
		Private m_iFunktionNr As SqlInt32
		Private m_sBezeichnung As SqlString
		Private m_sBeschreibung As SqlString
		
		Public Sub New ()
		
		End Sub
#Region " Public Methods of clsFunktion base abstract class clsDBInteractionBase."
		
#Region " Public Insert-Method for clsFunktion."
		
		Public Overrides Function Insert() As Boolean
		    Dim InsertCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
			
		    ' Set the command text on the insert command
		    InsertCommand.CommandText = "dbo.[pr_Funktion_Insert]"
		
		    ' Set the command type on the insert command
		    InsertCommand.CommandType = CommandType.StoredProcedure
		
		    ' set the connection on the insert command to our open connection
		    InsertCommand.Connection = m_scoMainConnection
			
		    ' Add the parameters to the insert command (on the base of output of pr_Funktion_Insert
			Try
				' Add the params for the InsertCommand
				
				    InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@iFunktionNr", SqlDbType.Int, 4, ParameterDirection.Input, False, 10, 0 , "", DataRowVersion.Proposed, m_iFunktionNr))
					' A Size of 255 caps what the parameter transmits. For example, a
					' 300-character name reaches the procedure as its first 255 characters.
					InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@sBezeichnung", SqlDbType.VarChar, 255, ParameterDirection.Input, True, 0, 0 , "", DataRowVersion.Proposed, m_sBezeichnung))
					InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@sBeschreibung", SqlDbType.VarChar, 255, ParameterDirection.Input, True, 0, 0 , "", DataRowVersion.Proposed, m_sBeschreibung))
					InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@bAktiv", SqlDbType.Bit, 1, ParameterDirection.Input, True, 0, 0 , "", DataRowVersion.Proposed, m_bAktiv))
					InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@daErstellt_am", SqlDbType.DateTime, 8, ParameterDirection.Input, True, 0, 0 , "", DataRowVersion.Proposed, m_daErstellt_am))
					InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@daMutiert_am", SqlDbType.DateTime, 8, ParameterDirection.Input, True, 0, 0 , "", DataRowVersion.Proposed, m_daMutiert_am))
					InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@iMutierer", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0 , "", DataRowVersion.Proposed, m_iMutierer))
				
				InsertCommand.Parameters.Add(New SqlClient.SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, "", DataRowVersion.Proposed, m_iErrorCode))

				' Open the database connection
				If (m_bMainConnectionIsCreatedLocal = True) Then
					' Open a sole Connection to database
					m_scoMainConnection.Open()
				Else
					' Add the CommandObject to a pendent transaction (when the connection was managed outside this class).
					If (m_cpMainConnectionProvider.bIsTransactionPending) Then
						' On a provider connection the command joins the transaction only while
						' one is pending, and the connection is not opened here, so the provider
						' must have opened it already. The Finally block leaves that connection
						' open for other classes.
						InsertCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
					End If
				End If

				' Execute the Insert-Command
				m_iRowsAffected = InsertCommand.ExecuteNonQuery()

				' The output code is read only after execution. A nonzero code is thrown inside
				' the Try, so the Catch wraps it again. Callers see "clsFunktion::Insert::Error
				' occured." with the procedure message as InnerException.
				m_iErrorCode = CType(InsertCommand.Parameters("@iErrorCode").Value, SqlInt32)
				If (m_iErrorCode.Equals(New SqlInt32(0))) = False Then
					Throw New Exception("Stored Procedure 'pr_Funktion_Insert' reported the ErrorCode: " & m_iErrorCode.ToString())
				End If
				
				' When we arrived here, we can return a value indicating success.
				Return (True)
				
			Catch ex As Exception
				
				' Pass the exception to a higher level.
				Throw New Exception("clsFunktion::Insert::Error occured.", ex)
				
			Finally
				' Close the databse connection.
				If m_bMainConnectionIsCreatedLocal Then
			
					' Close the sole connection
					m_scoMainConnection.Close()
					
				End If
				
				' Free Command Object
				InsertCommand.Dispose()
			
			End Try
		    
		End Function

#End Region
		
#Region " Public Update-Method for clsFunktion."
		
		Public Overrides Function Update() As Boolean
		
			Dim UpdateCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
			
			' Set the command text (stored procedure name) on the update command
		    UpdateCommand.CommandText = "dbo.[pr_Funktion_Update]"
		
		    ' Set the command type on the update command
		    UpdateCommand.CommandType = CommandType.StoredProcedure
		
		    ' set the connection on the update command to our open connection
		    UpdateCommand.Connection = m_scoMainConnection
			
			' Add the parameters to the update command
			Try
				' Add the params for the UpdateCommand
				
				    UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@iFunktionNr", SqlDbType.Int, 4, ParameterDirection.Input, False, 10, 0 , "", DataRowVersion.Proposed, m_iFunktionNr))
					UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@sBezeichnung", SqlDbType.VarChar, 255, ParameterDirection.Input, True, 0, 0 , "", DataRowVersion.Proposed, m_sBezeichnung))
					UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@sBeschreibung", SqlDbType.VarChar, 255, ParameterDirection.Input, True, 0, 0 , "", DataRowVersion.Proposed, m_sBeschreibung))
					UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@bAktiv", SqlDbType.Bit, 1, ParameterDirection.Input, True, 0, 0 , "", DataRowVersion.Proposed, m_bAktiv))
					UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@daErstellt_am", SqlDbType.DateTime, 8, ParameterDirection.Input, True, 0, 0 , "", DataRowVersion.Proposed, m_daErstellt_am))
					UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@daMutiert_am", SqlDbType.DateTime, 8, ParameterDirection.Input, True, 0, 0 , "", DataRowVersion.Proposed, m_daMutiert_am))
					UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@iMutierer", SqlDbType.Int, 4, ParameterDirection.Input, True, 10, 0 , "", DataRowVersion.Proposed, m_iMutierer))
				
				UpdateCommand.Parameters.Add(New SqlClient.SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, "", DataRowVersion.Proposed, m_iErrorCode))

				' Open the database connection
				If (m_bMainConnectionIsCreatedLocal = True) Then
					' Open a sole Connection to database
					m_scoMainConnection.Open()
				Else
					' Add the CommandObject to a pendent transaction (when the connection was managed outside this class).
					If (m_cpMainConnectionProvider.bIsTransactionPending) Then
						UpdateCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
					End If
				End If
				
				' Execute the Update-Command
				m_iRowsAffected = UpdateCommand.ExecuteNonQuery()

				' Raise Exception when Sp reported an error
				m_iErrorCode = CType(UpdateCommand.Parameters("@iErrorCode").Value, SqlInt32)
				If (m_iErrorCode.Equals(New SqlInt32(0))) = False Then
					Throw New Exception("Stored Procedure 'pr_Funktion_Update' reported the ErrorCode: " & m_iErrorCode.ToString())
				End If
				
				' When we arrived here, we can return a value indicating success.
				Return (True)
				
			Catch ex As Exception
				
				' Pass the exception to a higher level.
				Throw New Exception("clsFunktion::Update::Error occured.", ex)
				
			Finally
				' Close the databse connection.
				If m_bMainConnectionIsCreatedLocal Then
			
					' Close the sole connection
					m_scoMainConnection.Close()
					
				End If
				
				' Free Command Object
				UpdateCommand.Dispose()
				
			End Try

		End Function

#End Region
		
#Region " Public Delete-Method for clsFunktion."
		
		Public Overrides Function Delete() As Boolean
			
				Dim DeleteCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
			
			' Set the command text (stored procedure name) on the delete command
		    DeleteCommand.CommandText = "dbo.[pr_Funktion_Delete]"
		
		    ' Set the command type on the delete command
		    DeleteCommand.CommandType = CommandType.StoredProcedure
		
		    ' set the connection on the delete command to our open connection
		    DeleteCommand.Connection = m_scoMainConnection
			
			' Add the parameters to the delete command (on the base of output of pr_Funktion_Delete
			Try
				' Add the params for the DeleteCommand
				
					DeleteCommand.Parameters.Add(New SqlClient.SqlParameter("@iFunktionNr", SqlDbType.Int, 4, ParameterDirection.Input, False, 10, 0, "", DataRowVersion.Proposed, m_iFunktionNr))

				DeleteCommand.Parameters.Add(New SqlClient.SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, "", DataRowVersion.Proposed, m_iErrorCode))

				' Open the database connection
				If (m_bMainConnectionIsCreatedLocal = True) Then
					' Open a sole Connection to database
					m_scoMainConnection.Open()
				Else
					' Add the CommandObject to a pendent transaction (when the connection was managed outside this class).
					If (m_cpMainConnectionProvider.bIsTransactionPending) Then
						DeleteCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
					End If
				End If

				' Execute the Delete-Command
				m_iRowsAffected = DeleteCommand.ExecuteNonQuery()

				' Raise Exception when Sp reported an error
				m_iErrorCode = CType(DeleteCommand.Parameters("@iErrorCode").Value, SqlInt32)
				If (m_iErrorCode.Equals(New SqlInt32(0))) = False Then
					Throw New Exception("Stored Procedure 'pr_Funktion_Delete' reported the ErrorCode: " & m_iErrorCode.ToString())
				End If
				
				' When we arrived here, we can return a value indicating success.
				Return (True)
				
			Catch ex As Exception
				
				' Pass the exception to a higher level.
				Throw New Exception("clsFunktion::Delete::Error occured.", ex)
				
			Finally
				' Close the databse connection.
				If m_bMainConnectionIsCreatedLocal Then
			
					' Close the sole connection
					m_scoMainConnection.Close()
					
				End If
				
				' Free Command Object
				DeleteCommand.Dispose()
				
			End Try
		
		End Function
		
#End Region
		
#Region " Public SelectOne-Method for clsFunktion."
		
		''' <summary>
		''' Returns the table and also copies its first row into this instance's fields. If no row
		''' comes back, the fields keep their previous values and an empty table is returned.
		''' </summary>
		Public Overrides Function SelectOne() as DataTable
			
			Dim SelectOneCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
			
			' Set the command text on the SelectOne command
		    SelectOneCommand.CommandText = "dbo.[pr_Funktion_SelectOne]"
		
		    ' Set the command type on the SelectOne command
		    SelectOneCommand.CommandType = CommandType.StoredProcedure

			' Create a datatable that will be filled with the data retrieved from the stored procedure
			Dim toReturn As DataTable = New DataTable("Funktion")
			
			' Create a DatAdapter to fill the DataSet with the SelectCommand
			Dim daAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SelectOneCommand)
			
		    ' Add the parameters to the select command (on the base of output of pr_Funktion_SelectOne)
		    ' set the active connection on the SqlDataAdapter SelectOne command to our open connection
		    SelectOneCommand.Connection = m_scoMainConnection
			
			' The output parameter is read only after Fill has consumed the whole result, which is
			' why the code check follows Fill.
			Try
				' Add the params for the SelectCommand
				
					SelectOneCommand.Parameters.Add(New SqlClient.SqlParameter("@iFunktionNr", SqlDbType.Int, 4, ParameterDirection.Input, False, 10, 0, "", DataRowVersion.Proposed, m_iFunktionNr))
				SelectOneCommand.Parameters.Add(New SqlClient.SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, "", DataRowVersion.Proposed, m_iErrorCode))

				' Open the database connection
				If (m_bMainConnectionIsCreatedLocal = True) Then
					' Open a sole Connection to database
					m_scoMainConnection.Open()
				Else
					' Add the CommandObject to a pendent transaction (when the connection was managed outside this class).
					If (m_cpMainConnectionProvider.bIsTransactionPending) Then
						SelectOneCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
					End If
				End If

				' Execute the SelectOne-Command by filling the datatable
				daAdapter.Fill(toReturn)

				' Raise Exception when Sp reported an error
				m_iErrorCode = CType(SelectOneCommand.Parameters("@iErrorCode").Value, SqlTypes.SqlInt32)
				If (m_iErrorCode.Equals(New SqlTypes.SqlInt32(0))) = False Then
					Throw New Exception("Stored Procedure 'pr_Funktion_SelectOne' reported the ErrorCode: " & m_iErrorCode.ToString())
				End If
				
				' Fill the properties of this instance with the values of the datatable returned by the stored procedure.
				If ( toReturn.Rows.Count > 0 ) Then
				
						' FunktionNr is converted without a DBNull check, so the procedure must
						' return it non-null. This matches the iFunktionNr setter, which refuses
						' NULL.
						m_iFunktionNr = Cint (toReturn.Rows(0)("FunktionNr"))
					
						' Each nullable column maps DBNull to the matching SqlTypes Null, so a
						' later Update sends NULL back rather than an empty value.
						If (toReturn.Rows(0)("Bezeichnung") is system.dbnull.Value) Then
						   m_sBezeichnung = SqlString.Null
						Else
						   m_sBezeichnung = Cstr (toReturn.Rows(0)("Bezeichnung"))
						End If
					
						If (toReturn.Rows(0)("Beschreibung") is system.dbnull.Value) Then
						   m_sBeschreibung = SqlString.Null
						Else
						   m_sBeschreibung = Cstr (toReturn.Rows(0)("Beschreibung"))
						End If
					
						If (toReturn.Rows(0)("Aktiv") is system.dbnull.Value) Then
						   m_bAktiv = SqlBoolean.Null
						Else
						   m_bAktiv = Cbool (toReturn.Rows(0)("Aktiv"))
						End If
					
						If (toReturn.Rows(0)("Erstellt_am") is system.dbnull.Value) Then
						   m_daErstellt_am = SqlDateTime.Null
						Else
						   m_daErstellt_am = Cdate (toReturn.Rows(0)("Erstellt_am"))
						End If
					
						If (toReturn.Rows(0)("Mutiert_am") is system.dbnull.Value) Then
						   m_daMutiert_am = SqlDateTime.Null
						Else
						   m_daMutiert_am = Cdate (toReturn.Rows(0)("Mutiert_am"))
						End If
					
						If (toReturn.Rows(0)("Mutierer") is system.dbnull.Value) Then
						   m_iMutierer = SqlInt32.Null
						Else
						   m_iMutierer = Cint (toReturn.Rows(0)("Mutierer"))
						End If
					
				End If
				Return (toReturn)
				
			Catch ex As Exception
				
				' Pass the exception to a higher level.
				Throw New Exception("clsFunktion::SelectOne::Error occured.", ex)
				
			Finally
				' Close the databse connection.
				If m_bMainConnectionIsCreatedLocal Then
			
					' Close the sole connection
					m_scoMainConnection.Close()
					
				End If
				
				' Free Command Object
				SelectOneCommand.Dispose()
				
				' Free DataAdapter
				daAdapter.Dispose()
				
			End Try
		End Function
		
#End Region

#Region " Public SelectAll-Method for clsFunktion."
		
		''' <summary>
		''' Only the error code on the instance is changed here. The record fields are left
		''' untouched, and the rows are returned as they come from the procedure.
		''' </summary>
		Public Overrides Function SelectAll() As DataTable
		    
				Dim SelectAllCommand As SqlClient.SqlCommand = New SqlClient.SqlCommand
			
			' Set the command text on the SelectAll command
		    SelectAllCommand.CommandText = "dbo.[pr_Funktion_SelectAll]"
		
		    ' Set the command type on the SelectAll command
		    SelectAllCommand.CommandType = CommandType.StoredProcedure

			' Create a datatable that will be filled with the data retrieved from the stored procedure
			Dim toReturn As DataTable = New DataTable("Funktion")
			
			' Create a DatAdapter to fill the DataSet with the SelectCommand
			Dim daAdapter As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(SelectAllCommand)
			
		    ' Add the parameters to the select command
		    ' set the active connection on the SqlDataAdapter SelectAll command to our open connection
		    SelectAllCommand.Connection = m_scoMainConnection
			
			Try
				' Add the params for the SelectAllCommand
				
				SelectAllCommand.Parameters.Add(New SqlClient.SqlParameter("@iErrorCode", SqlDbType.Int, 4, ParameterDirection.Output, True, 10, 0, "", DataRowVersion.Proposed, m_iErrorCode))

				' Open the database connection
				If (m_bMainConnectionIsCreatedLocal = True) Then
					' Open a sole Connection to database
					m_scoMainConnection.Open()
				Else
					' Add the CommandObject to a pendent transaction (when the connection was managed outside this class).
					If (m_cpMainConnectionProvider.bIsTransactionPending) Then
						SelectAllCommand.Transaction = m_cpMainConnectionProvider.stCurrentTransaction
					End If
				End If

				' Execute the SelectAll-Command by filling the datatable
				daAdapter.Fill(toReturn)

				' Raise Exception when Sp reported an error
				m_iErrorCode = CType(SelectAllCommand.Parameters("@iErrorCode").Value, SqlInt32)
				If (m_iErrorCode.Equals(New SqlInt32(0))) = False Then
					Throw New Exception("Stored Procedure 'pr_Funktion_SelectAll' reported the ErrorCode: " & m_iErrorCode.ToString())
				End If
				
				' An empty table is a valid result when the procedure reports code 0.
				Return (toReturn)
				
			Catch ex As Exception
				
				' Pass the exception to a higher level.
				Throw New Exception("clsFunktion::SelectAll::Error occured.", ex)
				
			Finally
				' Close the databse connection.
				If m_bMainConnectionIsCreatedLocal Then
			
					' Close the sole connection
					m_scoMainConnection.Close()
					
				End If
				
				' Free Command Object
				SelectAllCommand.Dispose()
				
				' Free DataAdapter
				daAdapter.Dispose()
				
			End Try
			            
		End Function
				
#End Region

#End Region

#Region " Public Properties of clsFunktion."

#Region " Public iFunktionNr-Property."
	
	Public Property iFunktionNr() As SqlInt32
		Get
			Return m_iFunktionNr
		End Get
		Set(ByVal Value As SqlInt32)
			' The property iFunktionNr can't be set to NULL, act accordingly
			If Value.IsNull Then
				' NULL is rejected because @iFunktionNr is declared non-nullable in every command
				' and is read without a DBNull check in SelectOne.
				Throw New ArgumentOutOfRangeException("iFunktionNr", "iFunktionNr can't be NULL")
			Else
				m_iFunktionNr = Value
			End If
		End Set
	End Property

#End Region
	
#Region " Public sBezeichnung-Property."
	
	''' <summary>
	''' No length check is made here. Values longer than 255 characters are cut by the command
	''' parameter.
	''' </summary>
	Public Property sBezeichnung() As SqlString
		Get
			Return m_sBezeichnung
		End Get
		Set(ByVal Value As SqlString)
			m_sBezeichnung = Value
		End Set
	End Property

#End Region
	
#Region " Public sBeschreibung-Property."
	
	Public Property sBeschreibung() As SqlString
		Get
			Return m_sBeschreibung
		End Get
		Set(ByVal Value As SqlString)
			m_sBeschreibung = Value
		End Set
	End Property

#End Region
	
#Region " Public bAktiv-Property."
	
	Public Property bAktiv() As SqlBoolean
		Get
			Return m_bAktiv
		End Get
		Set(ByVal Value As SqlBoolean)
			m_bAktiv = Value
		End Set
	End Property

#End Region
	
#Region " Public daErstellt_am-Property."
	
	''' <summary>
	''' Stored as given and sent unchanged by Insert and Update. No timestamp is filled in by this
	''' class.
	''' </summary>
	Public Property daErstellt_am() As SqlDateTime
		Get
			Return m_daErstellt_am
		End Get
		Set(ByVal Value As SqlDateTime)
			m_daErstellt_am = Value
		End Set
	End Property

#End Region
	
#Region " Public daMutiert_am-Property."
	
	Public Property daMutiert_am() As SqlDateTime
		Get
			Return m_daMutiert_am
		End Get
		Set(ByVal Value As SqlDateTime)
			m_daMutiert_am = Value
		End Set
	End Property

#End Region
	
#Region " Public iMutierer-Property."
	
	Public Property iMutierer() As SqlInt32
		Get
			Return m_iMutierer
		End Get
		Set(ByVal Value As SqlInt32)
			m_iMutierer = Value
		End Set
	End Property

#End Region
	
#End Region

	End Class
End Namespace
