Imports System.IO
Imports OleDb
Imports PelsaVex.Uteis
Imports Xunit

''' <summary>002's BancoAcc on a copy of the empty network AcqBcoVazio.mdb that the build makes.</summary>
Public Class BancoAccTests
    Implements IDisposable

    Private ReadOnly Arquivo As String = Path.Combine(Path.GetTempPath(), "AcqBcoTeste" & Guid.NewGuid().ToString("N") & ".mdb")
    Private ReadOnly Banco As New BancoAcc()

    Public Sub New()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AcqBcoVazio.mdb"), Arquivo)
        Assert.True(Banco.Conecta("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & Arquivo & ";Jet OLEDB:Database Password=teste"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Banco.Fecha()
        File.Delete(Arquivo)
    End Sub

    Private Function Executa(sql As String, retorno As Tp_Retorno, ParamArray pares() As Object) As QueryResult
        Assert.True(Banco.SetCom(sql))
        For i As Integer = 0 To pares.Length - 1 Step 2
            Banco.AddPar(CStr(pares(i)), pares(i + 1))
        Next
        Banco.ReQueryAcc(retorno)
        Return Banco.Qr
    End Function

    <Fact>
    Public Sub GravaLeDeVoltaComTiposDoJetEApagaEmCascata()
        Assert.Equal(1, Executa("INSERT INTO AcqPto01 (NumPto) VALUES (@NumPto)", Tp_Retorno.NonQuery, "NumPto", 7).nl)
        Assert.Equal(1, Executa("INSERT INTO AcqVazNat (NumPto, Data, Valor) VALUES (@NumPto, @Data, @Valor)", Tp_Retorno.NonQuery,
                                "NumPto", 7, "Data", New Date(2000, 3, 1), "Valor", 12.5F).nl)

        Dim leitor = Executa("SELECT NumPto, Data, Valor FROM AcqVazNat WHERE Data >= #2/1/2000#", Tp_Retorno.DataReader).rdAcc
        Assert.True(leitor.Read())
        Assert.Equal(CShort(7), leitor.GetInt16(0))
        Assert.Equal(New Date(2000, 3, 1), leitor.GetDateTime(1))
        Assert.Equal(12.5F, leitor.GetFloat(2))
        Assert.False(leitor.Read())

        Executa("DELETE * FROM AcqPto01 WHERE NumPto = @NumPto", Tp_Retorno.NonQuery, "NumPto", 7)
        Assert.Equal(0, Executa("SELECT COUNT(*) FROM AcqVazNat", Tp_Retorno.Scalar).sc)
    End Sub

    <Fact>
    Public Sub DataSetTrazALinhaDeTkGeraisDaVersao114()
        Dim tabela = Executa("SELECT Versao, ComLabel FROM Tk_Gerais", Tp_Retorno.DataSet).ds.Tables(0)
        Assert.Equal(1, tabela.Rows.Count)
        Assert.Equal(1.14F, tabela.Rows(0)("Versao"))
        Assert.Equal(False, tabela.Rows(0)("ComLabel"))
    End Sub

    <Fact>
    Public Sub SegundoDataSetTrazSoAsSuasLinhas()
        Executa("SELECT Versao FROM Tk_Gerais", Tp_Retorno.DataSet)
        Dim tabela = Executa("SELECT NumPto FROM AcqPto01", Tp_Retorno.DataSet).ds.Tables(0)
        Assert.Equal(0, tabela.Rows.Count)
    End Sub

    <Fact>
    Public Sub SqlInvalidoDevolveOleDbException()
        Dim resultado = Executa("SELEC NumPto FROM AcqPto01", Tp_Retorno.NonQuery)
        Assert.True(resultado.dp)
        Dim erro As OleDbException = Banco.Erro
        Assert.NotNull(erro)
        Assert.Equal(-2147467259, erro.ErrorCode)
    End Sub

End Class
