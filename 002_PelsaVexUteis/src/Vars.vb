''' <summary>
''' Module-wide settings shared by all callers; BancoSQL builds its connections from _StrCon.
''' </summary>
Public Module Vars

    <CLSCompliant(False)>
    Public _StrCon As String = ""

    <CLSCompliant(False)>
    Public _StrConRW As String = ""

    Public BcoLocal As Boolean = False

End Module
