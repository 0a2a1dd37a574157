' Menu, toolbar and context-menu click handlers for the network editor, with Option Compare Text
' making every "=" on strings below case-insensitive, including the menu-text matches used to pick
' a model or language. The shared module state AcqModelo picks which model's forms and
' calculations each handler uses, and AcqMudouRede, when set by a dialog, disables the Results
' entries. Opening a network follows a fixed order: close any open one with AcqEncerra, build the
' working database, size the layers, load them, then drop layer 5 from the mini-map. Tracing
' handlers hand off to AcqAcertaMnuTracado, and ending a trace resets AcqFlagDesenha and the
' viewer mode.
Option Compare Text

Imports PelsaVex.AcquaNetCAR
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum
Imports PelsaVex.AcquaNetAloca
Imports OleDb
Imports PelsaVex.AcquaNetIrriga
Imports PelsaVex.AcquaNetQual
Imports LorlaRel.NDK


Partial Public Module modRotinasAcquanet

#Region "Objetos da tela"

#End Region

    'Módulo de rotinas gerais do sistema

#Region "Variáveis Globais"

    ' Flas para auxiliar no traçado de objetos


#End Region

    ''' <summary>
    ''' Starts comparison analysis on a fresh network built the same way as New, then shows
    ''' frmDefAnaComp. AcqTotAnaComp is zeroed before that dialog, so a count still at zero
    ''' afterwards ends the handler and no model form opens. Only the Aloca model gets a second
    ''' form; the other models show a message.
    ''' </summary>
    Private Sub tsmnuAcqAnaComp_Click(sender As Object, e As EventArgs) Handles tsmnuAcqAnaComp.Click
        If AcqAberto() = True Then
            AcqEncerra()
        End If
        ' AcqEncerra must run first so the working database is not still open by the previous
        ' network when AcqCriaBcoTrab rebuilds it.
        AcqCriaBcoTrab()
        ' Layer dimensions are set before the layers are loaded, matching the order in the New
        ' handler.
        AcqAcertaDimLayersAcquaNet(AcqTtkVWGis, AcqTtkVWGisMini, modVariaveisAcquaNet.AcqIsol)
        AcqCarregaLayAcquaNet(AcqTtkVWGis, AcqTtkVWGisMini, modVariaveisAcquaNet.AcqIsol)
        ' Every load in this module is followed by removing layer 5 from the mini-map, so the
        ' mini-map never keeps that layer after a reload here.
        AcqTtkVWGisMini.Delete(AcqNomeLayer(5))
        ' Only when running standalone is the mini-map view fitted to the main map's full extent.
        If modVariaveisAcquaNet.AcqIsol = True Then
            AcqTtkVWGisMini.VisibleExtent = TGIS_Utils.GisExtent(AcqTtkVWGis.Extent.XMin, AcqTtkVWGis.Extent.YMin, AcqTtkVWGis.Extent.XMax, AcqTtkVWGis.Extent.YMax)
        End If

        ' Save is disabled because the new working network has no file yet; the current-file
        ' caption takes language text 17.
        tsmnuAcqSalvar.Enabled = False
        tsbtnAcqSalvar.Enabled = False
        tsmnuAcqArqAtual.Text = TxtIdioma(17)
        'Chamar formulário que deve conter todas as comparações - sequencialmente -
        'apesar de que inicialmente só possibilitaremos 2 modelos
        AcqFlagDesenha = AcqFlag.NoTjn

        ' Reset before the dialog so a count left by an earlier run cannot let the handler
        ' continue.
        AcqTotAnaComp = 0

        Dim frmanacomp As New PelsaVex.AcquaNetComum.frmDefAnaComp
        frmanacomp.ShowDialog()

        Select Case AcqTotAnaComp
            Case Is = 0
                Exit Sub
            Case Else
                Select Case AcqModelo
                    Case AcqMod.Aloca
                        ' AcqTipoSimul 0 opens the SC comparison form; any other value opens the
                        ' PT form.
                        If AcqTkG.AcqTipoSimul = 0 Then

                            Dim frmdefAnaCompSC As New PelsaVex.AcquaNetAloca.frmDefAnaCompSC
                            frmdefAnaCompSC.ShowDialog()

                        Else

                            Dim frmdefAnaCompPT As New PelsaVex.AcquaNetAloca.frmDefAnaCompPT
                            frmdefAnaCompPT.ShowDialog()

                        End If
                    Case AcqMod.Irriga
                        MessageBox.Show("Análise/Comparação do modelo de irrigação em montagem !")
                    Case AcqMod.Qual
                        MessageBox.Show("Análise/Comparação do modelo de qualidade em montagem !")
                    Case AcqMod.CAR
                        MessageBox.Show("Análise/Comparação do modelo de curvas de aversão a risco em montagem !")
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' The main-menu and context-menu items both pass the main-menu item, so AcqAcertaMnuTracado
    ''' always sees the same item whichever was clicked.
    ''' </summary>
    Private Sub tsmnuAcqApagar_Click(sender As Object, e As EventArgs) Handles tsmnuAcqApagar_mnu.Click, tsmnuAcqApagar_cmnu.Click
        AcqAcertaMnuTracado(tsmnuAcqApagar_mnu)
    End Sub

    ''' <summary>
    ''' Runs the calculation for the current model. Aloca and Irriga choose by AcqAlgOti: 0 calls
    ''' AcqCalculaOOKAlgVbNET, any other value calls AcqCalculaPCX. The success message appears only
    ''' on True, but Results is enabled after any run. Ener reaches Case Else and nothing happens.
    ''' </summary>
    Private Sub tsmnuAcqCalcAlgVbNET_Click(sender As Object, e As EventArgs) Handles tsmnuAcqCalcAlgVbNET.Click, tsbtnAcqCalc.Click
        Select Case AcqModelo
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Aloca, PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Irriga
                If AcqTkG.AcqAlgOti = 0 Then
                    If AcqCalculaOOKAlgVbNET(AcqTtkVWGis, AcqTtkVWGisMini, modVariaveisAcquaNet.AcqIsol, False) = True Then MessageBox.Show(TxtIdioma(14), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    tsmnuAcqResul.Enabled = True
                    tsbtnAcqResul.Enabled = True
                Else
                    If AcqCalculaPCX(AcqTtkVWGis, AcqTtkVWGisMini, modVariaveisAcquaNet.AcqIsol) = True Then MessageBox.Show(TxtIdioma(14), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    tsmnuAcqResul.Enabled = True
                    tsbtnAcqResul.Enabled = True
                End If
            Case AcqMod.Qual
                If AcqCalculaQual(AcqTtkVWGis, AcqTtkVWGisMini, modVariaveisAcquaNet.AcqIsol) = True Then MessageBox.Show(TxtIdioma(14), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                tsmnuAcqResul.Enabled = True
                tsbtnAcqResul.Enabled = True
            Case AcqMod.CAR
                If AcqCalculaCAR(AcqTtkVWGis, AcqTtkVWGisMini, modVariaveisAcquaNet.AcqIsol) = True Then MessageBox.Show(TxtIdioma(14), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                tsmnuAcqResul.Enabled = True
                tsbtnAcqResul.Enabled = True
            Case Else
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Aloca and CAR share the Aloca data form, and Qual has its own. If the dialog sets
    ''' AcqMudouRede, earlier results no longer match the network, so Results is disabled.
    ''' </summary>
    Private Sub tsmnuAcqDados_Click(sender As Object, e As EventArgs) Handles tsmnuAcqDados.Click, tsbtnAcqDados.Click
        Select Case AcqModelo
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Aloca, PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.CAR
                Dim frmdefdados As New PelsaVex.AcquaNetAloca.frmDefDados
                frmdefdados.ShowDialog()
                If AcqMudouRede = True Then
                    tsmnuAcqResul.Enabled = False
                    tsbtnAcqResul.Enabled = False
                End If
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Irriga
                MessageBox.Show("Dados globais do modelo de irrigação em montagem !")
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Qual
                Dim frmdefdados As New PelsaVex.AcquaNetQual.frmDefDados
                frmdefdados.ShowDialog()
                If AcqMudouRede = True Then
                    tsmnuAcqResul.Enabled = False
                    tsbtnAcqResul.Enabled = False
                End If
            Case Else
                Exit Sub
        End Select
    End Sub

    Private Sub tsmnuAcqDem_Click(sender As Object, e As EventArgs) Handles tsmnuAcqDem_mnu.Click, tsmnuAcqDem_cmnu.Click
        AcqAcertaMnuTracado(tsmnuAcqDem_mnu)
    End Sub

    ''' <summary>
    ''' Clears every mark: resets Marcado to 0 in the five _FEA tables, then removes and reloads the
    ''' layers so the map shows the unmarked state.
    ''' </summary>
    Private Sub tsmnuAcqDesmarca_Click(sender As Object, e As EventArgs) Handles tsmnuAcqDesmarca.Click
        ' Saved here and restored at the end, so any change to AcqMudouRede made during the update
        ' and reload is discarded and unmarking does not count as a network change.
        Dim AcqMudouRede_sav As Boolean = AcqMudouRede
        Dim AcqAcessoBD_cnx As New OleDbConnection
        Dim AcqAcessoBD_cmd As OleDbCommand
        AcqAcessoBD_cnx.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=" & "YOUR_DB_PASSWORD"
        AcqAcessoBD_cnx.Open()
        AcqAcessoBD_cmd = New OleDbCommand
        AcqAcessoBD_cmd.Connection = AcqAcessoBD_cnx
        Dim AcqAcessoBD_trn As OleDbTransaction
        ' All five UPDATEs run in one transaction and are committed only after each has run, so
        ' the tables are unmarked together.
        AcqAcessoBD_trn = AcqAcessoBD_cnx.BeginTransaction(IsolationLevel.ReadCommitted)
        AcqAcessoBD_cmd.Transaction = AcqAcessoBD_trn
        ' Tables 1 to 5 come from AcqNomeTabela, each with "_FEA" appended; for a table name X the
        ' statement is UPDATE X_FEA SET Marcado = 0.
        For AcqXPonAcertTrans As Integer = 1 To 5
            AcqAcessoBD_cmd.CommandText = "UPDATE " & AcqNomeTabela(AcqXPonAcertTrans) & "_FEA SET Marcado = 0"
            AcqAcessoBD_cmd.ExecuteNonQuery()
        Next
        AcqAcessoBD_trn.Commit()
        AcqAcessoBD_cmd.Dispose()
        AcqAcessoBD_cnx.Close()
        'Retirar Layers e visualização no Mini-Mapa
        For AcqPont As Integer = 1 To 5
            ' Errors are swallowed separately for each viewer, so a layer missing from the main
            ' map or the mini-map does not stop the removal of the rest.
            Try
                AcqTtkVWGis.Delete(AcqNomeLayer(AcqPont))
            Catch ex As Exception

            End Try
            Try
                AcqTtkVWGisMini.Delete(AcqNomeLayer(AcqPont))
            Catch ex As Exception

            End Try
        Next
        ' Reloading after the commit makes the layers show the cleared Marcado values.
        AcqCarregaLayAcquaNet(AcqTtkVWGis, AcqTtkVWGisMini, modVariaveisAcquaNet.AcqIsol)
        AcqTtkVWGisMini.Delete(AcqNomeLayer(5))
        If modVariaveisAcquaNet.AcqIsol = True Then
            AcqTtkVWGisMini.VisibleExtent = TGIS_Utils.GisExtent(AcqTtkVWGis.Extent.XMin, AcqTtkVWGis.Extent.YMin, AcqTtkVWGis.Extent.XMax, AcqTtkVWGis.Extent.YMax)
        End If
        AcqMudouRede = AcqMudouRede_sav
    End Sub

    ''' <summary>
    ''' Aloca and Irriga share the Aloca general-data form. Afterwards the CAR model menu is enabled
    ''' only when both AcqIntervalo and AcqTipoSimul are 0; for example, AcqIntervalo 1 with
    ''' AcqTipoSimul 0 disables it.
    ''' </summary>
    Private Sub tsmnuAcqDG_Click(sender As Object, e As EventArgs) Handles tsmnuAcqDG.Click, tsbtnAcqDG.Click
        Select Case AcqModelo
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Aloca, PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Irriga
                Dim frmdg As New PelsaVex.AcquaNetAloca.frmDG
                frmdg.ShowDialog()
                If AcqTkG.AcqIntervalo = 0 And AcqTkG.AcqTipoSimul = 0 Then
                    tsmnuAcqModCAR.Enabled = True
                Else
                    tsmnuAcqModCAR.Enabled = False
                End If
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Qual
                Dim frmdg As New PelsaVex.AcquaNetQual.frmDG
                frmdg.ShowDialog()
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.CAR
                Dim frmdg As New PelsaVex.AcquaNetCAR.frmDG
                frmdg.ShowDialog()
            Case Else

        End Select
        ' Checked for every model, including those that open no form, so a network changed earlier
        ' also disables Results here.
        If AcqMudouRede = True Then
            tsmnuAcqResul.Enabled = False
            tsbtnAcqResul.Enabled = False
        End If
    End Sub
    Private Sub tsmnuAcqEncerrar_Click(sender As Object, e As EventArgs) Handles tsmnuAcqEncerrar.Click
        ' Standalone, closing quits the whole application. Otherwise the network is closed and the
        ' toolstrip hidden, and the host program keeps running. The map's form is closed rather
        ' than Application.Exit called: under Mono, Application.Exit holds its lock on the open
        ' forms while their FormClosing runs, and the main form's End there then never returns.
        If modVariaveisAcquaNet.AcqIsol = True Then
            AcqTtkVWGis.FindForm().Close()
        Else
            AcqEncerra()
            modVariaveisAcquaNet.tsAcqAcquaNet.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Ends drawing by setting the drawing flag to -1 and returning the viewer to selection mode.
    ''' The status label is cleared only if it exists, since it may be Nothing.
    ''' </summary>
    Private Sub tsmnuAcqEncerraTracDad_Click(sender As Object, e As EventArgs) Handles tsmnuAcqEncerraTracDad_mnu.Click, tsmnuAcqEncerraTracDad_cmnu.Click
        AcqFlagDesenha = -1
        AcqTtkVWGis.Mode = TGIS_ViewerMode.Select
        If modVariaveisAcquaNet.AcqTssLblGIS IsNot Nothing Then modVariaveisAcquaNet.AcqTssLblGIS.Text = ""
    End Sub

    ''' <summary>
    ''' For Aloca and CAR the priority form opens only if table 2 or table 3 has at least one
    ''' feature. For example, 0 in AcqConta_lig and 3 in AcqConta_nos still opens it; 0 and 0 shows
    ''' language text 19 instead. Qual does nothing and Irriga shows a message.
    ''' </summary>
    Private Sub tsmnuAcqEsqPrior_Click(sender As Object, e As EventArgs) Handles tsbtnAcqEsqPrior.Click, tsmnuAcqEsqPrior.Click
        Select Case AcqModelo
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Aloca, PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.CAR
                Dim AcqAcessoBD_cnx As New OleDbConnection
                Dim AcqAcessoBD_cmd As OleDbCommand
                Dim AcqAcessoBD_dtr As OleDbDataReader
                Dim AcqConta_lig As Integer
                Dim AcqConta_nos As Integer
                AcqAcessoBD_cnx.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=" & "YOUR_DB_PASSWORD"
                AcqAcessoBD_cnx.Open()
                ' Counts rows in the _FEA tables for indexes 2 and 3 only. A reader with no row
                ' leaves that counter at its default of 0.
                For AcqXPont As Integer = 2 To 3
                    AcqAcessoBD_cmd = New OleDbCommand("SELECT COUNT (*) FROM " & AcqNomeTabela(AcqXPont) & "_FEA", AcqAcessoBD_cnx)
                    AcqAcessoBD_dtr = AcqAcessoBD_cmd.ExecuteReader
                    If AcqAcessoBD_dtr.Read = True Then
                        Select Case AcqXPont
                            Case 2
                                AcqConta_lig = AcqAcessoBD_dtr(0)
                            Case 3
                                AcqConta_nos = AcqAcessoBD_dtr(0)
                        End Select
                    End If
                    AcqAcessoBD_dtr.Close()
                    AcqAcessoBD_dtr = Nothing
                    AcqAcessoBD_cmd.Dispose()
                Next
                AcqAcessoBD_cnx.Close()
                ' Both counts must be zero to block the form.
                If AcqConta_lig = 0 And AcqConta_nos = 0 Then
                    MessageBox.Show(TxtIdioma(19), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                Dim frmespr As New PelsaVex.AcquaNetAloca.frmEsqPrior
                frmespr.ShowDialog()
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Irriga
                MessageBox.Show("Ordem de prioridades do modelo de irrigação em montagem !")
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Qual
            Case Else
                Exit Sub
        End Select
    End Sub

    ''' <summary>
    ''' Finds the clicked language by matching its text against each language item. If no item
    ''' matches, AcqQualIdioma keeps its previous value, and that value is still saved.
    ''' </summary>
    Private Sub tsmnuAcqIdioma_Click(sender As Object, e As EventArgs) Handles tsmnuAcqIdiomaPrt.Click, tsmnuAcqIdiomaEng.Click, tsmnuAcqIdiomaEsp.Click
        Dim sender_txt As String = CType(sender, ToolStripMenuItem).Text
        'Nomes dos idiomas, devem ser mudados se os arquivos de tradução mudar
        If sender_txt = tsmnuAcqIdiomaPrt.Text Then
            AcqQualIdioma = AcqIdioma.Portugues
        ElseIf sender_txt = tsmnuAcqIdiomaEng.Text Then
            AcqQualIdioma = AcqIdioma.Ingles
        ElseIf sender_txt = tsmnuAcqIdiomaEsp.Text Then
            AcqQualIdioma = AcqIdioma.Espanhol
        End If
        ' The choice is stored in user settings and saved, then the screen texts are rebuilt and
        ' the language menu checks are updated.
        My.MySettings.Default.Idioma = AcqQualIdioma
        My.MySettings.Default.Save()
        AcqMontaIdioma(False)
        AcqAcertaMnuIdioma()
    End Sub

    Private Sub tsmnuAcqLnk_Click(sender As Object, e As EventArgs) Handles tsmnuAcqLnk_mnu.Click, tsmnuAcqLnk_cmnu.Click
        AcqAcertaMnuTracado(tsmnuAcqLnk_mnu)
    End Sub

    ''' <summary>
    ''' Unlike the other tracing handlers, river tracing first resets AjustaRio_seq to 1 before
    ''' entering the tracing mode.
    ''' </summary>
    Private Sub tsmnuAcqRio_Click(sender As Object, e As EventArgs) Handles tsmnuAcqRio_mnu.Click, tsmnuAcqRio_cmnu.Click
        AjustaRio_seq = 1
        AcqAcertaMnuTracado(tsmnuAcqRio_mnu)
    End Sub

    Private Sub tsmnuAcqMarcar_Click(sender As Object, e As EventArgs) Handles tsmnuAcqMarcar_mnu.Click, tsmnuAcqMarcar_cmnu.Click
        AcqAcertaMnuTracado(tsmnuAcqMarcar_mnu)
    End Sub

    ''' <summary>
    ''' Picks the model by matching the clicked item's text, sets AcqModelo and the dropdown icon,
    ''' then shows or hides the entries each model supports.
    ''' </summary>
    Private Sub tsmnuAcqMod_Click(sender As Object, e As EventArgs) Handles tsmnuAcqModAloca.Click, tsmnuAcqModCAR.Click, tsmnuAcqModEner.Click, tsmnuAcqModIrriga.Click, tsmnuAcqModQual.Click
        Dim sender_tsmi As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim sender_txt As String = sender_tsmi.Text
        ' The If chain stops at the first match, so if two items had the same text the earlier
        ' model in the chain would be chosen.
        If sender_txt = tsmnuAcqModAloca.Text Then
            AcqModelo = AcqMod.Aloca
            tsddbtnAcqMod.Image = My.Resources.Imagens.ModAloca
        ElseIf sender_txt = tsmnuAcqModCAR.Text Then
            AcqModelo = AcqMod.CAR
            tsddbtnAcqMod.Image = My.Resources.Imagens.ModCAR
        ElseIf sender_txt = tsmnuAcqModEner.Text Then
            AcqModelo = AcqMod.Ener
            tsddbtnAcqMod.Image = My.Resources.Imagens.ModEner
        ElseIf sender_txt = tsmnuAcqModIrriga.Text Then
            AcqModelo = AcqMod.Irriga
            tsddbtnAcqMod.Image = My.Resources.Imagens.ModIrriga
        ElseIf sender_txt = tsmnuAcqModQual.Text Then
            AcqModelo = AcqMod.Qual
            tsddbtnAcqMod.Image = My.Resources.Imagens.ModQual
        End If
        ' The Rsl items are visible only for Irriga. Ener matches no case in this or the following
        ' Selects, so under Ener every one of these items keeps its previous visibility.
        Select Case AcqModelo
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Aloca, PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Qual, PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.CAR
                tsmnuAcqRsl_mnu.Visible = False
                tsmnuAcqRsl_cmnu.Visible = False
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Irriga
                tsmnuAcqRsl_mnu.Visible = True
                tsmnuAcqRsl_cmnu.Visible = True
        End Select
        ' The priority scheme is hidden only for Qual.
        Select Case AcqModelo
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Aloca, PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Irriga, PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.CAR
                tsmnuAcqEsqPrior.Visible = True
                tsbtnAcqEsqPrior.Visible = True
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Qual
                tsmnuAcqEsqPrior.Visible = False
                tsbtnAcqEsqPrior.Visible = False
        End Select
        ' Comparison analysis is offered only for Aloca.
        Select Case AcqModelo
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Aloca
                tsmnuAcqAnaComp.Visible = True
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Irriga, PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Qual, PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.CAR
                tsmnuAcqAnaComp.Visible = False
        End Select
        ' Global data is hidden only for Irriga.
        Select Case AcqModelo
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Aloca, PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Qual, PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.CAR
                tsmnuAcqDados.Visible = True
                tsbtnAcqDados.Visible = True
            Case PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum.AcqMod.Irriga
                tsmnuAcqDados.Visible = False
                tsbtnAcqDados.Visible = False
        End Select
        tsddbtnAcqMod.ToolTipText = sender_tsmi.Text
        ' Results availability comes from the stored results flag in the working database, read
        ' through AcqLeTabTkGeraisResul, and the toolbar button mirrors the menu item.
        tsmnuAcqResul.Enabled = AcqLeTabTkGeraisResul(AcqDirInst, "AcqBcoTrab.mdb")
        tsbtnAcqResul.Enabled = tsmnuAcqResul.Enabled
    End Sub

    Private Sub tsmnuAcqMover_Click(sender As Object, e As EventArgs) Handles tsmnuAcqMover_mnu.Click, tsmnuAcqMover_cmnu.Click
        AcqAcertaMnuTracado(tsmnuAcqMover_mnu)
    End Sub

    Private Sub tsmnuAcqNo_Click(sender As Object, e As EventArgs) Handles tsmnuAcqNo_mnu.Click, tsmnuAcqNo_cmnu.Click
        AcqAcertaMnuTracado(tsmnuAcqNo_mnu)
    End Sub

    ''' <summary>
    ''' Context-menu shortcuts that only switch the main viewer's interaction mode.
    ''' </summary>
    Private Sub cmnuAcqZoomArea_Click(sender As Object, e As EventArgs) Handles cmnuAcqZoomArea.Click
        AcqTtkVWGis.Mode = TGIS_ViewerMode.Zoom
    End Sub
    Private Sub cmnuAcqPan_Click(sender As Object, e As EventArgs) Handles cmnuAcqPan.Click
        AcqTtkVWGis.Mode = TGIS_ViewerMode.Drag
    End Sub

    ''' <summary>
    ''' Creates a new empty network. Screen texts are rebuilt first, any open network is closed,
    ''' then the setup runs inside a Try. A failure shows language text 0 with the handler name and
    ''' the exception message, and leaves the network as far as setup got.
    ''' </summary>
    Private Sub tsmnuAcqNovo_Click(sender As Object, e As EventArgs) Handles tsmnuAcqNovo.Click, tsbtnAcqNovo.Click
        AcqMontaIdioma(False)
        If AcqAberto() = True Then
            AcqEncerra()
        End If
        Try
            'criar BD de trabalho
            AcqCriaBcoTrab()
            'definir dimensão dos layers
            AcqAcertaDimLayersAcquaNet(AcqTtkVWGis, AcqTtkVWGisMini, modVariaveisAcquaNet.AcqIsol)
            AcqCarregaLayAcquaNet(AcqTtkVWGis, AcqTtkVWGisMini, modVariaveisAcquaNet.AcqIsol)
            AcqTtkVWGisMini.Delete(AcqNomeLayer(5))
            If modVariaveisAcquaNet.AcqIsol = True Then
                AcqTtkVWGisMini.VisibleExtent = TGIS_Utils.GisExtent(AcqTtkVWGis.Extent.XMin, AcqTtkVWGis.Extent.YMin, AcqTtkVWGis.Extent.XMax, AcqTtkVWGis.Extent.YMax)
            End If
            tsmnuAcqSalvar.Enabled = False
            tsbtnAcqSalvar.Enabled = False
            tsmnuAcqArqAtual.Text = TxtIdioma(17)
            AcqFlagDesenha = AcqFlag.NoTjn
            'Remove incluiexclui para todos os temas
            For AcqXTema As Integer = 1 To 5
                ' Passes False for layers 1 to 5, removing each one's include/exclude state on the
                ' mini-map.
                AcqIncluiExcluiMiniMapa(AcqTtkVWGis, AcqTtkVWGisMini, AcqNomeLayer(AcqXTema), False)
            Next
        Catch ex As Exception
            MessageBox.Show(TxtIdioma(0) & " tsmnuAcqNovo_Click." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Same handoff as the other tracing handlers, passing the main-menu item.
    ''' </summary>
    Private Sub tsmnuAcqRes_Click(sender As Object, e As EventArgs) Handles tsmnuAcqRes_mnu.Click, tsmnuAcqRes_cmnu.Click
        AcqAcertaMnuTracado(tsmnuAcqRes_mnu)
    End Sub

End Module
