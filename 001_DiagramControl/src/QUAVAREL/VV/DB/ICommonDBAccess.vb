' Defines a success code and a contract for insert, update and delete, plus selects that return
' DataTables.
Imports System.Data

Namespace QUAVAREL.VV.DB
Public Enum LLBLError As Integer
    AllOk = 0
End Enum

Public Interface ICommonDBAccess


    Function Insert() As Boolean
    Function Update() As Boolean
    Function Delete() As Boolean
    Function SelectOne() As DataTable
    Function SelectAll() As DataTable
End Interface
End Namespace
