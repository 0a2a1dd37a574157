Imports System.Data
Imports System.Data.SqlClient

''' <summary>
''' Wraps a SqlConnection built from the module-wide _StrCon plus one current SqlCommand. Use
''' _SetCom, then _AddPar per parameter, then _Requery or _Requery2. SqlExceptions are recorded in
''' _SqlEx and then rethrown.
''' </summary>
Public Class BancoSQL

    <CLSCompliant(False)>
    Public _Com As SqlCommand
    <CLSCompliant(False)>
    Public _Rd As SqlDataReader
    ''' <summary>
    ''' Holds the most recent SqlException; each catch that handles one sets it just before
    ''' rethrowing.
    ''' </summary>
    Private _SqlEx As SqlException
    <CLSCompliant(False)>
    Public _Ds As DataSet = New DataSet
    <CLSCompliant(False)>
    Public _Dt As DataTable = New DataTable
    <CLSCompliant(False)>
    Private _Trans As SqlTransaction
    <CLSCompliant(False)>
    Private _Conexao As SqlConnection

    <CLSCompliant(False)>
    Public Function _conectar() As Boolean
        ' On first use the connection is opened directly, and a failure here propagates without
        ' being recorded in _SqlEx.
        If _Conexao Is Nothing Then
            _Conexao = New SqlConnection(_StrCon)
            _Conexao.Open()
            Return True
        End If

        ' A connection that isn't open is not reopened but replaced by a new SqlConnection, so a
        ' command still pointing at the old object must be re-pointed, as _Requery does.
        If (Not _Conexao.State = ConnectionState.Open) Then
            Try
                _Conexao = New SqlConnection(_StrCon)
                _Conexao.Open()
                Return True
            Catch SqlEx As SqlException
                _SqlEx = SqlEx
                Throw SqlEx
            End Try

        Else
            Return True
        End If
    End Function

    <CLSCompliant(False)>
    Public Function _fechar() As Boolean
        Try
            If Not _Conexao Is Nothing Then
                If (_Conexao.State = ConnectionState.Open) Then
                    Try
                        _Conexao.Close()
                        Return True
                    Catch SqlEx As SqlException
                        _SqlEx = SqlEx
                        Throw SqlEx
                    End Try
                End If
            End If
            Return True
        Catch ex As Exception
            Return True
        End Try
    End Function

    <CLSCompliant(False)>
    Public Sub _AddPar(nomePar As String, valor As Object)
        ' SqlClient matches parameters by name, so nomePar must equal the placeholder in the SQL
        ' without its "@"; for example "id" binds to @id.
        _Com.Parameters.AddWithValue("@" & nomePar, valor)
    End Sub

    <CLSCompliant(False)>
    Public Function _SetCom(tp_com As CommandType, strSql As String, Optional LimpaPar As Boolean = True) As Boolean
        Try
            ' Closing a reader opened with CloseConnection also closes the connection, so
            ' _conectar below builds a new one.
            If Not _Rd Is Nothing Then
                _Rd.Close()
            End If

            _conectar()

            _Com = New SqlCommand
            With _Com
                .Connection = _Conexao
                .CommandType = tp_com
                .CommandText = strSql
                ' Timeout in seconds for each execution of this command.
                .CommandTimeout = 120
                If LimpaPar Then
                    _Com.Parameters.Clear()
                End If
            End With
            Return True
        Catch Sqlex As SqlException
            _SqlEx = Sqlex
            Throw Sqlex
        End Try

    End Function

    <CLSCompliant(False)>
    Public Function _Requery(retorno As Tp_Retorno, Optional ByVal TableName As String = "tmp") As Object
        Try

            If Not _conectar() Then Return Nothing

            ' An open reader holds the connection, and closing it closes that connection too, so
            ' the code reconnects and re-points the command before executing.
            If Not _Rd Is Nothing Then
                If Not _Rd.IsClosed Then
                    _Rd.Close()
                    _conectar()
                    _Com.Connection = _Conexao
                End If
            End If

            Select Case retorno
                Case Tp_Retorno.DataReader
                    ' The connection stays open for the reader and closes with it; rows are read
                    ' through _Rd and _Get.
                    _Rd = _Com.ExecuteReader(CommandBehavior.CloseConnection)
                    If _Rd Is Nothing Then
                        Return -1
                    Else
                        Return 1
                    End If
                Case Tp_Retorno.Scalar
                    ' Scalar and NonQuery return their values directly, so an UPDATE touching 3
                    ' rows returns 3; the connection is left open.
                    Return _Com.ExecuteScalar()
                Case Tp_Retorno.NonQuery
                    Return _Com.ExecuteNonQuery()
                Case Tp_Retorno.DataSet

                    ' Clearing drops the old rows but keeps the table's columns, so Fill refills
                    ' the same named table instead of appending to it.
                    If Not _Ds.Tables(TableName) Is Nothing Then _Ds.Tables(TableName).Clear()

                    Dim _Da_Set As New SqlDataAdapter(_Com)
                    _Da_Set.Fill(_Ds, TableName)

                Case Tp_Retorno.DataTable

                    ' Old rows are dropped so the Fill below doesn't append to the previous
                    ' result.
                    _Dt.Clear()

                    Dim _Da_tab As New SqlDataAdapter(_Com)
                    _Da_tab.Fill(_Dt)
                    _Dt.TableName = TableName
            End Select

            ' DataSet and DataTable kinds return -1, and their data is read from _Ds or _Dt.
            Return -1

        Catch SqlEx As SqlException
            _fechar()
            _SqlEx = SqlEx
            Throw SqlEx
        End Try

    End Function

    <CLSCompliant(False)>
    Public Function _Requery2(ByVal retorno As Tp_Retorno, Optional ByVal TableName As String = "tmp") As QueryResult
        ' Each call builds a fresh QueryResult, so separate calls never share tables; dp stays
        ' False because failures are rethrown.
        Dim Query As New QueryResult With {
            .ds = New DataSet,
            .dt = New DataTable,
            .dp = False
        }
        Dim DaSet As SqlDataAdapter
        Dim DaTab As SqlDataAdapter
        Try
            _conectar()

            Select Case retorno
                Case Tp_Retorno.DataReader
                    If Not _Rd Is Nothing Then
                        If Not _Rd.IsClosed Then
                            _Rd.Close()
                            _conectar()
                            _Com.Connection = _Conexao
                        End If
                    End If
                    ' The reader goes only to Query.rd and not to _Rd, so the caller must close
                    ' it, which also closes the connection.
                    Query.rd = _Com.ExecuteReader(CommandBehavior.CloseConnection)
                Case Tp_Retorno.Scalar
                    Query.sc = _Com.ExecuteScalar
                Case Tp_Retorno.NonQuery
                    Query.nl = _Com.ExecuteNonQuery
                Case Tp_Retorno.DataSet
                    DaSet = New SqlDataAdapter(_Com)
                    DaSet.Fill(Query.ds)
                Case Tp_Retorno.DataTable
                    _Dt = New DataTable
                    DaTab = New SqlDataAdapter(_Com)
                    DaTab.Fill(Query.dt)
            End Select
        Catch SqlEx As SqlException
            If Not Query.rd Is Nothing Then
                If Not Query.rd.IsClosed Then Query.rd.Close()
            End If
            _fechar()
            _SqlEx = SqlEx
            Throw SqlEx
        End Try
        Return Query
    End Function

    <CLSCompliant(False)>
    Public Function _Get(nomeitem As String) As String
        ' Needs _Rd positioned on a row by Read. A DBNull value gives "", and any other value is
        ' converted to String and trimmed, so "  ABC " becomes "ABC". An unknown column name
        ' throws from GetOrdinal.
        If Not _Rd.IsDBNull(_Rd.GetOrdinal(nomeitem)) Then
            Return CType(_Rd.Item(nomeitem), String).Trim
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Closes the connection, drops the command and closes any open reader; _Ds and _Dt keep their
    ''' data.
    ''' </summary>
    Public Sub Dispose()
        _fechar()
        _Com = Nothing
        If Not _Rd Is Nothing Then _Rd.Close()
    End Sub

End Class
