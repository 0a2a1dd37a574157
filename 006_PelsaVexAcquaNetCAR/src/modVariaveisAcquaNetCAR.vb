''' <summary>
''' Shared state; the flow array is Nothing until assigned.
''' </summary>
Module modVariaveisAcquaNetCAR

    ''' <summary>
    ''' Const values compile into callers; rebuild them after changing.
    ''' </summary>
    Public Const AcqNumMaxTent As Integer = 100

    ''' <value>
    ''' Vaz√£o total para todas as zonas de vaz√£o nulas
    ''' </value>
    Public AcqVazNatCAR As Single()

End Module
