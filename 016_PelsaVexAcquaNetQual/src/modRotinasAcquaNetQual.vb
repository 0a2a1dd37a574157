Partial Public Module modRotinasAcquaNetQual

    '-------------------------------------------------------------------------------
    'variável para memorizar mensagens da linguagem atual
    Private TxtIdioma() As String

    '-------------------------------------------------------------------------------
End Module
