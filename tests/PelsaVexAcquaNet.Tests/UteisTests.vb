Imports PelsaVex.Uteis
Imports Xunit

Public Class UteisTests

    <Fact>
    Public Sub Criptografia_DecriptaDevolveOTextoEncriptado()
        ' Besides the round trip, the test treats the literal "Erro" as a failed encryption and
        ' also requires the output to differ from the plain text.
        Dim cifrado = Criptografia.Encripta("AcqChave", "rede de teste")
        Assert.NotEqual("Erro", cifrado)
        Assert.NotEqual("rede de teste", cifrado)
        Assert.Equal("rede de teste", Criptografia.Decripta("AcqChave", cifrado))
    End Sub

    <Fact>
    Public Sub Criptografia_SenhaSemOitoLetrasTambemEncripta()
        ' A five-character key must also round-trip, not only an eight-character one like
        ' "AcqChave".
        Dim cifrado = Criptografia.Encripta("senha", "rede de teste")
        Assert.NotEqual("Erro", cifrado)
        Assert.Equal("rede de teste", Criptografia.Decripta("senha", cifrado))
    End Sub

    <Fact>
    Public Sub Validacao_ValidarTxt_RecusaVazioENuloEDemasiadoLongo()
        ' With bounds 1 and 5, empty and Nothing fail, and six characters fail even when the last
        ' argument is True.
        Assert.False(Validacao.ValidarTxt("", 1, 5, False))
        Assert.False(Validacao.ValidarTxt(Nothing, 1, 5, False))
        Assert.False(Validacao.ValidarTxt("abcdef", 1, 5, True))
        Assert.True(Validacao.ValidarTxt("abcde", 1, 5, False))
    End Sub

End Class
