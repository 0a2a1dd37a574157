''' <summary>
''' Sets Bco and a Jet connection string for AcqBcoTrab.mdb; DirProj needs a trailing separator.
''' </summary>
Public Class ClasseInicia
    Public Shared Sub IniBco()
        Vars.Bco = New BancoAccess
        Vars.StrCon = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source= " & [Variaveis].DirProj & "AcqBcoTrab.mdb;Persist Security Info=True"
    End Sub
End Class
