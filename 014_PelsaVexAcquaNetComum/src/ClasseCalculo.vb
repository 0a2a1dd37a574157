' Builds a water-allocation model for a network of passage, reservoir and demand points joined by
' links, solves it as a linear program, and saves the optimal flows as results. The constructor
' chooses one of three model forms and calls LeDados, which reads the Access database named by
' ArqMdb into the Ponto and Link arrays. One of MontaMPS_PL, MontaMPS_PLAM or MontaMPS_PNLSP then
' fills the Mps arrays, and the shared counters cntROW, cntCOL, cntRHS and cntBND track how far
' each array is filled. EscreveMPS writes exactly that many entries to temp.mps.
' ResolveLeResultados runs the solver, reads temp.out by variable name and stores the results, so
' these calls must come in this order on one instance.
Imports PelsaVex.AcquaNetRelax
Imports System.IO
Imports PelsaVex.Uteis

''' <summary>
''' Holds all the state of one calculation. The counters, the per-point and per-link flags set while
''' the model is built, and the field loop variables all carry over from one call to the next, so a
''' second build on the same instance appends to the first instead of starting again.
''' </summary>
Public Class ClasseCalculo
    ''' <summary>
    ''' Used only by LeDados, which points it at ArqMdb, opens it and closes it in its Finally.
    ''' AcqSalvaResulBcoPCX declares a local connection of the same name, which hides this field,
    ''' and writes to a different database.
    ''' </summary>
    Private Cnx As New OleDb.OleDbConnection
    ''' <summary>
    ''' The model under construction: rows, columns, right-hand sides and bounds, each written at
    ''' the index held in its cnt counter. LeDados passes it ByRef to DimensionVar along with the
    ''' network counts.
    ''' </summary>
    Private Mps As New Variaveis.Mps
    ''' <summary>
    ''' One entry per point, in the order LeDados reads the four node tables. MPS names and solver
    ''' results use this 0-based position, not the database point number.
    ''' </summary>
    Private Ponto() As Variaveis.Ponto
    ''' <summary>
    ''' One entry per link, in UID order. The link's flow variables are named by its position plus
    ''' 1, so position 0 becomes Q1_&lt;period&gt;.
    ''' </summary>
    Private Link() As Variaveis.Link
    Private ArqMdb As String
    ''' <summary>
    ''' Per-month factors from CalcCv, indexed by intMes: 0 to 11 for monthly runs and 0 otherwise.
    ''' They scale the flow terms and QNat in reservoir balances and the demand-shortfall cost.
    ''' MontaMPS_PLAM always uses CV(0).
    ''' </summary>
    Private CV() As Double

    ''' <summary>
    ''' Largest point number and largest link UID in the database, set by LeDados. They size the
    ''' reverse maps and the result arrays, both of which are indexed by database number rather than
    ''' by position.
    ''' </summary>
    Private MAXNPONTOS As Integer
    Private MAXNLINKS As Integer
    Private nPontos As Integer
    ''' <summary>
    ''' nPeriodos is the horizon length in periods, set by LeDados from AcqDuracao and DT. Every
    ''' per-period loop in the model builders and in ResolveLeResultados runs over it.
    ''' </summary>
    Private nPeriodos As Integer
    Private nLinks As Integer
    ''' <summary>
    ''' Next free slot in Mps.Row. Each builder writes at the counter and then advances it, and
    ''' EscreveMPS writes exactly cntROW rows. cntCOL, cntRHS and cntBND do the same for Column, Rhs
    ''' and Bound.
    ''' </summary>
    Private cntROW As Integer
    Private cntCOL As Integer
    ''' <summary>
    ''' Number of storage columns (0 to 2) written for the previous and next period inside the
    ''' current reservoir block. The builders need it to find the column slot they reserved before
    ''' that block.
    ''' </summary>
    Private cntCOLAux As Integer
    Private cntRHS As Integer
    Private cntBND As Integer
    ''' <summary>
    ''' Per link: (0) index of the start point, (1) its database number, (2) index of the end point,
    ''' (3) its database number. Entry t×2 gives the index of the point handled at end t.
    ''' </summary>
    Private PtoIniFim(3) As Integer

    Private ListaLinks_I_LNK() As Integer   'retorna uid de struct, dado idx
    Private ListaLinks_LNK_I() As Integer   'retorna idx de sub, dado uid
    Private ListaPtos_I_PTO() As Integer    'retorna uid de struct, dado idx
    Private ListaPtos_PTO_I() As Integer    'retorna idx de sub, dado uid

    ''' <summary>
    ''' Loop counters and scratch values kept as fields and shared by several methods. Each builder
    ''' starts its link loop from the current i, which is 0 after construction because LeDados uses
    ''' local counters. EscreveMPS leaves i at cntBND, so the builder must run before it.
    ''' </summary>
    Private intMes, intPto, i, j, k, t, TemRes As Integer
    Private strI, strJ, strPto As String
    Private Form As frmCalculo
    ''' <summary>
    ''' Set True in the constructor only when LeDados returns something other than BancoInvalido,
    ''' ErroGeral or BancoComProlemas, which means Ok. Any other path leaves it False, and Ponto and
    ''' Link may then be empty or only partly filled.
    ''' </summary>
    Public PodeMontarMPS As Boolean

    ''' <summary>
    ''' Message table addressed by fixed keys. Keys 0–12 are reading, model-building and solver
    ''' messages, and 13–23 are labels for saving and computing results. Every method that shows
    ''' text first rebuilds it through AcqMontaIdioma.
    ''' </summary>
    Private TxtIdioma() As String

    Private Sub AcqMontaIdioma()
        ' ReDim recreates the 24 slots on every call, so each call starts from empty entries and
        ' picks up the language currently in AcqQualIdioma. Every public method calls this,
        ' directly or through ResolveLeResultadosAM.
        ReDim TxtIdioma(0 To 23)
        Select Case AcqQualIdioma
            Case AcqIdioma.AcqPrt

                TxtIdioma(0) = "Parametro do banco de dados inválido. O cálculo será encerrado."
                TxtIdioma(1) = "Lendo dados do banco..."
                TxtIdioma(2) = "O banco de dados que está sendo aberto não parece ser um banco de dados do PelsaVex-AcquaNet. Verifique. O cálculo será encerrado."
                TxtIdioma(3) = "Erro ao ler dados. Verifique o banco de dados. O cálculo será encerrado."
                TxtIdioma(4) = "Estes algoritmos estão preparados apenas para simulação contínua no modo calibração. O cálculo será encerrado."
                TxtIdioma(5) = "Programação Linear: montando arquivo MPS..."
                TxtIdioma(6) = "Programação Não Linear Separável Por Partes: montando arquivo MPS..."
                TxtIdioma(7) = "Programação Linear com Amortecimento: montando arquivo MPS..."
                TxtIdioma(8) = "Salvando arquivo MPS..."
                TxtIdioma(9) = "Resolvendo o problema..."
                TxtIdioma(10) = "Ocorreu um erro ao tentar resolver o problema."
                TxtIdioma(11) = "Lendo arquivo de saida..."
                TxtIdioma(12) = "Problema sem solução."
                TxtIdioma(13) = "Erro na rotina"
                TxtIdioma(14) = "Salvando resultados: reservatório "
                TxtIdioma(15) = "Salvando resultados: demanda "
                TxtIdioma(16) = "Salvando resultados: nós de passagem "
                TxtIdioma(17) = "Salvando resultados: link "
                TxtIdioma(18) = "Salvando resultados: estados hidrológicos"
                TxtIdioma(19) = "Calculando resultados: reservatório "
                TxtIdioma(20) = "Calculando resultados: demanda "
                TxtIdioma(21) = "Calculando resultados: nós de passagem "
                TxtIdioma(22) = "Calculando resultados: link "
                TxtIdioma(23) = "Calculando resultados: estados hidrológicos"
            Case AcqIdioma.AcqEng
                TxtIdioma(13) = "Error in the routine"
                TxtIdioma(14) = "Saving results: reservoir "
                TxtIdioma(15) = "Saving results: demand "
                TxtIdioma(16) = "Saving results: passage "
                TxtIdioma(17) = "Saving results: link "
                TxtIdioma(18) = "Saving results: hydrological states"
                TxtIdioma(19) = "Calculating results: reservoir "
                TxtIdioma(20) = "Calculating results: demand "
                TxtIdioma(21) = "Calculating results: passage "
                TxtIdioma(22) = "Calculating results: link "
                TxtIdioma(23) = "Calculating results: hydrological states"
            Case AcqIdioma.AcqEsp
                TxtIdioma(13) = "Error en la rutina"
                TxtIdioma(14) = "Guardando resultados: almacenamiento de agua "
                TxtIdioma(15) = "Guardando resultados: demanda "
                TxtIdioma(16) = "Guardando resultados: pasaje "
                TxtIdioma(17) = "Guardando resultados: vínculo "
                TxtIdioma(18) = "Guardando resultados: estados hidrológicos"
                TxtIdioma(19) = "Calculando resultados: almacenamiento de agua "
                TxtIdioma(20) = "Calculando resultados: demanda "
                TxtIdioma(21) = "Calculando resultados: pasaje "
                TxtIdioma(22) = "Calculando resultados: vínculo "
                TxtIdioma(23) = "Calculando resultados: estados hidrológicos"
        End Select

    End Sub

    ''' <summary>
    ''' Prepares one run: picks the model form, reads the database and sets PodeMontarMPS. A blank
    ''' file name, BancoInvalido, ErroGeral or BancoComProlemas all leave PodeMontarMPS False. An
    ''' exception raised while LeDados reads is not caught here and leaves the constructor.
    ''' </summary>
    Public Sub New(_ArqMdb As String, ByRef _Form As frmCalculo)
        Dim TipoOtm As Variaveis.TipoOtm
        AcqMontaIdioma()
        PodeMontarMPS = False
        ArqMdb = _ArqMdb
        Form = _Form
        ' CV is computed before the file name is checked, so it is set even when the constructor
        ' returns early.
        CV = CalcCv()

        ' Damping takes precedence over the objective setting: AcqAmortece selects PLAM. Otherwise
        ' AcqFuncObj 0 selects PL and any other value selects PNLSP. The form reaches only
        ' LeDados, which hands it to DimensionVar; the constructor does not choose which MontaMPS
        ' method runs later.
        If AcqAmortece Then
            TipoOtm = Variaveis.TipoOtm.PLAM
        Else
            If AcqTkG.AcqFuncObj = 0 Then
                TipoOtm = Variaveis.TipoOtm.PL
            Else
                TipoOtm = Variaveis.TipoOtm.PNLSP
            End If
        End If


        ' Checked before any database access, so Mps, Ponto, Link and the maps are all left
        ' unfilled.
        If ArqMdb.Length = 0 Then
            MessageBox.Show(TxtIdioma(0), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        ' The fields are passed ByRef, and inside LeDados the parameters hide the fields of the
        ' same names. Whatever LeDados assigns therefore lands in this instance's maps, arrays and
        ' counts.
        Select Case LeDados(Mps, ListaLinks_LNK_I, ListaLinks_I_LNK, ListaPtos_I_PTO, ListaPtos_PTO_I, Ponto, Link, nLinks, nPontos, nPeriodos, TipoOtm)
            Case Variaveis.ResLeitura.BancoInvalido
                MessageBox.Show(TxtIdioma(2), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            Case Variaveis.ResLeitura.ErroGeral
                MessageBox.Show(TxtIdioma(3), "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            ' This case shows no message here. LeDados returns it either when the connection fails
            ' to open, which shows nothing, or after it has shown its own message about the
            ' simulation mode.
            Case Variaveis.ResLeitura.BancoComProlemas
            Case Else
                PodeMontarMPS = True
        End Select
    End Sub

    ''' <summary>
    ''' Fills the rest of the result arrays once the solver values are in. It adds input data
    ''' (initial and target volumes, natural flow, demand, launches, capacities, costs) and sums the
    ''' optimal link flows into and out of each point. Result arrays are indexed by database number
    ''' through ListaPtos_I_PTO and ListaLinks_I_LNK, and by round 1..NumRodadas and period
    ''' 1..ValMaxDurHoriz. The Ponto and Link series are 0-based, hence k − 1.
    ''' </summary>
    Private Sub AcqPreencheResulPCX(NumRodadas As Integer, ValMaxDurHoriz As Integer)
        ' This local t hides the field t, so the field keeps whatever value the model builder left
        ' in it.
        Dim t As Integer

        For i = 0 To nPontos - 1
            If Ponto(i).Tipo = 2 Then
                Form.lblCalculo.Text = TxtIdioma(19) & Ponto(i).NomePto
                Form.Refresh()
                For j = 1 To NumRodadas
                    For k = 1 To ValMaxDurHoriz
                        With AcqResNPto(ListaPtos_I_PTO(i), j, k)
                            ' Period 1 starts from the volume read from the database. Each later
                            ' period starts from the previous period's solver end volume, so
                            ' periods must be filled in ascending k, as the loop does.
                            If k = 1 Then
                                .AcqVolIni = CSng(Ponto(i).Vini)
                            Else
                                .AcqVolIni = AcqResNPto(ListaPtos_I_PTO(i), j, k - 1).AcqVolFim
                            End If
                            ' The target is read as a fraction of the range Vmin–Vmax. For
                            ' example, VMeta 0.5, Vmin 20 and Vmax 100 give 0.5 × 80 + 20 = 60.
                            .AcqVolMeta = CSng(Ponto(i).VMeta(k - 1) * (Ponto(i).Vmax - Ponto(i).Vmin) + Ponto(i).Vmin)
                            .AcqVazNat = CSng(Ponto(i).QNat(k - 1))

                            ' Inflow sums the optimal flow of every link whose end number equals
                            ' this point's database number. The += only works because
                            ' ResolveLeResultados has just ReDim'd the arrays to zero; otherwise
                            ' sums from an earlier fill would accumulate.
                            For t = 0 To nLinks - 1
                                If Link(t).PtoFim = Ponto(i).NumPto Then
                                    .AcqVazAflu += AcqResNLnk(ListaLinks_I_LNK(t), j, k).AcqVazOtima
                                End If
                            Next

                            For t = 0 To nLinks - 1
                                If Link(t).PtoIni = Ponto(i).NumPto Then
                                    .AcqVazEflu += AcqResNLnk(ListaLinks_I_LNK(t), j, k).AcqVazOtima
                                End If
                            Next

                            ' The cost is worked back from Prior, which LeDados set to 100 −
                            ' Valor. Valor 30 gives Prior 70 and a cost of 10 × 30 − 1000 = −700.
                            ' A reservoir that kept the default Prior 1 gets 10 × 99 − 1000 = −10.
                            .AcqCusto = CSng(10 * (100 - Ponto(i).Prior) - 1000)

                        End With
                    Next
                Next
            End If
        Next

        For i = 0 To nPontos - 1
            ' For demand points the shortfall AcqDeficit was already set from the solver's X
            ' variables. This pass adds the demand series, the natural flow, the flow sums and the
            ' cost.
            If Ponto(i).Tipo = 3 Then
                Form.lblCalculo.Text = TxtIdioma(20) & Ponto(i).NomePto
                Form.Refresh()
                For j = 1 To NumRodadas
                    For k = 1 To ValMaxDurHoriz
                        With AcqResNPto(ListaPtos_I_PTO(i), j, k)
                            .AcqDemanda = CSng(Ponto(i).Dem(k - 1))
                            .AcqVazNat = CSng(Ponto(i).QNat(k - 1))

                            For t = 0 To nLinks - 1
                                If Link(t).PtoFim = Ponto(i).NumPto Then
                                    .AcqVazAflu += AcqResNLnk(ListaLinks_I_LNK(t), j, k).AcqVazOtima
                                End If
                            Next

                            For t = 0 To nLinks - 1
                                If Link(t).PtoIni = Ponto(i).NumPto Then
                                    .AcqVazEflu += AcqResNLnk(ListaLinks_I_LNK(t), j, k).AcqVazOtima
                                End If
                            Next

                            ' Same formula as for reservoirs. A demand that kept the default Prior
                            ' 99 gets 10 × 1 − 1000 = −990.
                            .AcqCusto = CSng(10 * (100 - Ponto(i).Prior) - 1000)
                        End With
                    Next
                Next
            End If
        Next

        For i = 0 To nPontos - 1
            ' Passage points get no cost. Their launch series PasLanc is stored next to the flow
            ' sums.
            If Ponto(i).Tipo = 1 Then
                Form.lblCalculo.Text = TxtIdioma(21) & Ponto(i).NomePto
                Form.Refresh()
                For j = 1 To NumRodadas
                    For k = 1 To ValMaxDurHoriz
                        With AcqResNPto(ListaPtos_I_PTO(i), j, k)
                            .AcqVazNat = CSng(Ponto(i).QNat(k - 1))

                            For t = 0 To nLinks - 1
                                If Link(t).PtoFim = Ponto(i).NumPto Then
                                    .AcqVazAflu += AcqResNLnk(ListaLinks_I_LNK(t), j, k).AcqVazOtima
                                End If
                            Next

                            For t = 0 To nLinks - 1
                                If Link(t).PtoIni = Ponto(i).NumPto Then
                                    .AcqVazEflu += AcqResNLnk(ListaLinks_I_LNK(t), j, k).AcqVazOtima
                                End If
                            Next
                            .AcqPasLanc = CSng(Ponto(i).PasLanc(k - 1))
                        End With
                    Next
                Next
            End If
        Next

        For i = 0 To nLinks - 1
            ' Links whose start number is 0 or less are skipped here, as in AcqSalvaResulBcoPCX,
            ' so the fill and the save cover the same set of links.
            If Link(i).PtoIni > 0 Then
                Form.lblCalculo.Text = TxtIdioma(22) & Link(i).NomeLnk
                Form.Refresh()
                For j = 1 To NumRodadas
                    For k = 1 To ValMaxDurHoriz
                        With AcqResNLnk(ListaLinks_I_LNK(i), j, k)
                            .AcqVazMin = CSng(Link(i).CMin)
                            ' CMin is one value per link, while CMax is a series with one value
                            ' per period, hence k − 1 only on CMax.
                            .AcqVazMax = CSng(Link(i).CMax(k - 1))
                            ' Undoes the +99 that LeDados added to positive costs. A database cost
                            ' of 5 is stored as Prior 104 and reported here as 5 again. Links with
                            ' no positive cost report 0.
                            If Link(i).Prior > 0 Then
                                .AcqCusto = CSng(Link(i).Prior - 99)
                            Else
                                .AcqCusto = 0
                            End If
                        End With
                    Next
                Next
            End If
        Next

        Form.lblCalculo.Text = TxtIdioma(23)
        Form.Refresh()
        ' Every round and period gets hydrological state 1, the only state LeDados reads: its
        ' priority, target, capacity and demand queries all filter on EstHidr = 1.
        For i = 1 To NumRodadas
            For j = 1 To ValMaxDurHoriz
                AcqResNEh(i, j) = 1
            Next
        Next

    End Sub

    ''' <summary>
    ''' Writes the result arrays into the result tables for reservoirs, demands, passage points,
    ''' links and hydrological states, all inside one transaction. Returns True after the commit. On
    ''' any exception it shows the message, closes the connection and returns False, and the commit
    ''' is never reached.
    ''' </summary>
    Private Function AcqSalvaResulBcoPCX(NumRodadas As Integer) As Boolean

        ' Cont numbers the time steps for the date of each row. Interv is the number of rows
        ' written per round.
        Dim DtaAux As Date, Interv As Integer, Cont As Integer
        Dim Cnx As OleDb.OleDbConnection = Nothing

        AcqMontaIdioma()

        Try

            ' Called before this method's connection and transaction exist, so whatever it does is
            ' not part of the transaction opened below.
            AcqApagaResultadosBco()
            ' Results go to AcqBcoTrab.mdb in AcqDirInst, not to ArqMdb, the input file LeDados
            ' read.
            Cnx = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD")
            Cnx.Open()
            Dim Cmd As New OleDb.OleDbCommand
            Cmd.Connection = Cnx
            Dim DtTr As OleDb.OleDbTransaction
            ' Every insert below runs through Cmd inside this transaction. If anything throws,
            ' Commit is skipped, and closing the connection in the Catch discards the uncommitted
            ' rows.
            DtTr = Cnx.BeginTransaction(IsolationLevel.ReadCommitted)
            Cmd.Transaction = DtTr

            ' Monthly (0) gives AcqDuracao × 12 rows per round, for example 10 → 120. Daily (1)
            ' and hourly (2) give AcqDuracao. Any other value leaves Interv at 0, and no
            ' per-period rows are written.
            Select Case AcqTkG.AcqIntervalo
                Case 0
                    Interv = AcqTkG.AcqDuracao * 12
                Case 1, 2
                    Interv = AcqTkG.AcqDuracao
            End Select

            'RESERVATORIOS
            Cmd.CommandText = "INSERT INTO AcqResulResSC (NumPto, Data, VolIni, VolFim, VolMeta, VolVert, " & _
                              "VazNat, VazAflu, TransfDe, Evap, VazEflu, Custo) VALUES (@A, @B, @C, @D, @E, @F, @G, @H, @I, @J, @K, @L)"
            For i = 0 To nPontos - 1
                If Ponto(i).Tipo = 2 Then
                    Form.lblCalculo.Text = TxtIdioma(14) & Ponto(i).NomePto
                    Form.Refresh()
                    ' Cont restarts for each point but is not reset between rounds. With Interv 12
                    ' and two rounds, the first row of round 2 is dated 12 steps after the start.
                    Cont = 0
                    For j = 1 To NumRodadas
                        For k = 1 To Interv
                            ' OleDb binds parameters by position, not by name. The AddWithValue
                            ' calls must therefore follow the order in which @A…@L appear in the
                            ' VALUES list. Clear drops the previous row's values first.
                            Cmd.Parameters.Clear()
                            Cmd.Parameters.AddWithValue("@A", ListaPtos_I_PTO(i))
                            Select Case AcqTkG.AcqIntervalo
                                Case 0
                                    ' Row date = start plus Cont steps of the interval unit. With
                                    ' a monthly interval, Cont 3 gives three months after
                                    ' AcqDataHoraIni.
                                    DtaAux = DateAdd(DateInterval.Month, Cont, AcqTkG.AcqDataHoraIni)
                                Case 1
                                    DtaAux = DateAdd(DateInterval.Day, Cont, AcqTkG.AcqDataHoraIni)
                                Case 2
                                    DtaAux = DateAdd(DateInterval.Hour, Cont, AcqTkG.AcqDataHoraIni)
                            End Select
                            Cmd.Parameters.AddWithValue("@B", DtaAux)
                            ' Read by database number through ListaPtos_I_PTO, the same key
                            ' ResolveLeResultados and AcqPreencheResulPCX used to fill the arrays.
                            With AcqResNPto(ListaPtos_I_PTO(i), j, k)
                                Cmd.Parameters.AddWithValue("@C", .AcqVolIni)
                                Cmd.Parameters.AddWithValue("@D", .AcqVolFim)
                                Cmd.Parameters.AddWithValue("@E", .AcqVolMeta)
                                Cmd.Parameters.AddWithValue("@F", .AcqVolVert)
                                Cmd.Parameters.AddWithValue("@G", .AcqVazNat)
                                Cmd.Parameters.AddWithValue("@H", .AcqVazAflu)
                                Cmd.Parameters.AddWithValue("@I", .AcqTransfDe)
                                Cmd.Parameters.AddWithValue("@J", .AcqEvap)
                                Cmd.Parameters.AddWithValue("@K", .AcqVazEflu)
                                Cmd.Parameters.AddWithValue("@L", .AcqCusto)
                            End With
                            Cmd.ExecuteNonQuery()
                            Cont += 1
                        Next
                    Next
                End If
            Next
            'DEMANDAS
            Cmd.CommandText = "INSERT INTO AcqResulDemSC (NumPto, Data, Demanda, Deficit, VazNat, VazAflu, TransfDe, TransfPara, VazEflu, Custo) VALUES (@A, @B, @C, @D, @E, @F, @G, @H, @I, @J)"
            ' The command text changes for each section, but Cmd, its connection and its
            ' transaction stay the same. All the sections therefore commit or fail together.
            For i = 0 To nPontos - 1
                If Ponto(i).Tipo = 3 Then
                    Form.lblCalculo.Text = TxtIdioma(15) & Ponto(i).NomePto
                    Form.Refresh()
                    Cont = 0
                    For j = 1 To NumRodadas
                        For k = 1 To Interv
                            Cmd.Parameters.Clear()
                            Cmd.Parameters.AddWithValue("@A", ListaPtos_I_PTO(i))
                            Select Case AcqTkG.AcqIntervalo
                                Case 0
                                    DtaAux = DateAdd(DateInterval.Month, Cont, AcqTkG.AcqDataHoraIni)
                                Case 1
                                    DtaAux = DateAdd(DateInterval.Day, Cont, AcqTkG.AcqDataHoraIni)
                                Case 2
                                    DtaAux = DateAdd(DateInterval.Hour, Cont, AcqTkG.AcqDataHoraIni)
                            End Select
                            Cmd.Parameters.AddWithValue("@B", DtaAux)
                            ' Demand rows carry the solver shortfall as Deficit, next to the
                            ' demand it was measured against.
                            With AcqResNPto(ListaPtos_I_PTO(i), j, k)
                                Cmd.Parameters.AddWithValue("@C", .AcqDemanda)
                                Cmd.Parameters.AddWithValue("@D", .AcqDeficit)
                                Cmd.Parameters.AddWithValue("@E", .AcqVazNat)
                                Cmd.Parameters.AddWithValue("@F", .AcqVazAflu)
                                Cmd.Parameters.AddWithValue("@G", .AcqTransfDe)
                                Cmd.Parameters.AddWithValue("@H", .AcqTransfPara)
                                Cmd.Parameters.AddWithValue("@I", .AcqVazEflu)
                                Cmd.Parameters.AddWithValue("@J", .AcqCusto)
                            End With
                            Cmd.ExecuteNonQuery()
                            Cont += 1
                        Next
                    Next
                End If
            Next
            'NOS DE PASSAGEM
            Cmd.CommandText = "INSERT INTO AcqResulPasSC (NumPto, Data, VazNat, VazAflu, TransfDe, VazEflu, Lanc) VALUES (@A, @B, @C, @D, @E, @F, @G)"
            For i = 0 To nPontos - 1
                ' Passage rows reuse the same date sequence. Lanc holds the launch series copied
                ' in AcqPreencheResulPCX.
                If Ponto(i).Tipo = 1 Then
                    Form.lblCalculo.Text = TxtIdioma(16) & Ponto(i).NomePto
                    Form.Refresh()
                    Cont = 0
                    For j = 1 To NumRodadas
                        For k = 1 To Interv
                            Cmd.Parameters.Clear()
                            Cmd.Parameters.AddWithValue("@A", ListaPtos_I_PTO(i))
                            Select Case AcqTkG.AcqIntervalo
                                Case 0
                                    DtaAux = DateAdd(DateInterval.Month, Cont, AcqTkG.AcqDataHoraIni)
                                Case 1
                                    DtaAux = DateAdd(DateInterval.Day, Cont, AcqTkG.AcqDataHoraIni)
                                Case 2
                                    DtaAux = DateAdd(DateInterval.Hour, Cont, AcqTkG.AcqDataHoraIni)
                            End Select
                            Cmd.Parameters.AddWithValue("@B", DtaAux)
                            With AcqResNPto(ListaPtos_I_PTO(i), j, k)
                                Cmd.Parameters.AddWithValue("@C", .AcqVazNat)
                                Cmd.Parameters.AddWithValue("@D", .AcqVazAflu)
                                Cmd.Parameters.AddWithValue("@E", .AcqTransfDe)
                                Cmd.Parameters.AddWithValue("@F", .AcqVazEflu)
                                Cmd.Parameters.AddWithValue("@G", .AcqPasLanc)
                            End With
                            Cmd.ExecuteNonQuery()
                            Cont += 1
                        Next
                    Next
                End If
            Next
            'LINKS
            Cmd.CommandText = "INSERT INTO AcqResulLnkSC (NumLnk, Data, VazMin, VazMax, VazOtima, VazPerda, Custo) VALUES (@A, @B, @C, @D, @E, @F, @G)"
            For i = 0 To nLinks - 1
                If Link(i).PtoIni > 0 Then 'condição feita apenas para ignorar links de uma simulação
                    Form.lblCalculo.Text = TxtIdioma(17) & Link(i).NomeLnk
                    Form.Refresh()
                    Cont = 0
                    For j = 1 To NumRodadas
                        For k = 1 To Interv
                            Cmd.Parameters.Clear()
                            ' Links are keyed by UID through ListaLinks_I_LNK, matching how their
                            ' result entries were filled.
                            Cmd.Parameters.AddWithValue("@A", ListaLinks_I_LNK(i))
                            Select Case AcqTkG.AcqIntervalo
                                Case 0
                                    DtaAux = DateAdd(DateInterval.Month, Cont, AcqTkG.AcqDataHoraIni)
                                Case 1
                                    DtaAux = DateAdd(DateInterval.Day, Cont, AcqTkG.AcqDataHoraIni)
                                Case 2
                                    DtaAux = DateAdd(DateInterval.Hour, Cont, AcqTkG.AcqDataHoraIni)
                            End Select
                            Cmd.Parameters.AddWithValue("@B", DtaAux)
                            With AcqResNLnk(ListaLinks_I_LNK(i), j, k)
                                Cmd.Parameters.AddWithValue("@C", .AcqVazMin)
                                Cmd.Parameters.AddWithValue("@D", .AcqVazMax)
                                Cmd.Parameters.AddWithValue("@E", .AcqVazOtima)
                                Cmd.Parameters.AddWithValue("@F", .AcqVazPerda)
                                Cmd.Parameters.AddWithValue("@G", .AcqCusto)
                            End With
                            Cmd.ExecuteNonQuery()
                            Cont += 1
                        Next
                    Next
                End If
            Next


            '-----------------------------------EstHidr-----------------------------------
            Cmd.CommandText = "INSERT INTO AcqResulEstHidrSC (Data, EstHidr) VALUES (@A, @B)"
            Form.lblCalculo.Text = TxtIdioma(18)
            Form.Refresh()
            ' Hydrological states are written once per period for the whole network, not per
            ' point. Cont restarts at 0 so the dates line up with the other tables.
            Cont = 0
            For i = 1 To NumRodadas
                For j = 1 To Interv
                    Cmd.Parameters.Clear()
                    Select Case AcqTkG.AcqIntervalo
                        Case 0
                            DtaAux = DateAdd(DateInterval.Month, Cont, AcqTkG.AcqDataHoraIni)
                        Case 1
                            DtaAux = DateAdd(DateInterval.Day, Cont, AcqTkG.AcqDataHoraIni)
                        Case 2
                            DtaAux = DateAdd(DateInterval.Hour, Cont, AcqTkG.AcqDataHoraIni)
                    End Select
                    Cmd.Parameters.AddWithValue("@A", DtaAux)
                    Cmd.Parameters.AddWithValue("@B", AcqResNEh(i, j))
                    Cmd.ExecuteNonQuery()
                    Cont += 1
                Next
            Next

            '-----------------------------------Fim do EstHidr-----------------------------------


            DtTr.Commit()
            ' The command and connection are released only on this success path, after the commit.
            Cmd.Dispose()
            Cnx.Close()
            Return True

        Catch ex As Exception
            ' Message key 13 plus the method name, so the dialog shows which routine failed as
            ' well as the exception text.
            MessageBox.Show(TxtIdioma(13) & " AcqSalvaResulBcoPCX." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If Cnx IsNot Nothing Then Cnx.Close()
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Writes the model held in Mps to DirBase\temp.mps in fixed-column MPS form. The ROWS,
    ''' COLUMNS, RHS and BOUNDS sections hold exactly cntROW, cntCOL, cntRHS and cntBND entries, in
    ''' array order, and ENDATA closes the file. It must run after a builder and before the solver,
    ''' and it uses the field i as its counter.
    ''' </summary>
    Public Function EscreveMPS() As Boolean
        AcqMontaIdioma()
        Form.lblCalculo.Text = TxtIdioma(8)
        Form.Refresh()
        Application.DoEvents()

        ' The old solver output and log are deleted too, so a temp.out left by an earlier run
        ' cannot be read back as the solution of this model.
        If File.Exists(DirBase & "\temp.mps") Then File.Delete(DirBase & "\temp.mps")
        If File.Exists(DirBase & "\temp.out") Then File.Delete(DirBase & "\temp.out")
        If File.Exists(DirBase & "\temp.log") Then File.Delete(DirBase & "\temp.log")

        ' The file was just deleted, so OpenOrCreate starts an empty file instead of overwriting
        ' the start of an old one.
        Dim fs As New FileStream(DirBase & "\temp.mps", FileMode.OpenOrCreate)
        Dim sw As New StreamWriter(fs)
        sw.Write("NAME          Arq. AcquaNet" & sw.NewLine)
        sw.Write("ROWS" & sw.NewLine)
        i = 0
        While i < cntROW
            ' One space, the row type padded to 3, then the name, which puts the type in column 2
            ' and the name in column 5, the fixed MPS positions. FO is type N, the objective; the
            ' other rows are E (equal) or L (at most).
            sw.Write(String.Format("{0,1}{1,-3}{2,-7}", "", Mps.Row(i).Tipo, Mps.Row(i).Name) & sw.NewLine)
            i += 1
        End While
        sw.Write("COLUMNS" & sw.NewLine)
        i = 0
        While i < cntCOL
            ' Four spaces, the variable padded to 10, the row padded to 8, two spaces, and the
            ' value right-aligned in 12, so fields start at columns 5, 15 and 25. A name longer
            ' than its field is written whole and pushes the later fields to the right.
            sw.Write(String.Format("{0,4}{1,-10}{2,-8}{3,2}{4,12}", "", Mps.Column(i).NameVar, Mps.Column(i).NameEq, "", Mps.Column(i).Valor) & sw.NewLine)
            i += 1
        End While
        sw.Write("RHS" & sw.NewLine)
        i = 0
        While i < cntRHS
            ' Every right-hand side goes into the one vector named RHS. Rows with no entry here
            ' have a right-hand side of 0 in MPS.
            sw.Write(String.Format("{0,4}{1,-10}{2,-8}{3,2}{4,12}", "", "RHS", Mps.Rhs(i).NameEq, "", Mps.Rhs(i).Valor) & sw.NewLine)
            i += 1
        End While
        sw.Write("BOUNDS" & sw.NewLine)
        i = 0
        While i < cntBND
            ' Bound type in column 2 (UP, LO or FX), then the bound-set name BND, the variable and
            ' the value. FX fixes a variable; the builders use it for each reservoir's initial
            ' storage and for the demand-release variables DR.
            sw.Write(String.Format(" {0,-3}{1,-10}{2,-8}{3,2}{4,12}", Mps.Bound(i).TipoBND, "BND", Mps.Bound(i).NomeVar, "", Mps.Bound(i).Valor) & sw.NewLine)
            i += 1
        End While
        ' ENDATA is the last line and is written without a trailing line break.
        sw.Write("ENDATA")
        sw.Close()
        fs.Close()
    End Function

    ''' <summary>
    ''' Reads the network into the ByRef arguments. It counts rows to size the arrays, then reads
    ''' points and links and the reservoir and irrigation volumes. It reads the area–volume tables
    ''' and fits a line to each, then evaporation, priorities, targets, natural flows, link costs
    ''' and capacities, demands, launches and demand releases. Returns Ok after a full read and
    ''' BancoComProlemas when the connection fails or the run mode is not supported. Other
    ''' exceptions are not caught; they leave through the Finally, which closes Cnx.
    ''' </summary>
    Private Function LeDados(ByRef _Mps As Variaveis.Mps, ByRef ListaLnks_LNK_I() As Integer, ByRef ListaLnks_I_LNK() As Integer, ByRef ListaPtos_I_PTO() As Integer, ByRef ListaPtos_PTO_I() As Integer, ByRef Ponto() As Variaveis.Ponto, ByRef Link() As Variaveis.Link, ByRef nLinks As Integer, ByRef nPontos As Integer, ByRef nPeriodos As Integer, TpOtm As Variaveis.TipoOtm) As Variaveis.ResLeitura

        'ListaLnks_LNK_I -> array que devolve index o array pelo UID; ex.: ListaLnks_LNK_I(1000) =nro sequencial do link no array de links de 0 ao nro total de links
        'ListaLnks_I_LNK -> array que devolve nro sequencial no array pelo UID; ex.: ListaLnks_I_LNK(nro sequencial) = UID
        'ListaPtos_I_PTO -> array que devolve index o array pelo UID; ex.: PtoIniFim =nro sequencial do ponto no array de pontos de 0 ao nro total de pontos
        'ListaPtos_PTO_I -> array que devolve nro sequencial no array pelo UID; ex.: ListaPtos_I_PTO(nro sequencial) = UID

        Dim i As Integer, j As Integer, k As Integer
        Dim DtaAux As Date
        Dim Reader As OleDb.OleDbDataReader
        Dim Cmd As New OleDb.OleDbCommand
        Dim IntervDur As Integer

        Dim PtoAnt As Integer
        Dim IndP As Integer

        AcqMontaIdioma()
        Form.lblCalculo.Text = TxtIdioma(1)
        Form.Refresh()
        Application.DoEvents()

        Try
            ' If opening fails, the function returns BancoComProlemas without showing a message,
            ' and the constructor shows none for that case either.
            Cnx.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & ArqMdb
            Cnx.Open()
        Catch ex As Exception
            LeDados = Variaveis.ResLeitura.BancoComProlemas
            Exit Function
        End Try

        Cmd.Connection = Cnx
        If Cnx.State <> ConnectionState.Open Then Cnx.Open()
        Try

            ' Only continuous simulation in calibration mode is handled. AcqTipoSimul 1 or
            ' AcqOptCalc 1 stops before any counting, and the Exit Function still passes through
            ' the Finally, which closes Cnx.
            If (AcqTkG.AcqTipoSimul = 1) Or (AcqTkG.AcqOptCalc = 1) Then
                MessageBox.Show(TxtIdioma(4), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                LeDados = Variaveis.ResLeitura.BancoComProlemas
                Exit Function
            End If

            Dim cntpas As Integer
            Dim cntres As Integer
            Dim cntdem As Integer
            Dim cntresl As Integer
            Dim cntDemLanc As Integer

            ' LEITURA DOS DADOS DO BANCO DE DADOS
            IntervDur = AcqTkG.AcqDuracao

            'Nro de pontos e de links da rede apos o preprocessamento
            Cmd.CommandText = "SELECT COUNT(*) FROM AcqPto01;"
            ' All rows of AcqPto01 are counted. The four node tables read below must hold exactly
            ' this many points together, since each point takes the next index and ListaPtos_I_PTO
            ' is sized by this count.
            nPontos = Cmd.ExecuteScalar

            Cmd.CommandText = "SELECT COUNT(*) FROM Tk_Pas_FEA;"
            cntpas = Cmd.ExecuteScalar

            Cmd.CommandText = "SELECT COUNT(*) FROM Tk_Res_FEA;"
            cntres = Cmd.ExecuteScalar

            Cmd.CommandText = "SELECT COUNT(*) FROM Tk_Dem_FEA;"
            cntdem = Cmd.ExecuteScalar

            Cmd.CommandText = "SELECT COUNT(*) FROM Tk_Rsl_FEA;"
            cntresl = Cmd.ExecuteScalar
            ' Tk_Rsl_FEA points count as reservoirs under the irrigation model and as demands
            ' otherwise. The link counts below are folded the same way, and so is the type of the
            ' fourth node table's points.
            If AcqModelo = AcqMod.AcqModIrriga Then
                cntres += cntresl
            Else
                cntdem += cntresl
            End If
            Cmd.CommandText = "SELECT COUNT(*) FROM Tk_Lnk_FEA WHERE NoFim IN (SELECT NumPto FROM AcqDemLanc)"
            ' Number of links ending at a point that has release entries in AcqDemLanc. It is
            ' passed to DimensionVar with the other counts.
            cntDemLanc = Convert.ToInt32(Cmd.ExecuteScalar)

            Cmd.CommandText = "SELECT COUNT(*) FROM Tk_Lnk_FEA;"
            nLinks = Cmd.ExecuteScalar

            'Numeros máximos para dimensionamento de matrizes que não podem ser pela quantidade de NoINI e NoFim
            Cmd.CommandText = "SELECT MAX(NumPto) From AcqPto01;"
            ' Point numbers and UIDs need not be contiguous, so the reverse maps are sized by the
            ' largest value. Points numbered 1, 5 and 40 need ListaPtos_PTO_I(0 To 40).
            MAXNPONTOS = Convert.ToInt32(Cmd.ExecuteScalar())

            Cmd.CommandText = "SELECT MAX(UID) FROM Tk_Lnk_FEA;"
            MAXNLINKS = Convert.ToInt32(Cmd.ExecuteScalar())


            Dim NLinkPas As Integer, NLinkRes As Integer, NLinkDem As Integer, NLinkRsl As Integer
            Dim NLinkChegaDem As Integer, NLinkSaiDem As Integer

            ' The cross join with OR counts link ends rather than links: a link joining two
            ' passage points matches two Tk_Pas_FEA rows and counts twice.
            Cmd.CommandText = "SELECT COUNT(Tk_Lnk_FEA.UID) AS NLink FROM Tk_Lnk_FEA, Tk_Pas_FEA WHERE (Tk_Lnk_FEA.NoIni = Tk_Pas_FEA.NumPonto OR Tk_Lnk_FEA.NoFim = Tk_Pas_FEA.NumPonto);"
            NLinkPas = Convert.ToInt32(Cmd.ExecuteScalar)

            Cmd.CommandText = "SELECT COUNT(Tk_Lnk_FEA.UID) AS NLink FROM Tk_Lnk_FEA, Tk_Res_FEA WHERE (Tk_Lnk_FEA.NoIni = Tk_Res_FEA.NumPonto or Tk_Lnk_FEA.NoFim = Tk_Res_FEA.NumPonto);"
            NLinkRes = Convert.ToInt32(Cmd.ExecuteScalar)

            Cmd.CommandText = "SELECT COUNT(Tk_Lnk_FEA.UID) AS NLink FROM Tk_Lnk_FEA, Tk_Dem_FEA WHERE (Tk_Lnk_FEA.NoIni = Tk_Dem_FEA.NumPonto or Tk_Lnk_FEA.NoFim = Tk_Dem_FEA.NumPonto);"
            NLinkDem = Convert.ToInt32(Cmd.ExecuteScalar)

            Cmd.CommandText = "SELECT COUNT(Tk_Lnk_FEA.UID) AS NLink FROM Tk_Lnk_FEA, Tk_Rsl_FEA WHERE (Tk_Lnk_FEA.NoIni = Tk_Rsl_FEA.NumPonto or Tk_Lnk_FEA.NoFim = Tk_Rsl_FEA.NumPonto);"
            NLinkRsl = Convert.ToInt32(Cmd.ExecuteScalar)
            If AcqModelo = AcqMod.AcqModIrriga Then
                NLinkRes += NLinkRsl
            Else
                NLinkDem += NLinkRsl
            End If

            Cmd.CommandText = "SELECT COUNT(Tk_Lnk_FEA.UID) AS NLink FROM Tk_Lnk_FEA, Tk_Dem_FEA WHERE Tk_Lnk_FEA.NoFim = Tk_Dem_FEA.NumPonto;"
            ' Links arriving at a demand (NoFim) and links leaving one (NoIni) are counted
            ' separately. The Tk_Rsl_FEA counts are added only outside the irrigation model, where
            ' those points act as demands.
            NLinkChegaDem = Convert.ToInt32(Cmd.ExecuteScalar)

            If AcqModelo <> AcqMod.AcqModIrriga Then
                Cmd.CommandText = "SELECT COUNT(Tk_Lnk_FEA.UID) AS NLink FROM Tk_Lnk_FEA, Tk_Rsl_FEA WHERE Tk_Lnk_FEA.NoFim = Tk_Rsl_FEA.NumPonto;"
                NLinkChegaDem += Convert.ToInt32(Cmd.ExecuteScalar)
            End If
            Cmd.CommandText = "SELECT COUNT(Tk_Lnk_FEA.UID) AS NLink FROM Tk_Lnk_FEA, Tk_Dem_FEA WHERE Tk_Lnk_FEA.NoIni = Tk_Dem_FEA.NumPonto;"
            NLinkSaiDem = Convert.ToInt32(Cmd.ExecuteScalar)
            If AcqModelo <> AcqMod.AcqModIrriga Then
                Cmd.CommandText = "SELECT COUNT(Tk_Lnk_FEA.UID) AS NLink FROM Tk_Lnk_FEA, Tk_Rsl_FEA WHERE Tk_Lnk_FEA.NoIni = Tk_Rsl_FEA.NumPonto;"
                NLinkSaiDem += Convert.ToInt32(Cmd.ExecuteScalar)
            End If

            ' Forward maps have one slot per position. Reverse maps run from 0 to the largest
            ' number, so any database number is a valid subscript, and numbers absent from the
            ' tables keep the default 0.
            ReDim ListaLnks_I_LNK(nLinks - 1)
            ReDim ListaPtos_I_PTO(nPontos - 1)
            ReDim ListaLnks_LNK_I(MAXNLINKS)
            ReDim ListaPtos_PTO_I(MAXNPONTOS)

            ' DT, not AcqIntervalo, decides the count here. Mensal gives AcqDuracao × 12 (10 →
            ' 120); any other DT gives AcqDuracao.
            If DT = Variaveis.enmDT.Mensal Then
                nPeriodos = IntervDur * 12
            Else
                nPeriodos = IntervDur
            End If

            ' From here on Ponto, Link and _Mps are used by index without being sized in this
            ' method. DimensionVar receives the counts and the model form for that purpose.
            DimensionVar(Ponto, Link, _Mps, IntervDur, nPontos, nLinks, NLinkPas, NLinkRes, NLinkDem, NLinkChegaDem, NLinkSaiDem, cntpas, cntres, cntdem, cntDemLanc, TpOtm)

            'LEITURA DOS PONTOS
            i = 0
            ' Points take consecutive positions across the four tables, in the order
            ' AcqNomeTabela(1..4) names them and by NumPonto within each table. The forward and
            ' reverse maps are filled together.
            For j = 1 To 4
                Cmd.CommandText = "SELECT Nome, NumPonto, Tipo FROM " & AcqNomeTabela(j) & "_FEA ORDER BY NumPonto;"
                Reader = Cmd.ExecuteReader
                While Reader.Read
                    ' Point numbers are converted to Int16, so any number above 32767 throws here.
                    Dim NumPto As Integer = Convert.ToInt16(Reader.GetValue(Reader.GetOrdinal("NumPonto")))
                    ListaPtos_PTO_I(NumPto) = i
                    ListaPtos_I_PTO(i) = NumPto
                    Ponto(i).NomePto = Reader.GetValue(Reader.GetOrdinal("Nome")).ToString
                    Ponto(i).NumPto = NumPto
                    Ponto(i).Tipo = Convert.ToInt16(Reader.GetValue(Reader.GetOrdinal("Tipo")))
                    ' The fourth table's Tipo column is overridden: 2 (reservoir) under the
                    ' irrigation model and 3 (demand) otherwise.
                    If j = 4 Then
                        If AcqModelo = AcqMod.AcqModIrriga Then
                            Ponto(i).Tipo = 2
                        Else
                            Ponto(i).Tipo = 3
                        End If
                    End If
                    ' Default priorities: reservoirs 1 and demands 99, while passage points keep
                    ' 0. Points with an entry in AcqResPrior, AcqIrrRslPrior or AcqDemPrior get a
                    ' new value below.
                    Select Case Ponto(i).Tipo
                        Case 2
                            Ponto(i).Prior = 1
                        Case 3
                            Ponto(i).Prior = 99
                    End Select
                    i += 1
                End While
                Reader.Close()
            Next

            Cmd.CommandText = "SELECT UID, Nome, NoIni, NoFim FROM Tk_Lnk_FEA ORDER BY UID;"
            ' With SequentialAccess the columns of each row are read forward only, and this loop
            ' takes UID, Nome, NoIni and NoFim in SELECT order.
            Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
            i = 0
            While Reader.Read
                PtoAnt = Convert.ToInt16(Reader.GetValue(Reader.GetOrdinal("UID")))
                ListaLnks_I_LNK(i) = PtoAnt
                ListaLnks_LNK_I(PtoAnt) = i
                Link(i).NomeLnk = Reader.GetString(Reader.GetOrdinal("Nome"))
                ' NoIni and NoFim are database point numbers, not positions. The builders convert
                ' them through ListaPtos_PTO_I.
                Link(i).PtoIni = Reader.GetInt16(Reader.GetOrdinal("NoIni"))
                Link(i).PtoFim = Reader.GetInt16(Reader.GetOrdinal("NoFim"))
                i += 1
            End While
            Reader.Close()

            Cmd.CommandText = "SELECT NumPonto, VolMax, VolMin, VolIni FROM Tk_Res_FEA ORDER BY NumPonto;"
            Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
            While Reader.Read
                PtoAnt = Convert.ToInt16(Reader.GetValue(Reader.GetOrdinal("NumPonto")))
                ' Reservoir limits and initial volume are stored at the point's position, found
                ' through the reverse map.
                Ponto(ListaPtos_PTO_I(PtoAnt)).Vmax = Reader.GetFloat(Reader.GetOrdinal("VolMax"))
                Ponto(ListaPtos_PTO_I(PtoAnt)).Vmin = Reader.GetFloat(Reader.GetOrdinal("VolMin"))
                Ponto(ListaPtos_PTO_I(PtoAnt)).Vini = Reader.GetFloat(Reader.GetOrdinal("VolIni"))
            End While
            Reader.Close()

            If AcqModelo = AcqMod.AcqModIrriga Then
                Cmd.CommandText = "SELECT NumPonto, Ai, Zr, Fstart, VolPeso, Rcap, Rmin, DS FROM Tk_Rsl_FEA ORDER BY NumPonto"
                Reader = Cmd.ExecuteReader
                While Reader.Read
                    PtoAnt = Convert.ToInt16(Reader.GetValue(Reader.GetOrdinal("NumPonto")))
                    ' Irrigation points derive their volumes as fraction × Ai × Zr / 1,000,000,
                    ' with DS as a further factor when VolPeso is not 0. Rcap 0.3, Ai 1000 and Zr
                    ' 500 give 0.3 × 1000 × 500 / 1,000,000 = 0.15 for Vmax.
                    If Convert.ToInt16(Reader.GetValue(Reader.GetOrdinal("VolPeso"))) = 0 Then
                        Ponto(ListaPtos_PTO_I(PtoAnt)).Vmax = Reader.GetFloat(Reader.GetOrdinal("Rcap")) * Reader.GetFloat(Reader.GetOrdinal("Ai")) * Reader.GetFloat(Reader.GetOrdinal("Zr")) / 1000000
                        Ponto(ListaPtos_PTO_I(PtoAnt)).Vmin = Reader.GetFloat(Reader.GetOrdinal("Rmin")) * Reader.GetFloat(Reader.GetOrdinal("Ai")) * Reader.GetFloat(Reader.GetOrdinal("Zr")) / 1000000
                        Ponto(ListaPtos_PTO_I(PtoAnt)).Vini = Reader.GetFloat(Reader.GetOrdinal("Fstart")) * Reader.GetFloat(Reader.GetOrdinal("Ai")) * Reader.GetFloat(Reader.GetOrdinal("Zr")) / 1000000
                    Else
                        Ponto(ListaPtos_PTO_I(PtoAnt)).Vmax = Reader.GetFloat(Reader.GetOrdinal("Rcap")) * Reader.GetFloat(Reader.GetOrdinal("Ai")) * Reader.GetFloat(Reader.GetOrdinal("Zr")) * Reader.GetFloat(Reader.GetOrdinal("DS")) / 1000000
                        Ponto(ListaPtos_PTO_I(PtoAnt)).Vmin = Reader.GetFloat(Reader.GetOrdinal("Rmin")) * Reader.GetFloat(Reader.GetOrdinal("Ai")) * Reader.GetFloat(Reader.GetOrdinal("Zr")) * Reader.GetFloat(Reader.GetOrdinal("DS")) / 1000000
                        Ponto(ListaPtos_PTO_I(PtoAnt)).Vini = Reader.GetFloat(Reader.GetOrdinal("Fstart")) * Reader.GetFloat(Reader.GetOrdinal("Ai")) * Reader.GetFloat(Reader.GetOrdinal("Zr")) * Reader.GetFloat(Reader.GetOrdinal("DS")) / 1000000
                    End If
                End While
                Reader.Close()
            End If

            'LEITURA DAS TABELAS CAV E EVAP
            'Redimensionam array com tamanho da tabela
            Cmd.CommandText = "SELECT NumPto, COUNT(NumPto) FROM AcqResCAV GROUP BY NumPto ORDER BY NumPto;"
            ' First pass: counts the rows of each point and allocates its TabAVC to that size, so
            ' the second pass can fill the table by position.
            Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
            While Reader.Read
                PtoAnt = Reader.GetInt16(Reader.GetOrdinal("NumPto"))
                k = Reader.GetInt32(1)
                Ponto(ListaPtos_PTO_I(PtoAnt)).TabAVC = New Variaveis.TabAVC(k - 1) {}
            End While
            Reader.Close()

            PtoAnt = 0
            ' Second pass: rows come sorted by point and then by Cota. j restarts at 0 whenever
            ' the point number changes, so each TabAVC ends up in ascending Cota order.
            Cmd.CommandText = "SELECT * FROM AcqResCAV ORDER BY NumPto, Cota;"
            Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
            While Reader.Read
                IndP = Reader.GetInt16(Reader.GetOrdinal("NumPto"))
                If PtoAnt <> IndP Then
                    j = 0
                    PtoAnt = IndP
                End If
                Ponto(ListaPtos_PTO_I(IndP)).TabAVC(j).Cota = Reader.GetFloat(Reader.GetOrdinal("Cota"))
                Ponto(ListaPtos_PTO_I(IndP)).TabAVC(j).Area = Reader.GetFloat(Reader.GetOrdinal("Area"))
                Ponto(ListaPtos_PTO_I(IndP)).TabAVC(j).Volume = Reader.GetFloat(Reader.GetOrdinal("Volume"))
                j += 1
            End While
            Reader.Close()

            If AcqModelo = AcqMod.AcqModIrriga Then
                ' Irrigation points get their table from AcqIrrRslCAV, allocated afresh, which
                ' replaces any AcqResCAV rows for the same point.
                Cmd.CommandText = "SELECT NumPto, COUNT(NumPto) FROM AcqIrrRslCAV GROUP BY NumPto ORDER BY NumPto;"
                Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
                While Reader.Read
                    PtoAnt = Reader.GetInt16(Reader.GetOrdinal("NumPto"))
                    k = Reader.GetInt32(1)
                    Ponto(ListaPtos_PTO_I(PtoAnt)).TabAVC = New Variaveis.TabAVC(k - 1) {}
                End While
                Reader.Close()

                PtoAnt = 0
                Cmd.CommandText = "SELECT * FROM AcqIrrRslCAV ORDER BY NumPto, Cota;"
                Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
                While Reader.Read
                    IndP = Reader.GetInt16(Reader.GetOrdinal("NumPto"))
                    If PtoAnt <> IndP Then
                        j = 0
                        PtoAnt = IndP
                    End If
                    Ponto(ListaPtos_PTO_I(IndP)).TabAVC(j).Cota = Reader.GetFloat(Reader.GetOrdinal("Cota"))
                    Ponto(ListaPtos_PTO_I(IndP)).TabAVC(j).Area = Reader.GetFloat(Reader.GetOrdinal("Area"))
                    Ponto(ListaPtos_PTO_I(IndP)).TabAVC(j).Volume = Reader.GetFloat(Reader.GetOrdinal("Volume"))
                    j += 1
                End While
                Reader.Close()
            End If


            Cmd.CommandText = "SELECT * FROM AcqResEvap ORDER BY NumPto, NumValor;"
            Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
            While Reader.Read
                IndP = Reader.GetInt16(Reader.GetOrdinal("NumPto"))
                ' NumValor is 1-based in the table and Evap is 0-based. MontaMPS_PL and
                ' MontaMPS_PNLSP look Evap up by month (0–11 when monthly); MontaMPS_PLAM looks it
                ' up by period.
                j = Reader.GetInt16(Reader.GetOrdinal("NumValor")) - 1
                Ponto(ListaPtos_PTO_I(IndP)).Evap(j) = Reader.GetFloat(Reader.GetOrdinal("Valor"))
            End While
            Reader.Close()
            '------------------DEFINIÇÃO RETA K=a+bV

            i = 0
            While i < nPontos  'TODOS OS PONTOS
                If Ponto(i).Tipo = 2 Then  'APENAS NOS RESERVATÓRIOS
                    ' Least-squares fit of Area on Volume: CoefB = (ΣAV − ΣV·ΣA/n)/(ΣV² − (ΣV)²/n)
                    ' and CoefA = mean A − CoefB·mean V. For (V, A) = (10, 5), (20, 7), (30, 9),
                    ' the sums are ΣAV 460, ΣV 60, ΣA 21 and ΣV² 1400. That gives CoefB = (460 −
                    ' 420)/(1400 − 1200) = 0.2 and CoefA = 7 − 0.2 × 20 = 3.
                    Dim SumVolQuadrado As Double = 0
                    Dim SumAVColuna As Double = 0
                    Dim SumVolColuna As Double = 0
                    Dim SomaArea As Double = 0
                    j = 0
                    ' Accumulates the four sums over every row, leaving j equal to the row count
                    ' n. In the fallback branch only CoefB is set, as ΣAV/ΣV², which is a line
                    ' through the origin: (0, 0), (10, 4), (20, 8) give 200/500 = 0.4, and CoefA
                    ' keeps its earlier value.
                    While j <= (Ponto(i).TabAVC.GetUpperBound(0))  ' OBTEM OS SOMATORIOS
                        SumAVColuna = SumAVColuna + Ponto(i).TabAVC(j).Area * Ponto(i).TabAVC(j).Volume
                        SumVolColuna = SumVolColuna + Ponto(i).TabAVC(j).Volume
                        SumVolQuadrado = SumVolQuadrado + (Ponto(i).TabAVC(j).Volume) ^ 2
                        SomaArea = SomaArea + Ponto(i).TabAVC(j).Area
                        j += 1
                    End While

                    ' j > 1 keeps a table with a single row, where the loop runs once, from
                    ' dividing by zero. If SumVolQuadrado is also 0, neither coefficient is assigned.
                    If (Ponto(i).TabAVC(0).Volume <> 0) AndAlso (j > 1) Then       'CASO VOLINI NÃO SEJA ZERO, TEM VOLUME E A MÉDIA NÃO É ZERO
                        ' ENÃO KVMEDIO = A + B*VOLINI, COM OS VALORES DE A E B RESOLVIDOS PELA EQUAÇÃO DA RETA
                        Ponto(i).TabAVCReta.CoefB = (SumAVColuna - SumVolColuna * (SomaArea / j)) / (SumVolQuadrado - (SumVolColuna ^ 2) / j)
                        ' With CoefB known, this CoefA makes the line pass through the mean point
                        ' (mean V, mean A). The builders use the line as the water surface area
                        ' for a given storage when they compute evaporation.
                        Ponto(i).TabAVCReta.CoefA = (SomaArea / j) - Ponto(i).TabAVCReta.CoefB * (SumVolColuna / j)
                    ElseIf SumVolQuadrado > 0 Then                          'CASO A CURTO SALVO, NÃO FUNCIONA A EQUAÇÃO ACIMA (SENÃO DÁ DIVISÃO POR ZERO), 
                        ' SALVAGUARDA NA REGRA DE 3 PARA ACHAR O B, PARA COLOCAR VALORES IMPLICITO NO CAV
                        Ponto(i).TabAVCReta.CoefB = SumAVColuna / SumVolQuadrado
                    End If
                End If
                i += 1
            End While
            '------------------FIM DO CÁLCULO DE DEFINIÇÃO DA RETA K=a+bV
            If AcqModelo = AcqMod.AcqModIrriga Then
                ' Under the irrigation model, evaporation for the points listed in AcqIrrRslKVEP
                ' is replaced by their Evapt values, and the line fit is then run again over every
                ' reservoir.
                Cmd.CommandText = "SELECT NumPto, NumValor, Evapt FROM AcqIrrRslKVEP ORDER BY NumPto, NumValor;"
                Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
                While Reader.Read
                    IndP = Reader.GetInt16(Reader.GetOrdinal("NumPto"))
                    j = Reader.GetInt16(Reader.GetOrdinal("NumValor")) - 1
                    Ponto(ListaPtos_PTO_I(IndP)).Evap(j) = Reader.GetFloat(Reader.GetOrdinal("Evapt"))
                End While
                Reader.Close()

                'TEM QUE COPIAR ESTA PARCELA DO LOOP , PORQUE É ENTRE DOIS LOOPS, EXCETO PARA O SQL, OU SEJA NO CONDICIONAL, SELECT E LEITURA

                i = 0
                While i < nPontos  'TODOS OS PONTOS
                    If Ponto(i).Tipo = 2 Then  'APENAS NOS RESERVATÓRIOS
                        Dim SumVolQuadrado As Double = 0
                        Dim SumAVColuna As Double = 0
                        Dim SumVolColuna As Double = 0
                        Dim SomaArea As Double = 0
                        j = 0
                        While j <= (Ponto(i).TabAVC.GetUpperBound(0))  ' OBTEM OS SOMATORIOS
                            SumAVColuna = SumAVColuna + Ponto(i).TabAVC(j).Area * Ponto(i).TabAVC(j).Volume
                            SumVolColuna = SumVolColuna + Ponto(i).TabAVC(j).Volume
                            SumVolQuadrado = SumVolQuadrado + (Ponto(i).TabAVC(j).Volume) ^ 2
                            SomaArea = SomaArea + Ponto(i).TabAVC(j).Area
                            j += 1
                        End While
                        If (Ponto(i).TabAVC(0).Volume <> 0) AndAlso (j > 1) Then       'CASO VOLINI NÃO SEJA ZERO, TEM VOLUME E A MÉDIA NÃO É ZERO
                            ' ENÃO KVMEDIO = A + B*VOLINI, COM OS VALORES DE A E B RESOLVIDOS PELA EQUAÇÃO DA RETA
                            Ponto(i).TabAVCReta.CoefB = (SumAVColuna - SumVolColuna * (SomaArea / j)) / (SumVolQuadrado - (SumVolColuna ^ 2) / j)
                            Ponto(i).TabAVCReta.CoefA = (SomaArea / j) - Ponto(i).TabAVCReta.CoefB * (SumVolColuna / j)
                        ElseIf SumVolQuadrado > 0 Then                          'CASO A CURTO SALVO, NÃO FUNCIONA A EQUAÇÃO ACIMA (SENÃO DÁ DIVISÃO POR ZERO), 
                            ' SALVAGUARDA NA REGRA DE 3 PARA ACHAR O B, PARA COLOCAR VALORES IMPLICITO NO CAV
                            Ponto(i).TabAVCReta.CoefB = SumAVColuna / SumVolQuadrado
                        End If
                    End If
                    i += 1
                End While
                '------------------FIM DO CÁLCULO DE DEFINIÇÃO DA RETA K=a+bV
            End If
            ' Priority becomes 100 − Valor, so Valor 30 gives Prior 70. The builders use a
            ' reservoir's Prior as the objective weight of its shortfall below target, D.
            Cmd.CommandText = "SELECT NumPto, Valor FROM AcqResPrior WHERE EstHidr = 1 ORDER BY NumPto;"
            Reader = Cmd.ExecuteReader
            While Reader.Read
                IndP = Reader.GetInt16(Reader.GetOrdinal("NumPto"))
                Ponto(ListaPtos_PTO_I(IndP)).Prior = 100 - Reader.GetFloat(Reader.GetOrdinal("Valor"))
            End While
            Reader.Close()
            If AcqModelo = AcqMod.AcqModIrriga Then
                ' Irrigation points take their priorities from their own table, with the same 100
                ' − Valor rule.
                Cmd.CommandText = "SELECT NumPto, Valor FROM AcqIrrRslPrior WHERE EstHidr = 1 ORDER BY NumPto;"
                Reader = Cmd.ExecuteReader
                While Reader.Read
                    IndP = Reader.GetInt16(Reader.GetOrdinal("NumPto"))
                    Ponto(ListaPtos_PTO_I(IndP)).Prior = 100 - Reader.GetFloat(Reader.GetOrdinal("Valor"))
                End While
                Reader.Close()
            End If
            Cmd.CommandText = "SELECT Data, NumPto, Valor FROM AcqResVmetaSC WHERE EstHidr = 1 ORDER BY NumPto, Data;"
            Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
            While Reader.Read
                DtaAux = Reader.GetValue(Reader.GetOrdinal("Data"))
                ' The period index is the whole number of interval units from AcqDataHoraIni to
                ' the row date, plus 1. With a monthly interval, a date two months after the start
                ' gives IndP 3 and fills VMeta(2).
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        IndP = CInt(DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, DtaAux)) + 1
                    Case 1
                        IndP = CInt(DateDiff(DateInterval.Day, AcqTkG.AcqDataHoraIni, DtaAux)) + 1
                    Case 2
                        IndP = CInt(DateDiff(DateInterval.Hour, AcqTkG.AcqDataHoraIni, DtaAux)) + 1
                End Select
                ' VMeta is stored as read. The builders put Vmax × VMeta on the right-hand side of
                ' the reservoir's target row.
                Ponto(ListaPtos_PTO_I(Reader.GetInt16(Reader.GetOrdinal("NumPto")))).VMeta(IndP - 1) = Reader.GetFloat(Reader.GetOrdinal("Valor"))
            End While
            Reader.Close()

            If AcqModelo = AcqMod.AcqModIrriga Then
                ' Irrigation targets are listed by NumValor (1-based) rather than by date.
                Cmd.CommandText = "SELECT NumPto, NumValor, Vmeta FROM AcqIrrRslKVEP ORDER BY NumPto, NumValor;"
                Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
                While Reader.Read
                    PtoAnt = Reader.GetInt16(Reader.GetOrdinal("NumPto"))
                    IndP = Reader.GetInt16(Reader.GetOrdinal("NumValor")) - 1
                    Ponto(ListaPtos_PTO_I(PtoAnt)).VMeta(IndP) = Reader.GetFloat(Reader.GetOrdinal("Vmeta"))

                    ' For monthly runs each value repeats every 12 periods until the horizon ends.
                    ' NumValor 3 with 24 periods fills VMeta(2) and VMeta(14), then stops at 26.
                    If AcqTkG.AcqIntervalo = 0 Then
                        k = 0
                        Do
                            k += 1
                            If (IndP + k * 12) > nPeriodos - 1 Then Exit Do
                            Ponto(ListaPtos_PTO_I(PtoAnt)).VMeta(IndP + k * 12) = Reader.GetFloat(Reader.GetOrdinal("Vmeta"))
                        Loop
                    End If

                End While
                Reader.Close()
            End If

            'LEITURA DAS VAZOES NATURAIS
            Cmd.CommandText = "SELECT Data, NumPto, Valor FROM AcqVazNat ORDER BY NumPto, Data;"
            ' Natural flows are placed by the same date-to-period rule, indexed by the point's
            ' position.
            Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
            While Reader.Read
                DtaAux = Reader.GetValue(Reader.GetOrdinal("Data"))
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        IndP = CInt(DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, DtaAux)) + 1
                    Case 1
                        IndP = CInt(DateDiff(DateInterval.Day, AcqTkG.AcqDataHoraIni, DtaAux)) + 1
                    Case 2
                        IndP = CInt(DateDiff(DateInterval.Hour, AcqTkG.AcqDataHoraIni, DtaAux)) + 1
                End Select
                Ponto(ListaPtos_PTO_I(Reader.GetInt16(Reader.GetOrdinal("NumPto")))).QNat(IndP - 1) = Reader.GetFloat(Reader.GetOrdinal("Valor"))
            End While
            Reader.Close()

            'LEITURA DAS CAPACIDADES MAXIMAS E MINIMAS DOS LINKS
            Dim ValCusto As Integer
            Cmd.CommandText = "SELECT UID, Cmin, Cost, Coef, K, X, ComprCalc FROM Tk_Lnk_FEA ORDER BY UID;"
            Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
            While Reader.Read
                ValCusto = 0
                ' Each link is found by UID through the reverse map, so rows can arrive in any
                ' order.
                PtoAnt = ListaLnks_LNK_I(Convert.ToInt16(Reader.GetValue(Reader.GetOrdinal("UID"))))
                Link(PtoAnt).CMin = Reader.GetFloat(Reader.GetOrdinal("Cmin"))
                ' Cost is rounded to an integer. A positive cost becomes Prior = cost + 99 (5 →
                ' 104), anything else becomes 0. The builders put the link's flow in the objective
                ' only when Prior > 0, and AcqPreencheResulPCX subtracts the 99 again.
                ValCusto = CInt(Reader.GetFloat(Reader.GetOrdinal("Cost")))
                If ValCusto > 0 Then
                    Link(PtoAnt).Prior = ValCusto + 99
                Else
                    Link(PtoAnt).Prior = 0
                End If
                ' The Coef, K and X columns are stored as Perda, k and x. MontaMPS_PLAM builds
                ' routing coefficients from k and x and routes only links whose k is not 0.
                Link(PtoAnt).Perda = Reader.GetFloat(Reader.GetOrdinal("Coef"))
                Link(PtoAnt).k = Reader.GetFloat(Reader.GetOrdinal("K"))
                Link(PtoAnt).x = Reader.GetFloat(Reader.GetOrdinal("X"))
                Link(PtoAnt).Comp = Reader.GetFloat(Reader.GetOrdinal("ComprCalc"))
            End While
            Reader.Close()

            'LEITURA DAS CAPACIDADES MAXIMAS
            Cmd.CommandText = "SELECT Data, NumLnk, Valor FROM AcqLnkCmaxSC WHERE EstHidr = 1 ORDER BY NumLnk, Data;"
            Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
            While Reader.Read
                DtaAux = Reader.GetValue(Reader.GetOrdinal("Data"))
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        IndP = CInt(DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, DtaAux)) + 1
                    Case 1
                        IndP = CInt(DateDiff(DateInterval.Day, AcqTkG.AcqDataHoraIni, DtaAux)) + 1
                    Case 2
                        IndP = CInt(DateDiff(DateInterval.Hour, AcqTkG.AcqDataHoraIni, DtaAux)) + 1
                End Select
                ' Per-period upper capacities, placed by date and looked up by link UID. The
                ' builders use them as each period's UP bound on the link's flow.
                Link(ListaLnks_LNK_I(CInt(Reader.GetInt16(Reader.GetOrdinal("NumLnk"))))).CMax(IndP - 1) = Reader.GetFloat(Reader.GetOrdinal("Valor"))
            End While
            Reader.Close()

            'LEITURA DAS DEMANDAS E SUAS PRIORIDADES; MAS NAO LE OS LANCAMENTOS
            Cmd.CommandText = "SELECT NumPto, Valor FROM AcqDemPrior WHERE EstHidr = 1 ORDER BY NumPto;"
            Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
            While Reader.Read
                IndP = Reader.GetInt16(Reader.GetOrdinal("NumPto"))
                ' Demand priority is also 100 − Valor. It weights the shortfall X in PL and PLAM,
                ' and the K segments in PNLSP.
                Ponto(ListaPtos_PTO_I(IndP)).Prior = 100 - Reader.GetFloat(Reader.GetOrdinal("Valor"))
            End While
            Reader.Close()

            Cmd.CommandText = "SELECT Data, NumPto, Valor FROM AcqDemDemSC WHERE EstHidr = 1 ORDER BY NumPto, Data;"
            Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
            While Reader.Read
                DtaAux = Reader.GetValue(Reader.GetOrdinal("Data"))
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        IndP = CInt(DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, DtaAux)) + 1
                    Case 1
                        IndP = CInt(DateDiff(DateInterval.Day, AcqTkG.AcqDataHoraIni, DtaAux)) + 1
                    Case 2
                        IndP = CInt(DateDiff(DateInterval.Hour, AcqTkG.AcqDataHoraIni, DtaAux)) + 1
                End Select
                ' Demand series, placed by the date-to-period rule. It feeds the demand balance
                ' RHS, the release amount and, in PNLSP, the breakpoints.
                Ponto(ListaPtos_PTO_I(Reader.GetInt16(Reader.GetOrdinal("NumPto")))).Dem(IndP - 1) = Reader.GetFloat(Reader.GetOrdinal("Valor"))
            End While
            Reader.Close()

            'LEITURA DOS LANCAMENTOS
            Cmd.CommandText = "SELECT Data, NumPto, Valor FROM AcqPasLancSC ORDER BY NumPto, Data;"
            Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
            While Reader.Read
                DtaAux = Reader.GetValue(Reader.GetOrdinal("Data"))
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        IndP = CInt(DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, DtaAux)) + 1
                    Case 1
                        IndP = CInt(DateDiff(DateInterval.Day, AcqTkG.AcqDataHoraIni, DtaAux)) + 1
                    Case 2
                        IndP = CInt(DateDiff(DateInterval.Hour, AcqTkG.AcqDataHoraIni, DtaAux)) + 1
                End Select
                ' Launches into passage points, added to the natural flow on the right-hand side
                ' of their balances.
                Ponto(ListaPtos_PTO_I(Reader.GetInt16(Reader.GetOrdinal("NumPto")))).PasLanc(IndP - 1) = Reader.GetFloat(Reader.GetOrdinal("Valor"))
            End While
            Reader.Close()

            Dim idxpto As Integer = 0
            'LEITURA DOS LANCAMENTOS DE DEMANDAS
            Cmd.CommandText = "SELECT NumPto, COUNT(*) AS NR FROM AcqDemLanc GROUP BY NumPto ORDER BY NumPto;"
            Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
            While Reader.Read
                ' First pass: sizes each point's DemLanc to its number of release rows and sets
                ' TemLanc. Points without rows keep TemLanc False, and the builders skip their
                ' release terms.
                idxpto = ListaPtos_PTO_I(CInt(Reader.GetInt16(Reader.GetOrdinal("NumPto"))))
                Ponto(idxpto).DemLanc = New Variaveis.DemLanc(Reader.GetInt32(1) - 1) {}
                Ponto(idxpto).TemLanc = True
            End While
            Reader.Close()

            'LEITURA DOS LANCAMENTOS
            PtoAnt = -1
            ' PtoAnt starts at −1, so the first row always resets j, even for point number 0. Each
            ' point's releases are filled in the order the query returns them.
            Cmd.CommandText = "SELECT * FROM AcqDemLanc ORDER BY NumPto;"
            Reader = Cmd.ExecuteReader(CommandBehavior.SequentialAccess)
            While Reader.Read
                IndP = Reader.GetInt16(Reader.GetOrdinal("NumPto"))
                If IndP <> PtoAnt Then
                    PtoAnt = IndP
                    j = 0
                End If
                ' Each release keeps both the destination's database number and its position. The
                ' builders name the destination's balance row by the position.
                Ponto(ListaPtos_PTO_I(PtoAnt)).DemLanc(j).NoDestinoBco = Reader.GetInt16(Reader.GetOrdinal("NumNoLanc"))
                Ponto(ListaPtos_PTO_I(PtoAnt)).DemLanc(j).NoDestinoI = ListaPtos_PTO_I(Reader.GetInt16(Reader.GetOrdinal("NumNoLanc")))
                Ponto(ListaPtos_PTO_I(PtoAnt)).DemLanc(j).Fracao = Reader.GetFloat(Reader.GetOrdinal("FracLanc"))
                j += 1
            End While
            Reader.Close()

            ' The connection is closed here and again in Finally. Closing an OleDbConnection that
            ' is already closed does nothing.
            Cmd.Dispose()
            Cnx.Close()
            LeDados = Variaveis.ResLeitura.Ok
        Finally
            Cnx.Close()
        End Try

    End Function

    ''' <summary>
    ''' Builds the plain LP. For each link, period and end (t = 0 start point, t = 1 end point) it
    ''' adds the end point's balance row once, the flow Q&lt;link&gt;_&lt;period&gt; in it, the
    ''' link's cost and the flow bounds. Reservoirs also get storage variables RF bounded by Vmin
    ''' and Vmax, a spill W, and a target row VM with shortfall D weighted by Prior and excess P.
    ''' Demands get a shortfall X weighted by priority and by the periods left. The flags IsInRows,
    ''' IsInDemRows, IsInFo and BalRes add each shared term once.
    ''' </summary>
    Public Function MontaMPS_PL() As Boolean
        AcqMontaIdioma()
        ' Only the file name is checked here; PodeMontarMPS is not read.
        If ArqMdb.Length = 0 Then
            Return False
        Else
            Form.lblCalculo.Text = TxtIdioma(5)
            Form.Refresh()
            ' DoEvents lets the status label repaint before the long loop, which does not yield
            ' again.
            Application.DoEvents()
            ' FO is the free (type N) row that MPS treats as the objective. Every cost term below
            ' is a column entry on it.
            Mps.Row(cntROW).Name = "FO"
            Mps.Row(cntROW).Tipo = "N"c
            cntROW += 1
            ' The loop starts at the current field i and leaves it at nLinks. j and t are reset
            ' for each link and each period.
            While i < nLinks
                PtoIniFim(0) = ListaPtos_PTO_I(Link(i).PtoIni)
                PtoIniFim(1) = Link(i).PtoIni
                PtoIniFim(2) = ListaPtos_PTO_I(Link(i).PtoFim)
                PtoIniFim(3) = Link(i).PtoFim
                ' Names are 1-based, so link position 0 in period position 0 gives Q1_1.
                strI = (i + 1).ToString
                j = 0
                While j < nPeriodos
                    t = 0
                    ' t = 0 handles the start point, where the flow leaves; t = 1 handles the end
                    ' point, where it arrives. Coefficients such as 1 − 2t flip sign between the
                    ' two ends.
                    While t < 2
                        TemRes = 0
                        intPto = PtoIniFim(t * 2)
                        strPto = PtoIniFim(t * 2).ToString
                        strJ = (j + 1).ToString
                        ' Monthly runs map period j to month j Mod 12 (period 13 → 0) for CV and
                        ' Evap. Other runs always use slot 0.
                        If DT = Variaveis.enmDT.Mensal Then
                            intMes = j Mod 12
                        Else
                            intMes = 0
                        End If
                        ' Passage balance BN: outflows − inflows = QNat + PasLanc for the period.
                        ' Q gets +1 at its start point and −1 at its end point.
                        Select Case Ponto(intPto).Tipo
                            Case 1
                                If Not Ponto(intPto).IsInRows(j) Then
                                    Mps.Row(cntROW).Name = "BN" & strPto & "_" & strJ
                                    Mps.Row(cntROW).Tipo = "E"c
                                    cntROW += 1
                                    Mps.Rhs(cntRHS).NameEq = "BN" & strPto & "_" & strJ
                                    ' For example, QNat 8 and PasLanc 2 require a net outflow of
                                    ' 10 from the point.
                                    Mps.Rhs(cntRHS).Valor = Ponto(intPto).QNat(j) + Ponto(intPto).PasLanc(j)
                                    cntRHS += 1
                                    Ponto(intPto).IsInRows(j) = True
                                End If
                                Mps.Column(cntCOL).NameEq = "BN" & strPto & "_" & strJ
                                Mps.Column(cntCOL).NameVar = "Q" & strI & "_" & strJ
                                Mps.Column(cntCOL).Valor = 1 - 2 * t
                                cntCOL += 1
                                ' The link cost goes on Q once per link and period, at whichever
                                ' end reaches this check first. Links with Prior 0 add no
                                ' objective term.
                                If Not Link(i).IsInFo(j) AndAlso Link(i).Prior > 0 Then
                                    Mps.Column(cntCOL).NameEq = "FO"
                                    Mps.Column(cntCOL).NameVar = "Q" & strI & "_" & strJ
                                    Mps.Column(cntCOL).Valor = Link(i).Prior
                                    cntCOL += 1
                                    Link(i).IsInFo(j) = True
                                End If
                            Case 2
                                ' Reset for each reservoir visit. It counts the storage columns
                                ' written for the previous and next period, for the slot
                                ' arithmetic below.
                                cntCOLAux = 0
                                ' The initial storage RF<p>_0 is fixed to Vini once per reservoir.
                                ' BalRes stops later periods and later links from adding the bound
                                ' again.
                                If Not Ponto(intPto).BalRes Then
                                    Mps.Bound(cntBND).NomeVar = "RF" & strPto & "_" & j.ToString
                                    Mps.Bound(cntBND).TipoBND = "FX"
                                    Mps.Bound(cntBND).Valor = Ponto(intPto).Vini
                                    cntBND += 1
                                    Ponto(intPto).BalRes = True
                                End If
                                ' When the reservoir's rows are first created while it is the
                                ' arriving end (t = 1), the link's Q already has its start-point
                                ' entry as the last column. One slot is therefore reserved now,
                                ' and Q's entry is written there after the block, which keeps Q's
                                ' entries contiguous as MPS COLUMNS expects.
                                If Not Ponto(intPto).IsInRows(j) Then
                                    If t = 1 Then
                                        TemRes = 1
                                    Else
                                        TemRes = 0
                                    End If
                                    cntCOL += TemRes
                                    Mps.Row(cntROW).Name = "BR" & strPto & "_" & strJ
                                    Mps.Row(cntROW).Tipo = "E"c
                                    cntROW += 1
                                    ' VM row: RF + D − P = target storage. D is the shortfall
                                    ' below target and P the excess above it.
                                    Mps.Row(cntROW).Name = "VM" & strPto & "_" & strJ
                                    Mps.Row(cntROW).Tipo = "E"c
                                    cntROW += 1
                                    Mps.Rhs(cntRHS).NameEq = "BR" & strPto & "_" & strJ
                                    ' QNat is scaled by CV, like the Q coefficients. The
                                    ' CoefA·Evap part of the evaporation term is constant and
                                    ' moves to the right-hand side.
                                    Mps.Rhs(cntRHS).Valor = Ponto(intPto).QNat(j) * CV(intMes) - Ponto(intPto).TabAVCReta.CoefA * Ponto(intPto).Evap(intMes)
                                    cntRHS += 1
                                    Mps.Rhs(cntRHS).NameEq = "VM" & strPto & "_" & strJ
                                    ' Vmax 200 and VMeta 0.6 give a target storage of 120.
                                    Mps.Rhs(cntRHS).Valor = Ponto(intPto).Vmax * Ponto(intPto).VMeta(j)
                                    cntRHS += 1
                                    ' Only in period 1 does the initial storage RF<p>_0 enter the
                                    ' balance from here. In later periods the previous storage was
                                    ' placed by the block of the period before.
                                    If j = 0 Then
                                        Mps.Column(cntCOL).NameEq = "BR" & strPto & "_" & strJ
                                        Mps.Column(cntCOL).NameVar = "RF" & strPto & "_" & j.ToString
                                        ' For example, Evap 0.1 and CoefB 0.2 give −(1 − 0.01) =
                                        ' −0.99 on the previous storage, and 1.01 on the current
                                        ' storage further down.
                                        Mps.Column(cntCOL).Valor = (1 - Ponto(intPto).Evap(intMes) * (Ponto(intPto).TabAVCReta.CoefB / 2)) * -1
                                        cntCOL += 1
                                        cntCOLAux += 1
                                    End If
                                    ' The current storage also enters the next period's balance as
                                    ' that period's previous storage, with the next month's
                                    ' evaporation; a monthly index of 11 wraps to 0. The last
                                    ' period skips this because no row follows it.
                                    If j < nPeriodos - 1 Then
                                        Mps.Column(cntCOL).NameEq = "BR" & strPto & "_" & (j + 2).ToString
                                        Mps.Column(cntCOL).NameVar = "RF" & strPto & "_" & strJ
                                        Mps.Column(cntCOL).Valor = (1 - Ponto(intPto).Evap((intMes + 1) Mod 12) * (Ponto(intPto).TabAVCReta.CoefB / 2)) * -1
                                        cntCOL += 1
                                        cntCOLAux += 1
                                    End If
                                    Mps.Column(cntCOL).NameEq = "BR" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "RF" & strPto & "_" & strJ
                                    ' The current storage gets 1 + Evap·CoefB/2 and the previous
                                    ' one −(1 − Evap·CoefB/2). Evaporation is thus taken on the
                                    ' mean of the two storages.
                                    Mps.Column(cntCOL).Valor = 1 + Ponto(intPto).Evap(intMes) * (Ponto(intPto).TabAVCReta.CoefB / 2)
                                    cntCOL += 1
                                    ' The end storage of every period is kept between Vmin and
                                    ' Vmax. Only RF<p>_0 is fixed instead, by the FX bound above.
                                    Mps.Bound(cntBND).NomeVar = "RF" & strPto & "_" & strJ
                                    Mps.Bound(cntBND).TipoBND = "UP"
                                    Mps.Bound(cntBND).Valor = Ponto(intPto).Vmax
                                    cntBND += 1
                                    Mps.Bound(cntBND).NomeVar = "RF" & strPto & "_" & strJ
                                    Mps.Bound(cntBND).TipoBND = "LO"
                                    Mps.Bound(cntBND).Valor = Ponto(intPto).Vmin
                                    cntBND += 1
                                    ' D costs Prior in the objective, while P has no cost, so only
                                    ' storage below target is penalised.
                                    Mps.Column(cntCOL).NameEq = "VM" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "RF" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = 1
                                    cntCOL += 1
                                    ' The spill W sits with +1 on the outflow side of the balance
                                    ' and has no cost, so the solver can shed water without
                                    ' exceeding Vmax.
                                    Mps.Column(cntCOL).NameEq = "BR" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "W" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = 1
                                    cntCOL += 1
                                    Mps.Column(cntCOL).NameEq = "VM" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "D" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = 1
                                    cntCOL += 1
                                    Mps.Column(cntCOL).NameEq = "FO"
                                    Mps.Column(cntCOL).NameVar = "D" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = Ponto(intPto).Prior
                                    cntCOL += 1
                                    Mps.Column(cntCOL).NameEq = "VM" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "P" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = -1
                                    cntCOL += 1
                                    Ponto(intPto).IsInRows(j) = True
                                End If
                                ' With TemRes 1, six fixed columns plus cntCOLAux follow the
                                ' reserved slot, so cntCOL − (7 + cntCOLAux) is that slot.
                                ' Starting at 100 with cntCOLAux 2, cntCOL ends at 109 and Q goes
                                ' to slot 100. With TemRes 0, Q goes to cntCOL, which then
                                ' advances by 1.
                                Mps.Column(cntCOL - (7 + cntCOLAux) * TemRes).NameEq = "BR" & strPto & "_" & strJ
                                Mps.Column(cntCOL - (7 + cntCOLAux) * TemRes).NameVar = "Q" & strI & "_" & strJ
                                ' Reservoir Q entries are scaled by CV(intMes): +CV where the flow
                                ' leaves and −CV where it arrives.
                                Mps.Column(cntCOL - (7 + cntCOLAux) * TemRes).Valor = (1 - 2 * t) * CV(intMes)
                                cntCOL += 1 - TemRes
                                If Not Link(i).IsInFo(j) AndAlso Link(i).Prior > 0 Then
                                    Mps.Column(cntCOL).NameEq = "FO"
                                    Mps.Column(cntCOL).NameVar = "Q" & strI & "_" & strJ
                                    Mps.Column(cntCOL).Valor = Link(i).Prior
                                    cntCOL += 1
                                    Link(i).IsInFo(j) = True
                                End If
                            ' Demand balance BD: inflows − outflows + X = Dem − QNat + CMin. Q
                            ' gets −1 where it leaves and +1 where it arrives.
                            Case 3
                                If Not Link(i).IsInFo(j) AndAlso Link(i).Prior > 0 Then
                                    Mps.Column(cntCOL).NameEq = "FO"
                                    Mps.Column(cntCOL).NameVar = "Q" & strI & "_" & strJ
                                    Mps.Column(cntCOL).Valor = Link(i).Prior
                                    cntCOL += 1
                                    Link(i).IsInFo(j) = True
                                End If
                                Mps.Column(cntCOL).NameEq = "BD" & strPto & "_" & strJ
                                Mps.Column(cntCOL).NameVar = "Q" & strI & "_" & strJ
                                Mps.Column(cntCOL).Valor = -1 + 2 * t
                                cntCOL += 1
                                ' Release rows apply only when the demand is the arriving end. In
                                ' each destination balance, DR (fixed to this period's demand)
                                ' enters with the negated release fraction and the shortfall X
                                ' with the release fraction.
                                If t = 1 AndAlso Ponto(intPto).TemLanc AndAlso Not Ponto(intPto).IsInDemRows(j) Then
                                    ' Together the two entries add Fracao × (Dem − X), the
                                    ' delivered share of the demand, to the destination. For
                                    ' example, Fracao 0.3, Dem 10 and X 2 give 2.4. The
                                    ' destination row is named BD, BR or BN according to its type.
                                    For k = 0 To Ponto(intPto).DemLanc.GetUpperBound(0)
                                        If Ponto(Ponto(intPto).DemLanc(k).NoDestinoI).Tipo = 3 Then
                                            Mps.Column(cntCOL).NameEq = "BD" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                        ElseIf Ponto(Ponto(intPto).DemLanc(k).NoDestinoI).Tipo = 2 Then
                                            Mps.Column(cntCOL).NameEq = "BR" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                        Else
                                            Mps.Column(cntCOL).NameEq = "BN" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                        End If
                                        Mps.Column(cntCOL).NameVar = "DR" & strPto & "_" & strJ
                                        Mps.Column(cntCOL).Valor = -Ponto(intPto).DemLanc(k).Fracao
                                        cntCOL += 1
                                        Mps.Bound(cntBND).TipoBND = "FX"
                                        Mps.Bound(cntBND).NomeVar = "DR" & strPto & "_" & strJ
                                        Mps.Bound(cntBND).Valor = Ponto(intPto).Dem(j)
                                        cntBND += 1
                                        If Ponto(Ponto(intPto).DemLanc(k).NoDestinoI).Tipo = 3 Then
                                            Mps.Column(cntCOL).NameEq = "BD" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                        ElseIf Ponto(Ponto(intPto).DemLanc(k).NoDestinoI).Tipo = 2 Then
                                            Mps.Column(cntCOL).NameEq = "BR" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                        Else
                                            Mps.Column(cntCOL).NameEq = "BN" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                        End If
                                        Mps.Column(cntCOL).NameVar = "X" & strPto & "_" & strJ
                                        Mps.Column(cntCOL).Valor = Ponto(intPto).DemLanc(k).Fracao
                                        cntCOL += 1
                                    Next
                                End If
                                If Not Ponto(intPto).IsInRows(j) Then
                                    Mps.Row(cntROW).Name = "BD" & strPto & "_" & strJ
                                    Mps.Row(cntROW).Tipo = "E"c
                                    Ponto(intPto).IsInRows(j) = True
                                    cntROW += 1
                                    Mps.Rhs(cntRHS).NameEq = "BD" & strPto & "_" & strJ
                                    ' CMin is taken from the link that first reaches this demand
                                    ' in the period. For example, Dem 10, QNat 3 and CMin 1 give a
                                    ' right-hand side of 8.
                                    Mps.Rhs(cntRHS).Valor = Ponto(intPto).Dem(j) - Ponto(intPto).QNat(j) + Link(i).CMin
                                    cntRHS += 1
                                End If
                                ' The shortfall is added once per demand and period, at the
                                ' arriving end. Its cost falls with the period: CV(intMes) × Prior
                                ' × (nPeriodos − j). With 12 periods and Prior 70, the first
                                ' period costs 840 × CV and the last 70 × CV, so early shortfalls
                                ' cost more.
                                If Not Ponto(intPto).IsInDemRows(j) And t = 1 Then
                                    Mps.Column(cntCOL).NameEq = "BD" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "X" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = 1
                                    cntCOL += 1
                                    Mps.Column(cntCOL).NameEq = "FO"
                                    Mps.Column(cntCOL).NameVar = "X" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = CV(intMes) * (Ponto(intPto).Prior * (nPeriodos - j))
                                    cntCOL += 1
                                    Ponto(intPto).IsInDemRows(j) = True
                                End If
                        End Select
                        ' Flow bounds are set once per link and period, at t = 0. The upper bound
                        ' is that period's CMax; a lower bound is added only when CMin is
                        ' positive, since the MPS default lower bound is 0.
                        If t = 0 Then
                            Mps.Bound(cntBND).TipoBND = "UP"
                            Mps.Bound(cntBND).NomeVar = "Q" & strI & "_" & strJ
                            Mps.Bound(cntBND).Valor = Link(i).CMax(j)
                            cntBND += 1
                            If Link(i).CMin > 0 Then
                                Mps.Bound(cntBND).TipoBND = "LO"
                                Mps.Bound(cntBND).NomeVar = "Q" & strI & "_" & strJ
                                Mps.Bound(cntBND).Valor = Link(i).CMin
                                cntBND += 1
                            End If
                        End If
                        t += 1
                    End While
                    j += 1
                End While
                i += 1
            End While
            Return True
        End If
    End Function

    ''' <summary>
    ''' Builds the PL model with Muskingum routing on links whose k is not 0. The flow entering at
    ''' the start point is Q&lt;link&gt;_&lt;period&gt;, and the flow arriving at the end point is a
    ''' separate O&lt;link&gt;_&lt;period&gt;, tied to Q by an MK row each period. Flow terms use
    ''' CV(0) rather than the monthly factor, evaporation is looked up by period, and link costs are
    ''' Prior × CV(0). Afterwards the columns are sorted.
    ''' </summary>
    Public Function MontaMPS_PLAM() As Boolean
        Dim C0, C1, C2 As Double
        Dim IdxEvap As Integer
        Dim DeltaT As Integer
        Dim ColAux() As Variaveis.Column

        AcqMontaIdioma()
        If ArqMdb.Length = 0 Then
            Return False
        Else
            Form.lblCalculo.Text = TxtIdioma(7)
            Form.Refresh()
            Application.DoEvents()
            Mps.Row(cntROW).Name = "FO"
            Mps.Row(cntROW).Tipo = "N"c
            cntROW += 1
            While i < nLinks
                PtoIniFim(0) = ListaPtos_PTO_I(Link(i).PtoIni)
                PtoIniFim(1) = Link(i).PtoIni
                PtoIniFim(2) = ListaPtos_PTO_I(Link(i).PtoFim)
                PtoIniFim(3) = Link(i).PtoFim
                strI = (i + 1).ToString
                j = 0
                DeltaT = 24
                ' With DeltaT 24, k 12 and x 0.2, the denominator is 2 × 12 × 0.8 + 24 = 43.2.
                ' That gives C0 = 19.2/43.2 ≈ 0.444, C1 = 28.8/43.2 ≈ 0.667 and C2 = −4.8/43.2 ≈
                ' −0.111. C0 + C1 + C2 always equals 1.
                C0 = (DeltaT - 2 * Link(i).k * Link(i).x) / (2 * Link(i).k * (1 - Link(i).x) + DeltaT)
                C1 = (DeltaT + 2 * Link(i).k * Link(i).x) / (2 * Link(i).k * (1 - Link(i).x) + DeltaT)
                C2 = (2 * Link(i).k * (1 - Link(i).x) - DeltaT) / (2 * Link(i).k * (1 - Link(i).x) + DeltaT)
                While j < nPeriodos
                    t = 0
                    While t < 2
                        TemRes = 0
                        intPto = PtoIniFim(t * 2)
                        strPto = PtoIniFim(t * 2).ToString
                        strJ = (j + 1).ToString
                        ' Evaporation is indexed by period here, so Evap must hold a value for
                        ' every period up to nPeriodos − 1, unlike the monthly lookup in the other
                        ' builders.
                        IdxEvap = j
                        Select Case Ponto(intPto).Tipo
                            Case 1
                                If Not Ponto(intPto).IsInRows(j) Then
                                    Mps.Row(cntROW).Name = "BN" & strPto & "_" & strJ
                                    Mps.Row(cntROW).Tipo = "E"c
                                    cntROW += 1
                                    Mps.Rhs(cntRHS).NameEq = "BN" & strPto & "_" & strJ
                                    Mps.Rhs(cntRHS).Valor = Ponto(intPto).QNat(j) + Ponto(intPto).PasLanc(j)
                                    cntRHS += 1
                                    Ponto(intPto).IsInRows(j) = True
                                End If
                                Dim strVar As String = "Q"
                                ' At the arriving end of a routed link, the balance uses the
                                ' routed outflow O instead of Q. Unrouted links use Q at both
                                ' ends, as in MontaMPS_PL.
                                If Not (Link(i).k = 0) And t = 1 Then
                                    strVar = "O"
                                End If
                                If Not Link(i).IsInFo(j) AndAlso Link(i).Prior > 0 Then
                                    Mps.Column(cntCOL).NameEq = "FO"
                                    Mps.Column(cntCOL).NameVar = strVar & strI & "_" & strJ
                                    ' Link costs here are scaled by CV(0); in MontaMPS_PL they are
                                    ' Prior alone.
                                    Mps.Column(cntCOL).Valor = Link(i).Prior * CV(0)
                                    cntCOL += 1
                                    Link(i).IsInFo(j) = True
                                End If
                                Mps.Column(cntCOL).NameEq = "BN" & strPto & "_" & strJ
                                Mps.Column(cntCOL).NameVar = strVar & strI & "_" & strJ
                                Mps.Column(cntCOL).Valor = 1 - 2 * t
                                cntCOL += 1
                            Case 2
                                cntCOLAux = 0
                                If Not Ponto(intPto).BalRes Then
                                    Mps.Bound(cntBND).NomeVar = "RF" & strPto & "_" & j.ToString
                                    Mps.Bound(cntBND).TipoBND = "FX"
                                    Mps.Bound(cntBND).Valor = Ponto(intPto).Vini
                                    cntBND += 1
                                    Ponto(intPto).BalRes = True
                                End If
                                If Not Ponto(intPto).IsInRows(j) Then
                                    If t = 1 Then
                                        TemRes = 1
                                    Else
                                        TemRes = 0
                                    End If
                                    cntCOL += TemRes
                                    Mps.Row(cntROW).Name = "BR" & strPto & "_" & strJ
                                    Mps.Row(cntROW).Tipo = "E"c
                                    cntROW += 1
                                    Mps.Row(cntROW).Name = "VM" & strPto & "_" & strJ
                                    Mps.Row(cntROW).Tipo = "E"c
                                    cntROW += 1
                                    Mps.Rhs(cntRHS).NameEq = "BR" & strPto & "_" & strJ
                                    ' QNat is scaled by CV(0), and evaporation is this period's
                                    ' value rather than the month's.
                                    Mps.Rhs(cntRHS).Valor = Ponto(intPto).QNat(j) * CV(0) - Ponto(intPto).TabAVCReta.CoefA * Ponto(intPto).Evap(IdxEvap)
                                    cntRHS += 1
                                    Mps.Rhs(cntRHS).NameEq = "VM" & strPto & "_" & strJ
                                    Mps.Rhs(cntRHS).Valor = Ponto(intPto).Vmax * Ponto(intPto).VMeta(j)
                                    cntRHS += 1
                                    If j = 0 Then
                                        Mps.Column(cntCOL).NameEq = "BR" & strPto & "_" & strJ
                                        Mps.Column(cntCOL).NameVar = "RF" & strPto & "_" & j.ToString
                                        Mps.Column(cntCOL).Valor = (1 - Ponto(intPto).Evap(IdxEvap) * (Ponto(intPto).TabAVCReta.CoefB / 2)) * -1
                                        cntCOL += 1
                                        cntCOLAux += 1
                                    End If
                                    If j < nPeriodos - 1 Then
                                        Mps.Column(cntCOL).NameEq = "BR" & strPto & "_" & (j + 2).ToString
                                        Mps.Column(cntCOL).NameVar = "RF" & strPto & "_" & strJ
                                        ' The next period's evaporation is Evap(j + 1), so this
                                        ' line reads up to Evap(nPeriodos − 1).
                                        Mps.Column(cntCOL).Valor = (1 - Ponto(intPto).Evap(IdxEvap + 1) * (Ponto(intPto).TabAVCReta.CoefB / 2)) * -1
                                        cntCOL += 1
                                        cntCOLAux += 1
                                    End If
                                    Mps.Column(cntCOL).NameEq = "BR" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "RF" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = 1 + Ponto(intPto).Evap(IdxEvap) * (Ponto(intPto).TabAVCReta.CoefB / 2)
                                    cntCOL += 1
                                    Mps.Bound(cntBND).NomeVar = "RF" & strPto & "_" & strJ
                                    Mps.Bound(cntBND).TipoBND = "UP"
                                    Mps.Bound(cntBND).Valor = Ponto(intPto).Vmax
                                    cntBND += 1
                                    Mps.Bound(cntBND).NomeVar = "RF" & strPto & "_" & strJ
                                    Mps.Bound(cntBND).TipoBND = "LO"
                                    Mps.Bound(cntBND).Valor = Ponto(intPto).Vmin
                                    cntBND += 1
                                    Mps.Column(cntCOL).NameEq = "VM" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "RF" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = 1
                                    cntCOL += 1
                                    Mps.Column(cntCOL).NameEq = "BR" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "W" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = 1
                                    cntCOL += 1
                                    Mps.Column(cntCOL).NameEq = "VM" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "D" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = 1
                                    cntCOL += 1
                                    Mps.Column(cntCOL).NameEq = "FO"
                                    Mps.Column(cntCOL).NameVar = "D" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = Ponto(intPto).Prior
                                    cntCOL += 1
                                    Mps.Column(cntCOL).NameEq = "VM" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "P" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = -1
                                    cntCOL += 1
                                    Ponto(intPto).IsInRows(j) = True
                                End If
                                Dim strVar As String = "Q"
                                If Not (Link(i).k = 0) And t = 1 Then
                                    strVar = "O"
                                End If
                                Mps.Column(cntCOL - (7 + cntCOLAux) * TemRes).NameEq = "BR" & strPto & "_" & strJ
                                Mps.Column(cntCOL - (7 + cntCOLAux) * TemRes).NameVar = strVar & strI & "_" & strJ
                                ' Same slot arithmetic as in MontaMPS_PL. The variable is Q or O
                                ' depending on the end and the link's k.
                                Mps.Column(cntCOL - (7 + cntCOLAux) * TemRes).Valor = (1 - 2 * t) * CV(0)
                                cntCOL += 1 - TemRes
                                If Not Link(i).IsInFo(j) AndAlso Link(i).Prior > 0 Then
                                    Mps.Column(cntCOL).NameEq = "FO"
                                    Mps.Column(cntCOL).NameVar = strVar & strI & "_" & strJ
                                    Mps.Column(cntCOL).Valor = Link(i).Prior * CV(0)
                                    cntCOL += 1
                                    Link(i).IsInFo(j) = True
                                End If
                            Case 3
                                Dim strVar As String = "Q"
                                If Not (Link(i).k = 0) And t = 1 Then
                                    strVar = "O"
                                End If
                                If Not Link(i).IsInFo(j) AndAlso Link(i).Prior > 0 Then
                                    Mps.Column(cntCOL).NameEq = "FO"
                                    Mps.Column(cntCOL).NameVar = strVar & strI & "_" & strJ
                                    Mps.Column(cntCOL).Valor = Link(i).Prior * CV(0)
                                    cntCOL += 1
                                    Link(i).IsInFo(j) = True
                                End If
                                Mps.Column(cntCOL).NameEq = "BD" & strPto & "_" & strJ
                                Mps.Column(cntCOL).NameVar = strVar & strI & "_" & strJ
                                Mps.Column(cntCOL).Valor = -1 + 2 * t
                                cntCOL += 1
                                If t = 1 AndAlso Ponto(intPto).TemLanc AndAlso Not Ponto(intPto).IsInDemRows(j) Then
                                    For k = 0 To Ponto(intPto).DemLanc.GetUpperBound(0)
                                        If Ponto(Ponto(intPto).DemLanc(k).NoDestinoI).Tipo = 3 Then
                                            Mps.Column(cntCOL).NameEq = "BD" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                        ElseIf Ponto(Ponto(intPto).DemLanc(k).NoDestinoI).Tipo = 2 Then
                                            Mps.Column(cntCOL).NameEq = "BR" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                        Else
                                            Mps.Column(cntCOL).NameEq = "BN" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                        End If
                                        Mps.Column(cntCOL).NameVar = "DR" & strPto & "_" & strJ
                                        Mps.Column(cntCOL).Valor = -Ponto(intPto).DemLanc(k).Fracao
                                        cntCOL += 1
                                        Mps.Bound(cntBND).TipoBND = "FX"
                                        Mps.Bound(cntBND).NomeVar = "DR" & strPto & "_" & strJ
                                        Mps.Bound(cntBND).Valor = Ponto(intPto).Dem(j)
                                        cntBND += 1
                                        If Ponto(Ponto(intPto).DemLanc(k).NoDestinoI).Tipo = 3 Then
                                            Mps.Column(cntCOL).NameEq = "BD" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                        ElseIf Ponto(Ponto(intPto).DemLanc(k).NoDestinoI).Tipo = 2 Then
                                            Mps.Column(cntCOL).NameEq = "BR" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                        Else
                                            Mps.Column(cntCOL).NameEq = "BN" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                        End If
                                        Mps.Column(cntCOL).NameVar = "X" & strPto & "_" & strJ
                                        Mps.Column(cntCOL).Valor = Ponto(intPto).DemLanc(k).Fracao
                                        cntCOL += 1
                                    Next
                                End If
                                If Not Ponto(intPto).IsInRows(j) Then
                                    Mps.Row(cntROW).Name = "BD" & strPto & "_" & strJ
                                    Mps.Row(cntROW).Tipo = "E"c
                                    Ponto(intPto).IsInRows(j) = True
                                    cntROW += 1
                                    Mps.Rhs(cntRHS).NameEq = "BD" & strPto & "_" & strJ
                                    Mps.Rhs(cntRHS).Valor = Ponto(intPto).Dem(j) - Ponto(intPto).QNat(j) + Link(i).CMin
                                    cntRHS += 1
                                End If
                                If Not Ponto(intPto).IsInDemRows(j) And t = 1 Then
                                    Mps.Column(cntCOL).NameEq = "BD" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "X" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = 1
                                    cntCOL += 1
                                    Mps.Column(cntCOL).NameEq = "FO"
                                    Mps.Column(cntCOL).NameVar = "X" & strPto & "_" & strJ
                                    ' The same period weighting as in MontaMPS_PL, with the fixed
                                    ' factor CV(0).
                                    Mps.Column(cntCOL).Valor = CV(0) * (Ponto(intPto).Prior * (nPeriodos - j))
                                    cntCOL += 1
                                    Ponto(intPto).IsInDemRows(j) = True
                                End If
                        End Select
                        If t = 0 Then
                            ' The MK row holds O_j − C0·Q_j − C1·Q_(j−1) − C2·O_(j−1) = 0. It is
                            ' named after the link and the period.
                            If Link(i).k <> 0 Then
                                Mps.Column(cntCOL).NameEq = "MK" & strI & "_" & strJ
                                Mps.Column(cntCOL).NameVar = "O" & strI & "_" & strJ
                                Mps.Column(cntCOL).Valor = 1
                                cntCOL += 1
                                Mps.Column(cntCOL).NameEq = "MK" & strI & "_" & strJ
                                Mps.Column(cntCOL).NameVar = "Q" & strI & "_" & strJ
                                Mps.Column(cntCOL).Valor = -C0
                                cntCOL += 1
                                ' Period 1 has no predecessor, so its row reduces to O_1 = C0·Q_1.
                                ' Later periods name the previous Q and O with j, which is the
                                ' previous period's 1-based number.
                                If j > 0 Then
                                    Mps.Column(cntCOL).NameEq = "MK" & strI & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "Q" & strI & "_" & j.ToString
                                    Mps.Column(cntCOL).Valor = -C1
                                    cntCOL += 1
                                    Mps.Column(cntCOL).NameEq = "MK" & strI & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "O" & strI & "_" & j.ToString
                                    Mps.Column(cntCOL).Valor = -C2
                                    cntCOL += 1
                                End If
                                ' The MK row is declared after its columns. EscreveMPS still
                                ' writes all ROWS before COLUMNS, so the order in the file is
                                ' correct.
                                Mps.Row(cntROW).Name = "MK" & strI & "_" & strJ
                                Mps.Row(cntROW).Tipo = "E"c
                                cntROW += 1
                                Mps.Rhs(cntRHS).NameEq = "MK" & strI & "_" & strJ
                                Mps.Rhs(cntRHS).Valor = 0
                                cntRHS += 1
                            End If
                            Mps.Bound(cntBND).TipoBND = "UP"
                            Mps.Bound(cntBND).NomeVar = "Q" & strI & "_" & strJ
                            Mps.Bound(cntBND).Valor = Link(i).CMax(j)
                            cntBND += 1
                            If Link(i).CMin > 0 Then
                                Mps.Bound(cntBND).TipoBND = "LO"
                                Mps.Bound(cntBND).NomeVar = "Q" & strI & "_" & strJ
                                Mps.Bound(cntBND).Valor = Link(i).CMin
                                cntBND += 1
                            End If
                        End If
                        t += 1
                    End While
                    j += 1
                End While
                i += 1
            End While
            ' Columns are copied out, sorted with ColumnComp and copied back into an array of
            ' exactly cntCOL entries. EscreveMPS then writes them in this sorted order, while the
            ' PL and PNLSP builders leave them in build order.
            ReDim ColAux(cntCOL - 1)
            Array.Copy(Mps.Column, ColAux, cntCOL)
            Array.Sort(ColAux, New ColumnComp())
            ReDim Mps.Column(cntCOL - 1)
            Array.Copy(ColAux, Mps.Column, cntCOL)
            Return True
        End If
    End Function

    ''' <summary>
    ''' Builds the PL model with a piecewise-linear demand cost in place of the linear shortfall
    ''' cost. Each link arriving at a demand gets six weights K (segments 0–5). At each demand and
    ''' period, all these weights must sum to 1 (row KB), and their weighted breakpoints, 0 to Dem
    ''' in steps of Dem/5, may not exceed the arriving flow (row QK). The objective charges
    ''' Variaveis.Fo(seg) × Prior per weight. Passage and reservoir terms match MontaMPS_PL.
    ''' </summary>
    Public Function MontaMPS_PNLSP() As Boolean
        AcqMontaIdioma()
        If ArqMdb.Length = 0 Then
            Return False
        Else
            Form.lblCalculo.Text = TxtIdioma(6)
            Form.Refresh()
            Application.DoEvents()
            Mps.Row(cntROW).Name = "FO"
            Mps.Row(cntROW).Tipo = "N"c
            cntROW += 1
            While i < nLinks
                PtoIniFim(0) = ListaPtos_PTO_I(Link(i).PtoIni)
                PtoIniFim(1) = Link(i).PtoIni
                PtoIniFim(2) = ListaPtos_PTO_I(Link(i).PtoFim)
                PtoIniFim(3) = Link(i).PtoFim
                strI = (i + 1).ToString
                j = 0
                While j < nPeriodos
                    t = 0
                    While t < 2
                        TemRes = 0
                        intPto = PtoIniFim(t * 2)
                        strPto = PtoIniFim(t * 2).ToString
                        strJ = (j + 1).ToString
                        If DT = Variaveis.enmDT.Mensal Then
                            intMes = j Mod 12
                        Else
                            intMes = 0
                        End If
                        Select Case Ponto(intPto).Tipo
                            Case 1
                                If Not Ponto(intPto).IsInRows(j) Then
                                    Mps.Row(cntROW).Name = "BN" & strPto & "_" & strJ
                                    Mps.Row(cntROW).Tipo = "E"c
                                    cntROW += 1
                                    Mps.Rhs(cntRHS).NameEq = "BN" & strPto & "_" & strJ
                                    Mps.Rhs(cntRHS).Valor = Ponto(intPto).QNat(j) + Ponto(intPto).PasLanc(j)
                                    cntRHS += 1
                                    Ponto(intPto).IsInRows(j) = True
                                End If
                                Mps.Column(cntCOL).NameEq = "BN" & strPto & "_" & strJ
                                Mps.Column(cntCOL).NameVar = "Q" & strI & "_" & strJ
                                Mps.Column(cntCOL).Valor = 1 - 2 * t
                                cntCOL += 1
                                If Not Link(i).IsInFo(j) AndAlso Link(i).Prior > 0 Then
                                    Mps.Column(cntCOL).NameEq = "FO"
                                    Mps.Column(cntCOL).NameVar = "Q" & strI & "_" & strJ
                                    Mps.Column(cntCOL).Valor = Link(i).Prior
                                    cntCOL += 1
                                    Link(i).IsInFo(j) = True
                                End If
                            Case 2
                                cntCOLAux = 0
                                If Not Ponto(intPto).BalRes Then
                                    Mps.Bound(cntBND).NomeVar = "RF" & strPto & "_" & j.ToString
                                    Mps.Bound(cntBND).TipoBND = "FX"
                                    Mps.Bound(cntBND).Valor = Ponto(intPto).Vini
                                    cntBND += 1
                                    Ponto(intPto).BalRes = True
                                End If
                                If Not Ponto(intPto).IsInRows(j) Then
                                    If t = 1 Then
                                        TemRes = 1
                                    Else
                                        TemRes = 0
                                    End If
                                    cntCOL += TemRes
                                    Mps.Row(cntROW).Name = "BR" & strPto & "_" & strJ
                                    Mps.Row(cntROW).Tipo = "E"c
                                    cntROW += 1
                                    Mps.Row(cntROW).Name = "VM" & strPto & "_" & strJ
                                    Mps.Row(cntROW).Tipo = "E"c
                                    cntROW += 1
                                    Mps.Rhs(cntRHS).NameEq = "BR" & strPto & "_" & strJ
                                    Mps.Rhs(cntRHS).Valor = Ponto(intPto).QNat(j) * CV(intMes) - Ponto(intPto).TabAVCReta.CoefA * Ponto(intPto).Evap(intMes)
                                    cntRHS += 1
                                    Mps.Rhs(cntRHS).NameEq = "VM" & strPto & "_" & strJ
                                    Mps.Rhs(cntRHS).Valor = Ponto(intPto).Vmax * Ponto(intPto).VMeta(j)
                                    cntRHS += 1
                                    If j = 0 Then
                                        Mps.Column(cntCOL).NameEq = "BR" & strPto & "_" & strJ
                                        Mps.Column(cntCOL).NameVar = "RF" & strPto & "_" & j.ToString
                                        Mps.Column(cntCOL).Valor = (1 - Ponto(intPto).Evap(intMes) * (Ponto(intPto).TabAVCReta.CoefB / 2)) * -1
                                        cntCOL += 1
                                        cntCOLAux += 1
                                    End If
                                    If j < nPeriodos - 1 Then
                                        Mps.Column(cntCOL).NameEq = "BR" & strPto & "_" & (j + 2).ToString
                                        Mps.Column(cntCOL).NameVar = "RF" & strPto & "_" & strJ
                                        Mps.Column(cntCOL).Valor = (1 - Ponto(intPto).Evap((intMes + 1) Mod 12) * (Ponto(intPto).TabAVCReta.CoefB / 2)) * -1
                                        cntCOL += 1
                                        cntCOLAux += 1
                                    End If
                                    Mps.Column(cntCOL).NameEq = "BR" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "RF" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = 1 + Ponto(intPto).Evap(intMes) * (Ponto(intPto).TabAVCReta.CoefB / 2)
                                    cntCOL += 1
                                    Mps.Bound(cntBND).NomeVar = "RF" & strPto & "_" & strJ
                                    Mps.Bound(cntBND).TipoBND = "UP"
                                    Mps.Bound(cntBND).Valor = Ponto(intPto).Vmax
                                    cntBND += 1
                                    Mps.Bound(cntBND).NomeVar = "RF" & strPto & "_" & strJ
                                    Mps.Bound(cntBND).TipoBND = "LO"
                                    Mps.Bound(cntBND).Valor = Ponto(intPto).Vmin
                                    cntBND += 1
                                    Mps.Column(cntCOL).NameEq = "VM" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "RF" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = 1
                                    cntCOL += 1
                                    Mps.Column(cntCOL).NameEq = "BR" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "W" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = 1
                                    cntCOL += 1
                                    Mps.Column(cntCOL).NameEq = "VM" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "D" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = 1
                                    cntCOL += 1
                                    Mps.Column(cntCOL).NameEq = "FO"
                                    Mps.Column(cntCOL).NameVar = "D" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = Ponto(intPto).Prior
                                    cntCOL += 1
                                    Mps.Column(cntCOL).NameEq = "VM" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "P" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = -1
                                    cntCOL += 1
                                    Ponto(intPto).IsInRows(j) = True
                                End If
                                Mps.Column(cntCOL - (7 + cntCOLAux) * TemRes).NameEq = "BR" & strPto & "_" & strJ
                                Mps.Column(cntCOL - (7 + cntCOLAux) * TemRes).NameVar = "Q" & strI & "_" & strJ
                                Mps.Column(cntCOL - (7 + cntCOLAux) * TemRes).Valor = (1 - 2 * t) * CV(intMes)
                                cntCOL += 1 - TemRes
                                If Not Link(i).IsInFo(j) AndAlso Link(i).Prior > 0 Then
                                    Mps.Column(cntCOL).NameEq = "FO"
                                    Mps.Column(cntCOL).NameVar = "Q" & strI & "_" & strJ
                                    Mps.Column(cntCOL).Valor = Link(i).Prior
                                    cntCOL += 1
                                    Link(i).IsInFo(j) = True
                                End If
                            Case 3
                                Dim Seg As Integer
                                If Not Link(i).IsInFo(j) AndAlso Link(i).Prior > 0 Then
                                    Mps.Column(cntCOL).NameEq = "FO"
                                    Mps.Column(cntCOL).NameVar = "Q" & strI & "_" & strJ
                                    Mps.Column(cntCOL).Valor = Link(i).Prior
                                    cntCOL += 1
                                    Link(i).IsInFo(j) = True
                                End If
                                Mps.Column(cntCOL).NameEq = "BD" & strPto & "_" & strJ
                                Mps.Column(cntCOL).NameVar = "Q" & strI & "_" & strJ
                                Mps.Column(cntCOL).Valor = -1 + 2 * t
                                cntCOL += 1
                                If t = 1 Then
                                    ' QK row: −(arriving flows) + Σ seg·Dem/5·K ≤ 0. With Dem 50
                                    ' the breakpoints are 0, 10, 20, 30, 40 and 50. Weights of 0.5
                                    ' on 20 and 0.5 on 30 stand for 25, which needs an arriving
                                    ' flow of at least 25.
                                    Mps.Column(cntCOL).NameEq = "QK" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "Q" & strI & "_" & strJ
                                    Mps.Column(cntCOL).Valor = -1
                                    cntCOL += 1
                                    For Seg = 0 To 5
                                        Mps.Column(cntCOL).NameEq = "FO"
                                        ' K names end with the single-digit segment directly after
                                        ' the period: link 1, period 12, segment 3 gives K1_123.
                                        ' The segment is always one digit, so names stay distinct.
                                        Mps.Column(cntCOL).NameVar = "K" & strI & "_" & strJ & Seg.ToString
                                        ' Variaveis.Fo gives each breakpoint's cost factor, which
                                        ' is scaled by the demand's Prior.
                                        Mps.Column(cntCOL).Valor = Variaveis.Fo(Seg) * Ponto(intPto).Prior
                                        cntCOL += 1
                                        Mps.Column(cntCOL).NameEq = "KB" & strPto & "_" & strJ
                                        Mps.Column(cntCOL).NameVar = "K" & strI & "_" & strJ & Seg.ToString
                                        Mps.Column(cntCOL).Valor = 1
                                        cntCOL += 1
                                        Mps.Column(cntCOL).NameEq = "QK" & strPto & "_" & strJ
                                        Mps.Column(cntCOL).NameVar = "K" & strI & "_" & strJ & Seg.ToString
                                        Mps.Column(cntCOL).Valor = Seg * (Ponto(intPto).Dem(j) / 5)
                                        cntCOL += 1
                                    Next
                                    ' Release terms are the same as in MontaMPS_PL and are added
                                    ' once per demand and period, before IsInDemRows is set below.
                                    If Ponto(intPto).TemLanc AndAlso Not Ponto(intPto).IsInDemRows(j) Then
                                        For k = 0 To Ponto(intPto).DemLanc.GetUpperBound(0)
                                            If Ponto(Ponto(intPto).DemLanc(k).NoDestinoI).Tipo = 3 Then
                                                Mps.Column(cntCOL).NameEq = "BD" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                            ElseIf Ponto(Ponto(intPto).DemLanc(k).NoDestinoI).Tipo = 2 Then
                                                Mps.Column(cntCOL).NameEq = "BR" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                            Else
                                                Mps.Column(cntCOL).NameEq = "BN" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                            End If
                                            Mps.Column(cntCOL).NameVar = "DR" & strPto & "_" & strJ
                                            Mps.Column(cntCOL).Valor = -Ponto(intPto).DemLanc(k).Fracao
                                            cntCOL += 1
                                            Mps.Bound(cntBND).TipoBND = "FX"
                                            Mps.Bound(cntBND).NomeVar = "DR" & strPto & "_" & strJ
                                            Mps.Bound(cntBND).Valor = Ponto(intPto).Dem(j)
                                            cntBND += 1
                                            If Ponto(Ponto(intPto).DemLanc(k).NoDestinoI).Tipo = 3 Then
                                                Mps.Column(cntCOL).NameEq = "BD" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                            ElseIf Ponto(Ponto(intPto).DemLanc(k).NoDestinoI).Tipo = 2 Then
                                                Mps.Column(cntCOL).NameEq = "BR" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                            Else
                                                Mps.Column(cntCOL).NameEq = "BN" & Ponto(intPto).DemLanc(k).NoDestinoI.ToString & "_" & strJ
                                            End If
                                            Mps.Column(cntCOL).NameVar = "X" & strPto & "_" & strJ
                                            Mps.Column(cntCOL).Valor = Ponto(intPto).DemLanc(k).Fracao
                                            cntCOL += 1
                                        Next
                                    End If
                                End If
                                ' Here X enters only the demand balance and has no objective term;
                                ' the shortfall cost comes through the K weights. KB (= 1) and QK
                                ' (≤ 0, type L) are created once per demand and period.
                                If Not Ponto(intPto).IsInDemRows(j) And t = 1 Then
                                    Mps.Column(cntCOL).NameEq = "BD" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).NameVar = "X" & strPto & "_" & strJ
                                    Mps.Column(cntCOL).Valor = 1
                                    cntCOL += 1
                                    Mps.Row(cntROW).Name = "KB" & strPto & "_" & strJ
                                    Mps.Row(cntROW).Tipo = "E"c
                                    cntROW += 1
                                    Mps.Row(cntROW).Name = "QK" & strPto & "_" & strJ
                                    Mps.Row(cntROW).Tipo = "L"c
                                    cntROW += 1
                                    Mps.Rhs(cntRHS).NameEq = "KB" & strPto & "_" & strJ
                                    Mps.Rhs(cntRHS).Valor = 1
                                    cntRHS += 1
                                    Mps.Rhs(cntRHS).NameEq = "QK" & strPto & "_" & strJ
                                    Mps.Rhs(cntRHS).Valor = 0
                                    cntRHS += 1
                                    Ponto(intPto).IsInDemRows(j) = True
                                End If
                                If Not Ponto(intPto).IsInRows(j) Then
                                    Mps.Row(cntROW).Name = "BD" & strPto & "_" & strJ
                                    Mps.Row(cntROW).Tipo = "E"c
                                    cntROW += 1
                                    Mps.Rhs(cntRHS).NameEq = "BD" & strPto & "_" & strJ
                                    ' The same demand balance as in MontaMPS_PL, with CMin from
                                    ' the link that first reaches the demand in the period.
                                    Mps.Rhs(cntRHS).Valor = Ponto(intPto).Dem(j) - Ponto(intPto).QNat(j) + Link(i).CMin
                                    cntRHS += 1
                                    Ponto(intPto).IsInRows(j) = True
                                End If
                        End Select
                        If t = 0 Then
                            Mps.Bound(cntBND).TipoBND = "UP"
                            Mps.Bound(cntBND).NomeVar = "Q" & strI & "_" & strJ
                            Mps.Bound(cntBND).Valor = Link(i).CMax(j)
                            cntBND += 1
                            If Link(i).CMin > 0 Then
                                Mps.Bound(cntBND).TipoBND = "LO"
                                Mps.Bound(cntBND).NomeVar = "Q" & strI & "_" & strJ
                                Mps.Bound(cntBND).Valor = Link(i).CMin
                                cntBND += 1
                            End If
                        End If
                        t += 1
                    End While
                    j += 1
                End While
                i += 1
            End While
            Return True
        End If
    End Function

    ''' <summary>
    ''' Runs pcx.exe from DirBase on temp.mps with no window and blocks until it exits. Exit code 0
    ''' returns True; any other code shows message key 10 and returns False. temp.mps must already
    ''' have been written by EscreveMPS, and no results are read here.
    ''' </summary>
    Public Function ResolveLeResultadosAM() As Boolean

        Dim p As Process

        AcqMontaIdioma()
        Form.lblCalculo.Text = TxtIdioma(9)
        Form.Refresh()
        Application.DoEvents()

        p = New Process()
        p.StartInfo.CreateNoWindow = True
        p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
        p.StartInfo.WorkingDirectory = DirBase
        ' The argument is quoted so that a DirBase containing spaces still passes as one argument.
        ' The file name is not: Mono cannot start a quoted file name.
        p.StartInfo.FileName = DirBase & "pcx.exe"
        p.StartInfo.Arguments = FuncoesComuns.CHR(34) & DirBase & "temp.mps" & FuncoesComuns.CHR(34)
        p.Start()
        p.WaitForExit()

        If p.ExitCode = 0 Then
            Return True
        Else
            MessageBox.Show(TxtIdioma(10), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs pcx.exe on temp.mps as ResolveLeResultadosAM does, then reads the solution the solver
    ''' writes to temp.out in DirBase: a line per variable holding its name and, in the next field,
    ''' its value; other lines are skipped and a variable left out is 0. The link flows Q, the end
    ''' storages RF, the spills W and the demand shortfalls X of the single round fill the result
    ''' arrays, which AcqPreencheResulPCX completes and AcqSalvaResulBcoPCX writes to the database.
    ''' </summary>
    Public Function ResolveLeResultados() As Boolean

        ' If the solver fails, the function returns False before temp.out is opened.
        If Not ResolveLeResultadosAM() Then Return False

        ' Only tokens that name a model variable count, compared case-insensitively. Lines with
        ' only row names, headers or totals are passed over.
        Dim Nomes As New HashSet(Of String)(StringComparer.OrdinalIgnoreCase)
        For i = 0 To cntCOL - 1
            Nomes.Add(Mps.Column(i).NameVar)
        Next
        Dim Solucao As New Dictionary(Of String, Double)(StringComparer.OrdinalIgnoreCase)
        Dim Valor As Double
        ' The value is the token right after the first variable name on the line, parsed in the
        ' invariant culture. If a variable appears on several lines, the last value read wins.
        For Each Linha As String In File.ReadAllLines(DirBase & "temp.out")
            Dim Campos() As String = Linha.Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
            Dim Pos As Integer = Array.FindIndex(Campos, Function(c) Nomes.Contains(c))
            If Pos >= 0 AndAlso Pos < Campos.Length - 1 AndAlso
               Double.TryParse(Campos(Pos + 1), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Valor) Then
                Solucao(Campos(Pos)) = Valor
            End If
        Next
        ' Variables the solver did not list, and names never built (such as W for a reservoir that
        ' got no row), read as 0.
        Dim Lido = Function(Nome As String) As Single
                       Return If(Solucao.ContainsKey(Nome), CSng(Solucao(Nome)), 0)
                   End Function

        ' There is a single round, so results go to round index 1. Periods are 1-based, so index 0
        ' of both dimensions stays unused.
        Const NumRodadas As Integer = 1
        ' ReDim clears the result arrays, which AcqPreencheResulPCX relies on for its += sums. The
        ' point and link dimensions run to the largest database number because the arrays are
        ' indexed by number.
        ReDim AcqResNEh(NumRodadas, nPeriodos)
        ReDim AcqResNLnk(MAXNLINKS, NumRodadas, nPeriodos)
        ReDim AcqResNPto(MAXNPONTOS, NumRodadas, nPeriodos)
        For i = 0 To nLinks - 1
            For k = 1 To nPeriodos
                ' Link i's flow is Q<i+1>_<k>, the name the builders gave it. For routed links
                ' built by MontaMPS_PLAM, this is the entering flow Q, not the routed O.
                AcqResNLnk(ListaLinks_I_LNK(i), NumRodadas, k).AcqVazOtima = Lido("Q" & (i + 1).ToString & "_" & k.ToString)
            Next
        Next
        For i = 0 To nPontos - 1
            For k = 1 To nPeriodos
                With AcqResNPto(ListaPtos_I_PTO(i), NumRodadas, k)
                    ' Storage, spill and shortfall names use the point's position i, as strPto did
                    ' in the builders: a point at position 3 gives RF3_5 for period 5. Passage
                    ' points take nothing from the solver here.
                    Select Case Ponto(i).Tipo
                        Case 2
                            .AcqVolFim = Lido("RF" & i.ToString & "_" & k.ToString)
                            .AcqVolVert = Lido("W" & i.ToString & "_" & k.ToString)
                        Case 3
                            .AcqDeficit = Lido("X" & i.ToString & "_" & k.ToString)
                    End Select
                End With
            Next
        Next

        ' The return value is the save's result, so a successful solve whose results cannot be
        ' saved still returns False.
        AcqPreencheResulPCX(NumRodadas, nPeriodos)
        Return AcqSalvaResulBcoPCX(NumRodadas)
    End Function

End Class
