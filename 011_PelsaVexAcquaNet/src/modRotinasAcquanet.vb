' Holds module-wide state: a text array, one GIS viewer, and the toolbar buttons, menu items and
' split button of the user interface. Every field initialised with New is created when the module
' is first touched, before any form exists. Each control field is declared WithEvents, so methods
' of this module can bind to its events with Handles clauses. Reassigning such a field moves those
' bindings to the new instance.
#Region " Imports "

Imports System
Imports System.Reflection
Imports System.Threading.Thread
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Data.SqlClient


Imports LorlaRel.NDK
Imports LorlaRel.NDK.WinForms

Imports RDGE = PelsaVex.Arquivo.ModeloRelatorioDGE
Imports PelsaVex
Imports System.Timers

Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType


#End Region

Partial Public Module modRotinasAcquanet

    ''' <summary>
    ''' Stays Nothing until an array is assigned, so reading an element before then throws a
    ''' NullReferenceException. Its length is whatever the assigned array has.
    ''' </summary>
    Private TxtIdioma As String()

    ''' <summary>
    ''' Created during module initialisation, so every module member sees the same viewer instance
    ''' from the first access on. Assigning another instance to this field detaches the WithEvents
    ''' handlers from the old viewer.
    ''' </summary>
    Private WithEvents AcqTtkVWGis As New LorlaRel.NDK.TGIS_ViewerWnd
    ''' <summary>
    ''' The buttons get no text, image or owner here. They appear only after being added to a
    ''' ToolStrip's Items collection, and the code that adds them must also set their captions.
    ''' </summary>
    Private WithEvents tsbtnAcqAbrir As New ToolStripButton
    Private WithEvents tsbtnAcqCalc As New ToolStripButton
    Private WithEvents tsbtnAcqJson As New ToolStripButton
    Private WithEvents tsbtnAcqDados As New ToolStripButton
    Private WithEvents tsbtnAcqDG As New ToolStripButton
    Private WithEvents tsbtnAcqEsqPrior As New ToolStripButton
    Private WithEvents tsbtnAcqNovo As New ToolStripButton
    Private WithEvents tsbtnAcqResul As New ToolStripButton
    Private WithEvents tsbtnAcqSalvar As New ToolStripButton
    ''' <summary>
    ''' Menu items are likewise empty until configured and placed in a menu's item collection.
    ''' </summary>
    Private WithEvents tsmnuAcqAbrir As New ToolStripMenuItem
    Private WithEvents tsmnuAcqMerge As New ToolStripMenuItem
    Private WithEvents tsmnuAcqLote As New ToolStripMenuItem

    ''' <summary>
    ''' Comando que desenvolve a rotina de analise composta
    ''' </summary>
    Public WithEvents tsmnuAcqAnaComp As New ToolStripMenuItem
    ''' <summary>
    ''' Commands that have both a _cmnu and a _mnu field need two instances. A ToolStripItem belongs
    ''' to one ToolStrip at a time, and adding it to a second strip removes it from the first.
    ''' </summary>
    Private WithEvents tsmnuAcqApagar_cmnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqApagar_mnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqCalcAlgVbNET As New ToolStripMenuItem
    Private WithEvents tsmnuAcqDados As New ToolStripMenuItem
    Private WithEvents tsmnuAcqDem_cmnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqDem_mnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqDesmarca As New ToolStripMenuItem
    Private WithEvents tsmnuAcqDG As New ToolStripMenuItem

    ''' <summary>
    ''' Comando para encerrar AcquaNet
    ''' </summary>
    Public WithEvents tsmnuAcqEncerrar As New ToolStripMenuItem

    Private WithEvents tsmnuAcqEncerraTracDad_cmnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqEncerraTracDad_mnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqEsqPrior As New ToolStripMenuItem
    Private WithEvents tsmnuAcqIdiomaEng As New ToolStripMenuItem
    Private WithEvents tsmnuAcqIdiomaEsp As New ToolStripMenuItem
    Private WithEvents tsmnuAcqIdiomaPrt As New ToolStripMenuItem
    Private WithEvents tsmnuAcqLnk_cmnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqLnk_mnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqRio_cmnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqRio_mnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqMarcar_cmnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqMarcar_mnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqModAloca As New ToolStripMenuItem
    Private WithEvents tsmnuAcqModCAR As New ToolStripMenuItem
    Private WithEvents tsmnuAcqModEner As New ToolStripMenuItem
    Private WithEvents tsmnuAcqModIrriga As New ToolStripMenuItem
    Private WithEvents tsmnuAcqModQual As New ToolStripMenuItem
    Private WithEvents tsmnuAcqMover_cmnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqMover_mnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqNo_cmnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqNo_mnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqNovo As New ToolStripMenuItem
    Private WithEvents tsmnuAcqRes_cmnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqRes_mnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqResumRedeAcquaNet As New ToolStripMenuItem
    Private WithEvents tsmnuAcqResul As New ToolStripMenuItem
    Private WithEvents tsmnuAcqRsl_cmnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqRsl_mnu As New ToolStripMenuItem
    Private WithEvents tsmnuAcqSalvar As New ToolStripMenuItem
    Private WithEvents tsmnuAcqSalvarComo As New ToolStripMenuItem
    Private WithEvents tsmnuAcqSimbolos As New ToolStripMenuItem
    Private WithEvents tsmnuAcqSobre As New ToolStripMenuItem
    Private WithEvents tsmnuAcqVerificaAlgoritmo As New ToolStripMenuItem
    ''' <summary>
    ''' These two items start without text or owner like the others, and their click events reach
    ''' this module only through the WithEvents binding.
    ''' </summary>
    Private WithEvents cmnuAcqZoomArea As New ToolStripMenuItem
    Private WithEvents cmnuAcqPan As New ToolStripMenuItem
    ''' <summary>
    ''' A split button raises ButtonClick for its main area, while its arrow opens DropDownItems.
    ''' Clicking it therefore does not select any dropdown entry.
    ''' </summary>
    Private WithEvents tsspbtnAcqTrac As New ToolStripSplitButton

#Region " RIO "


    ''' <summary>
    ''' Variavel utilizada para indicar qual o segmento de rio a ser redesenhado
    ''' </summary>
    Private AjustaRio_seq As Byte

#End Region

End Module
