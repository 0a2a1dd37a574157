' Wires menu and toolbar events to project actions, and holds the globals they share in a second
' module. The result and verification handlers branch on the shared state AcqModelo,
' AcqTkG.AcqTipoSimul and AcqTkG.AcqAlgOti. The save handlers refresh the current-file caption
' from AcqDirPrj and AcqNomePrj, and the symbols handler reapplies parameters to named vector
' layers of AcqTtkVWGis. The Traçado split button replays whichever submenu handler has the same
' text as its tooltip. Option Compare Text makes the layer-name and tooltip comparisons
' case-insensitive.
Option Compare Text
Imports LorlaRel.NDK
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.AcquaNetAloca
Imports PelsaVex.AcquaNetQual
Imports PelsaVex.AcquaNetIrriga
Imports PelsaVex.AcquaNetCAR
Partial Public Module modRotinasAcquanet
#Region "Declaração de variáveis"
#End Region
#Region "Sub-rotinas"
  ''' <summary>
  ''' Shared by the menu item and the toolbar button. AcqTipoSimul of 0 opens the SC form and any
  ''' other value the PT one; each model has its own frmDefResulSC, so the namespace is written out
  ''' in full.
  ''' </summary>
  Private Sub tsmnuAcqResul_Click(sender As Object, e As EventArgs) Handles tsmnuAcqResul.Click, tsbtnAcqResul.Click
    Select Case AcqModelo
      Case AcqMod.ALOCA
        If AcqTkG.AcqTipoSimul = 0 Then 'Simulação SC
          Dim AcqFrmDefResulSC As New PelsaVex.AcquaNetAloca.frmDefResulSC
          AcqFrmDefResulSC.ShowDialog()
        Else 'Simulação PT
          Dim AcqFrmDefResulPT As New PelsaVex.AcquaNetAloca.frmDefResulPT
          AcqFrmDefResulPT.ShowDialog()
        End If
      ' AQUALIBRIUM falls through with no dialog and no message.
      Case AcqMod.AQUALIBRIUM
      Case AcqMod.IRRIGA
        If AcqTkG.AcqTipoSimul = 0 Then 'Simulação SC
          Dim AcqFrmDefResulSC As New PelsaVex.AcquaNetIrriga.frmDefResulSC
          AcqFrmDefResulSC.ShowDialog()
        Else 'Simulação PT
          MessageBox.Show("Resultados do planejamento tático em montagem !")
        End If
      Case AcqMod.QUALIDADE
        If AcqTkG.AcqTipoSimul = 0 Then 'Simulação SC
          Dim AcqFrmDefResulSC As New PelsaVex.AcquaNetQual.frmDefResulSC
          AcqFrmDefResulSC.ShowDialog()
        Else 'Simulação PT
          MessageBox.Show("Resultados do planejamento tático em montagem !")
        End If
      Case AcqMod.CAR
        ' CAR opens its form whatever AcqTipoSimul holds.
        Dim AcqFrmResul As New PelsaVex.AcquaNetCAR.frmResul
        AcqFrmResul.ShowDialog()
    End Select
  End Sub
  Private Sub tsmnuAcqResumRedeAcquaNet_Click(sender As Object, e As EventArgs) Handles tsmnuAcqResumRedeAcquaNet.Click
    Dim AcqFrmResumRede As New frmResumRede
    AcqFrmResumRede.ShowDialog()
  End Sub
  Private Sub tsmnuAcqRsl_Click(sender As Object, e As EventArgs) Handles tsmnuAcqRsl_mnu.Click, tsmnuAcqRsl_cmnu.Click
    ' Both the menu item and the context-menu item pass tsmnuAcqRsl_mnu, so the call gets the same
    ' argument whichever one was clicked.
    AcqAcertaMnuTracado(tsmnuAcqRsl_mnu)
  End Sub
  Private Sub tsmnuAcqSalvar_Click(sender As Object, e As EventArgs) Handles tsmnuAcqSalvar.Click, tsbtnAcqSalvar.Click
    AcqRedeAcquaNetSalva()
    ' Directory and project name are joined with nothing between them, after the text from
    ' TxtIdioma(17).
    tsmnuAcqArqAtual.Text = TxtIdioma(17) & " " & AcqDirPrj & AcqNomePrj
  End Sub
  Private Sub tsmnuAcqSalvarComo_Click(sender As Object, e As EventArgs) Handles tsmnuAcqSalvarComo.Click
    AcqRedeAcquaNetSalvaComo()
    ' The Save item and button are enabled here only when AcqMudouRede is False once Save As
    ' returns.
    If Not AcqMudouRede Then
      tsmnuAcqSalvar.Enabled = True
      tsbtnAcqSalvar.Enabled = True
    End If
    tsmnuAcqArqAtual.Text = TxtIdioma(17) & " " & AcqDirPrj & AcqNomePrj
  End Sub
  Private Sub tsmnuAcqSimbolos_Click(sender As Object, e As EventArgs) Handles tsmnuAcqSimbolos.Click
    Dim AcqFrmSimbolos As New frmSimbolos
    ' Layers are adjusted only when the symbols dialog closes with OK.
    If AcqFrmSimbolos.ShowDialog = DialogResult.OK Then
      For Nl As Integer = 0 To AcqTtkVWGis.Items.Count - 1
        ' Image-attribute layers are skipped, so only the others are converted to
        ' TGIS_LayerVector.
        If AcqTtkVWGis.Items.Items(Nl).SubType <> TGIS_LayerSubType.LayerImageAttribute Then
          Dim TkLayerPonto As TGIS_LayerVector = AcqTtkVWGis.Items.Items(Nl)
          ' Names are compared against AcqNomeLayer entries 1 to 5, case-insensitively; Or
          ' evaluates all five comparisons even after a match.
          If TkLayerPonto.Name = AcqNomeLayer(1) Or TkLayerPonto.Name = AcqNomeLayer(2) Or TkLayerPonto.Name = AcqNomeLayer(3) Or TkLayerPonto.Name = AcqNomeLayer(4) Or
             TkLayerPonto.Name = AcqNomeLayer(5) Then '1=Nos; 2=Válvulas; 3-Bombas; 4-Reservatórios; 5-Setores
            ' The conversion happens at run time, so a layer carrying one of those names must be a
            ' TGIS_LayerSqlAdo.
            Dim TkLayerAdo As TGIS_LayerSqlAdo = TkLayerPonto
            AcqAjustaParametros(TkLayerAdo)
          End If
        End If
      Next
      ' One viewer refresh after every matching layer has been adjusted.
      AcqTtkVWGis.Update()
    End If
  End Sub
  Private Sub tsmnuAcqSobre_Click(sender As Object, e As EventArgs) Handles tsmnuAcqSobre.Click
    Dim AcqFrmSobre As New frmSobre
    AcqFrmSobre.ShowDialog()
  End Sub
  Private Sub tsmnuAcqVerificaAlgoritmo_Click(sender As Object, e As EventArgs) Handles tsmnuAcqVerificaAlgoritmo.Click
    Select Case AcqModelo
      Case AcqMod.ALOCA, AcqMod.IRRIGA
        ' Only ALOCA and IRRIGA with AcqAlgOti 0 are checked; any other model or value does
        ' nothing.
        If AcqTkG.AcqAlgOti = 0 Then
          ' The result menu item and button are enabled only when AcqCalculaOOK returns True,
          ' after the TxtIdioma(14) message.
          If AcqCalculaOOK(AcqTtkVWGis, AcqTtkVWGisMini, AcqIsol, True) Then
            MessageBox.Show(TxtIdioma(14), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            tsmnuAcqResul.Enabled = True
            tsbtnAcqResul.Enabled = True
          End If
        End If
    End Select
  End Sub
#End Region
#Region "Botões da barra de ferramentas"
'Rotina pra trabalhar com os botões do submenu Traçado
  Private Sub tsspbtnAcqTrac_ButtonClick(sender As Object, e As EventArgs) Handles tsspbtnAcqTrac.ButtonClick
    ' The tooltip is compared with each submenu's text in order, and the first match runs that
    ' handler with the original sender and args; for example, a tooltip equal to
    ' tsmnuAcqLnk_mnu.Text calls tsmnuAcqLnk_Click. No match does nothing.
    Select Case tsspbtnAcqTrac.ToolTipText
      Case tsmnuAcqNo_mnu.Text
        tsmnuAcqNo_Click(sender, e)
      Case tsmnuAcqRes_mnu.Text
        tsmnuAcqRes_Click(sender, e)
      Case tsmnuAcqDem_mnu.Text
        tsmnuAcqDem_Click(sender, e)
      Case tsmnuAcqRsl_mnu.Text
        tsmnuAcqRsl_Click(sender, e)
      Case tsmnuAcqLnk_mnu.Text
        tsmnuAcqLnk_Click(sender, e)
      Case tsmnuAcqRio_mnu.Text
        tsmnuAcqRio_Click(sender, e)
      Case tsmnuAcqApagar_mnu.Text
        tsmnuAcqApagar_Click(sender, e)
      Case tsmnuAcqMover_mnu.Text
        tsmnuAcqMover_Click(sender, e)
      Case tsmnuAcqMarcar_mnu.Text
        tsmnuAcqMarcar_Click(sender, e)
    End Select
  End Sub
#End Region
End Module
'Variáveis para o modRotinasAcquaNet
Public Module modVariaveisAcquaNet
#Region "Declaração de variáveis"
  Public AcqIsol As Boolean
  Public AcqTracandoLink As Boolean
  Public Const AcqStrKey As String = "SOFTWARE\PELSAVEX\AcquaNet.NET" 'Chave para acesso ao regedit
  ''' <summary>
  ''' On 64-bit Windows, a 32-bit process's keys under SOFTWARE are redirected to the Wow6432Node
  ''' path, hence a second key.
  ''' </summary>
  Public Const AcqStrKey64 As String = "SOFTWARE\Wow6432Node\PELSAVEX\AcquaNet.NET" 'Chave para acesso ao regedit
  Public AcqShpLnk As TGIS_ShapeArc 'Shape temporário para traçar o link

  'Formulários
  Public tsAcqAcquaNet As New ToolStrip
  Public tsddbtnAcqMod As New ToolStripDropDownButton

  'Submenus - novo padrão
  Public tsmnuAcqAcquaNet As New ToolStripMenuItem
  Public tsmnuAcqArquivo As New ToolStripMenuItem
  Public tsmnuAcqFerramentas As New ToolStripMenuItem
  Public tsmnuAcqIdioma As New ToolStripMenuItem
  Public tsmnuAcqOpcoes As New ToolStripMenuItem
  Public tsmnuAcqAjuda As New ToolStripMenuItem
  Public tsmnuAcqArqAtual As New ToolStripMenuItem

  'Barras de menu
  Public tssepAcqSep01 As New ToolStripSeparator
  Public tssepAcqSep02 As New ToolStripSeparator
  Public tssepAcqSep03 As New ToolStripSeparator
  Public tssepAcqSep04 As New ToolStripSeparator
  Public tssepAcqSep05 As New ToolStripSeparator
  Public tssepAcqSep06 As New ToolStripSeparator
  Public tssepAcqSep07 As New ToolStripSeparator
  Public tssepAcqSep08 As New ToolStripSeparator
  Public tssepAcqSep09 As New ToolStripSeparator
  Public tssepAcqSep10 As New ToolStripSeparator
  Public tssepAcqSep11 As New ToolStripSeparator
  Public tssepAcqSep12 As New ToolStripSeparator
  Public tssepAcqSep13 As New ToolStripSeparator

  'Objetos das imagens
  Public AcqTtkVWGisMini As New TGIS_ViewerWnd
  Public AcqTtkCLLeg As New TGIS_ControlLegend
  Public AcqTtkCSEsc As New TGIS_ControlScale
  Public AcqTssLblGIS As New ToolStripStatusLabel

  ''' <summary>
  ''' tsmnuAcqRsl_cmnu, handled above, is one of the context-menu items whose click reuses the
  ''' main-menu handler.
  ''' </summary>
  Public cmnuAcqTrac As New ContextMenuStrip
#End Region
End Module
