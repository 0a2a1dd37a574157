' Orders Column values by NameVar through String.Compare, which is case- and culture-sensitive, so
' a sort with this IComparer arranges columns by name.
Option Strict On
Option Explicit On

Imports PelsaVex.AcquaNetComum.Variaveis

Public Class ColumnComp
    Implements IComparer
    Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
        Dim colX As Variaveis.Column = CType(x, Variaveis.Column)
        Dim colY As Variaveis.Column = CType(y, Variaveis.Column)
        Dim result As Integer = String.Compare(colX.NameVar, colY.NameVar)
        ' The raw comparison result is reduced to exactly -1, 0 or 1.
        If result < 0 Then
            Return -1
        ElseIf result > 0 Then
            Return 1
        Else
            Return 0
        End If
    End Function
End Class
