' Shared global state: a directory path, the current pointer mode (information by default), and
' toolbar and menu controls created once for other code to fill.
Imports System.Windows.Forms

Public Module modVariaveisAcquaNetBase

    Public AcqDirLay As String

    Public AcqTipoInfo As AcqPointer = AcqPointer.AcqInformacao

    Public tsAcqFerrGIS As New ToolStrip

    Public tsmnuAcqComp As New ToolStripMenuItem

    Public tsmnuAcqFerrGIS As New ToolStripMenuItem

    Public tsmnuAcqLaySelec_mnu As New ToolStripMenuItem

    Public tsmnuAcqProj As New ToolStripMenuItem

    Public tssepAcqSep01 As New ToolStripSeparator

    Public tssepAcqSep02 As New ToolStripSeparator

    ''' <summary>
    ''' Values start at 1, so zero matches no member.
    ''' </summary>
    Public Enum AcqPointer

        AcqSelecao = 1

        AcqInformacao = 2

    End Enum

End Module
