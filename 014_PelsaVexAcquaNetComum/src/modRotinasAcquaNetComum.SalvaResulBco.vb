' Copies the simulation results held in module-level arrays into tables of the working Jet
' database AcqBcoTrab.mdb in AcqDirInst. It also saves the AcqTkG settings to Tk_Gerais, checks
' whether any element rows exist, and rewrites a text file with a different decimal separator.
' AcqSalvaResulBcoOOK first empties the old results through AcqApagaResultadosBco, then appends
' rows for reservoirs, demands, passages, links and hydrological state. AcqTkG.AcqTipoSimul picks
' the table set: 0 writes the "SC" tables, keyed by element and calendar date, and any other value
' writes the "PT" tables, keyed by element, run and period number. AcqMontaIdioma is called first
' wherever TxtIdioma texts are shown.
Imports OleDb
Imports System.IO.Ports
Imports Newtonsoft.Json
Imports PelsaVex.Uteis
Imports System.Globalization

Partial Public Module modRotinasAcquaNetComum

#Region "Grava/Recupera dados de arquivos"

    ''' <summary>
    ''' Returns True once every result table has been filled, or False after showing the error. The
    ''' arrays AcqResNPto and AcqResNLnk must be sized for indices (element 1..max, run
    ''' 1..NumRodadas, period 1..DurPer), and AcqResNEh for (run, period). Fr only serves to show
    ''' progress in lblCalculo.
    ''' </summary>
    Private Function AcqSalvaResulBcoOOK(ByVal NumMaxPto As Integer,
                                         ByVal Fr As frmCalculo,
                                         ByVal NumRodadas As Integer,
                                         ByVal NumMaxLnk As Integer) As Boolean

        'Salva resultados AcquaNetRelax em formato OOK em Bco Trabalho

        Dim BcoTrab As New ADODB.Connection
        ' Gets a new Recordset each time the code moves on to the next table, and each one is
        ' opened on the same BcoTrab connection.
        Dim TabResulOOK As ADODB.Recordset
        Dim NomeTabela As String
        Dim ODI As Date
        Dim Na As Integer
        Dim NoRd As Integer
        Dim NoMC As Integer
        Dim NoPer As Integer
        Dim DurPer As Integer
        ' TxtSQL holds field names and TxtValor holds values at the same index. AddNew pairs them
        ' by position, so each table's ReDim must give both arrays the same size, and the name
        ' order must match the order in which the values are filled.
        Dim TxtSQL(), TxtValor() As Object

        'Idioma padrão da string
        Call AcqMontaIdioma()

        Try

            'Apaga antigos registros
            Call AcqApagaResultadosBco()

            'Abre o BcoTrab
            BcoTrab.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER"
            ' Uses an ADO (COM) connection because the rows are appended through Recordset.AddNew.
            ' The other routines in this module use OleDbConnection instead.
            BcoTrab.Open()

            ' With type 0 the horizon is AcqDuracao years times 12, so 5 gives DurPer = 60 monthly
            ' periods per run. Each row is stamped with a date instead of a run and period number.
            If AcqTkG.AcqTipoSimul = 0 Then 'Tempo Simulado

                'Guarda o horizonte em meses
                DurPer = AcqTkG.AcqDuracao * 12

                'Resultados em Reservatório
                '--------------------------
                NomeTabela = "AcqResulResSC"
                TabResulOOK = New ADODB.Recordset
                ' A keyset cursor with optimistic locking makes the opened table updatable, which
                ' AddNew and Update below require.
                TabResulOOK.Open(NomeTabela, BcoTrab, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                ' Reservoir rows have 12 fields, indices 0 to 11: the point number, the date, then
                ' ten result values.
                ReDim TxtSQL(11)
                ReDim TxtValor(11)
                TxtSQL(0) = "NumPto"
                TxtSQL(1) = "Data"
                TxtSQL(2) = "VolIni"
                TxtSQL(3) = "VolFim"
                TxtSQL(4) = "VolMeta"
                TxtSQL(5) = "VolVert"
                TxtSQL(6) = "VazNat"
                TxtSQL(7) = "VazAflu"
                TxtSQL(8) = "TransfDe"
                TxtSQL(9) = "Evap"
                TxtSQL(10) = "VazEflu"
                TxtSQL(11) = "Custo"

                ' Only points with AcqTipo 2 are written to the reservoir table. Types 3 and 1 are
                ' handled by the demand and passage loops further down.
                For Na = 1 To NumMaxPto
                    If AcqDadNPto(Na).AcqTipo = 2 Then

                        ' Shows TxtIdioma(38) followed by the point name. Refresh repaints the
                        ' form at once, because this loop holds the UI thread until every row is
                        ' written.
                        Fr.lblCalculo.Text = TxtIdioma(38) & AcqDadNPto(Na).AcqNome
                        Fr.Refresh()

                        ' NoRd is reset for each point but not for each run, so the dates keep
                        ' advancing across runs. With DurPer 60 and two runs, run 2 period 1 gets
                        ' NoRd 60, which is the start date plus 60 months.
                        NoRd = 0
                        For NoMC = 1 To NumRodadas 'Rodada

                            For NoPer = 1 To DurPer 'Mês sequencialmente

                                ' Stores Na, the point's index in AcqDadNPto, as NumPto.
                                TxtValor(0) = Na

                                'Data a ser gravado, meses simulado
                                ODI = DateAndTime.DateAdd(Microsoft.VisualBasic.DateInterval.Month, NoRd, AcqTkG.AcqDataHoraIni)
                                ' ODI is AcqDataHoraIni plus NoRd months. DateAdd clamps the day
                                ' to the length of the target month, so a January 31 start gives
                                ' the last day of February for NoRd 1.
                                TxtValor(1) = ODI

                                ' Reads the results of point Na, run NoMC and period NoPer.
                                ' Nothing in the array is changed.
                                With AcqResNPto(Na, NoMC, NoPer)

                                    'Pto em Res
                                    TxtValor(2) = .AcqVolIni
                                    TxtValor(3) = .AcqVolFim
                                    TxtValor(4) = .AcqVolMeta
                                    TxtValor(5) = .AcqVolVert
                                    TxtValor(6) = .AcqVazNat
                                    TxtValor(7) = .AcqVazAflu
                                    TxtValor(8) = .AcqTransfDe
                                    TxtValor(9) = .AcqEvap
                                    TxtValor(10) = .AcqVazEflu
                                    TxtValor(11) = .AcqCusto

                                End With 'Resul Res

                                ' AddNew creates the row from the name and value arrays, and
                                ' Update writes it. The table therefore gains one row for each
                                ' combination of reservoir, run and period, such as 3 × 2 × 60 =
                                ' 360 rows.
                                TabResulOOK.AddNew(TxtSQL, TxtValor)
                                TabResulOOK.Update()

                                ' Advances the month offset after each row, which is what makes
                                ' consecutive periods and runs fall in consecutive months.
                                NoRd += 1

                            Next NoPer 'MC

                        Next NoMC 'Rodada

                    End If 'Reservatório

                Next Na 'Pto

                'Resultados em Demanda
                '---------------------
                NomeTabela = "AcqResulDemSC"
                ' Opens the demand table the same way as the reservoir table. The earlier
                ' Recordset variable is simply replaced.
                TabResulOOK = New ADODB.Recordset
                TabResulOOK.Open(NomeTabela, BcoTrab, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                ' Demand rows have 10 fields: the point number, the date, then eight result
                ' values.
                ReDim TxtSQL(9)
                ReDim TxtValor(9)
                TxtSQL(0) = "NumPto"
                TxtSQL(1) = "Data"
                TxtSQL(2) = "Demanda"
                TxtSQL(3) = "Deficit"
                TxtSQL(4) = "VazNat"
                TxtSQL(5) = "VazAflu"
                TxtSQL(6) = "TransfDe"
                TxtSQL(7) = "TransfPara"
                TxtSQL(8) = "VazEflu"
                TxtSQL(9) = "Custo"

                For Na = 1 To NumMaxPto

                    ' Only points with AcqTipo 3 are written to the demand table.
                    If AcqDadNPto(Na).AcqTipo = 3 Then

                        Fr.lblCalculo.Text = TxtIdioma(39) & AcqDadNPto(Na).AcqNome
                        Fr.Refresh()

                        ' Same date scheme as for reservoirs: the offset restarts only when the
                        ' point changes.
                        NoRd = 0
                        For NoMC = 1 To NumRodadas 'Rodada

                            For NoPer = 1 To DurPer 'Mês sequencialmente

                                TxtValor(0) = Na

                                'Data a ser gravado, meses simulado
                                ODI = DateAndTime.DateAdd(Microsoft.VisualBasic.DateInterval.Month, NoRd, AcqTkG.AcqDataHoraIni)
                                TxtValor(1) = ODI

                                With AcqResNPto(Na, NoMC, NoPer)

                                    'Pto em Dem
                                    TxtValor(2) = .AcqDemanda
                                    TxtValor(3) = .AcqDeficit
                                    TxtValor(4) = .AcqVazNat
                                    TxtValor(5) = .AcqVazAflu
                                    TxtValor(6) = .AcqTransfDe
                                    TxtValor(7) = .AcqTransfPara
                                    TxtValor(8) = .AcqVazEflu
                                    TxtValor(9) = .AcqCusto

                                End With 'Resul Dem

                                ' Writes one demand row per point, run and period.
                                TabResulOOK.AddNew(TxtSQL, TxtValor)
                                TabResulOOK.Update()

                                NoRd += 1

                            Next NoPer 'MC

                        Next NoMC 'Rodada

                    End If  'Demanda

                Next Na 'Pto

                'Resultados em Passagem
                '----------------------
                NomeTabela = "AcqResulPasSC"
                ' Opens the passage table, which has 7 fields and receives points of AcqTipo 1.
                TabResulOOK = New ADODB.Recordset
                TabResulOOK.Open(NomeTabela, BcoTrab, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                ReDim TxtSQL(6)
                ReDim TxtValor(6)
                TxtSQL(0) = "NumPto"
                TxtSQL(1) = "Data"
                TxtSQL(2) = "VazNat"
                TxtSQL(3) = "VazAflu"
                TxtSQL(4) = "TransfDe"
                TxtSQL(5) = "VazEflu"
                TxtSQL(6) = "Lanc"

                For Na = 1 To NumMaxPto

                    ' Only points with AcqTipo 1 are written to the passage table.
                    If AcqDadNPto(Na).AcqTipo = 1 Then

                        Fr.lblCalculo.Text = TxtIdioma(40) & AcqDadNPto(Na).AcqNome
                        Fr.Refresh()

                        ' The offset restarts for each passage point, so every point's rows begin
                        ' at AcqDataHoraIni.
                        NoRd = 0
                        For NoMC = 1 To NumRodadas 'Rodada

                            For NoPer = 1 To DurPer 'Mês sequencialmente

                                TxtValor(0) = Na

                                'Data a ser gravado, meses simulado
                                ODI = DateAndTime.DateAdd(Microsoft.VisualBasic.DateInterval.Month, NoRd, AcqTkG.AcqDataHoraIni)
                                TxtValor(1) = ODI

                                ' Stores VazNat minus the point's release AcqPasLanc for that
                                ' period, and stores the release itself in Lanc. A VazNat of 10
                                ' with a Lanc of 3 stores 7 and 3. AcqDadNPtoDurHoriz is indexed
                                ' only by point and period, so every run uses the same release.
                                With AcqResNPto(Na, NoMC, NoPer)

                                    'Pto em Pas
                                    TxtValor(2) = .AcqVazNat - AcqDadNPtoDurHoriz(Na, NoPer).AcqPasLanc
                                    TxtValor(3) = .AcqVazAflu
                                    TxtValor(4) = .AcqTransfDe
                                    TxtValor(5) = .AcqVazEflu
                                    TxtValor(6) = AcqDadNPtoDurHoriz(Na, NoPer).AcqPasLanc

                                End With 'Resul Pas

                                ' Writes one passage row per point, run and period.
                                TabResulOOK.AddNew(TxtSQL, TxtValor)
                                TabResulOOK.Update()

                                NoRd += 1

                            Next NoPer 'MC

                        Next NoMC 'Rodada

                    End If 'Passagem

                Next Na 'Pto

                'Resutados em Enlace
                '-------------------
                NomeTabela = "AcqResulLnkSC"
                ' Opens the link table. The loop below runs over links, up to NumMaxLnk, not over
                ' points.
                TabResulOOK = New ADODB.Recordset
                TabResulOOK.Open(NomeTabela, BcoTrab, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                ReDim TxtSQL(6)
                ReDim TxtValor(6)
                TxtSQL(0) = "NumLnk"
                TxtSQL(1) = "Data"
                TxtSQL(2) = "VazMin"
                TxtSQL(3) = "VazMax"
                TxtSQL(4) = "VazOtima"
                TxtSQL(5) = "VazPerda"
                TxtSQL(6) = "Custo"

                For Na = 1 To NumMaxLnk

                    ' Links whose AcqPtoIni is 0 or less are skipped entirely and write no rows.
                    If AcqDadNLnk(Na).AcqPtoIni > 0 Then 'ponto válido

                        Fr.lblCalculo.Text = TxtIdioma(41) & AcqDadNLnk(Na).AcqNome
                        Fr.Refresh()

                        NoRd = 0
                        For NoMC = 1 To NumRodadas 'Rodada

                            For NoPer = 1 To DurPer 'Mês sequencialmente

                                ' Here Na is the link index in AcqDadNLnk, and it is stored as
                                ' NumLnk.
                                TxtValor(0) = Na

                                'Data a ser gravado, meses simulado
                                ODI = DateAndTime.DateAdd(Microsoft.VisualBasic.DateInterval.Month, NoRd, AcqTkG.AcqDataHoraIni)
                                TxtValor(1) = ODI

                                ' Link results are indexed (link, run, period), like the point
                                ' results.
                                With AcqResNLnk(Na, NoMC, NoPer)

                                    TxtValor(2) = .AcqVazMin
                                    TxtValor(3) = .AcqVazMax
                                    TxtValor(4) = .AcqVazOtima
                                    TxtValor(5) = .AcqVazPerda
                                    TxtValor(6) = .AcqCusto

                                End With 'Resul Lnk

                                TabResulOOK.AddNew(TxtSQL, TxtValor)
                                TabResulOOK.Update()

                                NoRd += 1

                            Next NoPer 'MC

                        Next NoMC 'Rodada

                    End If

                Next Na 'Linc

                'Resultado de estado hidrológico
                '-------------------------------
                NomeTabela = "AcqResulEstHidrSC"
                ' The hydrological state table receives one row per run and period, with no
                ' element column.
                TabResulOOK = New ADODB.Recordset
                TabResulOOK.Open(NomeTabela, BcoTrab, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                ReDim TxtSQL(1)
                ReDim TxtValor(1)
                TxtSQL(0) = "Data"
                TxtSQL(1) = "EstHidr"

                ' A single label covers the whole table, since there is no element loop here.
                Fr.lblCalculo.Text = TxtIdioma(42)
                Fr.Refresh()

                ' Set once for all runs, so run 2 continues the dates where run 1 ended.
                NoRd = 0
                For NoMC = 1 To NumRodadas 'Rodada

                    For NoPer = 1 To DurPer 'Mês sequencialmente

                        'Data a ser gravado, meses simulado
                        ODI = DateAndTime.DateAdd(Microsoft.VisualBasic.DateInterval.Month, NoRd, AcqTkG.AcqDataHoraIni)
                        TxtValor(0) = ODI
                        ' AcqResNEh is indexed (run, period) only.
                        TxtValor(1) = AcqResNEh(NoMC, NoPer)

                        TabResulOOK.AddNew(TxtSQL, TxtValor)
                        TabResulOOK.Update()

                        NoRd += 1

                    Next NoPer 'MC

                Next NoMC 'Rodada

            Else

                'Guarda o horizonte em meses
                DurPer = AcqTkG.AcqHorizonte * 12

                'Resultados em Reservatório
                '--------------------------
                NomeTabela = "AcqResulResPT"
                ' In this branch the period count comes from AcqHorizonte, so 3 gives DurPer = 36.
                ' The "PT" tables identify each row by run and period number instead of by date.
                TabResulOOK = New ADODB.Recordset
                TabResulOOK.Open(NomeTabela, BcoTrab, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                ' Reservoir rows have 13 fields here: Rodada and NumValor take the place of Data.
                ReDim TxtSQL(12)
                ReDim TxtValor(12)
                TxtSQL(0) = "NumPto"
                TxtSQL(1) = "Rodada"
                TxtSQL(2) = "NumValor"
                TxtSQL(3) = "VolIni"
                TxtSQL(4) = "VolFim"
                TxtSQL(5) = "VolMeta"
                TxtSQL(6) = "VolVert"
                TxtSQL(7) = "VazNat"
                TxtSQL(8) = "VazAflu"
                TxtSQL(9) = "TransfDe"
                TxtSQL(10) = "Evap"
                TxtSQL(11) = "VazEflu"
                TxtSQL(12) = "Custo"

                For Na = 1 To NumMaxPto
                    If AcqDadNPto(Na).AcqTipo = 2 Then

                        Fr.lblCalculo.Text = TxtIdioma(38) & AcqDadNPto(Na).AcqNome
                        Fr.Refresh()

                        ' There is no date offset in this branch. Run 2 period 1 is stored as
                        ' Rodada 2 and NumValor 1, so the rows of different runs stay apart.
                        For NoMC = 1 To NumRodadas 'Rodada

                            For NoPer = 1 To DurPer 'Mês sequencialmente

                                ' Writes the key fields: the point index, the run and the period
                                ' within the run.
                                TxtValor(0) = Na
                                TxtValor(1) = NoMC
                                TxtValor(2) = NoPer

                                With AcqResNPto(Na, NoMC, NoPer)

                                    'Pto em Res
                                    TxtValor(3) = .AcqVolIni
                                    TxtValor(4) = .AcqVolFim
                                    TxtValor(5) = .AcqVolMeta
                                    TxtValor(6) = .AcqVolVert
                                    TxtValor(7) = .AcqVazNat
                                    TxtValor(8) = .AcqVazAflu
                                    TxtValor(9) = .AcqTransfDe
                                    TxtValor(10) = .AcqEvap
                                    TxtValor(11) = .AcqVazEflu
                                    TxtValor(12) = .AcqCusto

                                End With 'Resul Res

                                ' Writes one reservoir row per point, run and period.
                                TabResulOOK.AddNew(TxtSQL, TxtValor)
                                TabResulOOK.Update()

                            Next NoPer 'MC

                        Next NoMC 'Rodada

                    End If 'Reservatório

                Next Na 'Pto

                'Resultados em Demanda
                '---------------------
                NomeTabela = "AcqResulDemPT"
                ' Opens the demand "PT" table, with 11 fields.
                TabResulOOK = New ADODB.Recordset
                TabResulOOK.Open(NomeTabela, BcoTrab, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                ReDim TxtSQL(10)
                ReDim TxtValor(10)
                TxtSQL(0) = "NumPto"
                TxtSQL(1) = "Rodada"
                TxtSQL(2) = "NumValor"
                TxtSQL(3) = "Demanda"
                TxtSQL(4) = "Deficit"
                TxtSQL(5) = "VazNat"
                TxtSQL(6) = "VazAflu"
                TxtSQL(7) = "TransfDe"
                TxtSQL(8) = "TransfPara"
                TxtSQL(9) = "VazEflu"
                TxtSQL(10) = "Custo"

                For Na = 1 To NumMaxPto

                    ' Only points with AcqTipo 3, as in the date-based branch.
                    If AcqDadNPto(Na).AcqTipo = 3 Then

                        Fr.lblCalculo.Text = TxtIdioma(39) & AcqDadNPto(Na).AcqNome
                        Fr.Refresh()

                        For NoMC = 1 To NumRodadas 'Rodada

                            For NoPer = 1 To DurPer 'Mês sequencialmente

                                TxtValor(0) = Na
                                TxtValor(1) = NoMC
                                TxtValor(2) = NoPer

                                With AcqResNPto(Na, NoMC, NoPer)

                                    'Pto em Dem
                                    TxtValor(3) = .AcqDemanda
                                    TxtValor(4) = .AcqDeficit
                                    TxtValor(5) = .AcqVazNat
                                    TxtValor(6) = .AcqVazAflu
                                    TxtValor(7) = .AcqTransfDe
                                    TxtValor(8) = .AcqTransfPara
                                    TxtValor(9) = .AcqVazEflu
                                    TxtValor(10) = .AcqCusto

                                End With 'Resul Dem

                                TabResulOOK.AddNew(TxtSQL, TxtValor)
                                TabResulOOK.Update()

                            Next NoPer 'MC

                        Next NoMC 'Rodada

                    End If  'Demanda

                Next Na 'Pto

                'Resultados em Passagem
                '----------------------
                NomeTabela = "AcqResulPasPT"
                ' Opens the passage "PT" table, with 8 fields.
                TabResulOOK = New ADODB.Recordset
                TabResulOOK.Open(NomeTabela, BcoTrab, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                ReDim TxtSQL(7)
                ReDim TxtValor(7)
                TxtSQL(0) = "NumPto"
                TxtSQL(1) = "Rodada"
                TxtSQL(2) = "NumValor"
                TxtSQL(3) = "VazNat"
                TxtSQL(4) = "VazAflu"
                TxtSQL(5) = "TransfDe"
                TxtSQL(6) = "VazEflu"
                TxtSQL(7) = "Lanc"

                For Na = 1 To NumMaxPto

                    If AcqDadNPto(Na).AcqTipo = 1 Then

                        Fr.lblCalculo.Text = TxtIdioma(40) & AcqDadNPto(Na).AcqNome
                        Fr.Refresh()

                        For NoMC = 1 To NumRodadas 'Rodada

                            For NoPer = 1 To DurPer 'Mês sequencialmente

                                TxtValor(0) = Na
                                TxtValor(1) = NoMC
                                TxtValor(2) = NoPer

                                ' Same split as in the date-based branch: VazNat is stored net of
                                ' AcqPasLanc for the period, and the release is stored in Lanc.
                                With AcqResNPto(Na, NoMC, NoPer)

                                    'Pto em Pas
                                    TxtValor(3) = .AcqVazNat - AcqDadNPtoDurHoriz(Na, NoPer).AcqPasLanc
                                    TxtValor(4) = .AcqVazAflu
                                    TxtValor(5) = .AcqTransfDe
                                    TxtValor(6) = .AcqVazEflu
                                    TxtValor(7) = AcqDadNPtoDurHoriz(Na, NoPer).AcqPasLanc

                                End With 'Resul Pas

                                TabResulOOK.AddNew(TxtSQL, TxtValor)
                                TabResulOOK.Update()

                            Next NoPer 'MC

                        Next NoMC 'Rodada

                    End If  'Passagem

                Next Na 'Pto

                'Resutados em Enlace
                '-------------------
                NomeTabela = "AcqResulLnkPT"
                ' Opens the link "PT" table, with 8 fields keyed by link, run and period.
                TabResulOOK = New ADODB.Recordset
                TabResulOOK.Open(NomeTabela, BcoTrab, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                ReDim TxtSQL(7)
                ReDim TxtValor(7)
                TxtSQL(0) = "NumLnk"
                TxtSQL(1) = "Rodada"
                TxtSQL(2) = "NumValor"
                TxtSQL(3) = "VazMin"
                TxtSQL(4) = "VazMax"
                TxtSQL(5) = "VazOtima"
                TxtSQL(6) = "VazPerda"
                TxtSQL(7) = "Custo"

                For Na = 1 To NumMaxLnk

                    If AcqDadNLnk(Na).AcqPtoIni > 0 Then 'ponto ai, esta entre 1 e o tot de cen

                        ' Shows TxtIdioma(41) followed by the link name for each link that is
                        ' written.
                        Fr.lblCalculo.Text = TxtIdioma(41) & AcqDadNLnk(Na).AcqNome
                        Fr.Refresh()

                        For NoMC = 1 To NumRodadas 'Rodada

                            For NoPer = 1 To DurPer 'Mês sequencialmente

                                TxtValor(0) = Na
                                TxtValor(1) = NoMC
                                TxtValor(2) = NoPer

                                With AcqResNLnk(Na, NoMC, NoPer)

                                    TxtValor(3) = .AcqVazMin
                                    TxtValor(4) = .AcqVazMax
                                    TxtValor(5) = .AcqVazOtima
                                    TxtValor(6) = .AcqVazPerda
                                    TxtValor(7) = .AcqCusto

                                End With 'Resul Lnk

                                TabResulOOK.AddNew(TxtSQL, TxtValor)
                                TabResulOOK.Update()

                            Next NoPer 'MC

                        Next NoMC 'Rodada

                    End If

                Next Na 'Link

                'Resultados de estado hidrológico
                '--------------------------------
                NomeTabela = "AcqResulEstHidrPT"
                ' Opens the hydrological state "PT" table, with 3 fields: run, period and state.
                TabResulOOK = New ADODB.Recordset
                TabResulOOK.Open(NomeTabela, BcoTrab, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)

                ReDim TxtSQL(2)
                ReDim TxtValor(2)
                TxtSQL(0) = "Rodada"
                TxtSQL(1) = "NumValor"
                TxtSQL(2) = "EstHidr"

                Fr.lblCalculo.Text = TxtIdioma(42)
                Fr.Refresh()

                ' Writes NumRodadas × DurPer state rows, for example 2 × 36 = 72.
                For NoMC = 1 To NumRodadas 'Rodada

                    For NoPer = 1 To DurPer 'Mês sequencialmente

                        TxtValor(0) = NoMC
                        TxtValor(1) = NoPer
                        TxtValor(2) = AcqResNEh(NoMC, NoPer)

                        TabResulOOK.AddNew(TxtSQL, TxtValor)
                        TabResulOOK.Update()

                    Next NoPer 'MC

                Next NoMC 'Rodada

            End If 'Horizonte Temporal

            'fecha o banco
            BcoTrab.Close()

            'Indica operação bem sucedida
            Return True

        Catch exc As Exception

            ' Closes the connection only if it is not already closed. Rows already written by
            ' Update stay in the tables, because nothing in this routine removes them.
            If BcoTrab.State <> ADODB.ObjectStateEnum.adStateClosed Then BcoTrab.Close()
            ' The message names this function after the TxtIdioma(0) prefix and then shows the
            ' exception text.
            MessageBox.Show(TxtIdioma(0) & " AcqSalvaResulBcoOOK." & Environment.NewLine & exc.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Tells the caller that the results were not fully written.
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Writes every field of AcqTkG into Tk_Gerais with a single UPDATE inside a transaction. The
    ''' statement has no WHERE clause, so every row of the table receives the same values. The
    ''' routine has no Catch, so an error reaches the caller after Finally has released the command
    ''' and closed the connection.
    ''' </summary>
    Public Sub AcqSalvaTkGerais()

        'Atualiza TkGerais no banco de trabalho

        Dim BcoTrab As OleDbConnection
        Dim CmBcoTrab As OleDbCommand
        Dim transBcoTrab As OleDbTransaction

        'Conecta com o banco de trabalho
        BcoTrab = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
        ' The connection is opened outside the Try. If the open fails, the exception leaves the
        ' routine before any command is run.
        BcoTrab.Open()

        'ativa transacao
        CmBcoTrab = New OleDbCommand
        CmBcoTrab.Connection = BcoTrab

        ' OleDb requires every command run on a connection with a pending transaction to have that
        ' transaction assigned, which the next line does.
        transBcoTrab = BcoTrab.BeginTransaction(IsolationLevel.ReadCommitted)
        CmBcoTrab.Transaction = transBcoTrab

        'Tabela Tk_Gerais
        '----------------
        With AcqTkG
            ' OleDb matches "?" placeholders by position, not by name. The 39 columns listed here
            ' must stay in the same order as the 39 values in the array below.
            CmBcoTrab.CommandText = "UPDATE Tk_Gerais SET " &
                                        "Versao = ?, " &
                                        "LastNumPto = ?, " &
                                        "ComLabel = ?, " &
                                        "IconSize = ?, " &
                                        "Intervalo = ?, " &
                                        "DataHoraIni = ?, " &
                                        "Duracao = ?, " &
                                        "Horizonte = ?, " &
                                        "TipoSimul = ?, " &
                                        "OptCalc = ?, " &
                                        "NumEH = ?, " &
                                        "AlgOti = ?, " &
                                        "TolerVol = ?, " &
                                        "TolerVaz = ?, " &
                                        "FuncObj = ?, " &
                                        "Qual_CalcColi = ?, " &
                                        "Qual_CalcFosf = ?, " &
                                        "Qual_CalcDBO = ?, " &
                                        "Qual_CalcOD = ?, " &
                                        "Qual_CalcTDS = ?, " &
                                        "Qual_CalcAlgas = ?, " &
                                        "Qual_CalcNitro = ?, " &
                                        "Qual_CalcVeloc = ?, " &
                                        "Cte_DemDem = ?, " &
                                        "Cte_DemQnat = ?, " &
                                        "Cte_LnkCmax = ?, " &
                                        "Cte_PasLanc = ?, " &
                                        "Cte_PasQnat = ?, " &
                                        "Cte_ResQnat = ?, " &
                                        "Cte_ResVmeta = ?, " &
                                        "CAR_TemResul = ?, " &
                                        "CAR_Horizonte = ?, " &
                                        "CAR_AnoIni = ?, " &
                                        "CAR_Reserva = ?, " &
                                        "CAR_Qmin = ?, " &
                                        "CAR_Qmax = ?, " &
                                        "CAR_Qpasso = ?, " &
                                        "CAR_NoDem = ?, " &
                                        "CAR_VminHoriz = ?"

            'Valores na ordem dos campos
            For Each Valor As Object In New Object() {.AcqVersao.ToString, .AcqLastNumPto, .AcqComLabel, .AcqIconSize,
                                                      .AcqIntervalo, .AcqDataHoraIni.ToString, .AcqDuracao, .AcqHorizonte,
                                                      .AcqTipoSimul, .AcqOptCalc, .AcqNumEH, .AcqAlgOti, .AcqTolerVol,
                                                      .AcqTolerVaz, .AcqFuncObj, .AcqQual_CalcColi, .AcqQual_CalcFosf,
                                                      .AcqQual_CalcDBO, .AcqQual_CalcOD, .AcqQual_CalcTDS, .AcqQual_CalcAlgas,
                                                      .AcqQual_CalcNitro, .AcqQual_CalcVeloc, .AcqCte_DemDem, .AcqCte_DemQnat,
                                                      .AcqCte_LnkCmax, .AcqCte_PasLanc, .AcqCte_PasQnat, .AcqCte_ResQnat,
                                                      .AcqCte_ResVmeta, .AcqCAR_TemResul, .AcqCAR_Horizonte, .AcqCAR_AnoIni,
                                                      .AcqCAR_Reserva.ToString, .AcqCAR_Qmin.ToString, .AcqCAR_Qmax.ToString,
                                                      .AcqCAR_Qpasso.ToString, .AcqCAR_NoDem, .AcqCAR_VminHoriz.ToString}
                ' Adds the values in array order. The values converted with ToString, such as
                ' DataHoraIni and the CAR amounts, are formatted with the current culture, so
                ' their stored text follows the regional date and decimal settings.
                CmBcoTrab.Parameters.AddWithValue("?", Valor)
            Next

        End With

        ' Commit runs only if ExecuteNonQuery succeeds. Finally disposes the command and closes
        ' the connection either way.
        Try
            'Executa insert
            CmBcoTrab.ExecuteNonQuery()

            'Finaliza atualizações
            transBcoTrab.Commit()
        Finally
            CmBcoTrab.Dispose()
            BcoTrab.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns True as soon as one of the five tables named by AcqNomeTabela(1..5) plus "_FEA" has
    ''' at least one row. It returns False when all five are empty. The count covers every row in
    ''' the table, with no filter.
    ''' </summary>
    Public Function AcqTemElementoAcquaNet() As Boolean

        'Verifica se já existem elementos criados no AcquaNet, que
        'possuam cadastro ativo (tabela _Fea) false se não tiver nada

        Dim i As Integer
        Dim BcoTrab As OleDbConnection
        Dim drLeTab As OleDbDataReader
        Dim CmLeBcoTrab As OleDbCommand
        Dim SQLBanco As String

        ' The function name serves as the result variable and starts as False, which is the answer
        ' when no table has rows.
        AcqTemElementoAcquaNet = False

        'Abre conexão
        'conecta aos bancos desejados

        'Banco de trabalho
        BcoTrab = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
        ' The connection is opened before the Try, so a failure to open is not covered by the
        ' Finally below.
        BcoTrab.Open()

        Try
            'Lê tabelas FEA em busca de algum item cadastrado
            For i = 1 To 5
                ' The table name is concatenated into the SQL. An AcqNomeTabela entry "X" gives
                ' "SELECT COUNT (*) FROM  X_FEA".
                SQLBanco = "SELECT COUNT (*) FROM  " & modVariaveisAcquaNetComum.AcqNomeTabela(i) & "_FEA"
                CmLeBcoTrab = New OleDbCommand(SQLBanco, BcoTrab)
                ' COUNT returns a single row with a single column, which is read below.
                drLeTab = CmLeBcoTrab.ExecuteReader


                With drLeTab
                    If .Read Then
                        ' The count is read as an Int32. Any positive value ends the search.
                        If .GetInt32(0) > 0 Then
                            AcqTemElementoAcquaNet = True
                            ' On a hit, the reader and command are released and the connection is
                            ' closed before Exit For. The Finally closes the connection again,
                            ' which OleDbConnection allows without error.
                            drLeTab.Close()
                            drLeTab = Nothing
                            CmLeBcoTrab.Dispose()

                            BcoTrab.Close()

                            Exit For
                        End If
                    End If
                End With
                ' When the count is zero, the reader is closed before the next query, since a
                ' connection cannot run another command while a reader is open on it.
                drLeTab.Close()
                drLeTab = Nothing
                CmLeBcoTrab.Dispose()
            Next i

        Finally
            ' Runs after the loop ends or after an error. An error in a query therefore reaches
            ' the caller with the connection closed.
            BcoTrab.Close()
        End Try

        ' True only if the loop found a table with rows; otherwise the initial False.
        Return AcqTemElementoAcquaNet

    End Function

#End Region

#Region "Troca de separador decimal"
    ''' <summary>
    ''' Copies the reading file line by line to the writing file, replacing characters as QualTroca
    ''' selects. Any QualTroca other than 1 or 2 copies the lines unchanged. With 1, "1,5;2,3"
    ''' becomes "1.5;2.3", and every comma is replaced, not only decimal ones. With 2, "1.5" becomes
    ''' "1,5" under a culture whose separator is a comma, and stays as it is under a period culture.
    ''' </summary>
    Private Function AcqTrocaSeparadorDecimal(ByVal NomeArquivoLeitura As String, ByVal NomeArquivoGravacao As String, ByVal QualTroca As Integer) As Boolean

        'Função que troca o separador decimal entre dois arquivos
        'os nomes dos arquivos devem ser FullPath, por exemplo "c:\pmara.txt"
        'QualTroca = 1 Troca "," por "."
        'QualTroca = 2 Troca "." pelo separador decimal atual

        Dim Linha As String
        Dim Arquivo As System.IO.StreamReader
        Dim Escrita As System.IO.StreamWriter

        'Idioma padrão da string
        Call AcqMontaIdioma()

        'Arquivo de gravação , apaga conteudo anterior
        Escrita = New System.IO.StreamWriter(NomeArquivoGravacao)

        Try

            'Le arquivo para troca do separador decimal
            Arquivo = New IO.StreamReader(NomeArquivoLeitura)

            Do While Not Arquivo.EndOfStream
                Linha = Arquivo.ReadLine()
                Select Case QualTroca
                    Case 1
                        Linha = Linha.Replace(",", ".")
                    Case 2
                        ' NumberFormatInfo.CurrentInfo is taken from the current thread culture,
                        ' so the result depends on the regional settings in effect when the
                        ' routine runs.
                        Linha = Linha.Replace(".", NumberFormatInfo.CurrentInfo.NumberDecimalSeparator)
                End Select
                ' WriteLine ends each line with Environment.NewLine, so the output uses the
                ' platform line ending whatever the input used, and the last line always gets a
                ' terminator.
                Escrita.WriteLine(Linha)

            Loop

            ' Closing the writer flushes its buffer. Until then, part of the output may exist only
            ' in memory.
            Arquivo.Close()
            Escrita.Close()

            Return True

        Catch exc As Exception

            ' Both files are closed on error, and whatever was already written stays in the output
            ' file.
            If Arquivo IsNot Nothing Then Arquivo.Close()
            Escrita.Close()
            ' Shows the TxtIdioma(0) prefix and this function's name with the exception text.
            MessageBox.Show(TxtIdioma(0) & " AcqTrocaSeparadorDecimal." & Environment.NewLine & exc.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Returns False so the caller knows the output file may be incomplete.
            Return False

        End Try

    End Function

#End Region

End Module
