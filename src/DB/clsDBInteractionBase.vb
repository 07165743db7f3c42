Imports System.Data.SqlClient
Imports System.Data.SqlTypes

Namespace DB
''' <summary>
''' Base of the record classes. A new object has its own connection on Globals.sConnectionString,
''' which each call opens and closes; setting cpMainConnectionProvider moves it onto the shared
''' connection of a provider, which the provider's owner opens and closes.
''' </summary>
Public MustInherit Class clsDBInteractionBase
    Implements ICommonDBAccess, IDisposable

    Protected m_scoMainConnection As SqlConnection
    Protected m_bMainConnectionIsCreatedLocal As Boolean
    Protected m_cpMainConnectionProvider As clsConnectionProvider
    Protected m_iErrorCode As SqlInt32
    Protected m_iRowsAffected As Integer

    Public Sub New()
        m_scoMainConnection = New SqlConnection(Globals.sConnectionString)
        m_bMainConnectionIsCreatedLocal = True
    End Sub

    Public MustOverride Function Insert() As Boolean Implements ICommonDBAccess.Insert
    Public MustOverride Function Update() As Boolean Implements ICommonDBAccess.Update
    Public MustOverride Function Delete() As Boolean Implements ICommonDBAccess.Delete
    Public MustOverride Function SelectOne() As DataTable Implements ICommonDBAccess.SelectOne
    Public MustOverride Function SelectAll() As DataTable Implements ICommonDBAccess.SelectAll

    ''' <summary>
    ''' The object's own connection is released here; the provider's connection is shared.
    ''' </summary>
    Public WriteOnly Property cpMainConnectionProvider() As clsConnectionProvider
        Set(ByVal Value As clsConnectionProvider)
            If m_bMainConnectionIsCreatedLocal Then
                m_scoMainConnection.Dispose()
            End If
            m_cpMainConnectionProvider = Value
            m_scoMainConnection = Value.scoDBConnection
            m_bMainConnectionIsCreatedLocal = False
        End Set
    End Property

    ''' <summary>
    ''' Releases only a connection that this object created itself.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If m_bMainConnectionIsCreatedLocal Then
            m_scoMainConnection.Dispose()
        End If
    End Sub

End Class
End Namespace
