' Declares a contract with three Boolean write operations and two DataTable queries, and an error
' enum whose only member is AllOk.
Option Explicit On

Namespace DB

    Public Interface ICommonDBAccess
        Function Insert() As Boolean
        Function Update() As Boolean
        Function Delete() As Boolean

        Function SelectOne() As DataTable
        Function SelectAll() As DataTable
    End Interface

    Public Enum LLBLError

        AllOk

    End Enum

End Namespace
