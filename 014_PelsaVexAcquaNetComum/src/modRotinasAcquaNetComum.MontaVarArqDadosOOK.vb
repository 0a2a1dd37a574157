Imports System.Text
Imports OleDb
Imports System.Math
Imports System.Reflection
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Public Module modRotinasAcquaNetComum
    ''' <summary>
    ''' NumMaxPto and NumMaxLnk are the largest point and link numbers the arrays can hold. Every
    ''' NumPonto, NumPto, UID or NumLnk value met in the tables must lie between 1 and these limits,
    ''' because the values are used unchecked as array indexes. An index outside the range throws,
    ''' and the Catch turns that into a False result with the tables only partly loaded. True means
    ''' every read below completed and the connection was closed.
    ''' </summary>
    Public Function AcqMontaVarArqDadosOOK(ByVal NumMaxPto As Integer, ByVal NumMaxLnk As Integer) As Boolean
        ' Runs before anything that can fail, so TxtIdioma is already filled when the Catch builds
        ' its message from TxtIdioma(0).
        AcqMontaIdioma()

        Dim ii As Integer
        ' ij receives each row's Data value. DtIni and DtHor bound the CAR reading window and are
        ' assigned only when the model is CAR, which is also the only case that reads them.
        Dim ij, DtIni, DtHor As Date
        Dim ik, jj As Integer
        ' Shared scratch counters: pp is a month-of-year slot, ll counts rows within a group, pb
        ' and lb remember the previous point or link key, eher the previous hydrological state,
        ' and pr the largest NumValor of the current group.
        Dim kk, ll, pp, eher, pr As Integer
        Dim pb, lb As Integer

        Dim comm As OleDbCommand = Nothing
        Dim CteReader As OleDbDataReader = Nothing
        Dim conn As OleDbConnection = Nothing
        ' Per point and month-of-year slot, holds the Vmeta column read from AcqIrrRslKVEP. It is
        ' filled and used only in the irrigation model and is local, so each call starts from
        ' zeros.
        Dim AcqEvapt(,) As Single
        ' Filled from the EvaptPotencial column of the fourth point table and consulted when the
        ' irrigation evaporation is read, to choose between Evapt alone and Evapt times Kc.
        Dim VetEvaptNat() As Integer                         'Indica se havia evaporação potencial no banco de dados (NÃO=0 SIM=1)

        Try
            '----------Inicializa variaveis------------
            If AcqModelo = AcqMod.AcqModCAR Then
                ' Keeps the month, day and time of AcqDataHoraIni but moves it to year
                ' AcqCAR_AnoIni. For example, with a start year of 1950 and AcqCAR_AnoIni 1960,
                ' AddYears(10) is applied.
                DtIni = AcqTkG.AcqDataHoraIni.AddYears(AcqTkG.AcqCAR_AnoIni - AcqTkG.AcqDataHoraIni.Year)
                ' DtHor is AcqCAR_Horizonte years after DtIni and is used as an exclusive upper
                ' bound in the CAR queries. The window therefore spans AcqCAR_Horizonte*12 months,
                ' matching the second dimension sized below; a horizon of 5 gives 60 monthly
                ' slots.
                DtHor = DateAdd(DateInterval.Year, AcqTkG.AcqCAR_Horizonte, DtIni)
            End If
            '--------------- Dimensiona tipos específicos-----------------
            ReDim AcqDadNEh(AcqTkG.AcqNumEH)
            ReDim AcqDadNLnk(NumMaxLnk)
            ReDim AcqDadNPto(NumMaxPto)
            If AcqModelo <> AcqMod.AcqModCAR Then
                ' Natural-flow series length outside CAR is AcqDuracao years in months, so a
                ' duration of 50 gives slots 1 to 600. Rows dated past that span would overflow
                ' this dimension.
                ReDim AcqDadNPtoDur(NumMaxPto, (AcqTkG.AcqDuracao * 12))
            Else
                ' In CAR only the window of AcqCAR_Horizonte years is kept, which is why the CAR
                ' reads below filter by date.
                ReDim AcqDadNPtoDur(NumMaxPto, (AcqTkG.AcqCAR_Horizonte * 12))
            End If
            ' Twelve month-of-year slots, where slot 1 is the calendar month of AcqDataHoraIni
            ' rather than January; see the evaporation read.
            ReDim AcqDadNPtoDur12(NumMaxPto, 12)
            ' Room for at most 20 cota/area/volume rows per point. A point with a 21st row in
            ' AcqResCAV or AcqIrrRslCAV makes the read throw.
            ReDim AcqDadNPtoNCAV(NumMaxPto, 20)
            ' The defaults that follow must be set after this ReDim, which clears the array.
            ' Tables read later overwrite only the (point, state) pairs they contain.
            ReDim AcqDadNPtoNEh(NumMaxPto, AcqTkG.AcqNumEH)

            '----------Inicializa prioridade da demanda como 1--------------
            For ii = 1 To NumMaxPto
                For jj = 1 To AcqTkG.AcqNumEH
                    ' Demand priority defaults to 1 and target-volume priority to 99 for any pair
                    ' absent from AcqDemPrior or AcqResPrior.
                    AcqDadNPtoNEh(ii, jj).AcqPriorDem = 1.0
                    AcqDadNPtoNEh(ii, jj).AcqPriorVmeta = 99.0
                Next
            Next
            ' At most three release destinations per point; AcqDemLanc fills slots 1 to 3 in
            ' NumNoLanc order.
            ReDim AcqDadNPtoNLanc(NumMaxPto, 3)
            '*******************************************************
            'Aqui deve ser feito o ajuste das variáveis AcqDadNPtoDurHoriz, AcqDadNLnkNEhDurHoriz, AcqDadNpotoNEhDurHoriz
            If AcqTkG.AcqTipoSimul = 0 Then
                If AcqModelo <> AcqMod.AcqModCAR Then
                    ReDim AcqDadNPtoDurHoriz(NumMaxPto, AcqTkG.AcqDuracao * 12)
                    ReDim AcqDadNLnkNEhDurHoriz(NumMaxLnk, AcqTkG.AcqNumEH, AcqTkG.AcqDuracao * 12)
                    For ii = 1 To NumMaxLnk
                        For jj = 1 To AcqTkG.AcqNumEH
                            For kk = 1 To AcqTkG.AcqDuracao * 12
                                ' Any link, state and month not supplied by AcqLnkCmaxSC or
                                ' AcqLnkCmaxPT keeps a maximum capacity of 1000.
                                AcqDadNLnkNEhDurHoriz(ii, jj, kk).AcqCmax = 1000
                            Next
                        Next
                    Next
                    ReDim AcqDadNPtoNEhDurHoriz(NumMaxPto, AcqTkG.AcqNumEH, AcqTkG.AcqDuracao * 12)
                    For ii = 1 To NumMaxPto
                        For jj = 1 To AcqTkG.AcqNumEH
                            For kk = 1 To AcqTkG.AcqDuracao * 12
                                ' Target volume defaults to 1 for every point, state and month not
                                ' supplied by the Vmeta tables or the irrigation override.
                                AcqDadNPtoNEhDurHoriz(ii, jj, kk).AcqVmeta = 1
                            Next
                        Next
                    Next
                Else
                    ReDim AcqDadNPtoDurHoriz(NumMaxPto, AcqTkG.AcqCAR_Horizonte * 12)
                    ReDim AcqDadNLnkNEhDurHoriz(NumMaxLnk, AcqTkG.AcqNumEH, AcqTkG.AcqCAR_Horizonte * 12)
                    For ii = 1 To NumMaxLnk
                        For jj = 1 To AcqTkG.AcqNumEH
                            For kk = 1 To AcqTkG.AcqCAR_Horizonte * 12
                                AcqDadNLnkNEhDurHoriz(ii, jj, kk).AcqCmax = 1000
                            Next
                        Next
                    Next
                    ReDim AcqDadNPtoNEhDurHoriz(NumMaxPto, AcqTkG.AcqNumEH, AcqTkG.AcqCAR_Horizonte * 12)
                    For ii = 1 To NumMaxPto
                        For jj = 1 To AcqTkG.AcqNumEH
                            For kk = 1 To AcqTkG.AcqCAR_Horizonte * 12
                                AcqDadNPtoNEhDurHoriz(ii, jj, kk).AcqVmeta = 1
                            Next
                        Next
                    Next
                End If
            Else
                ' Project-horizon runs size everything by AcqHorizonte, regardless of the model.
                ReDim AcqDadNPtoDurHoriz(NumMaxPto, AcqTkG.AcqHorizonte * 12)
                ReDim AcqDadNLnkNEhDurHoriz(NumMaxLnk, AcqTkG.AcqNumEH, AcqTkG.AcqHorizonte * 12)
                For ii = 1 To NumMaxLnk
                    For jj = 1 To AcqTkG.AcqNumEH
                        For kk = 1 To AcqTkG.AcqHorizonte * 12
                            AcqDadNLnkNEhDurHoriz(ii, jj, kk).AcqCmax = 1000
                        Next
                    Next
                Next
                ReDim AcqDadNPtoNEhDurHoriz(NumMaxPto, AcqTkG.AcqNumEH, AcqTkG.AcqHorizonte * 12)
                For ii = 1 To NumMaxPto
                    For jj = 1 To AcqTkG.AcqNumEH
                        For kk = 1 To AcqTkG.AcqHorizonte * 12
                            AcqDadNPtoNEhDurHoriz(ii, jj, kk).AcqVmeta = 1
                        Next
                    Next
                Next
            End If
            '*******************************************************
            ReDim AcqEvapt(NumMaxPto, 12)
            ReDim VetEvaptNat(NumMaxPto)

            '--------------- Lê arquivo de bacos -------------------
            ' AcqDirInst is joined directly to the file name, so it must end with a path
            ' separator.
            conn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
            ' One connection serves every read that follows, each opened and closed in sequence.
            ' It is closed at the end of the Try or in the Catch.
            conn.Open()
            '------ Realiza leitura de dados de PONTOS "Dados Estáticos"-------------
            For ii = 1 To 4
                Select Case ii
                    Case 1, 3
                        comm = New OleDbCommand("SELECT Nome, NumPonto, Tipo FROM " & AcqNomeTabela(ii) & "_FEA ORDER BY NumPonto", conn)
                    Case 2
                        comm = New OleDbCommand("SELECT Nome, NumPonto, Tipo, VolMax, VolMin, VolIni, Subsist, CAR_Subsist FROM " & AcqNomeTabela(ii) & "_FEA ORDER BY NumPonto", conn)
                    Case 4
                        comm = New OleDbCommand("SELECT Nome, NumPonto, Tipo, Ai, Zr, Fstart, VolPeso, Rcap, Rmin, DS, EvaptPotencial FROM " & AcqNomeTabela(ii) & "_FEA ORDER BY NumPonto", conn)
                End Select

                CteReader = comm.ExecuteReader
                While CteReader.Read
                    ' The NumPonto value indexes AcqDadNPto directly. If a point number appears in
                    ' more than one of the four tables, the later table's name and type overwrite
                    ' the earlier one, because the tables are read in order 1 to 4.
                    AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqNome = CteReader.GetString(CteReader.GetOrdinal("Nome"))
                    AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqTipo = CteReader.GetValue(CteReader.GetOrdinal("Tipo"))
                    Select Case ii
                        Case 2
                            AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqVolMax = CteReader.GetValue(CteReader.GetOrdinal("VolMax"))
                            AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqVolMin = CteReader.GetValue(CteReader.GetOrdinal("VolMin"))
                            ' VolIni is selected in every model, but in CAR it is used only for
                            ' points whose CAR_Subsist flag is not 1.
                            If AcqModelo <> AcqMod.AcqModCAR Then
                                AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqVolIni = CteReader.GetValue(CteReader.GetOrdinal("VolIni"))
                            Else
                                If CInt(CteReader.GetValue(CteReader.GetOrdinal("CAR_Subsist"))) = 1 Then
                                    ' For CAR subsystem points the starting volume comes from
                                    ' AcqDadCAR(point).AcqResSEVini instead of the table.
                                    ' AcqDadCAR must therefore already be filled and sized to
                                    ' cover these point numbers when this function runs.
                                    AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqVolIni = AcqDadCAR(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqResSEVini
                                Else
                                    AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqVolIni = CteReader.GetValue(CteReader.GetOrdinal("VolIni"))
                                End If
                            End If
                            AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqSubsist = CteReader.GetValue(CteReader.GetOrdinal("Subsist"))
                        Case 4
                            ' Only the irrigation model turns table-4 points into volume-bearing
                            ' points of type 2, using their Kc_e_Vmeta data as the existing note
                            ' says.
                            If AcqModelo = AcqMod.AcqModIrriga Then
                                'No modelo IRRIGA vamos usar apenas dados da tabela Kc_e_Vmeta. Portanto acertando o tipo.
                                AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqTipo = 2
                                ' VolPeso 0 computes each volume as parameter times Ai times Zr
                                ' divided by one million; otherwise DS is also a factor. For
                                ' example, Rcap 0.3, Ai 1000000 and Zr 500 give
                                ' 0.3*1000000*500/1000000 = 150, and with DS 1.5 the other branch
                                ' gives 225. Rmin and Fstart scale the same way into the minimum
                                ' and initial volumes.
                                If CInt(CteReader.GetValue(CteReader.GetOrdinal("VolPeso"))) = 0 Then 'É volume percentual
                                    AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqVolMax = CSng(CteReader.GetValue(CteReader.GetOrdinal("Rcap"))) * CSng(CteReader.GetValue(CteReader.GetOrdinal("Ai"))) * CSng(CteReader.GetValue(CteReader.GetOrdinal("Zr"))) / 1000000
                                    AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqVolMin = CSng(CteReader.GetValue(CteReader.GetOrdinal("Rmin"))) * CSng(CteReader.GetValue(CteReader.GetOrdinal("Ai"))) * CSng(CteReader.GetValue(CteReader.GetOrdinal("Zr"))) / 1000000
                                    AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqVolIni = CSng(CteReader.GetValue(CteReader.GetOrdinal("Fstart"))) * CSng(CteReader.GetValue(CteReader.GetOrdinal("Ai"))) * CSng(CteReader.GetValue(CteReader.GetOrdinal("Zr"))) / 1000000
                                Else
                                    AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqVolMax = CSng(CteReader.GetValue(CteReader.GetOrdinal("Rcap"))) * CSng(CteReader.GetValue(CteReader.GetOrdinal("Ai"))) * CSng(CteReader.GetValue(CteReader.GetOrdinal("Zr"))) * CSng(CteReader.GetValue(CteReader.GetOrdinal("DS"))) / 1000000
                                    AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqVolMin = CSng(CteReader.GetValue(CteReader.GetOrdinal("Rmin"))) * CSng(CteReader.GetValue(CteReader.GetOrdinal("Ai"))) * CSng(CteReader.GetValue(CteReader.GetOrdinal("Zr"))) * CSng(CteReader.GetValue(CteReader.GetOrdinal("DS"))) / 1000000
                                    AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqVolIni = CSng(CteReader.GetValue(CteReader.GetOrdinal("Fstart"))) * CSng(CteReader.GetValue(CteReader.GetOrdinal("Ai"))) * CSng(CteReader.GetValue(CteReader.GetOrdinal("Zr"))) * CSng(CteReader.GetValue(CteReader.GetOrdinal("DS"))) / 1000000
                                End If
                                ' Stored per point for the AcqIrrRslKVEP read, where a zero flag
                                ' takes Evapt as it is and any other value multiplies it by Kc.
                                VetEvaptNat(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))) = CteReader.GetValue(CteReader.GetOrdinal("EvaptPotencial"))
                            Else
                                ' Outside the irrigation model, table-4 points become type 3 and
                                ' receive no volumes from this table.
                                AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPonto"))).AcqTipo = 3
                            End If
                    End Select
                End While
                ' The reader is closed before the next ExecuteReader because an OleDb connection
                ' rejects a new command while a data reader on it is still open. The same
                ' close-and-dispose sequence follows every read below.
                CteReader.Close()
                CteReader = Nothing
                comm.Dispose()
            Next ii
            '------ Realiza leitura de dados de LINKS -------------
            comm = New OleDbCommand("SELECT UID, Nome, NoIni, NoFim, Cmin, Cost, Coef FROM Tk_Lnk_FEA ORDER BY UID", conn)
            CteReader = comm.ExecuteReader
            While CteReader.Read
                ' UID is the link index. NoIni and NoFim are stored as the link's start and end
                ' point numbers, and Cmin, Cost and Coef are copied without change.
                AcqDadNLnk(CteReader.GetValue(CteReader.GetOrdinal("UID"))).AcqNome = CteReader.GetString(CteReader.GetOrdinal("Nome"))
                AcqDadNLnk(CteReader.GetValue(CteReader.GetOrdinal("UID"))).AcqPtoIni = CteReader.GetValue(CteReader.GetOrdinal("NoIni"))
                AcqDadNLnk(CteReader.GetValue(CteReader.GetOrdinal("UID"))).AcqPtoFim = CteReader.GetValue(CteReader.GetOrdinal("NoFim"))
                AcqDadNLnk(CteReader.GetValue(CteReader.GetOrdinal("UID"))).AcqCmin = CteReader.GetValue(CteReader.GetOrdinal("Cmin"))
                AcqDadNLnk(CteReader.GetValue(CteReader.GetOrdinal("UID"))).AcqCost = CteReader.GetValue(CteReader.GetOrdinal("Cost"))
                AcqDadNLnk(CteReader.GetValue(CteReader.GetOrdinal("UID"))).AcqCoef = CteReader.GetValue(CteReader.GetOrdinal("Coef"))
            End While
            CteReader.Close()
            CteReader = Nothing
            comm.Dispose()
            '------ Realiza leitura de dados de PONTOS "Dados Dinâmicos"-------------
            '------------------------------------------------------------------------
            '----->2008-07-23 Mudança para série histórica horizonte de simulação
            If AcqTkG.AcqTipoSimul = 0 Then
                If AcqModelo <> AcqMod.AcqModCAR Then
                    comm = New OleDbCommand("SELECT * FROM AcqDemDemSC ORDER BY NumPto, EstHidr, Data", conn)
                    CteReader = comm.ExecuteReader
                    While CteReader.Read
                        ij = CteReader.GetValue(CteReader.GetOrdinal("Data"))
                        ' DateDiff in months counts calendar-month boundaries and ignores the day.
                        ' A row one month after a start in March (that is, in April) gives 1 + 1 =
                        ' slot 2, and a row in the start month gives slot 1. Rows must fall
                        ' between the start month and the end of AcqDuracao years to land inside
                        ' the array.
                        ik = DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, ij) + 1
                        AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ik).AcqDem = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                        ' With the constant flag set, every row re-copies slot 1 over months 2 to
                        ' the end. The finished series therefore equals the first-month value in
                        ' every month, whatever later dated rows held.
                        If AcqTkG.AcqCte_DemDem Then
                            For ii = 2 To (AcqTkG.AcqDuracao * 12)
                                AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ii).AcqDem = AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), 1).AcqDem
                            Next ii
                        End If
                    End While
                    CteReader.Close()
                    CteReader = Nothing
                    comm.Dispose()
                Else
                    '===========================================================
                    'Modificado em 2009-05-13 para assunção de demanda integralmente para todo o tempo de simulação.
                    If AcqTkG.AcqCte_DemDem Then
                        comm = New OleDbCommand("SELECT * FROM AcqDemDemSC ORDER BY NumPto, EstHidr, Data", conn)
                        CteReader = comm.ExecuteReader
                        While CteReader.Read
                            AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), 1).AcqDem = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                            For ii = 2 To (AcqTkG.AcqCAR_Horizonte * 12)
                                AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ii).AcqDem = AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), 1).AcqDem
                            Next ii
                        End While
                        CteReader.Close()
                        CteReader = Nothing
                    Else

                        'Modificado em 2009-05-19 para leitura de dados apenas dentro do horizonte de simulação (dados do SIGA:LNI)
                        'Isso economizará memória, pois uma variável mensal pode tomar muito espaço. O número de meses a menos salvo
                        'as desnecessários para o horizonte de simulação (valor fixo para ponto de simulação de demanda)
                        'Linhas de comando para verificar se as DataIniSimulCAR e DataFimSimulCAR estão a ajustadas ao horizonte
                        'de simulação, que neste caso é um parâmetro obtido no processamento de falha é:
                        comm = New OleDbCommand("SELECT * FROM AcqDemDemSC WHERE Data >= #" & DtIni.Month.ToString & "/" & DtIni.Day.ToString & "/" & DtIni.Year.ToString & "# AND Data < #" & DtHor.Month.ToString & "/" & DtHor.Day.ToString & "/" & DtHor.Year.ToString & "# ORDER BY NumPto, EstHidr, Data", conn)
                        CteReader = comm.ExecuteReader
                        'Modificado em 2009-05-19 até aqui. *"
                        While CteReader.Read
                            ij = CteReader.GetValue(CteReader.GetOrdinal("Data"))
                            ' The slot counts from DtIni rather than AcqDataHoraIni, so the first
                            ' month of the CAR window is slot 1.
                            ik = DateDiff(DateInterval.Month, DtIni, ij) + 1
                            AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ik).AcqDem = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                        End While
                        CteReader.Close()
                        CteReader = Nothing
                        comm.Dispose()
                        ' After the table read, point AcqCAR_DemNoRet gets the fixed demand
                        ' AcqCAR_DemNoRetVaz in every state and month of the horizon, replacing
                        ' whatever AcqDemDemSC held for it.
                        For ii = 1 To AcqTkG.AcqNumEH
                            For jj = 1 To AcqTkG.AcqCAR_Horizonte * 12
                                AcqDadNPtoNEhDurHoriz(AcqCAR_DemNoRet, ii, jj).AcqDem = AcqCAR_DemNoRetVaz
                            Next
                        Next
                    End If
                    '===========================================================
                End If
            Else
                'Condicao referida no tipo de simulacao variavel em SIGA:Horizontes de Projeto
                pb = 0 : eher = 0
                ' NumValor is a calendar-month number. Sorting it descending within each point and
                ' state makes the first row of every group carry that group's largest NumValor,
                ' which the wrap-around below needs.
                comm = New OleDbCommand("SELECT * FROM AcqDemDemPT ORDER BY NumPto, EstHidr, NumValor DESC", conn)
                CteReader = comm.ExecuteReader
                While CteReader.Read
                    ' A change of point or state starts a new group. pr is captured here from the
                    ' group's first row, which is its largest NumValor because of the sort.
                    If (CInt(CteReader.GetValue(CteReader.GetOrdinal("NumPto"))) <> pb) Or (CInt(CteReader.GetValue(CteReader.GetOrdinal("EstHidr"))) <> eher) Then
                        pr = CteReader.GetValue(CteReader.GetOrdinal("NumValor"))
                        pb = CteReader.GetValue(CteReader.GetOrdinal("NumPto"))
                        eher = CteReader.GetValue(CteReader.GetOrdinal("EstHidr"))
                    End If
                    ' The calendar month is shifted so that the start month becomes slot 1, and
                    ' months before it wrap by adding pr. With a start in month 3 and pr = 12,
                    ' NumValor 3 gives 1, NumValor 5 gives 3, and NumValor 2 gives 0 + 12 = 12.
                    ' Only slots 1 to pr receive values in this step.
                    If CInt(CteReader.GetValue(CteReader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month + 1 > 0 Then
                        ik = CInt(CteReader.GetValue(CteReader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month + 1
                    Else
                        ik = CInt(CteReader.GetValue(CteReader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month + 1 + pr
                    End If
                    AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ik).AcqDem = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                    ' With the constant flag, slot 1 (the start-month value) is copied over the
                    ' whole AcqHorizonte span. Without it, months beyond pr keep zero.
                    If AcqTkG.AcqCte_DemDem Then
                        For ii = 2 To (AcqTkG.AcqHorizonte * 12)
                            AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ii).AcqDem = AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), 1).AcqDem
                        Next ii
                    End If
                End While
                CteReader.Close()
                CteReader = Nothing
                comm.Dispose()
            End If
            ' Release destinations per point are numbered 1, 2, 3 in NumNoLanc order. The counter
            ' resets whenever the point changes, and a fourth row for a point overflows the three
            ' slots.
            comm = New OleDbCommand("SELECT * FROM AcqDemLanc ORDER BY NumPto, NumNoLanc", conn)
            CteReader = comm.ExecuteReader
            ll = 0 : pb = 0
            While CteReader.Read
                If CInt(CteReader.GetValue(CteReader.GetOrdinal("NumPto"))) <> pb Then
                    pb = CteReader.GetValue(CteReader.GetOrdinal("NumPto"))
                    ll = 0
                End If
                ll += 1
                AcqDadNPtoNLanc(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), ll).AcqNumNoLanc = CteReader.GetValue(CteReader.GetOrdinal("NumNoLanc"))
                AcqDadNPtoNLanc(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), ll).AcqFracLanc = CteReader.GetValue(CteReader.GetOrdinal("FracLanc"))
            End While
            CteReader.Close()
            CteReader = Nothing
            comm.Dispose()

            '------ Realiza leitura de dados de PONTOS "Prioridades"-------------
            comm = New OleDbCommand("SELECT * FROM AcqDemPrior ORDER BY NumPto, EstHidr", conn)
            CteReader = comm.ExecuteReader
            While CteReader.Read
                AcqDadNPtoNEh(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr"))).AcqPriorDem = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
            End While
            CteReader.Close()
            CteReader = Nothing
            comm.Dispose()

            '------ Realiza leitura de dados de "Fronteiras entre estados hidrológicos"-------------
            If AcqTkG.AcqOptCalc = 1 Then
                comm = New OleDbCommand("SELECT * FROM AcqFrontEH ORDER BY NumFront", conn)
                CteReader = comm.ExecuteReader
                While CteReader.Read
                    AcqDadNEh(CteReader.GetValue(CteReader.GetOrdinal("NumFront"))).AcqFrontEH = CSng(CteReader.GetValue(CteReader.GetOrdinal("Valor"))) * 100
                End While
                CteReader.Close()
                CteReader = Nothing
                comm.Dispose()
                AcqDadNEh(AcqTkG.AcqNumEH).AcqFrontEH = 100
            End If

            '------ Realiza leitura de dados de LINKS "Capacidades Maximas"-------------
            If AcqTkG.AcqTipoSimul = 0 Then
                If AcqModelo <> AcqMod.AcqModCAR Then
                    '----->2008-07-23 Modificação para série histórica horizonte de simulação
                    comm = New OleDbCommand("SELECT * FROM AcqLnkCmaxSC ORDER BY NumLnk, EstHidr, Data", conn)
                    CteReader = comm.ExecuteReader
                    While CteReader.Read
                        ij = CteReader.GetValue(CteReader.GetOrdinal("Data"))
                        ik = DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, ij) + 1
                        AcqDadNLnkNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumLnk")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ik).AcqCmax = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                        ' With the constant flag, each row spreads slot 1 over months 2 to the
                        ' end, leaving the first-month capacity in force for the whole duration.
                        If AcqTkG.AcqCte_LnkCmax Then
                            For ii = 2 To (AcqTkG.AcqDuracao * 12)
                                AcqDadNLnkNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumLnk")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ii).AcqCmax = AcqDadNLnkNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumLnk")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), 1).AcqCmax
                            Next ii
                        End If
                    End While
                    CteReader.Close()
                    CteReader = Nothing
                    comm.Dispose()
                Else
                    '===========================================================
                    'Modificado em 2009-05-13 para assunção de capacidade máxima integralmente para todo o tempo de simulação.
                    If AcqTkG.AcqCte_LnkCmax Then
                        comm = New OleDbCommand("SELECT * FROM AcqLnkCmaxSC ORDER BY NumLnk, EstHidr, Data", conn)
                        CteReader = comm.ExecuteReader
                        While CteReader.Read
                            ' The CAR constant case ignores dates, so the last row per link and
                            ' state in Data order provides the capacity for the whole horizon.
                            AcqDadNLnkNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumLnk")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), 1).AcqCmax = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                            For ii = 2 To (AcqTkG.AcqCAR_Horizonte * 12)
                                AcqDadNLnkNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumLnk")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ii).AcqCmax = AcqDadNLnkNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumLnk")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), 1).AcqCmax
                            Next ii
                        End While
                        CteReader.Close()
                        CteReader = Nothing
                    Else

                        'Modificado em 2009-05-19 para leitura de dados apenas dentro do horizonte de simulação (dados do SIGA:LNI)
                        'Isso economizará memória, pois uma variável mensal pode tomar muito espaço. O número de meses a menos salvo
                        'as desnecessários para o horizonte de simulação (valor fixo para ponto de simulação de capacidade máxima e mínima)
                        'Linhas de comando para verificar se as DataIniSimulCAR e DataFimSimulCAR estão a ajustadas ao horizonte
                        'de simulação, que neste caso é um parâmetro obtido no processamento de falha é:
                        comm = New OleDbCommand("SELECT * FROM AcqLnkCmaxSC WHERE Data >= #" & DtIni.Month.ToString & "/" & DtIni.Day.ToString & "/" & DtIni.Year.ToString & "# AND Data < #" & DtHor.Month.ToString & "/" & DtHor.Day.ToString & "/" & DtHor.Year.ToString & "# ORDER BY NumLnk, EstHidr, Data", conn)
                        CteReader = comm.ExecuteReader
                        'Modificado em 2009-05-19 até aqui. *"
                        While CteReader.Read
                            ij = CteReader.GetValue(CteReader.GetOrdinal("Data"))
                            ik = DateDiff(DateInterval.Month, DtIni, ij) + 1
                            AcqDadNLnkNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumLnk")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ik).AcqCmax = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                        End While
                        CteReader.Close()
                        CteReader = Nothing
                        comm.Dispose()
                    End If
                    '===========================================================
                End If
            Else
                'Condicao referida no tipo de simulacao variavel em SIGA:Horizontes de Projeto
                lb = 0 : eher = 0
                comm = New OleDbCommand("SELECT * FROM AcqLnkCmaxPT ORDER BY NumLnk, EstHidr, NumValor DESC", conn)
                CteReader = comm.ExecuteReader
                While CteReader.Read
                    ' Groups are per link and state. pr is the largest NumValor of the group
                    ' because of the descending sort, and it is used for wrapping months that fall
                    ' before the start month.
                    If (CInt(CteReader.GetValue(CteReader.GetOrdinal("NumLnk"))) <> lb) Or (CInt(CteReader.GetValue(CteReader.GetOrdinal("EstHidr"))) <> eher) Then
                        pr = CteReader.GetValue(CteReader.GetOrdinal("NumValor"))
                        lb = CteReader.GetValue(CteReader.GetOrdinal("NumLnk"))
                        eher = CteReader.GetValue(CteReader.GetOrdinal("EstHidr"))
                    End If
                    ' With a start in month 10 and pr = 12, NumValor 10 gives slot 1, NumValor 12
                    ' gives slot 3, and NumValor 1 gives -8 + 12 = slot 4.
                    If CInt(CteReader.GetValue(CteReader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month + 1 > 0 Then
                        ik = CInt(CteReader.GetValue(CteReader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month + 1
                    Else
                        ik = CInt(CteReader.GetValue(CteReader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month + 1 + pr
                    End If
                    AcqDadNLnkNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumLnk")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ik).AcqCmax = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                    If AcqTkG.AcqCte_LnkCmax Then
                        For ii = 2 To (AcqTkG.AcqHorizonte * 12)
                            AcqDadNLnkNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumLnk")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ii).AcqCmax = AcqDadNLnkNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumLnk")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), 1).AcqCmax
                        Next ii
                    End If
                End While
                CteReader.Close()
                CteReader = Nothing
                comm.Dispose()
            End If

            '------ Realiza leitura de dados de PONTOS "Passos de Lancamento"-------------
            If AcqTkG.AcqTipoSimul = 0 Then
                If AcqModelo <> AcqMod.AcqModCAR Then
                    '----->2008-07-23 Modificação para série histórica horizonte de simulação
                    comm = New OleDbCommand("SELECT * FROM AcqPasLancSC ORDER BY NumPto, Data", conn)
                    CteReader = comm.ExecuteReader
                    While CteReader.Read
                        ij = CteReader.GetValue(CteReader.GetOrdinal("Data"))
                        ik = DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, ij) + 1
                        AcqDadNPtoDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), ik).AcqPasLanc = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                        ' The constant flag copies the first-month release step over the whole
                        ' duration after each row.
                        If AcqTkG.AcqCte_PasLanc Then
                            For ii = 2 To (AcqTkG.AcqDuracao * 12)
                                AcqDadNPtoDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), ii).AcqPasLanc = AcqDadNPtoDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), 1).AcqPasLanc
                            Next ii
                        End If
                    End While
                    CteReader.Close()
                    CteReader = Nothing
                    comm.Dispose()
                Else
                    '===========================================================
                    'Modificado em 2009-05-13 para assunção de passo de lançamento integralmente para todo o tempo de simulação.
                    If AcqTkG.AcqCte_PasLanc Then
                        comm = New OleDbCommand("SELECT * FROM AcqPasLancSC ORDER BY NumPto, Data", conn)
                        CteReader = comm.ExecuteReader
                        While CteReader.Read
                            ' With no date used here, the last row per point in Data order sets
                            ' the release step for every month of the CAR horizon.
                            AcqDadNPtoDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), 1).AcqPasLanc = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                            For ii = 2 To (AcqTkG.AcqCAR_Horizonte * 12)
                                AcqDadNPtoDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), ii).AcqPasLanc = AcqDadNPtoDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), 1).AcqPasLanc
                            Next ii
                        End While
                        CteReader.Close()
                        CteReader = Nothing
                    Else

                        'Modificado em 2009-05-19 para leitura de dados apenas dentro do horizonte de simulação (dados do SIGA:LNI)
                        'Isso economizará memória, pois uma variável mensal pode tomar muito espaço. O número de meses a menos salvo
                        'as desnecessários para o horizonte de simulação (valor fixo para ponto de simulação de passo de lançamento)
                        'Linhas de comando para verificar se as DataIniSimulCAR e DataFimSimulCAR estão a ajustadas ao horizonte
                        'de simulação, que neste caso é um parâmetro obtido no processamento de falha é:
                        comm = New OleDbCommand("SELECT * FROM AcqPasLancSC WHERE Data >= #" & DtIni.Month.ToString & "/" & DtIni.Day.ToString & "/" & DtIni.Year.ToString & "# AND Data < #" & DtHor.Month.ToString & "/" & DtHor.Day.ToString & "/" & DtHor.Year.ToString & "# ORDER BY NumPto, Data", conn)
                        CteReader = comm.ExecuteReader
                        'Modificado em 2009-05-19 até aqui. *"
                        While CteReader.Read
                            ij = CteReader.GetValue(CteReader.GetOrdinal("Data"))
                            ik = DateDiff(DateInterval.Month, DtIni, ij) + 1
                            AcqDadNPtoDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), ik).AcqPasLanc = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                        End While
                        CteReader.Close()
                        CteReader = Nothing
                        comm.Dispose()
                    End If
                    '===========================================================
                End If
            Else
                'Condicao referida no tipo de simulacao variavel em SIGA:Horizontes de Projeto
                pb = 0
                ' Grouping is by point only, since this table has no state column. pr is the
                ' point's largest NumValor.
                comm = New OleDbCommand("SELECT * FROM AcqPasLancPT ORDER BY NumPto, NumValor DESC", conn)
                CteReader = comm.ExecuteReader
                While CteReader.Read
                    If CInt(CteReader.GetValue(CteReader.GetOrdinal("NumPto"))) <> pb Then
                        pr = CteReader.GetValue(CteReader.GetOrdinal("NumValor"))
                        pb = CteReader.GetValue(CteReader.GetOrdinal("NumPto"))
                    End If
                    ' Shifts the calendar month so the start month is slot 1, wrapping earlier
                    ' months by pr.
                    If CInt(CteReader.GetValue(CteReader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month + 1 > 0 Then
                        ik = CInt(CteReader.GetValue(CteReader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month + 1
                    Else
                        ik = CInt(CteReader.GetValue(CteReader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month + 1 + pr
                    End If
                    AcqDadNPtoDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), ik).AcqPasLanc = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                    If AcqTkG.AcqCte_PasLanc Then
                        For ii = 2 To (AcqTkG.AcqHorizonte * 12)
                            AcqDadNPtoDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), ii).AcqPasLanc = AcqDadNPtoDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), 1).AcqPasLanc
                        Next ii
                    End If
                End While
                CteReader.Close()
                CteReader = Nothing
                comm.Dispose()
            End If

            '------ Realiza leitura de dados de "Cota x Area x Volume"-------------
            comm = New OleDbCommand("SELECT * FROM AcqResCAV ORDER BY NumPto, Cota", conn)
            CteReader = comm.ExecuteReader
            ll = 0 : pb = 0
            While CteReader.Read
                If CInt(CteReader.GetValue(CteReader.GetOrdinal("NumPto"))) <> pb Then
                    pb = CteReader.GetValue(CteReader.GetOrdinal("NumPto"))
                    ll = 0
                End If
                ll += 1
                AcqDadNPtoNCAV(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), ll).AcqCota = CteReader.GetValue(CteReader.GetOrdinal("Cota"))
                AcqDadNPtoNCAV(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), ll).AcqArea = CteReader.GetValue(CteReader.GetOrdinal("Area"))
                AcqDadNPtoNCAV(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), ll).AcqVolume = CteReader.GetValue(CteReader.GetOrdinal("Volume"))
                AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPto"))).AcqNRowCAV = ll
            End While
            CteReader.Close()
            CteReader = Nothing
            comm.Dispose()

            '------ Realiza leitura de dados de "Evaporação"-------------
            comm = New OleDbCommand("SELECT * FROM AcqResEvap ORDER BY NumPto, NumValor", conn)
            CteReader = comm.ExecuteReader
            While CteReader.Read
                ' Maps calendar month to a slot relative to the start month. With a start in month
                ' 10, NumValor 3 gives 3 - 10 + 1 = -6, plus 12 = slot 6, matching the sequence
                ' October through March as slots 1 to 6.
                pp = CInt(CteReader.GetValue(CteReader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month + 1
                If pp < 1 Then pp += 12
                AcqDadNPtoDur12(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), pp).AcqEvap = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
            End While
            CteReader.Close()
            CteReader = Nothing
            comm.Dispose()

            '------ Realiza leitura de dados de PONTOS "Prioridades"-------------
            comm = New OleDbCommand("SELECT * FROM AcqResPrior ORDER BY NumPto, EstHidr", conn)
            CteReader = comm.ExecuteReader
            While CteReader.Read
                AcqDadNPtoNEh(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr"))).AcqPriorVmeta = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
            End While
            CteReader.Close()
            CteReader = Nothing
            comm.Dispose()

            '------ Realiza leitura de dados de PONTOS "Volume Meta"-------------
            If AcqTkG.AcqTipoSimul = 0 Then
                If AcqModelo <> AcqMod.AcqModCAR Then
                    '----->2008-07-23 Modificação para série histórica horizonte de simulação
                    comm = New OleDbCommand("SELECT * FROM AcqResVmetaSC ORDER BY NumPto, EstHidr, Data", conn)
                    CteReader = comm.ExecuteReader
                    While CteReader.Read
                        ij = CteReader.GetValue(CteReader.GetOrdinal("Data"))
                        ik = DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, ij) + 1
                        AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ik).AcqVmeta = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                        ' Each row re-copies slot 1, so the first-month target volume ends up in
                        ' every month.
                        If AcqTkG.AcqCte_ResVmeta Then
                            For ii = 2 To (AcqTkG.AcqDuracao * 12)
                                AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ii).AcqVmeta = AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), 1).AcqVmeta
                            Next ii
                        End If
                    End While
                    CteReader.Close()
                    CteReader = Nothing
                    comm.Dispose()
                Else
                    '===========================================================
                    'Modificado em 2009-05-13 para assunção de Volume Meta integralmente para todo o tempo de simulação.
                    If AcqTkG.AcqCte_ResVmeta Then
                        comm = New OleDbCommand("SELECT * FROM AcqResVmetaSC ORDER BY NumPto, EstHidr, Data", conn)
                        CteReader = comm.ExecuteReader
                        While CteReader.Read
                            ' In the CAR constant case the last row per point and state in Data
                            ' order wins and is spread across the horizon.
                            AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), 1).AcqVmeta = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                            For ii = 2 To (AcqTkG.AcqCAR_Horizonte * 12)
                                AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ii).AcqVmeta = AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), 1).AcqVmeta
                            Next ii
                        End While
                        CteReader.Close()
                        CteReader = Nothing
                    Else
                        'Modificado em 2009-05-19 para leitura de dados apenas dentro do horizonte de simulação (dados do SIGA:LNI)
                        'Isso economizará memória, pois uma variável mensal pode tomar muito espaço. O número de meses a menos salvo
                        'as desnecessários para o horizonte de simulação (valor fixo para ponto de simulação de Volume Meta)
                        'Linhas de comando para verificar se as DataIniSimulCAR e DataFimSimulCAR estão a ajustadas ao horizonte
                        'de simulação, que neste caso é um parâmetro obtido no processamento de falha é:
                        comm = New OleDbCommand("SELECT * FROM AcqResVmetaSC WHERE Data >= #" & DtIni.Month.ToString & "/" & DtIni.Day.ToString & "/" & DtIni.Year.ToString & "# AND Data < #" & DtHor.Month.ToString & "/" & DtHor.Day.ToString & "/" & DtHor.Year.ToString & "# ORDER BY NumPto, EstHidr, Data", conn)
                        CteReader = comm.ExecuteReader
                        'Modificado em 2009-05-19 até aqui. *"
                        While CteReader.Read
                            ij = CteReader.GetValue(CteReader.GetOrdinal("Data"))
                            ik = DateDiff(DateInterval.Month, DtIni, ij) + 1
                            AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ik).AcqVmeta = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                        End While
                        CteReader.Close()
                        CteReader = Nothing
                        comm.Dispose()
                    End If

                End If
            Else
                'Condicao referida no tipo de simulacao variavel em SIGA:Horizontes de Projeto
                pb = 0 : eher = 0
                comm = New OleDbCommand("SELECT * FROM AcqResVmetaPT ORDER BY NumPto, EstHidr, NumValor DESC", conn)
                CteReader = comm.ExecuteReader
                While CteReader.Read
                    ' Groups by point and state, taking pr from the first row of each group, which
                    ' holds the largest NumValor.
                    If (CInt(CteReader.GetValue(CteReader.GetOrdinal("NumPto"))) <> pb) Or (CInt(CteReader.GetValue(CteReader.GetOrdinal("EstHidr"))) <> eher) Then
                        pr = CteReader.GetValue(CteReader.GetOrdinal("NumValor"))
                        pb = CteReader.GetValue(CteReader.GetOrdinal("NumPto"))
                        eher = CteReader.GetValue(CteReader.GetOrdinal("EstHidr"))
                    End If
                    ' Same start-month shift and wrap-around by pr as the other project-horizon
                    ' reads.
                    If CInt(CteReader.GetValue(CteReader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month + 1 > 0 Then
                        ik = CInt(CteReader.GetValue(CteReader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month + 1
                    Else
                        ik = CInt(CteReader.GetValue(CteReader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month + 1 + pr
                    End If
                    AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ik).AcqVmeta = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                    If AcqTkG.AcqCte_ResVmeta Then
                        For ii = 2 To (AcqTkG.AcqHorizonte * 12)
                            AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), ii).AcqVmeta = AcqDadNPtoNEhDurHoriz(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr")), 1).AcqVmeta
                        Next ii
                    End If
                End While
                CteReader.Close()
                CteReader = Nothing
                comm.Dispose()
            End If

            '------ Realiza leitura dos VAZOESNATURAIS-------------
            If AcqModelo <> AcqMod.AcqModCAR Then
                comm = New OleDbCommand("SELECT * FROM AcqVazNat ORDER BY NumPto, Data", conn)
                CteReader = comm.ExecuteReader
                While CteReader.Read
                    ij = CteReader.GetValue(CteReader.GetOrdinal("Data"))
                    ik = DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, ij) + 1
                    AcqDadNPtoDur(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), ik).AcqVazNat = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                End While
                CteReader.Close()
                CteReader = Nothing
                comm.Dispose()
            Else
                ' In CAR only rows inside the DtIni..DtHor window are loaded, indexed from DtIni
                ' so they fit the AcqCAR_Horizonte*12 slots.
                comm = New OleDbCommand("SELECT * FROM AcqVazNat WHERE Data >= #" & DtIni.Month.ToString & "/" & DtIni.Day.ToString & "/" & DtIni.Year.ToString & "# AND Data < #" & DtHor.Month.ToString & "/" & DtHor.Day.ToString & "/" & DtHor.Year.ToString & "# ORDER BY NumPto, Data", conn)
                CteReader = comm.ExecuteReader
                While CteReader.Read
                    ij = CteReader.GetValue(CteReader.GetOrdinal("Data"))
                    ik = DateDiff(DateInterval.Month, DtIni, ij) + 1
                    AcqDadNPtoDur(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), ik).AcqVazNat = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                End While
                CteReader.Close()
                CteReader = Nothing
                comm.Dispose()
            End If
            '------ Realiza leitura dos valores de Kc_e_Vmeta-------------
            If AcqModelo = AcqMod.AcqModIrriga Then
                '------ Realiza leitura de dados de "Irriga - Resultados - CAV"-------------
                comm = New OleDbCommand("SELECT * FROM AcqIrrRslCAV ORDER BY NumPto, Cota", conn)
                CteReader = comm.ExecuteReader
                ' CAV slots restart at 1 for each point found here, overwriting the AcqResCAV
                ' rows. AcqNRowCAV takes the new count, so older rows beyond it are no longer
                ' counted.
                ll = 0 : pb = 0
                While CteReader.Read
                    If CInt(CteReader.GetValue(CteReader.GetOrdinal("NumPto"))) <> pb Then
                        pb = CteReader.GetValue(CteReader.GetOrdinal("NumPto"))
                        ll = 0
                    End If
                    ll += 1
                    AcqDadNPtoNCAV(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), ll).AcqCota = CteReader.GetValue(CteReader.GetOrdinal("Cota"))
                    AcqDadNPtoNCAV(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), ll).AcqArea = CteReader.GetValue(CteReader.GetOrdinal("Area"))
                    AcqDadNPtoNCAV(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), ll).AcqVolume = CteReader.GetValue(CteReader.GetOrdinal("Volume"))
                    AcqDadNPto(CteReader.GetValue(CteReader.GetOrdinal("NumPto"))).AcqNRowCAV = ll
                End While
                CteReader.Close()
                CteReader = Nothing
                comm.Dispose()

                comm = New OleDbCommand("SELECT NumPto, NumValor, Kc, Vmeta, Evapt FROM AcqIrrRslKVEP ORDER BY NumPto, NumValor", conn)
                CteReader = comm.ExecuteReader
                While CteReader.Read
                    ' Same start-month-relative slot as the AcqResEvap read, so these values
                    ' replace evaporation for the months present.
                    pp = CInt(CteReader.GetValue(CteReader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month + 1
                    If pp < 1 Then pp += 12

                    ' When the point's EvaptPotencial flag is 0, Evapt is stored as read.
                    ' Otherwise it is scaled by Kc; for example, Evapt 120 with Kc 0.8 stores 96.
                    If VetEvaptNat(CteReader.GetValue(CteReader.GetOrdinal("NumPto"))) = 0 Then 'Não havia evapt no banco,
                        AcqDadNPtoDur12(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), pp).AcqEvap = CteReader.GetValue(CteReader.GetOrdinal("Evapt"))
                    Else
                        AcqDadNPtoDur12(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), pp).AcqEvap = CSng(CteReader.GetValue(CteReader.GetOrdinal("Evapt"))) * CType(CteReader.GetValue(CteReader.GetOrdinal("Kc")), Single)
                    End If

                    ' Vmeta is kept in the local monthly table and copied into every state and
                    ' month of the run just below.
                    AcqEvapt(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), pp) = CteReader.GetValue(CteReader.GetOrdinal("Vmeta"))
                End While
                CteReader.Close()
                CteReader = Nothing
                comm.Dispose()
                ' The copy length follows the simulation type (AcqDuracao or AcqHorizonte years).
                ' This matches the sizing above except for CAR, so the CAR horizon must be at
                ' least the duration for these loops to stay inside the array.
                If AcqTkG.AcqTipoSimul = 0 Then
                    For ii = 1 To NumMaxPto
                        For jj = 1 To AcqTkG.AcqNumEH
                            For kk = 1 To (AcqTkG.AcqDuracao * 12)
                                ' Converts run month kk to a month-of-year slot: kk 1 to 12 map to
                                ' themselves, 13 maps to 1 and 24 maps to 12. Because both kk and
                                ' the slots count from the start month, each run month picks the
                                ' value for its own calendar month.
                                pp = kk Mod 12 : If pp = 0 Then pp = 12
                                ' Only positive Vmeta values override the target volume, so a zero
                                ' or missing month keeps the value from the Vmeta tables or the
                                ' default of 1.
                                If AcqEvapt(ii, pp) > 0 Then AcqDadNPtoNEhDurHoriz(ii, jj, kk).AcqVmeta = AcqEvapt(ii, pp)
                            Next
                        Next
                    Next

                Else
                    For ii = 1 To NumMaxPto
                        For jj = 1 To AcqTkG.AcqNumEH
                            For kk = 1 To (AcqTkG.AcqHorizonte * 12)
                                pp = kk Mod 12 : If pp = 0 Then pp = 12
                                If AcqEvapt(ii, pp) > 0 Then AcqDadNPtoNEhDurHoriz(ii, jj, kk).AcqVmeta = AcqEvapt(ii, pp)
                            Next
                        Next
                    Next
                End If

                '------ Realiza leitura de dados de PONTOS "Prioridades" Irriga -------------
                comm = New OleDbCommand("SELECT * FROM AcqIrrRslPrior ORDER BY NumPto, EstHidr", conn)
                CteReader = comm.ExecuteReader
                While CteReader.Read
                    AcqDadNPtoNEh(CteReader.GetValue(CteReader.GetOrdinal("NumPto")), CteReader.GetValue(CteReader.GetOrdinal("EstHidr"))).AcqPriorVmeta = CteReader.GetValue(CteReader.GetOrdinal("Valor"))
                End While
                CteReader.Close()
                CteReader = Nothing
                comm.Dispose()
            End If
            ' Every read has finished and every reader is closed by this point, so the function
            ' can report success.
            conn.Close()

            Return True
        Catch move As Exception
            If CteReader IsNot Nothing Then CteReader.Close()
            If conn IsNot Nothing Then conn.Close()
            MessageBox.Show(TxtIdioma(0) & " AcqMontaVarArqDadosOOK." & Environment.NewLine & move.Message, "PelsaVex-AcquaNet",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
End Module
