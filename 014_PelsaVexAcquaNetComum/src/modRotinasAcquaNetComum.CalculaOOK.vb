' Runs the network calculation for the current project in two ways: AcqCalculaOOK writes data
' files, starts an external solver for each scenario and reads back its output files, while
' AcqCalculaOOKAlgVbNET calls modFonteZecaOOK.NetFlowV5 in process instead. Both begin the same
' way. They count the rows of five feature tables in the working database, stop when the second,
' third or fifth table is empty, and require an unsaved network to be saved first. They then fill
' the module-level arrays AcqNumPtoArqDados and AcqNumLnkArqDados with sorted NumPonto and UID
' values. The result arrays AcqResNEh, AcqResNLnk and AcqResNPto are sized from the largest point
' number, the largest link number and the settings in AcqTkG, filled scenario by scenario, saved
' through AcqSalvaResulBcoOOK, flagged in Tk_Gerais, and followed by database compaction; every
' early exit returns False.
Option Strict Off
Option Explicit On

Imports PelsaVex.AcquaNetRelax
Imports OleDb
Imports System.IO
Imports LorlaRel.NDK
Imports Newtonsoft.Json

Partial Public Module modRotinasAcquaNetComum

    ''' <summary>
    ''' Returns True only when every scenario ran through the external program, its output was read,
    ''' the results were saved and the database was compacted. The two viewers and AcqIsol are only
    ''' passed on to AcqCompactaBco. When VerifAlgoritmo is True, the user is asked after each
    ''' solver run whether to continue.
    ''' </summary>
    Public Function AcqCalculaOOK(ByRef GisViewer As TGIS_ViewerWnd, ByRef GisMiniViewer As TGIS_ViewerWnd, ByVal AcqIsol As Boolean, ByVal VerifAlgoritmo As Boolean) As Boolean

        'Função que mantém a simulação desenvolvida até então

        Dim TemFon As Integer
        ' NumI holds the number of periods in one scenario that is handed to the output reader.
        Dim i, j, k, NumI As Integer
        Dim NumLnk As Integer
        Dim NumTubo As Integer
        Dim NumVal As Integer
        Dim NumBomba As Integer
        Dim frmCal As frmCalculo
        ' TotTrecho is the sum of the first four table counts, which is also how many NumPonto
        ' values are loaded into AcqNumPtoArqDados.
        Dim TotTrecho As Integer
        Dim MaxNumPto As Integer
        Dim MaxNumLnk As Integer
        Dim TotCenario As Integer

        ' The form is created before the Try so the Catch can always reset its cursor and close
        ' it.
        frmCal = New frmCalculo

        AcqMontaIdioma()

        ' Declared outside the Try so the Catch can close it; it stays Nothing if building the
        ' connection throws.
        Dim cn As OleDbConnection = Nothing
        Try

            'Verifica se algum tipo de elemento não possui elemento
            cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=AcquaNet.NET")
            Dim cmd As OleDbCommand
            Dim drTrab As OleDbDataReader
            cn.Open()

            ' The count from AcqNomeTabela(1) to AcqNomeTabela(5) lands in NumLnk, TemFon,
            ' NumTubo, NumVal and NumBomba in that order. The checks below stop as soon as table
            ' 2, 3 or 5 is empty, so later tables are never counted; tables 1 and 4 may be empty.
            For i = 1 To 5
                cmd = New OleDbCommand("SELECT COUNT (*) FROM " & AcqNomeTabela(i) & "_FEA", cn)
                drTrab = cmd.ExecuteReader
                If drTrab.Read Then

                    Select Case i
                        Case 1
                            ' With Option Strict Off, the Object returned by Item(0) is converted
                            ' to Integer implicitly.
                            NumLnk = drTrab.Item(0)
                        Case 2
                            TemFon = drTrab.Item(0)
                        Case 3
                            NumTubo = drTrab.Item(0)
                        Case 4
                            NumVal = drTrab.Item(0)
                        Case 5
                            NumBomba = drTrab.Item(0)
                    End Select
                End If
                drTrab.Close()
                drTrab = Nothing
                cmd.Dispose()

                ' Exit Function leaves with the Boolean default, False, after closing the
                ' connection; the progress form has not been shown yet.
                If i = 2 And TemFon = 0 Then
                    MessageBox.Show(TxtIdioma(13), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cn.Close()
                    Exit Function
                End If
                If i = 3 And NumTubo = 0 Then
                    MessageBox.Show(TxtIdioma(14), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cn.Close()
                    Exit Function
                End If
                If i = 5 And NumBomba = 0 Then
                    MessageBox.Show(TxtIdioma(15), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cn.Close()
                    Exit Function
                End If
            Next i

            'Verifica o número de trechos da rede
            TotTrecho = NumLnk + TemFon + NumTubo + NumVal

            ' A pending change (AcqMudouRede) must be saved before calculating. Answering No, or a
            ' save that leaves the flag set, returns False; only a save that clears the flag
            ' continues.
            If AcqMudouRede Then
                If MessageBox.Show(TxtIdioma(16), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    Call AcqRedeAcquaNetSalvaComo()
                    If Not AcqMudouRede Then
                        ' The label is the very next statement after this If block, so the jump
                        ' behaves the same as falling through.
                        GoTo AcaoCalc
                    Else
                        cn.Close()
                        Exit Function
                    End If
                Else
                    cn.Close()
                    Exit Function
                End If
            End If

AcaoCalc:
            frmCal.Show()
            frmCal.Cursor = Cursors.WaitCursor
            frmCal.Text = TxtIdioma(17) & " - " & AcqNomePrj
            frmCal.lblCalculo.Text = TxtIdioma(18)
            frmCal.Refresh()

            'Verifica o número máximo de pontos de consumo

            MaxNumPto = 0

            ' Only tables 1 to 4 are searched. DBNull from an empty table is skipped, so MaxNumPto
            ' stays 0 if all four are empty; maxima of 12, null, 40 and 7 give 40. The value
            ' bounds the first dimension of AcqResNPto.
            For i = 1 To 4
                cmd = New OleDbCommand("SELECT MAX(NumPonto) FROM " & AcqNomeTabela(i) & "_FEA", cn)
                drTrab = cmd.ExecuteReader

                If drTrab.Read Then
                    If Not drTrab.IsDBNull(0) Then
                        If CInt(drTrab.Item(0)) > MaxNumPto Then
                            MaxNumPto = drTrab.Item(0)
                        End If
                    End If
                End If
                drTrab.Close()
                drTrab = Nothing
                cmd.Dispose()
            Next i

            'Verifica o número máximo de trechos

            MaxNumLnk = 0
            ' The largest link UID becomes the upper bound of the first dimension of AcqResNLnk.
            cmd = New OleDbCommand("SELECT MAX(UID) FROM Tk_Lnk_FEA", cn)
            Dim drTrab2 As OleDbDataReader
            drTrab2 = cmd.ExecuteReader

            If drTrab2.Read Then
                MaxNumLnk = drTrab2.Item(0)
            End If

            drTrab2.Close()
            drTrab2 = Nothing
            cmd.Dispose()

            'colocar em ordem crescente no vetor AcqNumPtoArqDados

            ReDim AcqNumPtoArqDados(NumLnk + TemFon + NumTubo + NumVal)
            ' j is incremented before each store, so index 0 stays unused and values fill 1 to
            ' TotTrecho. Each table's values are ascending within their own block, and the blocks
            ' are appended in table order 1 to 4.
            j = 0

            For k = 1 To 4
                cmd = New OleDbCommand("SELECT NumPonto FROM " & AcqNomeTabela(k) & "_FEA ORDER BY NumPonto", cn)
                drTrab = cmd.ExecuteReader

                Do While drTrab.Read
                    j = j + 1
                    AcqNumPtoArqDados(j) = drTrab.Item(0)
                Loop

                drTrab.Close()
                drTrab = Nothing
                cmd.Dispose()
            Next k

            'colocar em ordem crescente no vetor AcqNumLnkArqDados

            ReDim AcqNumLnkArqDados(NumBomba)
            ' The same 1-based filling is used for link UIDs, read in ascending order.
            j = 0
            cmd = New OleDbCommand("SELECT UID FROM Tk_Lnk_FEA ORDER BY UID", cn)
            Dim drTrab3 As OleDbDataReader
            drTrab3 = cmd.ExecuteReader

            Do While drTrab3.Read
                j = j + 1
                AcqNumLnkArqDados(j) = drTrab3.Item(0)
            Loop

            drTrab3.Close()
            drTrab3 = Nothing
            cmd.Dispose()
            ' The connection is closed before the long scenario loop and reopened later only for
            ' the Tk_Gerais update.
            cn.Close()

            ' AcqTipoSimul 0 is one scenario over the whole AcqDuracao. Otherwise each scenario is
            ' a window of AcqHorizonte that fits inside AcqDuracao: Duracao 10 and Horizonte 3
            ' give 10 - 3 + 1 = 8 scenarios, each with a time index up to 3 * 12 = 36.
            If AcqTkG.AcqTipoSimul = 0 Then
                TotCenario = 1
                ReDim AcqResNEh(TotCenario, AcqTkG.AcqDuracao * 12)
                ReDim AcqResNLnk(MaxNumLnk, TotCenario, AcqTkG.AcqDuracao * 12)
                ReDim AcqResNPto(MaxNumPto, TotCenario, AcqTkG.AcqDuracao * 12)
            Else
                TotCenario = AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1
                ReDim AcqResNEh(TotCenario, AcqTkG.AcqHorizonte * 12)
                ReDim AcqResNLnk(MaxNumLnk, TotCenario, AcqTkG.AcqHorizonte * 12)
                ReDim AcqResNPto(MaxNumPto, TotCenario, AcqTkG.AcqHorizonte * 12)
            End If

            'executar para todos os cenarios
            For j = 1 To TotCenario

                ' Each scenario first deletes any leftover FimCalc.out, TesteMls.mls, TesteOut.out
                ' and ExecErro.xxx, so the completion check and the output reading see only files
                ' produced by this run.
                frmCal.lblCalculo.Text = TxtIdioma(19)
                frmCal.Refresh()

                'eliminar o fimcalc.out existente
                If File.Exists(AcqDirInst & "FimCalc.out") Then
                    File.Delete(AcqDirInst & "FimCalc.out")
                End If

                'eliminar os arquivos TesteMls.mls, TesteOut.out, ExecErro.xxx existente
                If File.Exists(AcqDirInst & "TesteMls.mls") Then
                    File.Delete(AcqDirInst & "TesteMls.mls")
                End If
                If File.Exists(AcqDirInst & "TesteOut.out") Then
                    File.Delete(AcqDirInst & "TesteOut.out")
                End If
                If File.Exists(AcqDirInst & "ExecErro.xxx") Then
                    File.Delete(AcqDirInst & "ExecErro.xxx")
                End If

                'Monta vetores de dados da rede
                If j = 1 Then
                    ' The network vectors are built only for the first scenario and reused
                    ' afterwards, but AcqGravaArqDadosOOK still writes a data file for every
                    ' scenario number j.
                    If Not AcqMontaVarArqDadosOOK(MaxNumPto, MaxNumLnk) Then
                        frmCal.Cursor = Cursors.Default
                        frmCal.Close()
                        Exit Function
                    End If
                End If

                'Grava os dados lidos do banco para leitura do algoritmo
                If Not AcqGravaArqDadosOOK(j, MaxNumPto, MaxNumLnk, frmCal, TotTrecho, NumBomba, TemFon, NumTubo, NumLnk, NumVal) Then
                    frmCal.Cursor = Cursors.Default
                    frmCal.Close()
                    Exit Function
                End If

                'Troca separador decimal no arquivo de entrada
                frmCal.lblCalculo.Text = TxtIdioma(30)
                frmCal.Refresh()

                ' The project file name is derived by dropping the last four characters of
                ' AcqNomePrj and adding .mls or .out; a 12-character name keeps its first 8. A
                ' name shorter than four characters makes Substring throw, which the Catch
                ' reports. The input call passes 1 as the last argument and the output call passes
                ' 2.
                If Not AcqTrocaSeparadorDecimal(AcqDirInst & AcqNomePrj.Substring(0, AcqNomePrj.Length - 4) & ".mls", AcqDirInst & "TesteMls.mls", 1) Then
                    frmCal.Cursor = Cursors.Default
                    frmCal.Close()
                    Exit Function
                End If

                'calcula simulação
                If AcqTkG.AcqTipoSimul = 0 Then
                    frmCal.lblCalculo.Text = TxtIdioma(31)
                Else
                    frmCal.lblCalculo.Text = TxtIdioma(36) & j & TxtIdioma(37) & TotCenario
                End If

                frmCal.Refresh()

                ' A False return from the solver launcher ends the calculation with the generated
                ' files left in place.
                If Not AcqChamaExecutavelOOK() Then
                    frmCal.Cursor = Cursors.Default
                    frmCal.Close()
                    Exit Function
                End If

                'Troca separador decimal no arquivo de saída
                If Not AcqTrocaSeparadorDecimal(AcqDirInst & AcqNomePrj.Substring(0, AcqNomePrj.Length - 4) & ".out", AcqDirInst & "TesteOut.out", 2) Then
                    frmCal.Cursor = Cursors.Default
                    frmCal.Close()
                    Exit Function
                End If

                ' AcqLeArqTmpFimCalcOOK decides whether the solver run is accepted; on failure the
                ' project .mls is removed before the message. When VerifAlgoritmo is True,
                ' answering No removes .mls, .out and FimCalc.out and stops before this scenario's
                ' output is read.
                If Not AcqLeArqTmpFimCalcOOK() Then
                    frmCal.Cursor = Cursors.Default
                    File.Delete(AcqDirInst & AcqNomePrj.Substring(0, AcqNomePrj.Length - 4) & ".mls")
                    MessageBox.Show(TxtIdioma(32), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    frmCal.Close()
                    Exit Function
                Else

                    If VerifAlgoritmo Then
                        If MessageBox.Show(TxtIdioma(165), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
                            frmCal.Cursor = Cursors.Default
                            File.Delete(AcqDirInst & AcqNomePrj.Substring(0, AcqNomePrj.Length - 4) & ".mls")
                            File.Delete(AcqDirInst & AcqNomePrj.Substring(0, AcqNomePrj.Length - 4) & ".out")
                            File.Delete(AcqDirInst & "FimCalc.out")
                            frmCal.Close()
                            Exit Function
                        End If
                    End If
                End If

                'Lê arquivo de saída
                frmCal.lblCalculo.Text = TxtIdioma(33)
                frmCal.Refresh()

                ' The reader gets the periods of one scenario: AcqDuracao for type 0 and
                ' AcqHorizonte otherwise, the same value that was multiplied by 12 to size the
                ' arrays.
                If AcqTkG.AcqTipoSimul = 0 Then
                    NumI = AcqTkG.AcqDuracao
                Else
                    NumI = AcqTkG.AcqHorizonte
                End If

                If Not AcqLeArqOutOOK(NumI, frmCal, j, NumBomba, TemFon, NumTubo, NumLnk, NumVal) Then
                    frmCal.Cursor = Cursors.Default
                    frmCal.Close()
                    Exit Function
                End If

                ' The per-scenario files are removed after reading so the next scenario starts
                ' without them; File.Delete does not throw when a file is already missing.
                File.Delete(AcqDirInst & AcqNomePrj.Substring(0, AcqNomePrj.Length - 4) & ".mls")
                File.Delete(AcqDirInst & AcqNomePrj.Substring(0, AcqNomePrj.Length - 4) & ".out")
                File.Delete(AcqDirInst & "FimCalc.out")

            Next j
            ' All scenarios are saved in one call after the loop, using the same MaxNumPto,
            ' MaxNumLnk and TotCenario that sized the result arrays.
            frmCal.lblCalculo.Text = TxtIdioma(35)
            frmCal.Refresh()

            'salva resultados no banco de dados
            If Not AcqSalvaResulBcoOOK(MaxNumPto, frmCal, TotCenario, MaxNumLnk) Then
                frmCal.Cursor = Cursors.Default
                frmCal.Close()
                Exit Function
            End If

            ' Setting this flag makes the next calculation ask for the project to be saved first,
            ' through the check near the top.
            AcqMudouRede = True

            'coloca informação na tabela de gerais
            cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=AcquaNet.NET")
            cn.Open()
            cmd = New OleDbCommand
            cmd.Connection = cn

            Dim myTrans As OleDbTransaction
            ' One UPDATE in its own transaction sets the results flag for the active model,
            ' AcqModAloca or AcqModIrriga.
            myTrans = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            cmd.Transaction = myTrans

            'Atualiza figura de resultados da simulação se calculado
            If AcqModelo = AcqMod.AcqModAloca Then
                cmd.CommandText = "UPDATE Tk_Gerais SET TemResulAloca = 1"
            ElseIf AcqModelo = AcqMod.AcqModIrriga Then
                cmd.CommandText = "UPDATE Tk_Gerais SET TemResulIrriga = 1"
            End If
            cmd.ExecuteNonQuery()
            myTrans.Commit()
            cmd.Dispose()
            cn.Close()

            frmCal.lblCalculo.Text = TxtIdioma(162)
            frmCal.Refresh()

            ' Compaction runs only after the database connection has been closed.
            AcqCompactaBco(GisViewer, GisMiniViewer, AcqIsol)

            frmCal.Cursor = Cursors.Default
            frmCal.Close()

            Return True

        Catch ex As Exception
            ' Any exception from database access, file handling or the called routines ends up
            ' here. The connection is closed if it was created, the form is closed, and the
            ' message shows the function name with the exception text. Calling Close on an already
            ' closed connection is allowed.
            If cn IsNot Nothing Then cn.Close()
            frmCal.Cursor = Cursors.Default
            frmCal.Close()
            MessageBox.Show(TxtIdioma(0) & " AcqCalculaOOK." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Does the same counting, save prompt, array filling, saving and flagging as AcqCalculaOOK,
    ''' but solves through modFonteZecaOOK.NetFlowV5 with no exchange files. It has its own rules
    ''' for scenario counts and the loop shape. Returns True only after the results are saved and
    ''' the database is compacted.
    ''' </summary>
    Public Function AcqCalculaOOKAlgVbNET(ByRef GisViewer As TGIS_ViewerWnd, ByRef GisMiniViewer As TGIS_ViewerWnd, ByVal AcqIsol As Boolean, ByVal VerifAlgoritmo As Boolean) As Boolean

        'Função que mantém a simulação desenvolvida até então
        Dim TemFon As Integer
        Dim NumTubo As Integer
        Dim NumLnk As Integer
        Dim NumBomba As Integer
        Dim NumVal As Integer
        Dim i, j, k As Integer
        Dim frmCal As frmCalculo
        Dim TotTrecho As Integer
        Dim MaxNumPto As Integer
        Dim MaxNumLnk As Integer
        Dim TotCenario As Integer

        frmCal = New frmCalculo

        AcqMontaIdioma()

        Dim cn As OleDbConnection = Nothing
        Try

            'liberar de ram os vetores usados na simulação
            AcqResNPto = Nothing
            AcqResNEh = Nothing
            AcqResNLnk = Nothing
            ' AcqNumLnkArqDados is not cleared here, but it is redimensioned further down before
            ' being refilled.
            AcqNumPtoArqDados = Nothing

            'Verifica se algum tipo de elemento não possui elemento
            cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=AcquaNet.NET")
            Dim cmd As OleDbCommand
            Dim drTrab As OleDbDataReader

            cn.Open()
            For i = 1 To 5
                cmd = New OleDbCommand("SELECT COUNT (*) FROM " & AcqNomeTabela(i) & "_FEA", cn)
                drTrab = cmd.ExecuteReader
                If drTrab.Read Then
                    Select Case i
                        Case 1
                            NumLnk = drTrab.Item(0)
                        Case 2
                            TemFon = drTrab.Item(0)
                        Case 3
                            NumTubo = drTrab.Item(0)
                        Case 4
                            NumVal = drTrab.Item(0)
                        Case 5
                            NumBomba = drTrab.Item(0)
                    End Select
                End If
                drTrab.Close()
                drTrab = Nothing
                cmd.Dispose()

                If i = 2 And TemFon = 0 Then
                    MessageBox.Show(TxtIdioma(13), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cn.Close()
                    Exit Function
                End If
                If i = 3 And NumTubo = 0 Then
                    MessageBox.Show(TxtIdioma(14), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cn.Close()
                    Exit Function
                End If
                If i = 5 And NumBomba = 0 Then
                    MessageBox.Show(TxtIdioma(15), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cn.Close()
                    Exit Function
                End If
            Next i

            'Verifica o número de trechos da rede
            TotTrecho = NumLnk + TemFon + NumTubo + NumVal

            If AcqMudouRede Then
                If MessageBox.Show(TxtIdioma(16), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    Call AcqRedeAcquaNetSalvaComo()
                    If Not AcqMudouRede Then
                        GoTo AcaoCalc
                    Else
                        cn.Close()
                        Exit Function
                    End If
                Else
                    cn.Close()
                    Exit Function
                End If
            End If

AcaoCalc:
            frmCal.Show()
            frmCal.Cursor = Cursors.WaitCursor
            frmCal.Text = TxtIdioma(17)
            frmCal.lblCalculo.Text = TxtIdioma(18)
            frmCal.Refresh()

            'Verifica o número máximo de pontos de consumo

            MaxNumPto = 0

            For i = 1 To 4
                cmd = New OleDbCommand("SELECT MAX(NumPonto) FROM " & AcqNomeTabela(i) & "_FEA", cn)
                drTrab = cmd.ExecuteReader

                If drTrab.Read Then
                    If Not drTrab.IsDBNull(0) Then
                        If CInt(drTrab.Item(0)) > MaxNumPto Then
                            MaxNumPto = drTrab.Item(0)
                        End If
                    End If
                End If
                drTrab.Close()
                drTrab = Nothing
                cmd.Dispose()
            Next i

            'Verifica o número máximo de trechos

            MaxNumLnk = 0
            cmd = New OleDbCommand("SELECT MAX(UID) FROM Tk_Lnk_FEA", cn)
            Dim drTrab2 As OleDbDataReader
            drTrab2 = cmd.ExecuteReader

            If drTrab2.Read Then
                MaxNumLnk = drTrab2.Item(0)
            End If

            drTrab2.Close()
            drTrab2 = Nothing
            cmd.Dispose()

            'colocar em ordem crescente no vetor AcqNumPtoArqDados

            ReDim AcqNumPtoArqDados(TotTrecho)
            j = 0

            For k = 1 To 4
                cmd = New OleDbCommand("SELECT NumPonto FROM " & AcqNomeTabela(k) & "_FEA ORDER BY NumPonto", cn)
                drTrab = cmd.ExecuteReader

                Do While drTrab.Read
                    j = j + 1
                    AcqNumPtoArqDados(j) = drTrab.Item(0)
                Loop

                drTrab.Close()
                drTrab = Nothing
                cmd.Dispose()
            Next k

            'colocar em ordem crescente no vetor AcqNumLnkArqDados

            ReDim AcqNumLnkArqDados(NumBomba)
            j = 0
            cmd = New OleDbCommand("SELECT UID FROM Tk_Lnk_FEA ORDER BY UID", cn)
            Dim drTrab3 As OleDbDataReader
            drTrab3 = cmd.ExecuteReader

            Do While drTrab3.Read
                j = j + 1
                AcqNumLnkArqDados(j) = drTrab3.Item(0)
            Loop

            drTrab3.Close()
            drTrab3 = Nothing
            cmd.Dispose()
            cn.Close()


            ' For type 0, TotCenario is 1 when AcqNumEH is 1 and AcqDuracao otherwise, while the
            ' result arrays keep a single scenario slot. For example, AcqDuracao 5 with AcqNumEH 2
            ' gives five NetFlowV5 calls, while the arrays are sized (.., 1, 60).
            If AcqTkG.AcqTipoSimul = 0 Then

                If AcqTkG.AcqNumEH = 1 Then
                    TotCenario = 1
                Else
                    TotCenario = AcqTkG.AcqDuracao
                End If

                ReDim AcqResNEh(1, AcqTkG.AcqDuracao * 12)
                ReDim AcqResNLnk(MaxNumLnk, 1, AcqTkG.AcqDuracao * 12)
                ReDim AcqResNPto(MaxNumPto, 1, AcqTkG.AcqDuracao * 12)
            Else
                ' Same window count as AcqCalculaOOK: Duracao 10 and Horizonte 3 give 8 scenarios.
                TotCenario = AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1

                ReDim AcqResNEh(TotCenario, AcqTkG.AcqHorizonte * 12)
                ReDim AcqResNLnk(MaxNumLnk, TotCenario, AcqTkG.AcqHorizonte * 12)
                ReDim AcqResNPto(MaxNumPto, TotCenario, AcqTkG.AcqHorizonte * 12)
            End If

            'executar para todos os cenarios

            If AcqTkG.AcqTipoSimul = 0 Or (AcqTkG.AcqTipoSimul = 1 And AcqTkG.AcqOptCalc = 0) Then

                ' Type 0, and type 1 with AcqOptCalc 0, call NetFlowV5 once per scenario with step
                ' argument 1. The network vectors are built only on the first pass.
                For j = 1 To TotCenario
                    frmCal.lblCalculo.Text = TxtIdioma(196)
                    frmCal.Refresh()

                    'Monta vetores de dados da rede
                    If j = 1 Then
                        If Not AcqMontaVarArqDadosOOK(MaxNumPto, MaxNumLnk) Then
                            frmCal.Cursor = Cursors.Default
                            frmCal.Close()
                            Exit Function
                        End If
                    End If

                    If AcqTkG.AcqTipoSimul = 0 Then
                        frmCal.lblCalculo.Text = TxtIdioma(31)
                    Else
                        frmCal.lblCalculo.Text = TxtIdioma(36) & j & TxtIdioma(37) & TotCenario
                    End If

                    frmCal.Refresh()

                    ' On failure the message is shown and False is returned at once, so nothing
                    ' from earlier scenarios is saved.
                    If Not modFonteZecaOOK.NetFlowV5(j, 1, MaxNumPto, MaxNumLnk, frmCal, TotTrecho, NumBomba, TemFon, NumTubo, NumLnk, NumVal) Then
                        frmCal.Cursor = Cursors.Default
                        MessageBox.Show(TxtIdioma(32), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        frmCal.Close()
                        Return False
                    Else

                        ' When VerifAlgoritmo is True, answering No stops after this scenario
                        ' without saving anything.
                        If VerifAlgoritmo Then
                            If MessageBox.Show(TxtIdioma(165), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.No Then
                                frmCal.Cursor = Cursors.Default
                                frmCal.Close()
                                Exit Function
                            End If
                        End If
                    End If

                Next j

            Else
                ' Other type 1 options go through every window j and every step k inside it. For
                ' example, Duracao 10 and Horizonte 3 give j = 1..8 and k = 1..3, for 24 NetFlowV5
                ' calls. The network vectors are rebuilt at the start of every window, and the
                ' VerifAlgoritmo prompt is never shown here.
                For j = 1 To AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1

                    For k = 1 To AcqTkG.AcqHorizonte

                        If k = 1 Then
                            frmCal.lblCalculo.Text = TxtIdioma(196)
                            frmCal.Refresh()

                            'Monta vetores de dados da rede
                            If Not AcqMontaVarArqDadosOOK(MaxNumPto, MaxNumLnk) Then
                                frmCal.Cursor = Cursors.Default
                                frmCal.Close()
                                Exit Function
                            End If
                        End If

                        ' The progress label is updated once per window, not for every step.
                        If k = 1 Then
                            frmCal.lblCalculo.Text = TxtIdioma(36) & j & TxtIdioma(37) & TotCenario
                            frmCal.Refresh()
                        End If

                        If Not modFonteZecaOOK.NetFlowV5(j, k, MaxNumPto, MaxNumLnk, frmCal, TotTrecho, NumBomba, TemFon, NumTubo, NumLnk, NumVal) Then
                            frmCal.Cursor = Cursors.Default
                            MessageBox.Show(TxtIdioma(32), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            frmCal.Close()
                            Return False
                        End If
                    Next
                Next
            End If

            frmCal.lblCalculo.Text = TxtIdioma(35)
            frmCal.Refresh()

            ' A type 0 run with several scenarios is saved as one scenario, matching the single
            ' scenario slot the result arrays were sized with.
            If AcqTkG.AcqTipoSimul = 0 And AcqTkG.AcqNumEH > 1 Then
                TotCenario = 1
            End If

            'salva resultados no banco de dados
            If Not AcqSalvaResulBcoOOK(MaxNumPto, frmCal, TotCenario, MaxNumLnk) Then
                frmCal.Cursor = Cursors.Default
                frmCal.Close()
                Exit Function
            End If

            ' As in AcqCalculaOOK, the network is marked as changed again, so the next calculation
            ' asks for a save first.
            AcqMudouRede = True

            'coloca informação na tabela de gerais
            cn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=AcquaNet.NET")
            cn.Open()
            cmd = New OleDbCommand
            cmd.Connection = cn

            Dim myTrans As OleDbTransaction
            myTrans = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            cmd.Transaction = myTrans

            'Atualiza figura de resultados da simulação se calculado
            If AcqModelo = AcqMod.AcqModAloca Then
                cmd.CommandText = "UPDATE Tk_Gerais SET TemResulAloca = 1"
            ElseIf AcqModelo = AcqMod.AcqModIrriga Then
                cmd.CommandText = "UPDATE Tk_Gerais SET TemResulIrriga = 1"
            End If

            cmd.ExecuteNonQuery()

            myTrans.Commit()
            cmd.Dispose()
            cn.Close()

            frmCal.lblCalculo.Text = TxtIdioma(162)
            frmCal.Refresh()

            ' Compaction is the last step before success, done after the flag transaction is
            ' committed and its connection closed.
            AcqCompactaBco(GisViewer, GisMiniViewer, AcqIsol)

            frmCal.Cursor = Cursors.Default
            frmCal.Close()

            Return True

        Catch ex As Exception
            ' The error handling is the same as in AcqCalculaOOK, except that the message names
            ' this function.
            If cn IsNot Nothing Then cn.Close()
            frmCal.Cursor = Cursors.Default
            frmCal.Close()
            MessageBox.Show(TxtIdioma(0) & " AcqCalculaOOKAlgVbNET." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function


End Module
