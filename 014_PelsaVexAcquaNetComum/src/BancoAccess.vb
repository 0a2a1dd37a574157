''' <summary>
''' Declares a class with no members, the type of the Bco field in Vars.
''' </summary>
Public Class BancoAccess
End Class
