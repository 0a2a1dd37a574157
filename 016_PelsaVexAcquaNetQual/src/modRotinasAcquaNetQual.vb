Partial Public Module modRotinasAcquaNetQual

    '-------------------------------------------------------------------------------
    'variável para memorizar mensagens da linguagem atual
    Private TxtIdioma() As String

    '-------------------------------------------------------------------------------
    'matrizes da hierarquia dos links (AcqHierarquia): M1 ligações lidas (link, nó inicial,
    'nó final, já ordenado), M2 os links na ordem de cálculo
    Private M1(,) As Integer
    Private M2(,) As Integer

    '-------------------------------------------------------------------------------
End Module
