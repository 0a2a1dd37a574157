''' <summary>
''' Realiza validações de diversos tipos
''' </summary>
Public Class Validacao


    ''' <summary>
    ''' Verifica o texto é valido verificando o tamanbho mímimo e máximo
    ''' </summary>
    ''' <param name="Texto">Texto a ser validado</param>
    ''' <param name="TamanhoMinimo">Tamanho Mínimo permitido</param>
    ''' <param name="TamanhoMaximo">Tamanho Máximo permitido</param>
    ''' <param name="PodeNulo">Permite valor nulo?</param>
    Public Shared Function ValidarTxt(ByVal Texto As String, ByVal TamanhoMinimo As Integer, ByVal TamanhoMaximo As Integer, ByVal PodeNulo As Boolean) As Boolean

        ' Null is decided by PodeNulo alone. Length limits apply only to non-null text and both
        ' bounds are inclusive: min 2, max 5 accepts "ab" and "abcde" but rejects "" and "abcdef".
        If PodeNulo = True AndAlso Texto Is Nothing Then 'pode passar null?
            Return True
        ElseIf PodeNulo = False AndAlso Texto Is Nothing Then 'não pode passar null 
            Return False
        ElseIf Texto IsNot Nothing AndAlso Texto.Length >= TamanhoMinimo AndAlso Texto.Length <= TamanhoMaximo Then 'tem tamanho válido
            Return True
        Else
            Return False
        End If


    End Function

End Class
