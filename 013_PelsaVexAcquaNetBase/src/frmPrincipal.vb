' Declares part of a Windows Forms form class marked as designer-generated, adding two private
' instance fields, an array of strings and an AcqFuncoesGis reference, that any member of the
' class, in any of its partial declarations, can read or set.
Imports System.Data.SqlClient

Imports PelsaVex.AcquaNetBase.clConexao
Imports PelsaVex.Uteis
Imports PelsaVex.Uteis.UtilsSystem
Imports PelsaVex.Uteis.UtilsSystem.ArquivosVB
Imports PelsaVex.AcquaNetComum.clGerais
Imports PelsaVex.AcquaNet
Imports LorlaRel.NDK

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

#Region "Variaveis"

    '**********************************************************************************************************************************************
    'Internas
    '**********************************************************************************************************************************************

    Dim TxtIdioma() As String

    ''' <summary>
    ''' Declared without New, so it stays Nothing until assigned, and using it earlier raises a
    ''' NullReferenceException.
    ''' </summary>
    Dim FuncGis As AcqFuncoesGis

    '- - - - - - - - - - - - - - - - - - - - -
#End Region

End Class
