' Bundles the holders for a database call's result. Tp_Retorno lists the result kinds: data
' reader, non-query, scalar, data set and data table.
Imports OleDb
Public Structure QueryResult
    Public rd As SqlClient.SqlDataReader
    Public rdAcc As OleDbDataReader
    Public sc As Object
    Public nl As Integer
    Public ds As DataSet
    Public dt As DataTable
    Public dp As Boolean
End Structure
Public Enum Tp_Retorno
    DataReader = 0
    NonQuery = 1
    Scalar = 2
    DataSet = 3
    DataTable = 4

End Enum
