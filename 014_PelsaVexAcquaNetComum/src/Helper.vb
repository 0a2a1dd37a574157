Namespace Global.PelsaVex.AcquaNet.Helper

    ''' <summary>A TimeSeries with a value per time step, in Series.</summary>
    Public Enum Type_TimeSeries
        Serie = 200
    End Enum

    Public Enum Type_Curve
        Tabela = 100
    End Enum

    ''' <summary>A time step of the run, keyed by the moment it ends.</summary>
    Public Class DateListItem
        Public Property TimeStepEnd As Date
    End Class

    ''' <summary>
    ''' Values of one element over the run: a constant, 12 monthly values, or a value per time step
    ''' in Series.
    ''' </summary>
    Public Class TimeSeries
        Public Property Type As Type_TimeSeries
        Public Property Values As Double()
        Public ReadOnly Property Series As New SortedDictionary(Of Date, Double)

        Public Sub New(Constante As Double)
            Values = {Constante}
        End Sub

        Public Sub New(Mensais As Double())
            Values = Mensais
        End Sub

        Public Sub New(Tipo As Type_TimeSeries)
            Type = Tipo
        End Sub
    End Class

    ''' <summary>A table of key-value points, such as a reservoir's level-area-volume curve.</summary>
    Public Class Curve
        Public Property Type As Type_Curve
        Public ReadOnly Property Tabular As New SortedDictionary(Of Double, Double)

        Public Sub New(Tipo As Type_Curve)
            Type = Tipo
        End Sub
    End Class

End Namespace
