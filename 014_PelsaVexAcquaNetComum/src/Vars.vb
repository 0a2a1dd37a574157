''' <summary>
''' Project-wide globals: a shared BancoAccess reference and a connection string.
''' </summary>
Module Vars
    Public Bco As BancoAccess
    Public StrCon As String = ""
End Module
