' Runs the network calculation for the AcquaNet model and keeps the working Access database behind
' it in step with the project file. AcqCalculaPCX reads the damping flags and time step, builds
' and solves a model through ClasseCalculo, flags results as present and then calls
' AcqCompactaBco. AcqCompactaBco copies the working database into the project file, compacts it,
' copies it back and reloads the map layers through AcqCarregaLayAcquaNet. AcqBcoTrab.mdb in
' AcqDirInst is the shared state, and AcqCriaBcoTrab resets it from an empty template.
' AcqCopiaPlan tiles the clipboard block over a grid selection on paste shortcuts.
Imports System.Windows.Forms
Imports OleDb
Imports System.IO
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread
Imports LorlaRel.NDK
Imports PelsaVex.Uteis

Partial Public Module modRotinasAcquaNetComum

    ''' <summary>
    ''' Returns True only when the model was built, solved, its results read and the database
    ''' compacted. Every early exit and every failure returns False.
    ''' </summary>
    Public Function AcqCalculaPCX(ByRef GisViewer As TGIS_ViewerWnd, ByRef GisMiniViewer As TGIS_ViewerWnd, ByVal AcqIsol As Boolean) As Boolean

        ' Created before the Try so that the Catch block can still close the progress form.
        Dim DadosCalc As New frmCalculo

        AcqMontaIdioma()

        Try

            ' saber se tem valores de amortecimento no banco
            AcqAmortece = False
            ' Damping is looked up only for a non-zero interval, which the Select below maps to
            ' daily or hourly steps. Monthly runs always keep AcqAmortece False.
            If AcqTkG.AcqIntervalo > 0 Then
                Dim cnDadosPrgProjeto1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                                                               AcqDirInst & "AcqBcoTrab.mdb" & ";Jet OLEDB:Database Password=<DB_PASSWORD>")
                cnDadosPrgProjeto1.Open()
                Try
                    Dim cmDadosPrgProjeto1 As OleDbCommand
                    cmDadosPrgProjeto1 = New OleDbCommand _
                                         ("SELECT Amort FROM Tk_Lnk_FEA ORDER BY UID", cnDadosPrgProjeto1)
                    Dim rdDadosPrgProjeto1 As OleDbDataReader = cmDadosPrgProjeto1.ExecuteReader()
                    ' Stops at the first link with Amort = 1, because one damped link is enough to
                    ' switch to the damped model.
                    While rdDadosPrgProjeto1.Read()
                        If CInt(rdDadosPrgProjeto1.GetValue(rdDadosPrgProjeto1.GetOrdinal("Amort"))) = 1 Then
                            AcqAmortece = True
                            Exit While
                        End If
                    End While
                    rdDadosPrgProjeto1.Close() : rdDadosPrgProjeto1 = Nothing
                    cmDadosPrgProjeto1.Dispose()
                Finally
                    cnDadosPrgProjeto1.Close()
                End Try
            End If


            Variaveis.DirProj = AcqDirInst
            Variaveis.ArqProjCaminho = Variaveis.DirProj & "AcqBcoTrab.mdb"

            Select Case AcqTkG.AcqIntervalo
                Case 0
                    Variaveis.DT = Variaveis.enmDT.Mensal
                Case 1
                    Variaveis.DT = Variaveis.enmDT.Diario
                Case 2
                    Variaveis.DT = Variaveis.enmDT.Horario
            End Select

            Variaveis.DirBase = AcqDirInst

            ' With unsaved network changes the user must save first. If AcqMudouRede is still set
            ' after the save call, or the user declines, the calculation is abandoned and returns
            ' False.
            If AcqMudouRede = True Then
                If MessageBox.Show(TxtIdioma(16), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                    AcqRedeAcquaNetSalvaComo()
                    If AcqMudouRede = True Then Exit Function
                Else
                    Exit Function
                End If
            End If


            DadosCalc.Show()
            DadosCalc.Cursor = Cursors.WaitCursor
            DadosCalc.Text = TxtIdioma(17)
            DadosCalc.lblCalculo.Text = TxtIdioma(18)
            DadosCalc.Refresh()


            Dim cCalc As ClasseCalculo
            ' The shared Vars.Bco is initialised only on its first use.
            If Vars.Bco Is Nothing = True Then
                Call ClasseInicia.IniBco()
            End If
            cCalc = New ClasseCalculo(Variaveis.ArqProjCaminho, DadosCalc)
            ' When ClasseCalculo reports that the model cannot be built, the form closes and False
            ' is returned with no message here.
            If cCalc.PodeMontarMPS = False Then
                DadosCalc.Cursor = Cursors.Default
                DadosCalc.Close()
                Exit Function
            End If

            Dim IsOk As Boolean

            ' Picks the model builder. Damping always uses MontaMPS_PLAM. Otherwise AcqFuncObj = 0
            ' selects MontaMPS_PL and any other value selects MontaMPS_PNLSP.
            If AcqAmortece = False Then
                If AcqTkG.AcqFuncObj = 0 Then
                    IsOk = cCalc.MontaMPS_PL()
                Else
                    IsOk = cCalc.MontaMPS_PNLSP()
                End If
            Else
                IsOk = cCalc.MontaMPS_PLAM()
            End If

            If IsOk Then
                cCalc.EscreveMPS()
                ' The result reader must match the builder: the damped model is read by
                ' ResolveLeResultadosAM, the others by ResolveLeResultados.
                If AcqAmortece = True Then
                    If Not (cCalc.ResolveLeResultadosAM()) Then
                        DadosCalc.Cursor = Cursors.Default : DadosCalc.Close()
                        Return False
                    End If
                Else
                    If Not (cCalc.ResolveLeResultados()) Then
                        DadosCalc.Cursor = Cursors.Default : DadosCalc.Close()
                        Return False
                    End If
                End If
            Else
                DadosCalc.Cursor = Cursors.Default : DadosCalc.Close()
                Return False
            End If


            ' AcqCompactaBco ends by reloading the layers, and AcqCarregaLayAcquaNet sets
            ' AcqMudouRede back to False. After a successful run the flag is therefore False
            ' again.
            AcqMudouRede = True

            Dim cnTabelaGerais As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                                                           AcqDirInst & "AcqBcoTrab.mdb" & ";Jet OLEDB:Database Password=<DB_PASSWORD>")
            cnTabelaGerais.Open()

            Dim cmTabelaGerais As New OleDbCommand
            cmTabelaGerais.Connection = cnTabelaGerais
            Dim tranTabelaGerais As OleDbTransaction = cnTabelaGerais.BeginTransaction(IsolationLevel.ReadCommitted)
            cmTabelaGerais.Transaction = tranTabelaGerais
            ' Only the results flag of the active model (allocation or irrigation) is set, inside
            ' a transaction committed straight after the update.
            If AcqModelo = AcqMod.AcqModAloca Then
                cmTabelaGerais.CommandText = "UPDATE Tk_Gerais SET TemResulAloca = 1"
            ElseIf AcqModelo = AcqMod.AcqModIrriga Then
                cmTabelaGerais.CommandText = "UPDATE Tk_Gerais SET TemResulIrriga = 1"
            End If
            cmTabelaGerais.ExecuteNonQuery() : tranTabelaGerais.Commit()
            cmTabelaGerais.Dispose() : cnTabelaGerais.Close()



            DadosCalc.lblCalculo.Text = TxtIdioma(162)
            DadosCalc.Refresh()
            ' Compaction runs while the progress form still shows the compaction text. It closes
            ' only afterwards.
            AcqCompactaBco(GisViewer, GisMiniViewer, AcqIsol)

            DadosCalc.Cursor = Cursors.Default : DadosCalc.Close()

            Return True

        Catch myerror As Exception
            DadosCalc.Cursor = Cursors.Default : DadosCalc.Close()
            MessageBox.Show(TxtIdioma(0) & " AcqCalculaPCX." & Environment.NewLine & myerror.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Refreshes AcqTkG from the general record first. It then loads layer 5 into both viewers and
    ''' layers 1 to 4 into the main viewer only, and clears AcqMudouRede because the map now matches
    ''' the database.
    ''' </summary>
    Public Sub AcqCarregaLayAcquaNet(ByVal GisViewer As TGIS_ViewerWnd, ByVal GisMiniViewer As TGIS_ViewerWnd, ByVal AcqIsol As Boolean)

        ' carrega layers

        AcqMontaIdioma()

        Try

            AcqTkG = AcqLeGeraisDoWorkBco()
            AcqLeDoWorkBco(AcqNomeTabela(5), AcqNomeLayer(5), GisViewer)  ' mini mapa
            AcqLeDoWorkBco(AcqNomeTabela(5), AcqNomeLayer(5), GisMiniViewer)  ' mini mapa
            For i As Integer = 1 To 4
                AcqLeDoWorkBco(AcqNomeTabela(i), AcqNomeLayer(i), GisViewer)
            Next
            AcqMudouRede = False

            GisViewer.Update()
            GisMiniViewer.Update()

            If AcqIsol = True Then
                ' Assigning the zoom its own value is used to force a redraw when AcqIsol is set.
                GisViewer.Zoom = GisViewer.Zoom ' forçar update
            End If

        Catch myerror As Exception
            MessageBox.Show(TxtIdioma(0) & " AcqCarregaLay." & Environment.NewLine & myerror.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Returns False only when starting or waiting on the process throws. The exit code and the
    ''' error file are not checked here.
    ''' </summary>
    Private Function AcqChamaExecutavelOOK() As Boolean
        Dim myProcess As New Process
        AcqMontaIdioma()

        Try
            With myProcess
                With .StartInfo
                    ' The file name is not quoted: Mono cannot start a quoted file name.
                    .FileName = AcqDirInst & "NetFlowV5.exe"
                    ' Four quoted paths are passed: input, output, error file and
                    ' end-of-calculation file. The output name drops the last four characters of
                    ' AcqNomePrj, so "Bacia.mdb" gives "Bacia.out".
                    .Arguments = FuncoesComuns.CHR(34) & AcqDirInst & "TesteMls.mls" & FuncoesComuns.CHR(34) & " " & FuncoesComuns.CHR(34) & AcqDirInst & AcqNomePrj.Substring(0, AcqNomePrj.Length - 4) & ".out" & FuncoesComuns.CHR(34) & " " & FuncoesComuns.CHR(34) & AcqDirInst & "ExecErro.xxx" & FuncoesComuns.CHR(34) & " " & FuncoesComuns.CHR(34) & AcqDirInst & "FimCalc.out" & FuncoesComuns.CHR(34)
                    .WindowStyle = ProcessWindowStyle.Hidden
                End With
                .Start()
                ' Blocks the calling thread until NetFlowV5 finishes.
                .WaitForExit()
            End With
            Return True
        Catch myerror As Exception
            MessageBox.Show(TxtIdioma(0) & " AcqChamaExecutavelOOK." & Environment.NewLine & myerror.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' The order matters. The working database is copied into the project file, compacted into a
    ''' temporary file, and the result is copied over the project file and back over the working
    ''' database, so both end up identical.
    ''' </summary>
    Public Sub AcqCompactaBco(ByRef GisViewer As TGIS_ViewerWnd, ByRef GisMiniViewer As TGIS_ViewerWnd, ByVal AcqIsol As Boolean)

        File.Copy(AcqDirInst & "AcqBcoTrab.mdb", AcqDirPrj & AcqNomePrj, True)

        ' Each delete has its own empty Catch, so a layer missing from one viewer does not stop
        ' removal of the rest.
        For i As Integer = 1 To 5
            Try
                GisViewer.Delete(AcqNomeLayer(i))
            Catch
            End Try
            Try
                GisMiniViewer.Delete(AcqNomeLayer(i))
            Catch
            End Try
        Next
        Dim CompactBco As New DAO.DBEngine
        CompactBco.CompactDatabase(AcqDirPrj & AcqNomePrj, AcqDirPrj & "LixoCompact.mdb")

        File.Copy(AcqDirPrj & "LixoCompact.mdb", AcqDirPrj & AcqNomePrj, True)
        File.Delete(AcqDirPrj & "LixoCompact.mdb")

        File.Copy(AcqDirPrj & AcqNomePrj, AcqDirInst & "AcqBcoTrab.mdb", True)

        AcqCarregaLayAcquaNet(GisViewer, GisMiniViewer, AcqIsol)
        ' The reload also adds layer 5 to the mini viewer, and it is removed here again.
        GisMiniViewer.Delete(AcqNomeLayer(5))
        If AcqIsol = True Then
            ' In isolated mode the mini viewer shows the main viewer's current extent.
            GisMiniViewer.VisibleExtent = TGIS_Utils.GisExtent(GisViewer.Extent.XMin, GisViewer.Extent.YMin, GisViewer.Extent.XMax, GisViewer.Extent.YMax)
        End If


    End Sub
    ''' <summary>
    ''' Handles Shift+Insert or Ctrl+V. Returns True when the key was a paste, and False for other
    ''' keys or when the selection is not a whole multiple of the clipboard block.
    ''' </summary>
    Public Function AcqCopiaPlan(ByVal QualPlanSheet As SheetView, ByVal QualKEA As System.Windows.Forms.KeyEventArgs) As Boolean
        AcqMontaIdioma()

        Dim col As Integer
        Dim row As Integer
        Dim i As Integer
        Dim j As Integer

        Dim cx As Integer
        Dim colx As Integer
        Dim roby As Integer
        Dim coll As Integer
        Dim roww As Integer

        If (QualKEA.Shift And QualKEA.KeyCode = Keys.Insert) Or (QualKEA.Control And QualKEA.KeyCode = Keys.V) Then
            Dim contcol As String
            contcol = Clipboard.GetText()

            ' Tabs are counted only on the first line to get the block width. Each carriage return
            ' adds a row.
            For cx = 0 To contcol.Length - 1
                If contcol(cx) = FuncoesComuns.CHR(9) Then
                    If row = 0 Then
                        col += 1
                    End If
                ElseIf contcol(cx) = FuncoesComuns.CHR(13) Then
                    row += 1
                End If
            Next

            ' For "a<TAB>b<CR><LF>c<TAB>d<CR><LF>" the counts are col = 1 and row = 2, giving a 2
            ' x 2 block. Text with no carriage return counts as one row.
            colx = col + 1
            If row > 0 Then
                roby = row

            ElseIf row = 0 Then
                roby = 1

            End If
            coll = 0
            roww = 0

            Dim qtdcoll As Integer
            Dim linha As Integer

            With QualPlanSheet.GetSelection(0)
                coll = .ColumnCount
                roww = .RowCount
                qtdcoll = .Column
                linha = .Row
            End With

            ' Tiling happens only when the selection size differs from the block size. A single
            ' cell or column counts as one repeat on that axis.
            If colx <> coll Or roby <> roww Then
                ' A 3-column selection with a 2-column block fails here (3 Mod 2 = 1), so the
                ' message is shown and the function returns False.
                If coll > 1 And coll Mod colx <> 0 Then
                    MessageBox.Show(TxtIdioma(1), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Function
                Else
                    If coll = 1 Then
                        j = 1
                    Else
                        j = coll \ colx
                    End If

                End If
                If roww > 1 And roww Mod roby <> 0 Then
                    MessageBox.Show(TxtIdioma(1), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Function
                Else
                    If roww = 1 Then
                        i = 1
                    Else
                        i = roww \ roby
                    End If
                End If
                With QualPlanSheet
                    For row = 1 To i
                        For col = 1 To j
                            ' A 4 x 4 selection with a 2 x 2 block gives i = j = 2. It pastes at
                            ' the selection origin and at offsets of 2 rows and/or 2 columns.
                            .SetActiveCell((linha) + (roby * (row - 1)), qtdcoll + (colx * (col - 1)))
                            .ClipboardPaste()
                        Next
                    Next

                End With
            End If
            Return True
        End If
        Return False
    End Function
    Public Sub AcqCriaBcoTrab()
        ' Overwrites the working database with the empty template, discarding any unsaved work.
        File.Copy(AcqDirInst & "AcqBcoVazio.mdb", AcqDirInst & "AcqBcoTrab.mdb", True)
        ' Replaces whatever attributes the copy carried, such as read-only from the template, with
        ' Archive alone.
        File.SetAttributes(AcqDirInst & "AcqBcoTrab.mdb", FileAttributes.Archive)
    End Sub

End Module
