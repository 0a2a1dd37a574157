Imports System.Data.Common
Imports OleDb

''' <summary>
''' Wraps one OleDbConnection and one OleDbCommand. Callers run SetCom, then AddPar for each
''' parameter, then ReQueryAcc, and read the result from Qr. Qr.dp shows a failure and Erro gives
''' its cause.
''' </summary>
Public Class BancoAcc
    Private Cnx As OleDbConnection

    Private Cmd As OleDbCommand
    Private QueryRes As QueryResult
    ''' <summary>
    ''' Holds the last OleDbException caught by any method here; methods report failure through
    ''' return values or the dp flag and keep the exception here.
    ''' </summary>
    Private AccEx As OleDbException = Nothing

    Public ReadOnly Property StringConex As String
        Get
            Return Cnx.ConnectionString
        End Get
    End Property

    Public ReadOnly Property Qr As QueryResult
        Get
            Return QueryRes
        End Get
    End Property

    Public ReadOnly Property Erro As OleDbException
        Get
            ' Read-once: the stored exception is handed back and cleared, so a second read returns
            ' Nothing until another failure is caught.
            Dim exc As OleDbException = AccEx
            AccEx = Nothing
            Return exc
        End Get
    End Property

    Public Sub New()
        Try
            If Not Cnx Is Nothing Then
                If Cnx.State <> 0 Then
                    Cnx.Close()
                End If
                Cnx.Dispose()
            End If
            ' The connection starts with no connection string, so the first Conecta call must pass
            ' one.
            Cnx = New OleDbConnection
            QueryRes.ds = New DataSet
        Catch ex As OleDbException
            AccEx = ex
            Cnx = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' With an empty CnxStr the current connection string is kept, so the calls from SetCom and
    ''' ReQueryAcc reopen the same database. A connection that is already open returns True without
    ''' its string being changed.
    ''' </summary>
    Public Function Conecta(Optional CnxStr As String = "") As Boolean
        If Cnx.State <> ConnectionState.Open Then
            Try
                If CnxStr <> "" Then Cnx.ConnectionString = CnxStr
                Cnx.Open()
                Conecta = True
            Catch ex As OleDbException
                AccEx = ex
                Conecta = False
            End Try
        Else
            Conecta = IIf(Cnx.State = ConnectionState.Open, True, False)
        End If
    End Function

    Public Function Fecha() As Boolean
        ' ConnectionState.Closed is 0, so any other state is closed here; a connection that is
        ' already closed counts as success.
        If Cnx.State <> 0 Then
            Try
                Cnx.Close()
                Fecha = True
            Catch ex As OleDbException
                AccEx = ex
                Fecha = False
            End Try
        Else
            Fecha = True
        End If
    End Function

    Public Function SetCom(StrSql As String, Optional TipoCmd As CommandType = CommandType.Text) As Boolean
        Try
            ' The previous reader was opened with CloseConnection, so closing it also closes the
            ' connection, which Conecta below reopens.
            If Not QueryRes.rdAcc Is Nothing Then
                QueryRes.rdAcc.Close()
            End If
            ' Erro hands back and clears the stored failure; the Catch below stores it again so
            ' the caller can still read it.
            If Not Conecta() Then Throw Erro

            ' A fresh command each time drops earlier parameters, so AddPar calls must come after
            ' SetCom.
            Cmd = New OleDbCommand

            With Cmd
                .Connection = Cnx
                .CommandType = TipoCmd
                .CommandText = StrSql
            End With
            Return True
        Catch ex As OleDbException
            AccEx = ex
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For text commands OleDb binds parameters by position, so add them in the order their
    ''' placeholders appear in the SQL.
    ''' </summary>
    Public Sub AddPar(nomePar As String, valor As Object)
        Cmd.Parameters.AddWithValue("@" & nomePar, valor)
    End Sub

    ''' <summary>
    ''' dp works as an error flag: it is cleared on entry and set only when an OleDbException is
    ''' caught; other exception types reach the caller.
    ''' </summary>
    Public Sub ReQueryAcc(Retorno As Tp_Retorno)
        Try
            With QueryRes
                .dp = False
                Select Case Retorno
                    Case Tp_Retorno.DataReader
                        If Not .rdAcc Is Nothing Then
                            If Not .rdAcc.IsClosed Then .rdAcc.Close()
                        End If
                        If Not Conecta() Then Throw AccEx
                        ' CloseConnection keeps the connection open for the reader and closes it
                        ' when the reader closes, which is why Fecha is skipped for this kind.
                        .rdAcc = Cmd.ExecuteReader(CommandBehavior.CloseConnection)
                    Case Tp_Retorno.Scalar
                        .sc = Cmd.ExecuteScalar
                    Case Tp_Retorno.NonQuery
                        .nl = Cmd.ExecuteNonQuery
                    Case Tp_Retorno.DataSet
                        Dim Adaptador As New OleDbDataAdapter(Cmd)
                        ' A new DataSet replaces the previous one, so rows from earlier queries
                        ' don't pile up.
                        QueryRes.ds = New DataSet
                        Adaptador.Fill(QueryRes.ds)
                End Select
                If Retorno <> Tp_Retorno.DataReader Then Fecha()
            End With
        Catch ex As OleDbException

            ' Closes both the reader and the connection before recording the failure, which leaves
            ' the object ready for the next SetCom.
            If Not QueryRes.rdAcc Is Nothing Then
                If Not QueryRes.rdAcc.IsClosed Then QueryRes.rdAcc.Close()
            End If
            Fecha()
            AccEx = ex
            QueryRes.dp = True
        End Try
    End Sub


End Class
