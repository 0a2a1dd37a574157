' Runs a reach-by-reach water quality calculation over the network stored in the working Jet
' database and writes the results back to it. AcqCalculaQual checks link geometry, sizes its
' arrays from the point count, link UIDs and time steps, and loads default and per-link kinetic
' parameters. For each run it reads point concentrations, flows, discharges and reservoir volumes
' from the AcqResul* tables. It then walks the links in the row order of M2, mixing the end values
' of the links reaching each upstream node with natural inflow and discharges, and applies decay,
' growth or oxygen-deficit formulas along the link. Results go to the point and link result
' tables, TemResulQual is set in Tk_Gerais, and AcqCompactaBco runs last; any exception closes the
' connections and the progress form and returns False.
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.Uteis

Partial Public Module modRotinasAcquaNetQual

    ''' <summary>
    ''' Returns True only after the results are written and the flag is committed. It returns False
    ''' when no constituent is selected, when a link lacks geometry, when the user declines to save
    ''' an imported network, when the flag is still set after the save, or when any exception
    ''' reaches the Catch. GisViewer, GisMiniViewer and AcqIsol are not read by the calculation and
    ''' are only passed on to AcqCompactaBco at the end.
    ''' </summary>
    Public Function AcqCalculaQual(ByRef GisViewer As LorlaRel.NDK.TGIS_ViewerWnd,
                                   ByRef GisMiniViewer As LorlaRel.NDK.TGIS_ViewerWnd,
                                   ByVal AcqIsol As Boolean) As Boolean

        Dim I As Integer
        Dim I1 As Integer
        Dim I2 As Integer
        Dim M As Integer
        Dim N As Integer
        Dim NumReg As Integer
        Dim MesParam As Integer
        Dim RegAux As Integer
        Dim MaxNumLnksQual As Integer
        Dim MaxNumPtosQual As Integer
        Dim NumTrechos As Integer
        Dim NumPeriodos As Integer
        Dim PerQual As Integer
        Dim IntervaloSimul As Integer
        Dim PastaAtual As Integer
        ' Reused for each date being decoded while reading and for each date being built while
        ' writing, so it holds no value between those stages.
        Dim Data As Date

        ' *** Características do trecho
        Dim Compr As Single
        Dim LargBase As Single
        Dim Decliv As Single
        Dim Manning As Single
        Dim Talude1 As Single
        Dim Talude2 As Single
        Dim VelTrecho As Single
        Dim Prof As Single
        Dim AreaMolh As Single
        Dim Veloc As Single
        ' Multiplies flow so it can be added to a reservoir volume in the mixing step; it is set
        ' per step from the length of the step.
        Dim FatorTempo As Single
        ' Reaeration coefficient of the current link and step, before temperature correction. It
        ' keeps its last value when FormuMassa holds a code outside 0 to 4.
        Dim K2Calc As Single

        ' *** Auxiliares de cálculo
        Dim CoefExt As Single
        Dim FatorIz As Single
        Dim FatorIa As Single
        Dim FatorLuz As Single
        Dim Lim1 As Single
        Dim Lim2 As Single
        Dim TaxaCresc As Single
        ' ConcMist and VazMist hold the running flow-weighted mean concentration and the total
        ' flow entering a link's upstream node, rebuilt from zero for every constituent.
        Dim ConcMist As Single
        Dim VazMist As Single
        Dim TaxaVa As Single
        Dim DemSed As Single
        Dim DemSedCorr As Single
        Dim FMC As Single
        ' Only updated when dissolved oxygen at the link start is at least 1, so otherwise it
        ' holds the value from an earlier link or step.
        Dim NitroKjeldahl As Single
        Dim DCon As Single
        Dim SomaDeltaX As Single
        Dim DeltaX As Single
        Dim Tmg As Single
        Dim TmgInt As Single
        Dim Tmg1 As Single
        Dim Tempo1 As Single
        Dim Temp1 As Single
        Dim Temp2 As Single
        Dim Tmg11 As Single
        ' Never set to anything but 0, so every term that multiplies it vanishes.
        Dim DeficitIni As Single

        ' *** Parâmetros dos trechos
        Dim FormuMassa(,) As Integer
        Dim CoefColi(,) As Single
        Dim CoefFosf(,) As Single
        Dim CoefKd(,) As Single
        Dim CoefKs(,) As Single
        Dim CoefK2(,) As Single
        Dim CoefSOD(,) As Single
        Dim Gmax(,) As Single
        Dim Kra(,) As Single
        Dim Va(,) As Single
        Dim ConcN(,) As Single
        Dim ConcP(,) As Single
        Dim FatorF(,) As Single
        Dim ProfSecchi(,) As Single
        Dim Ia(,) As Single
        Dim Il(,) As Single
        Dim CoefNitro(,) As Single
        Dim CoefAmonia(,) As Single
        Dim CoefNitri(,) As Single
        Dim Ksn(,) As Single
        Dim Ksp(,) As Single

        ' *** Taxas corrigidas pela temperatura
        Dim TaxaAmon(,) As Single
        Dim TaxaColi(,) As Single
        Dim TaxaDBOTot(,) As Single
        Dim TaxaFosf(,) As Single
        Dim TaxaReaer(,) As Single
        Dim TaxaKd(,) As Single
        Dim TaxaCrescAlgas(,) As Single
        Dim TaxaLiqAlgas(,) As Single
        Dim TaxaRespAlgas(,) As Single
        Dim TaxaKs(,) As Single
        Dim TaxaNitri(,) As Single
        Dim TaxaNitro(,) As Single
        Dim TaxaSOD(,) As Single
        Dim TaxaSedAlgas(,) As Single
        Dim CoefSatOD(,) As Single
        ' Oxygen deficit per link UID and step, with the last index 1 for the link start and 2 for
        ' its end.
        Dim DeficitOD(,,) As Single

        ' *** Concentrações nos trechos (1 = início, 2 = fim)
        Dim ConcAlgasLnk(,,,) As Single
        Dim ConcAmonLnk(,,,) As Single
        Dim ConcColiLnk(,,,) As Single
        Dim ConcDBOLnk(,,,) As Single
        Dim ConcFosfLnk(,,,) As Single
        Dim ConcNitraLnk(,,,) As Single
        Dim ConcNitriLnk(,,,) As Single
        Dim ConcNitroLnk(,,,) As Single
        Dim ConcODLnk(,,,) As Single
        Dim ConcTDSLnk(,,,) As Single
        Dim ConcTempLnk(,,,) As Single
        Dim ConcODSat(,,) As Single

        ' *** Concentrações nos pontos
        Dim ConcAlgasMont(,,) As Single
        Dim ConcNitroAmonMont(,,) As Single
        Dim ConcColiMont(,,) As Single
        Dim ConcDBOMont(,,) As Single
        Dim ConcFosfMont(,,) As Single
        Dim ConcNitroNitraMont(,,) As Single
        Dim ConcNitroNitroMont(,,) As Single
        Dim ConcNitroOrgMont(,,) As Single
        Dim ConcOxigenMont(,,) As Single
        Dim ConcTDSMont(,,) As Single
        Dim ConcTempMont(,,) As Single

        ' *** Vazões e volumes
        Dim Lanc(,,) As Single
        Dim TransfPara(,,) As Single
        Dim Qnat(,,) As Single
        Dim VazLnk(,,) As Single
        Dim VolRes(,,) As Single

        ' *** Qualidades naturais dos pontos
        Dim ConcAlgasNat() As Single
        Dim ConcNitroAmonNat() As Single
        Dim ConcColiNat() As Single
        Dim ConcDBONat() As Single
        Dim ConcFosfNat() As Single
        Dim ConcNitroNitraNat() As Single
        Dim ConcNitroNitroNat() As Single
        Dim ConcNitroOrgNat() As Single
        Dim ConcOxigenNat() As Single
        Dim ConcTDSNat() As Single
        Dim ConcTempNat() As Single

        ' Holds the UIDs of the links whose downstream node is the current link's upstream node; N
        ' counts them.
        Dim IDN() As Integer
        Dim TipoPonto() As Integer
        ' Indexed by point number and set True only for points listed in Tk_Res_FEA, which
        ' switches the upstream mixing to the reservoir volume balance.
        Dim TrechoQual() As Boolean
        Dim NomeLnk() As String
        Dim NomePonto() As String
        Dim CONSULTA As String
        Dim strResp As String

        ' The ADODB connection is used only to append result rows; the OleDb connection cn does
        ' all reading and the final flag update.
        Dim myConn As New ADODB.Connection
        Dim myRs As ADODB.Recordset

        Dim FrmProcesso As New PelsaVex.AcquaNetComum.frmCalculo
        Dim cn As OleDb.OleDbConnection
        Dim cmd As OleDb.OleDbCommand
        Dim oTrans As OleDb.OleDbTransaction
        ' BcoDef holds result field names and BcoAux the values for one row, matched by position
        ' when passed to AddNew.
        Dim BcoAux() As Object
        Dim BcoDef() As Object

        ' *** Monta o idioma

        AcqMontaIdioma()

        Try

            With AcqTkG
                ' Temperature is propagated in every run but does not count here, so a run with
                ' all seven flags at 0 stops before any database work.
                If .AcqQual_CalcColi = 0 And .AcqQual_CalcFosf = 0 And .AcqQual_CalcDBO = 0 And .AcqQual_CalcOD = 0 And .AcqQual_CalcTDS = 0 And .AcqQual_CalcAlgas = 0 And .AcqQual_CalcNitro = 0 Then
                    MessageBox.Show(TxtIdioma(59) & " " & FuncoesComuns.CHR(34) & TxtIdioma(60) & FuncoesComuns.CHR(34) & ", " & TxtIdioma(61),
                                 "PelsaVex-AcquaNet",
                                 MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            End With

            ' ** Valida presença de valores de coeficientes, velocidade e declividade
            cn = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DATABASE_PASSWORD_PLACEHOLDER")
            cn.Open()

            ' Reads, by column position, the name, computed length, base width, slope and given
            ' velocity of every link.
            cmd = New OleDb.OleDbCommand("SELECT Nome, ComprCalc, Qual_Base, Qual_Decliv, Qual_Veloc FROM Tk_Lnk_FEA", cn)
            Dim DtR As OleDb.OleDbDataReader = cmd.ExecuteReader
            Do While DtR.Read
                ' A link is rejected when its length or base width is 0, when its slope is 0 and
                ' velocities are to be derived (AcqQual_CalcVeloc = 0), or when its velocity is 0
                ' and velocities are supplied (AcqQual_CalcVeloc = 1). Later, a zero base width
                ' divides the rectangular depth, and a zero supplied velocity divides the wetted
                ' area.
                If CType(DtR.Item(1), Single) = 0 Or CType(DtR.Item(2), Single) = 0 Or (CType(DtR.Item(3), Single) = 0 And AcqTkG.AcqQual_CalcVeloc = 0) _
                  Or (CType(DtR.Item(4), Single) = 0 And AcqTkG.AcqQual_CalcVeloc = 1) Then
                    MessageBox.Show(TxtIdioma(62) & CType(DtR.Item(0), String) & TxtIdioma(79),
                                    "PelsaVex-AcquaNet",
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cmd.Dispose()
                    cn.Close()
                    Return False
                End If
            Loop
            DtR.Close() : DtR = Nothing
            cmd.Dispose()

            ' *** Se é uma rede importada, atualiza o banco de trabalho ***

            If AcqMudouRede = True Then
                ' An imported network must be saved first. If the user answers No, or the flag is
                ' still set after AcqRedeAcquaNetSalvaComo returns, nothing is calculated.
                If MessageBox.Show(TxtIdioma(63),
                                   "PelsaVex-AcquaNet",
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Information) = Windows.Forms.DialogResult.Yes Then
                    AcqRedeAcquaNetSalvaComo()
                    If AcqMudouRede = True Then
                        cn.Close()
                        Return False
                    End If
                Else
                    cn.Close()
                    Return False
                End If
            End If

            ' The progress form stays open for the whole run and is closed on both the success
            ' path and the error path.
            FrmProcesso.Show()
            FrmProcesso.Cursor = Cursors.WaitCursor
            FrmProcesso.Text = TxtIdioma(64)

            FrmProcesso.lblCalculo.Text = TxtIdioma(65)
            FrmProcesso.Refresh()

            ' ***** Varredura para verificação do maior número de pontos *****

            For I = 1 To 4
                cmd = New OleDb.OleDbCommand("SELECT MAX(NumPonto) FROM " & AcqNomeTabela(I) & "_FEA", cn)
                Dim DtrMax As OleDb.OleDbDataReader = cmd.ExecuteReader
                If DtrMax.Read Then
                    If Not DtrMax.IsDBNull(0) Then
                        If CType(DtrMax.Item(0), Integer) > MaxNumPtosQual Then MaxNumPtosQual = CType(DtrMax.Item(0), Integer)
                    End If
                End If
                DtrMax.Close() : DtrMax = Nothing
                cmd.Dispose()
            Next

            ' *** Número de trechos ***
            cmd = New OleDb.OleDbCommand("SELECT COUNT (*) FROM Tk_Lnk_FEA", cn)
            Dim DtrCont As OleDb.OleDbDataReader = cmd.ExecuteReader
            If DtrCont.Read Then
                If Not DtrCont.IsDBNull(0) Then NumTrechos = CType(DtrCont.Item(0), Integer)
            End If
            DtrCont.Close() : DtrCont = Nothing
            cmd.Dispose()

            ' *** Maior número do trecho ***
            cmd = New OleDb.OleDbCommand("SELECT MAX(UID) FROM Tk_Lnk_FEA", cn)
            Dim DtrUID As OleDb.OleDbDataReader = cmd.ExecuteReader
            If DtrUID.Read Then
                If Not DtrUID.IsDBNull(0) Then MaxNumLnksQual = CType(DtrUID.Item(0), Integer)
            End If
            DtrUID.Close() : DtrUID = Nothing
            cmd.Dispose()

            ' *** Número de períodos a serem calculados ***

            If AcqTkG.AcqTipoSimul = 0 Then
                ' *** Simulação de Período estendido
                NumPeriodos = 1
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        ' *** Simulação Mensal
                        PerQual = AcqTkG.AcqDuracao * 12 ' anos
                        ' In monthly mode parameters repeat over 12 month slots; in daily or
                        ' hourly mode there is one slot per step.
                        IntervaloSimul = 12
                    Case 1, 2
                        ' *** Simulação Diária ou Horária
                        PerQual = AcqTkG.AcqDuracao
                        IntervaloSimul = PerQual
                End Select
            Else
                ' *** Simulação de Tempo Real
                NumPeriodos = AcqTkG.AcqDuracao - AcqTkG.AcqHorizonte + 1
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        ' *** Simulação Mensal
                        PerQual = AcqTkG.AcqHorizonte * 12 ' anos
                        IntervaloSimul = 12
                    Case 1, 2
                        ' *** Simulação Diária ou Horária
                        PerQual = AcqTkG.AcqHorizonte
                        IntervaloSimul = PerQual
                End Select
            End If

            ' ***** Dimensionamento das matrizes de parâmetros dos trechos *****

            ReDim CoefColi(MaxNumLnksQual, IntervaloSimul)
            ReDim CoefFosf(MaxNumLnksQual, IntervaloSimul)
            ReDim CoefKd(MaxNumLnksQual, IntervaloSimul)
            ReDim CoefKs(MaxNumLnksQual, IntervaloSimul)
            ReDim FormuMassa(MaxNumLnksQual, IntervaloSimul)
            ReDim CoefK2(MaxNumLnksQual, IntervaloSimul)
            ReDim CoefSOD(MaxNumLnksQual, IntervaloSimul)
            ReDim Gmax(MaxNumLnksQual, IntervaloSimul)
            ReDim Kra(MaxNumLnksQual, IntervaloSimul)
            ReDim Va(MaxNumLnksQual, IntervaloSimul)
            ReDim ConcN(MaxNumLnksQual, IntervaloSimul)
            ReDim ConcP(MaxNumLnksQual, IntervaloSimul)
            ReDim FatorF(MaxNumLnksQual, IntervaloSimul)
            ReDim ProfSecchi(MaxNumLnksQual, IntervaloSimul)
            ReDim Ia(MaxNumLnksQual, IntervaloSimul)
            ReDim Il(MaxNumLnksQual, IntervaloSimul)
            ReDim CoefNitro(MaxNumLnksQual, IntervaloSimul)
            ReDim CoefAmonia(MaxNumLnksQual, IntervaloSimul)
            ReDim CoefNitri(MaxNumLnksQual, IntervaloSimul)
            ReDim Ksn(MaxNumLnksQual, IntervaloSimul)
            ReDim Ksp(MaxNumLnksQual, IntervaloSimul)

            ' *** Valores padrão dos parâmetros

            For I = 1 To MaxNumLnksQual
                For I1 = 1 To IntervaloSimul
                    CoefColi(I, I1) = 0.5
                    CoefFosf(I, I1) = 0.5
                    CoefKd(I, I1) = 0.5
                    CoefKs(I, I1) = 0.5
                    FormuMassa(I, I1) = 4
                    CoefK2(I, I1) = 0.5
                    CoefSOD(I, I1) = 0
                    Gmax(I, I1) = 2.5
                    Kra(I, I1) = 0.05
                    Va(I, I1) = 0.3
                    ConcN(I, I1) = 0
                    ConcP(I, I1) = 0.013
                    FatorF(I, I1) = 0.4
                    ProfSecchi(I, I1) = 1.34
                    Ia(I, I1) = 400
                    Il(I, I1) = 400
                    CoefNitro(I, I1) = 0.5
                    CoefAmonia(I, I1) = 0.48
                    CoefNitri(I, I1) = 0.46
                    Ksn(I, I1) = 0.155
                    Ksp(I, I1) = 0.0255
                Next
            Next

            ' *** Lê os parâmetros de qualidade dos trechos

            cmd = New OleDb.OleDbCommand("SELECT * FROM AcqQualLnkParam ORDER BY NumLnk, NumValor", cn)
            Dim DtrParam As OleDb.OleDbDataReader = cmd.ExecuteReader
            Do While DtrParam.Read
                If AcqTkG.AcqIntervalo = 0 Then
                    ' Monthly values are rotated so that slot 1 is the start month. For a run
                    ' starting in March, NumValor 1 gives 1 − 3 + 1 = −1, wrapped to 11, and
                    ' NumValor 3 gives slot 1. The step loop later uses the step number modulo 12
                    ' to match.
                    MesParam = CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumValor")), Integer) - AcqTkG.AcqDataHoraIni.Month + 1
                    If MesParam < 1 Then MesParam = MesParam + 12
                Else
                    MesParam = CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumValor")), Integer)
                End If
                ' Each row sets all 21 parameters for one link and slot. A NumLnk above the
                ' largest UID, or a daily or hourly NumValor above IntervaloSimul, raises an index
                ' error that ends the run in the Catch.
                CoefColi(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_CoefColi")), Single)
                CoefFosf(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_CoefFosf")), Single)
                CoefKd(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_CoefKd")), Single)
                CoefKs(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_CoefKs")), Single)
                FormuMassa(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_FormulaK2")), Integer)
                CoefK2(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_CoefK2")), Single)
                CoefSOD(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_CoefSOD")), Single)
                Gmax(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_Gmax")), Single)
                Kra(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_Kra")), Single)
                Va(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_Va")), Single)
                ConcN(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_N")), Single)
                ConcP(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_P")), Single)
                FatorF(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_FatorF")), Single)
                ProfSecchi(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_SD")), Single)
                Ia(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_Ia")), Single)
                Il(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_Il")), Single)
                CoefNitro(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_CoefNitrogenio")), Single)
                CoefAmonia(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_CoefAmonia")), Single)
                CoefNitri(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_CoefNitrito")), Single)
                Ksn(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_Ksn")), Single)
                Ksp(CType(DtrParam.GetValue(DtrParam.GetOrdinal("NumLnk")), Integer), MesParam) = CType(DtrParam.GetValue(DtrParam.GetOrdinal("Qual_Ksp")), Single)
            Loop
            DtrParam.Close() : DtrParam = Nothing
            cmd.Dispose()

            ' ***** Dimensionamento das matrizes de resultados *****

            ReDim ConcAlgasLnk(MaxNumLnksQual, NumPeriodos, PerQual, 2)
            ReDim ConcAmonLnk(MaxNumLnksQual, NumPeriodos, PerQual, 2)
            ReDim ConcColiLnk(MaxNumLnksQual, NumPeriodos, PerQual, 2)
            ReDim ConcDBOLnk(MaxNumLnksQual, NumPeriodos, PerQual, 2)
            ReDim ConcFosfLnk(MaxNumLnksQual, NumPeriodos, PerQual, 2)
            ReDim ConcNitraLnk(MaxNumLnksQual, NumPeriodos, PerQual, 2)
            ReDim ConcNitriLnk(MaxNumLnksQual, NumPeriodos, PerQual, 2)
            ReDim ConcNitroLnk(MaxNumLnksQual, NumPeriodos, PerQual, 2)
            ReDim ConcODLnk(MaxNumLnksQual, NumPeriodos, PerQual, 2)
            ReDim ConcTDSLnk(MaxNumLnksQual, NumPeriodos, PerQual, 2)
            ReDim ConcTempLnk(MaxNumLnksQual, NumPeriodos, PerQual, 2)
            ReDim ConcODSat(MaxNumLnksQual, NumPeriodos, PerQual)
            ReDim ConcAlgasMont(MaxNumPtosQual, NumPeriodos, PerQual)
            ReDim ConcNitroAmonMont(MaxNumPtosQual, NumPeriodos, PerQual)
            ReDim ConcColiMont(MaxNumPtosQual, NumPeriodos, PerQual)
            ReDim ConcDBOMont(MaxNumPtosQual, NumPeriodos, PerQual)
            ReDim ConcFosfMont(MaxNumPtosQual, NumPeriodos, PerQual)
            ReDim ConcNitroNitraMont(MaxNumPtosQual, NumPeriodos, PerQual)
            ReDim ConcNitroNitroMont(MaxNumPtosQual, NumPeriodos, PerQual)
            ReDim ConcNitroOrgMont(MaxNumPtosQual, NumPeriodos, PerQual)
            ReDim ConcOxigenMont(MaxNumPtosQual, NumPeriodos, PerQual)
            ReDim ConcTDSMont(MaxNumPtosQual, NumPeriodos, PerQual)
            ReDim ConcTempMont(MaxNumPtosQual, NumPeriodos, PerQual)
            ReDim Lanc(MaxNumPtosQual, NumPeriodos, PerQual)
            ReDim TransfPara(MaxNumPtosQual, NumPeriodos, PerQual)
            ReDim Qnat(MaxNumPtosQual, NumPeriodos, PerQual)
            ReDim VazLnk(MaxNumLnksQual, NumPeriodos, PerQual)
            ReDim VolRes(MaxNumPtosQual, NumPeriodos, PerQual)

            ReDim NomeLnk(MaxNumLnksQual)
            ' One more row than there are links, because an extra row is appended after the link
            ' rows.
            ReDim M1(NumTrechos + 1, 4)
            ReDim M2(NumTrechos + 1, 4)

            ' ***** Dimensionamento dos Vetores *****

            ReDim NomePonto(MaxNumPtosQual)
            ReDim TipoPonto(MaxNumPtosQual)
            ReDim ConcAlgasNat(MaxNumPtosQual)
            ReDim ConcNitroAmonNat(MaxNumPtosQual)
            ReDim ConcColiNat(MaxNumPtosQual)
            ReDim ConcDBONat(MaxNumPtosQual)
            ReDim ConcFosfNat(MaxNumPtosQual)
            ReDim ConcNitroNitraNat(MaxNumPtosQual)
            ReDim ConcNitroNitroNat(MaxNumPtosQual)
            ReDim ConcNitroOrgNat(MaxNumPtosQual)
            ReDim ConcOxigenNat(MaxNumPtosQual)
            ReDim ConcTDSNat(MaxNumPtosQual)
            ReDim ConcTempNat(MaxNumPtosQual)

            FrmProcesso.lblCalculo.Text = TxtIdioma(66)
            If AcqTkG.AcqTipoSimul = 1 Then
                ' PastaAtual is still 0 here because the run loop has not started.
                FrmProcesso.lblCalculo.Text = TxtIdioma(82) & PastaAtual & TxtIdioma(83) & NumPeriodos & ": " & FrmProcesso.lblCalculo.Text
            End If
            FrmProcesso.Refresh()

            '*** Associa cada trecho aos seus nós
            cmd = New OleDb.OleDbCommand("SELECT UID, NoIni, NoFim FROM Tk_Lnk_FEA ORDER BY UID", cn)
            Dim DtrNos As OleDb.OleDbDataReader = cmd.ExecuteReader
            I = 1
            Do While DtrNos.Read
                M1(I, 1) = CType(DtrNos.Item(0), Integer)
                M1(I, 2) = CType(DtrNos.Item(1), Integer)
                M1(I, 3) = CType(DtrNos.Item(2), Integer)
                ' I1 is raised to the largest node number read, so the appended row can use a node
                ' number above every existing one.
                If I1 < M1(I, 3) Then I1 = M1(I, 3)
                If I1 < M1(I, 2) Then I1 = M1(I, 2)
                M1(I, 4) = 0
                I = I + 1
            Loop
            ' ** Nó de entrada
            M1(I, 1) = M1(I - 1, 1) + 1
            M1(I, 2) = M1(I - 1, 3)
            M1(I, 3) = I1 + 1
            M1(I, 4) = 0

            DtrNos.Close() : DtrNos = Nothing
            cmd.Dispose()

            ' *** Checa a hierarquia da rede ***

            AcqHierarquia(1, NumTrechos)

            ' *** Lê o nome dos Pontos ***

            For I = 1 To 4
                cmd = New OleDb.OleDbCommand("SELECT Nome, NumPonto, Tipo FROM " & AcqNomeTabela(I) & "_FEA ORDER BY NumPonto", cn)
                Dim DtrPontos As OleDb.OleDbDataReader = cmd.ExecuteReader
                Do While DtrPontos.Read
                    NomePonto(CType(DtrPontos.Item(1), Integer)) = CType(DtrPontos.Item(0), String)
                    Select Case I
                        Case 1 To 3
                            ' Type 2 points later have their concentrations written for every
                            ' step, whatever their discharge.
                            TipoPonto(CType(DtrPontos.Item(1), Integer)) = CType(DtrPontos.Item(2), Integer)
                        Case 4
                            TipoPonto(CType(DtrPontos.Item(1), Integer)) = 4
                    End Select
                Loop
                DtrPontos.Close() : DtrPontos = Nothing
                cmd.Dispose()
            Next

            ' *** Lê o nome dos Trechos ***

            cmd = New OleDb.OleDbCommand("SELECT UID, Nome FROM Tk_Lnk_FEA ORDER BY UID", cn)
            Dim DtrNomes As OleDb.OleDbDataReader = cmd.ExecuteReader
            Do While DtrNomes.Read
                NomeLnk(CType(DtrNomes.Item(0), Integer)) = CType(DtrNomes.Item(1), String)
            Loop
            DtrNomes.Close() : DtrNomes = Nothing
            cmd.Dispose()

            ' *** Lê as qualidades naturais ***

            For I = 1 To 4
                cmd = New OleDb.OleDbCommand("SELECT NumPonto, Qual_QnatConcColi, Qual_QnatConcFosf, Qual_QnatConcDBO, Qual_QnatConcOD, " &
                                              "Qual_QnatConcTDS, Qual_QnatConcAlgas, Qual_QnatConcNitro, Qual_QnatConcAmonia, " &
                                              "Qual_QnatConcNitri, Qual_QnatConcNitra, Qual_QnatConcTemp " &
                                              "FROM " & AcqNomeTabela(I) & "_FEA ORDER BY NumPonto", cn)
                Dim DtrQnat As OleDb.OleDbDataReader = cmd.ExecuteReader
                Do While DtrQnat.Read
                    If AcqTkG.AcqQual_CalcColi = 1 Then
                        ConcColiNat(CType(DtrQnat.Item(0), Integer)) = CType(DtrQnat.Item(1), Single)
                    End If
                    If AcqTkG.AcqQual_CalcFosf = 1 Then
                        ConcFosfNat(CType(DtrQnat.Item(0), Integer)) = CType(DtrQnat.Item(2), Single)
                    End If
                    If AcqTkG.AcqQual_CalcDBO = 1 Then
                        ConcDBONat(CType(DtrQnat.Item(0), Integer)) = CType(DtrQnat.Item(3), Single)
                    End If
                    If AcqTkG.AcqQual_CalcOD = 1 Then
                        ConcOxigenNat(CType(DtrQnat.Item(0), Integer)) = CType(DtrQnat.Item(4), Single)
                    End If
                    If AcqTkG.AcqQual_CalcTDS = 1 Then
                        ConcTDSNat(CType(DtrQnat.Item(0), Integer)) = CType(DtrQnat.Item(5), Single)
                    End If
                    If AcqTkG.AcqQual_CalcAlgas = 1 Then
                        ConcAlgasNat(CType(DtrQnat.Item(0), Integer)) = CType(DtrQnat.Item(6), Single)
                    End If
                    If AcqTkG.AcqQual_CalcNitro = 1 Then
                        ConcNitroOrgNat(CType(DtrQnat.Item(0), Integer)) = CType(DtrQnat.Item(7), Single)
                        ConcNitroAmonNat(CType(DtrQnat.Item(0), Integer)) = CType(DtrQnat.Item(8), Single)
                        ConcNitroNitroNat(CType(DtrQnat.Item(0), Integer)) = CType(DtrQnat.Item(9), Single)
                        ConcNitroNitraNat(CType(DtrQnat.Item(0), Integer)) = CType(DtrQnat.Item(10), Single)
                    End If
                    ConcTempNat(CType(DtrQnat.Item(0), Integer)) = CType(DtrQnat.Item(11), Single)
                Loop
                DtrQnat.Close() : DtrQnat = Nothing
                cmd.Dispose()
            Next

            ' ***** Ciclo principal para efetuar o cálculo da propagação da Qualidade *****

            For PastaAtual = 1 To NumPeriodos

                ' *** Redimensiona as matrizes de taxas ***

                ReDim TaxaAmon(MaxNumLnksQual, PerQual)
                ReDim TaxaColi(MaxNumLnksQual, PerQual)
                ReDim TaxaDBOTot(MaxNumLnksQual, PerQual)
                ReDim TaxaFosf(MaxNumLnksQual, PerQual)
                ReDim TaxaReaer(MaxNumLnksQual, PerQual)
                ReDim TaxaKd(MaxNumLnksQual, PerQual)
                ReDim TaxaCrescAlgas(MaxNumLnksQual, PerQual)
                ReDim TaxaLiqAlgas(MaxNumLnksQual, PerQual)
                ReDim TaxaRespAlgas(MaxNumLnksQual, PerQual)
                ReDim TaxaKs(MaxNumLnksQual, PerQual)
                ReDim TaxaNitri(MaxNumLnksQual, PerQual)
                ReDim TaxaNitro(MaxNumLnksQual, PerQual)
                ReDim TaxaSOD(MaxNumLnksQual, PerQual)
                ReDim TaxaSedAlgas(MaxNumLnksQual, PerQual)
                ReDim DeficitOD(MaxNumLnksQual, PerQual, 2)
                ReDim TrechoQual(MaxNumPtosQual)
                ReDim CoefSatOD(MaxNumLnksQual, PerQual)

                ' ***** Lê as concentrações dos pontos *****

                If AcqTkG.AcqTipoSimul = 0 Then
                    CONSULTA = "AcqQualConcSC"
                    strResp = "Data"
                Else
                    CONSULTA = "AcqQualConcPT"
                    strResp = "NumValor"
                End If
                cmd = New OleDb.OleDbCommand("SELECT * FROM " & CONSULTA & " ORDER BY NumPto, " & strResp, cn)
                Dim DtrConc As OleDb.OleDbDataReader = cmd.ExecuteReader
                ' Rows arrive sorted by point and date, so the progress label changes only on each
                ' point's first step.
                Do While DtrConc.Read
                    If AcqTkG.AcqTipoSimul = 0 Then
                        Data = CType(DtrConc.GetValue(DtrConc.GetOrdinal("Data")), Date)
                        If Data = AcqTkG.AcqDataHoraIni Then
                            FrmProcesso.lblCalculo.Text = TxtIdioma(67) & NomePonto(CType(DtrConc.GetValue(DtrConc.GetOrdinal("NumPto")), Integer)) & "..."
                            FrmProcesso.Refresh()
                        End If
                        Select Case AcqTkG.AcqIntervalo
                            Case 0
                                ' The step index is the count of month, day or hour boundaries
                                ' from the start plus 1. For example, a monthly run starting in
                                ' January puts a March row in step 3. A date before the start
                                ' gives an index of 0 or below; 0 overwrites the initial slot and
                                ' anything lower raises an index error.
                                RegAux = CInt(DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, Data)) + 1
                            Case 1
                                RegAux = CInt(DateDiff(DateInterval.Day, AcqTkG.AcqDataHoraIni, Data)) + 1
                            Case 2
                                RegAux = CInt(DateDiff(DateInterval.Hour, AcqTkG.AcqDataHoraIni, Data)) + 1
                        End Select
                    Else
                        ' Real-time rows are keyed by NumValor directly. This query does not
                        ' filter by run, so the same series is loaded into every run.
                        RegAux = CType(DtrConc.GetValue(DtrConc.GetOrdinal("NumValor")), Integer)
                        If RegAux = 1 Then
                            FrmProcesso.lblCalculo.Text = TxtIdioma(67) & NomePonto(CType(DtrConc.GetValue(DtrConc.GetOrdinal("NumPto")), Integer)) & "..."
                            FrmProcesso.lblCalculo.Text = TxtIdioma(82) & PastaAtual & TxtIdioma(83) & NumPeriodos & ": " & FrmProcesso.lblCalculo.Text
                            FrmProcesso.Refresh()
                        End If
                    End If
                    ' Only enabled constituents are stored, but temperature is always stored
                    ' because the mixing and rate corrections use it.
                    If AcqTkG.AcqQual_CalcColi = 1 Then
                        ConcColiMont(CType(DtrConc.GetValue(DtrConc.GetOrdinal("NumPto")), Integer), PastaAtual, RegAux) =
                            CType(DtrConc.GetValue(DtrConc.GetOrdinal("Qual_ConcColi")), Single)
                    End If
                    If AcqTkG.AcqQual_CalcFosf = 1 Then
                        ConcFosfMont(CType(DtrConc.GetValue(DtrConc.GetOrdinal("NumPto")), Integer), PastaAtual, RegAux) =
                            CType(DtrConc.GetValue(DtrConc.GetOrdinal("Qual_ConcFosf")), Single)
                    End If
                    If AcqTkG.AcqQual_CalcDBO = 1 Then
                        ConcDBOMont(CType(DtrConc.GetValue(DtrConc.GetOrdinal("NumPto")), Integer), PastaAtual, RegAux) =
                            CType(DtrConc.GetValue(DtrConc.GetOrdinal("Qual_ConcDBO")), Single)
                    End If
                    If AcqTkG.AcqQual_CalcOD = 1 Then
                        ConcOxigenMont(CType(DtrConc.GetValue(DtrConc.GetOrdinal("NumPto")), Integer), PastaAtual, RegAux) =
                            CType(DtrConc.GetValue(DtrConc.GetOrdinal("Qual_ConcOD")), Single)
                    End If
                    If AcqTkG.AcqQual_CalcTDS = 1 Then
                        ConcTDSMont(CType(DtrConc.GetValue(DtrConc.GetOrdinal("NumPto")), Integer), PastaAtual, RegAux) =
                            CType(DtrConc.GetValue(DtrConc.GetOrdinal("Qual_ConcTDS")), Single)
                    End If
                    If AcqTkG.AcqQual_CalcAlgas = 1 Then
                        ConcAlgasMont(CType(DtrConc.GetValue(DtrConc.GetOrdinal("NumPto")), Integer), PastaAtual, RegAux) =
                            CType(DtrConc.GetValue(DtrConc.GetOrdinal("Qual_ConcAlgas")), Single)
                    End If
                    If AcqTkG.AcqQual_CalcNitro = 1 Then
                        ConcNitroOrgMont(CType(DtrConc.GetValue(DtrConc.GetOrdinal("NumPto")), Integer), PastaAtual, RegAux) =
                            CType(DtrConc.GetValue(DtrConc.GetOrdinal("Qual_ConcNitro")), Single)
                        ConcNitroAmonMont(CType(DtrConc.GetValue(DtrConc.GetOrdinal("NumPto")), Integer), PastaAtual, RegAux) =
                            CType(DtrConc.GetValue(DtrConc.GetOrdinal("Qual_ConcAmonia")), Single)
                        ConcNitroNitroMont(CType(DtrConc.GetValue(DtrConc.GetOrdinal("NumPto")), Integer), PastaAtual, RegAux) =
                            CType(DtrConc.GetValue(DtrConc.GetOrdinal("Qual_ConcNitri")), Single)
                        ConcNitroNitraMont(CType(DtrConc.GetValue(DtrConc.GetOrdinal("NumPto")), Integer), PastaAtual, RegAux) =
                            CType(DtrConc.GetValue(DtrConc.GetOrdinal("Qual_ConcNitra")), Single)
                    End If
                    ConcTempMont(CType(DtrConc.GetValue(DtrConc.GetOrdinal("NumPto")), Integer), PastaAtual, RegAux) =
                        CType(DtrConc.GetValue(DtrConc.GetOrdinal("Qual_ConcTemp")), Single)
                Loop
                DtrConc.Close() : DtrConc = Nothing
                cmd.Dispose()

                ' ***** Desconta os percentuais de tratamento das passagens *****

                cmd = New OleDb.OleDbCommand("SELECT NumPonto, Qual_TratColi, Qual_TratFosf, Qual_TratDBO, " _
                                             & "Qual_TratNitro FROM Tk_Pas_FEA ORDER BY NumPonto", cn)
                Dim DtrTrat As OleDb.OleDbDataReader = cmd.ExecuteReader
                Do While DtrTrat.Read
                    ' The reduction applies to every step of the current run, once per row, so a
                    ' point listed twice is reduced twice.
                    For I = 1 To PerQual
                        If AcqTkG.AcqQual_CalcColi = 1 Then
                            ConcColiMont(CType(DtrTrat.Item(0), Integer), PastaAtual, I) =
                                ConcColiMont(CType(DtrTrat.Item(0), Integer), PastaAtual, I) * (1 - CType(DtrTrat.Item(1), Single) / 100)
                        End If
                        If AcqTkG.AcqQual_CalcFosf = 1 Then
                            ConcFosfMont(CType(DtrTrat.Item(0), Integer), PastaAtual, I) =
                                ConcFosfMont(CType(DtrTrat.Item(0), Integer), PastaAtual, I) * (1 - CType(DtrTrat.Item(2), Single) / 100)
                        End If
                        If AcqTkG.AcqQual_CalcDBO = 1 Then
                            ConcDBOMont(CType(DtrTrat.Item(0), Integer), PastaAtual, I) =
                                ConcDBOMont(CType(DtrTrat.Item(0), Integer), PastaAtual, I) * (1 - CType(DtrTrat.Item(3), Single) / 100)
                        End If
                        ' One nitrogen percentage applies to all four nitrogen forms.
                        If AcqTkG.AcqQual_CalcNitro = 1 Then
                            ConcNitroOrgMont(CType(DtrTrat.Item(0), Integer), PastaAtual, I) =
                                ConcNitroOrgMont(CType(DtrTrat.Item(0), Integer), PastaAtual, I) * (1 - CType(DtrTrat.Item(4), Single) / 100)
                            ConcNitroAmonMont(CType(DtrTrat.Item(0), Integer), PastaAtual, I) =
                                ConcNitroAmonMont(CType(DtrTrat.Item(0), Integer), PastaAtual, I) * (1 - CType(DtrTrat.Item(4), Single) / 100)
                            ConcNitroNitroMont(CType(DtrTrat.Item(0), Integer), PastaAtual, I) =
                                ConcNitroNitroMont(CType(DtrTrat.Item(0), Integer), PastaAtual, I) * (1 - CType(DtrTrat.Item(4), Single) / 100)
                            ConcNitroNitraMont(CType(DtrTrat.Item(0), Integer), PastaAtual, I) =
                                ConcNitroNitraMont(CType(DtrTrat.Item(0), Integer), PastaAtual, I) * (1 - CType(DtrTrat.Item(4), Single) / 100)
                        End If
                    Next
                Loop
                DtrTrat.Close() : DtrTrat = Nothing
                cmd.Dispose()

                ' ***** Vazões naturais e transferências das demandas *****
                If AcqTkG.AcqTipoSimul = 0 Then
                    cmd = New OleDb.OleDbCommand("SELECT NumPto, Data, VazNat, TransfPara FROM AcqResulDemSC ORDER BY NumPto, Data", cn)
                Else
                    cmd = New OleDb.OleDbCommand("SELECT NumPto, Rodada, NumValor, VazNat, TransfPara FROM AcqResulDemPT WHERE Rodada = " & PastaAtual & " ORDER BY NumPto, NumValor", cn)
                End If
                Dim DtrDem As OleDb.OleDbDataReader = cmd.ExecuteReader
                Do While DtrDem.Read
                    If AcqTkG.AcqTipoSimul = 0 Then
                        Data = CType(DtrDem.Item(1), Date)
                        If Data = AcqTkG.AcqDataHoraIni Then
                            FrmProcesso.lblCalculo.Text = TxtIdioma(68) & NomePonto(CType(DtrDem.Item(0), Integer)) & "..."
                            FrmProcesso.Refresh()
                        End If
                        Select Case AcqTkG.AcqIntervalo
                            Case 0
                                RegAux = CInt(DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, Data)) + 1
                            Case 1
                                RegAux = CInt(DateDiff(DateInterval.Day, AcqTkG.AcqDataHoraIni, Data)) + 1
                            Case 2
                                RegAux = CInt(DateDiff(DateInterval.Hour, AcqTkG.AcqDataHoraIni, Data)) + 1
                        End Select
                        ' Columns are taken by position, so the column order in the SELECT above
                        ' must stay as written.
                        Qnat(CType(DtrDem.Item(0), Integer), PastaAtual, RegAux) = CType(DtrDem.Item(2), Single)
                        TransfPara(CType(DtrDem.Item(0), Integer), PastaAtual, RegAux) = CType(DtrDem.Item(3), Single)
                    Else
                        RegAux = CType(DtrDem.GetValue(DtrDem.GetOrdinal("NumValor")), Integer)
                        If RegAux = 1 Then
                            FrmProcesso.lblCalculo.Text = TxtIdioma(68) & NomePonto(CType(DtrDem.Item(0), Integer)) & "..."
                            FrmProcesso.lblCalculo.Text = TxtIdioma(82) & PastaAtual & TxtIdioma(83) & NumPeriodos & ": " & FrmProcesso.lblCalculo.Text
                            FrmProcesso.Refresh()
                        End If
                        Qnat(CType(DtrDem.Item(0), Integer), PastaAtual, RegAux) = CType(DtrDem.Item(3), Single)
                        TransfPara(CType(DtrDem.Item(0), Integer), PastaAtual, RegAux) = CType(DtrDem.Item(4), Single)
                    End If
                Loop
                DtrDem.Close() : DtrDem = Nothing
                cmd.Dispose()

                ' ***** Vazões naturais e lançamentos das passagens *****
                If AcqTkG.AcqTipoSimul = 0 Then
                    cmd = New OleDb.OleDbCommand("SELECT NumPto, Data, VazNat, Lanc FROM AcqResulPasSC ORDER BY NumPto, Data", cn)
                Else
                    cmd = New OleDb.OleDbCommand("SELECT NumPto, Rodada, NumValor, VazNat, Lanc FROM AcqResulPasPT WHERE Rodada = " & PastaAtual & " ORDER BY NumPto, NumValor", cn)
                End If
                Dim DtrPas As OleDb.OleDbDataReader = cmd.ExecuteReader
                Do While DtrPas.Read
                    If AcqTkG.AcqTipoSimul = 0 Then
                        Data = CType(DtrPas.Item(1), Date)
                        If Data = AcqTkG.AcqDataHoraIni Then
                            FrmProcesso.lblCalculo.Text = TxtIdioma(71) & NomePonto(CType(DtrPas.Item(0), Integer)) & "..."
                            FrmProcesso.Refresh()
                        End If
                        Select Case AcqTkG.AcqIntervalo
                            Case 0
                                RegAux = CInt(DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, Data)) + 1
                            Case 1
                                RegAux = CInt(DateDiff(DateInterval.Day, AcqTkG.AcqDataHoraIni, Data)) + 1
                            Case 2
                                RegAux = CInt(DateDiff(DateInterval.Hour, AcqTkG.AcqDataHoraIni, Data)) + 1
                        End Select
                        Qnat(CType(DtrPas.Item(0), Integer), PastaAtual, RegAux) = CType(DtrPas.Item(2), Single)
                        Lanc(CType(DtrPas.Item(0), Integer), PastaAtual, RegAux) = CType(DtrPas.Item(3), Single)
                    Else
                        RegAux = CType(DtrPas.GetValue(DtrPas.GetOrdinal("NumValor")), Integer)
                        If RegAux = 1 Then
                            FrmProcesso.lblCalculo.Text = TxtIdioma(71) & NomePonto(CType(DtrPas.Item(0), Integer)) & "..."
                            FrmProcesso.lblCalculo.Text = TxtIdioma(82) & PastaAtual & TxtIdioma(83) & NumPeriodos & ": " & FrmProcesso.lblCalculo.Text
                            FrmProcesso.Refresh()
                        End If
                        Qnat(CType(DtrPas.Item(0), Integer), PastaAtual, RegAux) = CType(DtrPas.Item(3), Single)
                        Lanc(CType(DtrPas.Item(0), Integer), PastaAtual, RegAux) = CType(DtrPas.Item(4), Single)
                    End If
                Loop
                DtrPas.Close() : DtrPas = Nothing
                cmd.Dispose()

                ' ***** Mistura dos retornos das demandas nos nós de lançamento *****

                cmd = New OleDb.OleDbCommand("SELECT Tk_Dem_FEA.NumPonto, Tk_Dem_FEA.Qual_TratColi, Tk_Dem_FEA.Qual_TratFosf, " _
                                              & "Tk_Dem_FEA.Qual_TratDBO, Tk_Dem_FEA.Qual_TratNitro, AcqDemLanc.NumNoLanc " _
                                              & "FROM Tk_Dem_FEA INNER JOIN AcqDemLanc ON Tk_Dem_FEA.NumPonto = AcqDemLanc.NumPto " _
                                              & "ORDER BY Tk_Dem_FEA.NumPonto", cn)
                Dim DtrLanc As OleDb.OleDbDataReader = cmd.ExecuteReader
                Do While DtrLanc.Read
                    ' Demands with no discharge node (0 or less) are skipped.
                    If CType(DtrLanc.Item(5), Integer) > 0 Then
                        FrmProcesso.lblCalculo.Text = TxtIdioma(69) & NomePonto(CType(DtrLanc.Item(0), Integer)) & "..."
                        If AcqTkG.AcqTipoSimul = 1 Then
                            FrmProcesso.lblCalculo.Text = TxtIdioma(82) & PastaAtual & TxtIdioma(83) & NumPeriodos & ": " & FrmProcesso.lblCalculo.Text
                        End If
                        FrmProcesso.Refresh()

                        For I = 1 To PerQual
                            ' Mixing happens only when the combined flow is positive, which also
                            ' keeps the division below from being by zero.
                            If TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) + Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I) > 0 Then
                                If AcqTkG.AcqQual_CalcColi = 1 Then
                                    ' Flow-weighted mean of the treated demand water and the
                                    ' node's existing discharge. For example, a transfer of 2 at
                                    ' 100 with 50 percent treatment gives 2 × 50 = 100; adding a
                                    ' discharge of 1 at 10 gives (100 + 10) / 3 ≈ 36.7.
                                    ConcColiMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I) =
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * (ConcColiMont(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * (1 - CType(DtrLanc.Item(1), Single) / 100)) +
                                         Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I) * ConcColiMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I)) /
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) + Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I))
                                End If
                                If AcqTkG.AcqQual_CalcFosf = 1 Then
                                    ConcFosfMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I) =
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * (ConcFosfMont(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * (1 - CType(DtrLanc.Item(2), Single) / 100)) +
                                         Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I) * ConcFosfMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I)) /
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) + Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I))
                                End If
                                If AcqTkG.AcqQual_CalcDBO = 1 Then
                                    ConcDBOMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I) =
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * (ConcDBOMont(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * (1 - CType(DtrLanc.Item(3), Single) / 100)) +
                                         Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I) * ConcDBOMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I)) /
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) + Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I))
                                End If
                                ' Dissolved oxygen, dissolved solids, algae and temperature are
                                ' mixed without a treatment factor.
                                If AcqTkG.AcqQual_CalcOD = 1 Then
                                    ConcOxigenMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I) =
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * ConcOxigenMont(CType(DtrLanc.Item(0), Integer), PastaAtual, I) +
                                         Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I) * ConcOxigenMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I)) /
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) + Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I))
                                End If
                                If AcqTkG.AcqQual_CalcTDS = 1 Then
                                    ConcTDSMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I) =
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * ConcTDSMont(CType(DtrLanc.Item(0), Integer), PastaAtual, I) +
                                         Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I) * ConcTDSMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I)) /
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) + Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I))
                                End If
                                If AcqTkG.AcqQual_CalcAlgas = 1 Then
                                    ConcAlgasMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I) =
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * ConcAlgasMont(CType(DtrLanc.Item(0), Integer), PastaAtual, I) +
                                         Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I) * ConcAlgasMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I)) /
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) + Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I))
                                End If
                                If AcqTkG.AcqQual_CalcNitro = 1 Then
                                    ConcNitroOrgMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I) =
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * (ConcNitroOrgMont(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * (1 - CType(DtrLanc.Item(4), Single) / 100)) +
                                         Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I) * ConcNitroOrgMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I)) /
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) + Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I))
                                    ConcNitroAmonMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I) =
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * (ConcNitroAmonMont(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * (1 - CType(DtrLanc.Item(4), Single) / 100)) +
                                         Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I) * ConcNitroAmonMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I)) /
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) + Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I))
                                    ConcNitroNitroMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I) =
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * (ConcNitroNitroMont(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * (1 - CType(DtrLanc.Item(4), Single) / 100)) +
                                         Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I) * ConcNitroNitroMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I)) /
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) + Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I))
                                    ConcNitroNitraMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I) =
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * (ConcNitroNitraMont(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * (1 - CType(DtrLanc.Item(4), Single) / 100)) +
                                         Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I) * ConcNitroNitraMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I)) /
                                        (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) + Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I))
                                End If
                                ConcTempMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I) =
                                    (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) * ConcTempMont(CType(DtrLanc.Item(0), Integer), PastaAtual, I) +
                                     Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I) * ConcTempMont(CType(DtrLanc.Item(5), Integer), PastaAtual, I)) /
                                    (TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I) + Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I))
                                ' The discharge grows only after every constituent has been mixed,
                                ' because each formula above needs the old discharge. A second
                                ' demand sent to the same node then mixes into this combined flow.
                                Lanc(CType(DtrLanc.Item(5), Integer), PastaAtual, I) += TransfPara(CType(DtrLanc.Item(0), Integer), PastaAtual, I)
                            End If
                        Next
                    End If
                Loop
                DtrLanc.Close() : DtrLanc = Nothing
                cmd.Dispose()

                ' *** Lê os volumes e as vazões naturais dos reservatórios ***

                If AcqTkG.AcqTipoSimul = 0 Then
                    cmd = New OleDb.OleDbCommand("SELECT NumPto, Data, VolIni, VazNat FROM AcqResulResSC ORDER BY NumPto, Data", cn)
                Else
                    cmd = New OleDb.OleDbCommand("SELECT NumPto, Rodada, NumValor, VolIni, VazNat FROM AcqResulResPT WHERE Rodada = " & PastaAtual & " ORDER BY NumPto, NumValor", cn)
                End If
                Dim DtrRes As OleDb.OleDbDataReader = cmd.ExecuteReader
                Do While DtrRes.Read
                    If AcqTkG.AcqTipoSimul = 0 Then
                        Data = CType(DtrRes.Item(1), Date)
                        If Data = AcqTkG.AcqDataHoraIni Then
                            FrmProcesso.lblCalculo.Text = TxtIdioma(70) & NomePonto(CType(DtrRes.Item(0), Integer)) & "..."
                            FrmProcesso.Refresh()
                        End If
                        Select Case AcqTkG.AcqIntervalo
                            Case 0
                                RegAux = CInt(DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, Data)) + 1
                            Case 1
                                RegAux = CInt(DateDiff(DateInterval.Day, AcqTkG.AcqDataHoraIni, Data)) + 1
                            Case 2
                                RegAux = CInt(DateDiff(DateInterval.Hour, AcqTkG.AcqDataHoraIni, Data)) + 1
                        End Select
                        ' The volume becomes the V term in the reservoir mixing of each step.
                        VolRes(CType(DtrRes.Item(0), Integer), PastaAtual, RegAux) = CType(DtrRes.Item(2), Single)
                        Qnat(CType(DtrRes.Item(0), Integer), PastaAtual, RegAux) = CType(DtrRes.Item(3), Single)
                    Else
                        RegAux = CType(DtrRes.GetValue(DtrRes.GetOrdinal("NumValor")), Integer)
                        If RegAux = 1 Then
                            FrmProcesso.lblCalculo.Text = TxtIdioma(70) & NomePonto(CType(DtrRes.Item(0), Integer)) & "..."
                            FrmProcesso.lblCalculo.Text = TxtIdioma(82) & PastaAtual & TxtIdioma(83) & NumPeriodos & ": " & FrmProcesso.lblCalculo.Text
                            FrmProcesso.Refresh()
                        End If
                        VolRes(CType(DtrRes.Item(0), Integer), PastaAtual, RegAux) = CType(DtrRes.Item(3), Single)
                        Qnat(CType(DtrRes.Item(0), Integer), PastaAtual, RegAux) = CType(DtrRes.Item(4), Single)
                    End If
                Loop
                DtrRes.Close() : DtrRes = Nothing
                cmd.Dispose()

                ' *** Vazões nos Trechos ***
                If AcqTkG.AcqTipoSimul = 0 Then
                    cmd = New OleDb.OleDbCommand("SELECT NumLnk, Data, VazOtima FROM AcqResulLnkSC ORDER BY NumLnk, Data", cn)
                Else
                    cmd = New OleDb.OleDbCommand("SELECT NumLnk, Rodada, NumValor, VazOtima FROM AcqResulLnkPT WHERE Rodada = " & PastaAtual & " ORDER BY NumLnk, NumValor", cn)
                End If
                Dim DtrLnk As OleDb.OleDbDataReader = cmd.ExecuteReader
                Do While DtrLnk.Read
                    If AcqTkG.AcqTipoSimul = 0 Then
                        Data = CType(DtrLnk.Item(1), Date)
                        If Data = AcqTkG.AcqDataHoraIni Then
                            FrmProcesso.lblCalculo.Text = TxtIdioma(72) & NomeLnk(CType(DtrLnk.Item(0), Integer)) & "..."
                            FrmProcesso.Refresh()
                        End If
                        Select Case AcqTkG.AcqIntervalo
                            Case 0
                                RegAux = CInt(DateDiff(DateInterval.Month, AcqTkG.AcqDataHoraIni, Data)) + 1
                            Case 1
                                RegAux = CInt(DateDiff(DateInterval.Day, AcqTkG.AcqDataHoraIni, Data)) + 1
                            Case 2
                                RegAux = CInt(DateDiff(DateInterval.Hour, AcqTkG.AcqDataHoraIni, Data)) + 1
                        End Select
                        VazLnk(CType(DtrLnk.Item(0), Integer), PastaAtual, RegAux) = CType(DtrLnk.Item(2), Single)
                    Else
                        RegAux = CType(DtrLnk.GetValue(DtrLnk.GetOrdinal("NumValor")), Integer)
                        If RegAux = 1 Then
                            FrmProcesso.lblCalculo.Text = TxtIdioma(72) & NomeLnk(CType(DtrLnk.Item(0), Integer)) & "..."
                            FrmProcesso.lblCalculo.Text = TxtIdioma(82) & PastaAtual & TxtIdioma(83) & NumPeriodos & ": " & FrmProcesso.lblCalculo.Text
                            FrmProcesso.Refresh()
                        End If
                        VazLnk(CType(DtrLnk.Item(0), Integer), PastaAtual, RegAux) = CType(DtrLnk.Item(3), Single)
                    End If
                Loop
                DtrLnk.Close() : DtrLnk = Nothing
                cmd.Dispose()

                ' *** Concentrações iniciais dos reservatórios ***

                cmd = New OleDb.OleDbCommand("SELECT NumPonto, Qual_ConcColi, Qual_ConcFosf, Qual_ConcDBO, Qual_ConcOD, " &
                                              "Qual_ConcTDS, Qual_ConcAlgas, Qual_ConcNitro, Qual_ConcAmonia, " &
                                              "Qual_ConcNitri, Qual_ConcNitra, Qual_ConcTemp " &
                                              "FROM Tk_Res_FEA ORDER BY NumPonto", cn)
                Dim DtrResv As OleDb.OleDbDataReader = cmd.ExecuteReader
                Do While DtrResv.Read
                    FrmProcesso.lblCalculo.Text = TxtIdioma(74) & NomePonto(CType(DtrResv.Item(0), Integer)) & "..."
                    If AcqTkG.AcqTipoSimul = 1 Then
                        FrmProcesso.lblCalculo.Text = TxtIdioma(82) & PastaAtual & TxtIdioma(83) & NumPeriodos & ": " & FrmProcesso.lblCalculo.Text
                    End If
                    FrmProcesso.Refresh()
                    TrechoQual(CType(DtrResv.Item(0), Integer)) = True
                    If AcqTkG.AcqQual_CalcColi = 1 Then
                        ConcColiMont(CType(DtrResv.Item(0), Integer), PastaAtual, 0) = CType(DtrResv.Item(1), Single)
                    End If
                    If AcqTkG.AcqQual_CalcFosf = 1 Then
                        ConcFosfMont(CType(DtrResv.Item(0), Integer), PastaAtual, 0) = CType(DtrResv.Item(2), Single)
                    End If
                    If AcqTkG.AcqQual_CalcDBO = 1 Then
                        ConcDBOMont(CType(DtrResv.Item(0), Integer), PastaAtual, 0) = CType(DtrResv.Item(3), Single)
                    End If
                    If AcqTkG.AcqQual_CalcOD = 1 Then
                        ConcOxigenMont(CType(DtrResv.Item(0), Integer), PastaAtual, 0) = CType(DtrResv.Item(4), Single)
                    End If
                    If AcqTkG.AcqQual_CalcTDS = 1 Then
                        ConcTDSMont(CType(DtrResv.Item(0), Integer), PastaAtual, 0) = CType(DtrResv.Item(5), Single)
                    End If
                    If AcqTkG.AcqQual_CalcAlgas = 1 Then
                        ConcAlgasMont(CType(DtrResv.Item(0), Integer), PastaAtual, 0) = CType(DtrResv.Item(6), Single)
                    End If
                    If AcqTkG.AcqQual_CalcNitro = 1 Then
                        ConcNitroOrgMont(CType(DtrResv.Item(0), Integer), PastaAtual, 0) = CType(DtrResv.Item(7), Single)
                        ConcNitroAmonMont(CType(DtrResv.Item(0), Integer), PastaAtual, 0) = CType(DtrResv.Item(8), Single)
                        ConcNitroNitroMont(CType(DtrResv.Item(0), Integer), PastaAtual, 0) = CType(DtrResv.Item(9), Single)
                        ConcNitroNitraMont(CType(DtrResv.Item(0), Integer), PastaAtual, 0) = CType(DtrResv.Item(10), Single)
                    End If
                    ConcTempMont(CType(DtrResv.Item(0), Integer), PastaAtual, 0) = CType(DtrResv.Item(11), Single)
                Loop
                DtrResv.Close() : DtrResv = Nothing
                cmd.Dispose()

                ' ***** Varre os trechos observando a hierarquia de cálculo *****

                For I = 1 To NumTrechos
                    ' One query per link and run. If the UID has no row, the geometry keeps the
                    ' previous link's values.
                    cmd = New OleDb.OleDbCommand("SELECT UID, ComprCalc, Qual_Base, Qual_Decliv, Qual_Manning, Qual_T1, " _
                                                   & "Qual_T2, Qual_Veloc FROM Tk_Lnk_FEA WHERE UID = " & M2(I, 1), cn)
                    Dim DtrTrecho As OleDb.OleDbDataReader = cmd.ExecuteReader
                    If DtrTrecho.Read Then
                        FrmProcesso.lblCalculo.Text = TxtIdioma(76) & NomeLnk(CType(DtrTrecho.Item(0), Integer)) & "..."
                        If AcqTkG.AcqTipoSimul = 1 Then
                            FrmProcesso.lblCalculo.Text = TxtIdioma(82) & PastaAtual & TxtIdioma(83) & NumPeriodos & ": " & FrmProcesso.lblCalculo.Text
                        End If
                        FrmProcesso.Refresh()
                        Compr = CType(DtrTrecho.Item(1), Single)
                        LargBase = CType(DtrTrecho.Item(2), Single)
                        Decliv = CType(DtrTrecho.Item(3), Single)
                        Manning = CType(DtrTrecho.Item(4), Single)
                        Talude1 = CType(DtrTrecho.Item(5), Single)
                        Talude2 = CType(DtrTrecho.Item(6), Single)
                        VelTrecho = CType(DtrTrecho.Item(7), Single)
                    End If
                    DtrTrecho.Close() : DtrTrecho = Nothing
                    cmd.Dispose()

                    ' Each step is independent except for reservoirs, whose concentration carries
                    ' from one step to the next through the point arrays.
                    For I1 = 1 To PerQual

                        ' *** Define o mês (ou intervalo) dos parâmetros

                        If AcqTkG.AcqIntervalo = 0 Then
                            System.Math.DivRem(I1, 12, M)
                            If M = 0 Then M = 12
                        Else
                            M = I1
                        End If

                        ' *** Verifica se não há vazão no trecho

                        If VazLnk(M2(I, 1), PastaAtual, I1) = 0 Then
                            ConcColiLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                            ConcColiLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            ConcFosfLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                            ConcFosfLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            ConcDBOLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                            ConcDBOLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            ConcODLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                            ConcODLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            ConcTDSLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                            ConcTDSLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            ConcAlgasLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                            ConcAlgasLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            ConcNitroLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                            ConcNitroLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            ConcAmonLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                            ConcAmonLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            ConcNitriLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                            ConcNitriLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            ConcNitraLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                            ConcNitraLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                            ConcTempLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            ConcODSat(M2(I, 1), PastaAtual, I1) = 0
                        Else

                            '  *** Calcula a profundidade, a área molhada e a velocidade do trecho

                            If AcqTkG.AcqQual_CalcVeloc = 0 Then

                                ' ** Velocidades estimadas via Manning ***

                                Prof = AcqFibonacci(VazLnk(M2(I, 1), PastaAtual, I1), Manning, Decliv, LargBase, Talude1, Talude2)
                                ' Trapezoid area: base times depth plus half of each side slope
                                ' times depth squared. For example, base 10, depth 2 and side
                                ' slopes of 1 give 20 + 2 + 2 = 24.
                                AreaMolh = Prof * (LargBase + Talude1 * Prof / 2 + Talude2 * Prof / 2)
                                Veloc = 0
                                ' Velocity is 0 when the area is 0, and the later travel-time
                                ' terms divide by this velocity.
                                If AreaMolh <> 0 Then Veloc = VazLnk(M2(I, 1), PastaAtual, I1) / AreaMolh
                            Else

                                ' *** Velocidades fornecidas explicitamente ***

                                Veloc = VelTrecho
                                ' With a supplied velocity, the area is flow divided by velocity,
                                ' and the depth solves the same trapezoid area equation for depth.
                                AreaMolh = VazLnk(M2(I, 1), PastaAtual, I1) / Veloc
                                If Talude1 + Talude2 > 0 Then
                                    ' Positive root of (z1 + z2)/2·y² + b·y − A = 0. For example,
                                    ' with b = 10, z1 + z2 = 2 and A = 24: (−10 + √(100 + 96)) / 2
                                    ' = 2.
                                    Prof = (-LargBase + (LargBase ^ 2 + 2 * AreaMolh * (Talude1 + Talude2)) ^ 0.5) / (Talude1 + Talude2)
                                Else
                                    ' With vertical sides the channel is rectangular, so depth is
                                    ' area divided by base width.
                                    Prof = AreaMolh / LargBase
                                End If
                            End If

                            '  *** Fórmula de reaeração conforme as condições de fluxo no trecho
                            If FormuMassa(M2(I, 1), M) > 4 Then
                                If Prof <= 0.6 Then
                                    FormuMassa(M2(I, 1), M) = 2
                                ElseIf Prof > 0.6 And Veloc <= 1.9 Then
                                    FormuMassa(M2(I, 1), M) = 1
                                Else
                                    FormuMassa(M2(I, 1), M) = 0
                                End If
                            End If

                            ' *** Coeficiente de reaeração K2

                            If FormuMassa(M2(I, 1), M) = 4 Then
                                K2Calc = CoefK2(M2(I, 1), M)
                            ElseIf FormuMassa(M2(I, 1), M) = 0 Then
                                K2Calc = 5.03 * Veloc ^ 0.969 / Prof ^ 1.673 * 0.997
                            ElseIf FormuMassa(M2(I, 1), M) = 1 Then
                                K2Calc = 3.95 * Veloc ^ 0.5 / Prof ^ 1.5
                            ElseIf FormuMassa(M2(I, 1), M) = 2 Then
                                K2Calc = 5.34 * Veloc ^ 0.67 / Prof ^ 1.85 * 0.9975
                            ElseIf FormuMassa(M2(I, 1), M) = 3 Then
                                K2Calc = 5.13 * Veloc / Prof ^ 1.33 * 1.0007
                            End If

                            ' When Kd equals K2, it is lowered by 2 percent (0.5 becomes 0.49).
                            ' The deficit formulas divide by the difference between the reaeration
                            ' and BOD rates.
                            If CoefKd(M2(I, 1), M) = K2Calc Then
                                CoefKd(M2(I, 1), M) = 0.98 * CoefKd(M2(I, 1), M)
                            End If

                            ' *** Trechos que chegam ao nó de montante do trecho
                            ReDim IDN(MaxNumLnksQual)
                            N = 0
                            For I2 = 1 To NumTrechos
                                If M2(I2, 3) = M2(I, 2) Then
                                    N = N + 1
                                    IDN(N) = M2(I2, 1)
                                End If
                            Next

                            ' *** Fator de conversão da vazão para o intervalo de tempo

                            Select Case AcqTkG.AcqIntervalo
                                Case 0
                                    Data = DateAdd(DateInterval.Month, I1 - 1, AcqTkG.AcqDataHoraIni)
                                    Select Case Date.DaysInMonth(Data.Year, Data.Month)
                                        Case 28
                                            FatorTempo = 2.4192
                                        Case 29
                                            FatorTempo = 2.5056
                                        Case 30
                                            FatorTempo = 2.592
                                        Case 31
                                            FatorTempo = 2.6784
                                    End Select
                                Case 1
                                    FatorTempo = 0.0864
                                Case 2
                                    FatorTempo = 0.0036
                            End Select

                            ' *** Temperatura

                            ConcMist = 0
                            VazMist = 0
                            For I2 = 1 To N
                                ' Running flow-weighted mean. For example, a first link of 3 at 10
                                ' and a second of 1 at 20 give (3·10 + 1·20) / 4 = 12.5. Links
                                ' with no flow are skipped, which also avoids dividing by zero.
                                If VazMist + VazLnk(IDN(I2), PastaAtual, I1) > 0 Then
                                    ConcMist = (VazMist * ConcMist + VazLnk(IDN(I2), PastaAtual, I1) * ConcTempLnk(IDN(I2), PastaAtual, I1, 2)) / (VazMist + VazLnk(IDN(I2), PastaAtual, I1))
                                    VazMist += VazLnk(IDN(I2), PastaAtual, I1)
                                End If
                            Next
                            ' Natural inflow enters at the point's natural quality, and the
                            ' discharge enters at the point's own series value. That value already
                            ' includes any treatment and demand-return mixing.
                            If VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1) > 0 Then
                                ConcMist = (VazMist * ConcMist + Qnat(M2(I, 2), PastaAtual, I1) * ConcTempNat(M2(I, 2)) + Lanc(M2(I, 2), PastaAtual, I1) * ConcTempMont(M2(I, 2), PastaAtual, I1)) / (VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1))
                                VazMist += Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1)
                            End If
                            If TrechoQual(M2(I, 2)) Then
                                ' Volume balance over the step: (V·C_prev + Q·F·C_mix) / (V +
                                ' Q·F). For example, V = 100, C_prev = 5, Q·F = 20 and C_mix = 10
                                ' give 700 / 120 ≈ 5.83. At step 1, C_prev is the initial value in
                                ' slot 0.
                                ConcTempMont(M2(I, 2), PastaAtual, I1) = (VolRes(M2(I, 2), PastaAtual, I1) * ConcTempMont(M2(I, 2), PastaAtual, I1 - 1) + VazMist * FatorTempo * ConcMist) / (VolRes(M2(I, 2), PastaAtual, I1) + VazMist * FatorTempo)
                                ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) = ConcTempMont(M2(I, 2), PastaAtual, I1)
                            Else
                                ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) = ConcMist
                            End If
                            ' Temperature is not changed along the link, so the end value equals
                            ' the start value.
                            ConcTempLnk(M2(I, 1), PastaAtual, I1, 2) = ConcTempLnk(M2(I, 1), PastaAtual, I1, 1)

                            ' *** Coliformes

                            If AcqTkG.AcqQual_CalcColi = 0 Then
                                ConcColiLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                                ConcColiLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            Else
                                ConcMist = 0
                                VazMist = 0
                                For I2 = 1 To N
                                    If VazMist + VazLnk(IDN(I2), PastaAtual, I1) > 0 Then
                                        ConcMist = (VazMist * ConcMist + VazLnk(IDN(I2), PastaAtual, I1) * ConcColiLnk(IDN(I2), PastaAtual, I1, 2)) / (VazMist + VazLnk(IDN(I2), PastaAtual, I1))
                                        VazMist += VazLnk(IDN(I2), PastaAtual, I1)
                                    End If
                                Next
                                If VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1) > 0 Then
                                    ConcMist = (VazMist * ConcMist + Qnat(M2(I, 2), PastaAtual, I1) * ConcColiNat(M2(I, 2)) + Lanc(M2(I, 2), PastaAtual, I1) * ConcColiMont(M2(I, 2), PastaAtual, I1)) / (VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1))
                                    VazMist += Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1)
                                End If
                                If TrechoQual(M2(I, 2)) Then
                                    ConcColiMont(M2(I, 2), PastaAtual, I1) = (VolRes(M2(I, 2), PastaAtual, I1) * ConcColiMont(M2(I, 2), PastaAtual, I1 - 1) + VazMist * FatorTempo * ConcMist) / (VolRes(M2(I, 2), PastaAtual, I1) + VazMist * FatorTempo)
                                    ConcColiLnk(M2(I, 1), PastaAtual, I1, 1) = ConcColiMont(M2(I, 2), PastaAtual, I1)
                                Else
                                    ConcColiLnk(M2(I, 1), PastaAtual, I1, 1) = ConcMist
                                End If
                                ' The rate at 20 degrees is scaled by 1.047 to the power of (T −
                                ' 20); at 25 degrees the factor is about 1.258.
                                TaxaColi(M2(I, 1), I1) = CoefColi(M2(I, 1), M) * 1.047 ^ (ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) - 20)
                                ' First-order decay over the travel time Compr·1000 /
                                ' (Veloc·86400). For example, length 5, velocity 0.5 and rate 0.5
                                ' give a time of 0.1157 and a factor of e^−0.0579 ≈ 0.944.
                                ConcColiLnk(M2(I, 1), PastaAtual, I1, 2) = ConcColiLnk(M2(I, 1), PastaAtual, I1, 1) * Math.Exp(-TaxaColi(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400))
                            End If

                            ' *** Fósforo

                            If AcqTkG.AcqQual_CalcFosf = 0 Then
                                ConcFosfLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                                ConcFosfLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            Else
                                ConcMist = 0
                                VazMist = 0
                                For I2 = 1 To N
                                    If VazMist + VazLnk(IDN(I2), PastaAtual, I1) > 0 Then
                                        ConcMist = (VazMist * ConcMist + VazLnk(IDN(I2), PastaAtual, I1) * ConcFosfLnk(IDN(I2), PastaAtual, I1, 2)) / (VazMist + VazLnk(IDN(I2), PastaAtual, I1))
                                        VazMist += VazLnk(IDN(I2), PastaAtual, I1)
                                    End If
                                Next
                                If VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1) > 0 Then
                                    ConcMist = (VazMist * ConcMist + Qnat(M2(I, 2), PastaAtual, I1) * ConcFosfNat(M2(I, 2)) + Lanc(M2(I, 2), PastaAtual, I1) * ConcFosfMont(M2(I, 2), PastaAtual, I1)) / (VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1))
                                    VazMist += Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1)
                                End If
                                If TrechoQual(M2(I, 2)) Then
                                    ConcFosfMont(M2(I, 2), PastaAtual, I1) = (VolRes(M2(I, 2), PastaAtual, I1) * ConcFosfMont(M2(I, 2), PastaAtual, I1 - 1) + VazMist * FatorTempo * ConcMist) / (VolRes(M2(I, 2), PastaAtual, I1) + VazMist * FatorTempo)
                                    ConcFosfLnk(M2(I, 1), PastaAtual, I1, 1) = ConcFosfMont(M2(I, 2), PastaAtual, I1)
                                Else
                                    ConcFosfLnk(M2(I, 1), PastaAtual, I1, 1) = ConcMist
                                End If
                                ' Phosphorus decays first-order over the same travel time, with
                                ' the same 1.047 temperature factor as coliforms.
                                TaxaFosf(M2(I, 1), I1) = CoefFosf(M2(I, 1), M) * 1.047 ^ (ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) - 20)
                                ConcFosfLnk(M2(I, 1), PastaAtual, I1, 2) = ConcFosfLnk(M2(I, 1), PastaAtual, I1, 1) * Math.Exp(-TaxaFosf(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400))
                            End If

                            ' *** Sólidos dissolvidos totais

                            If AcqTkG.AcqQual_CalcTDS = 0 Then
                                ConcTDSLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                                ConcTDSLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            Else
                                ConcMist = 0
                                VazMist = 0
                                For I2 = 1 To N
                                    If VazMist + VazLnk(IDN(I2), PastaAtual, I1) > 0 Then
                                        ConcMist = (VazMist * ConcMist + VazLnk(IDN(I2), PastaAtual, I1) * ConcTDSLnk(IDN(I2), PastaAtual, I1, 2)) / (VazMist + VazLnk(IDN(I2), PastaAtual, I1))
                                        VazMist += VazLnk(IDN(I2), PastaAtual, I1)
                                    End If
                                Next
                                If VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1) > 0 Then
                                    ConcMist = (VazMist * ConcMist + Qnat(M2(I, 2), PastaAtual, I1) * ConcTDSNat(M2(I, 2)) + Lanc(M2(I, 2), PastaAtual, I1) * ConcTDSMont(M2(I, 2), PastaAtual, I1)) / (VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1))
                                    VazMist += Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1)
                                End If
                                If TrechoQual(M2(I, 2)) Then
                                    ConcTDSMont(M2(I, 2), PastaAtual, I1) = (VolRes(M2(I, 2), PastaAtual, I1) * ConcTDSMont(M2(I, 2), PastaAtual, I1 - 1) + VazMist * FatorTempo * ConcMist) / (VolRes(M2(I, 2), PastaAtual, I1) + VazMist * FatorTempo)
                                    ConcTDSLnk(M2(I, 1), PastaAtual, I1, 1) = ConcTDSMont(M2(I, 2), PastaAtual, I1)
                                Else
                                    ConcTDSLnk(M2(I, 1), PastaAtual, I1, 1) = ConcMist
                                End If
                                ConcTDSLnk(M2(I, 1), PastaAtual, I1, 2) = ConcTDSLnk(M2(I, 1), PastaAtual, I1, 1)
                            End If

                            ' *** DBO

                            If AcqTkG.AcqQual_CalcDBO = 0 Then
                                ConcDBOLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                                ConcDBOLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            Else
                                ConcMist = 0
                                VazMist = 0
                                For I2 = 1 To N
                                    If VazMist + VazLnk(IDN(I2), PastaAtual, I1) > 0 Then
                                        ConcMist = (VazMist * ConcMist + VazLnk(IDN(I2), PastaAtual, I1) * ConcDBOLnk(IDN(I2), PastaAtual, I1, 2)) / (VazMist + VazLnk(IDN(I2), PastaAtual, I1))
                                        VazMist += VazLnk(IDN(I2), PastaAtual, I1)
                                    End If
                                Next
                                If VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1) > 0 Then
                                    ConcMist = (VazMist * ConcMist + Qnat(M2(I, 2), PastaAtual, I1) * ConcDBONat(M2(I, 2)) + Lanc(M2(I, 2), PastaAtual, I1) * ConcDBOMont(M2(I, 2), PastaAtual, I1)) / (VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1))
                                    VazMist += Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1)
                                End If
                                If TrechoQual(M2(I, 2)) Then
                                    ConcDBOMont(M2(I, 2), PastaAtual, I1) = (VolRes(M2(I, 2), PastaAtual, I1) * ConcDBOMont(M2(I, 2), PastaAtual, I1 - 1) + VazMist * FatorTempo * ConcMist) / (VolRes(M2(I, 2), PastaAtual, I1) + VazMist * FatorTempo)
                                    ConcDBOLnk(M2(I, 1), PastaAtual, I1, 1) = ConcDBOMont(M2(I, 2), PastaAtual, I1)
                                Else
                                    ConcDBOLnk(M2(I, 1), PastaAtual, I1, 1) = ConcMist
                                End If
                                ' Kd is corrected with 1.047 and Ks with 1.024, and their sum is
                                ' the total BOD removal rate. For example, Kd = Ks = 0.5 at 20
                                ' degrees give 1.0.
                                TaxaKd(M2(I, 1), I1) = CoefKd(M2(I, 1), M) * 1.047 ^ (ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) - 20)
                                TaxaKs(M2(I, 1), I1) = CoefKs(M2(I, 1), M) * 1.024 ^ (ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) - 20)
                                TaxaDBOTot(M2(I, 1), I1) = TaxaKd(M2(I, 1), I1) + TaxaKs(M2(I, 1), I1)
                                ConcDBOLnk(M2(I, 1), PastaAtual, I1, 2) = ConcDBOLnk(M2(I, 1), PastaAtual, I1, 1) * Math.Exp(-TaxaDBOTot(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400))
                            End If

                            ' *** Algas

                            If AcqTkG.AcqQual_CalcAlgas = 0 Then
                                ConcAlgasLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                                ConcAlgasLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            Else
                                ConcMist = 0
                                VazMist = 0
                                For I2 = 1 To N
                                    If VazMist + VazLnk(IDN(I2), PastaAtual, I1) > 0 Then
                                        ConcMist = (VazMist * ConcMist + VazLnk(IDN(I2), PastaAtual, I1) * ConcAlgasLnk(IDN(I2), PastaAtual, I1, 2)) / (VazMist + VazLnk(IDN(I2), PastaAtual, I1))
                                        VazMist += VazLnk(IDN(I2), PastaAtual, I1)
                                    End If
                                Next
                                If VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1) > 0 Then
                                    ConcMist = (VazMist * ConcMist + Qnat(M2(I, 2), PastaAtual, I1) * ConcAlgasNat(M2(I, 2)) + Lanc(M2(I, 2), PastaAtual, I1) * ConcAlgasMont(M2(I, 2), PastaAtual, I1)) / (VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1))
                                    VazMist += Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1)
                                End If
                                If TrechoQual(M2(I, 2)) Then
                                    ConcAlgasMont(M2(I, 2), PastaAtual, I1) = (VolRes(M2(I, 2), PastaAtual, I1) * ConcAlgasMont(M2(I, 2), PastaAtual, I1 - 1) + VazMist * FatorTempo * ConcMist) / (VolRes(M2(I, 2), PastaAtual, I1) + VazMist * FatorTempo)
                                    ConcAlgasLnk(M2(I, 1), PastaAtual, I1, 1) = ConcAlgasMont(M2(I, 2), PastaAtual, I1)
                                Else
                                    ConcAlgasLnk(M2(I, 1), PastaAtual, I1, 1) = ConcMist
                                End If

                                ' For example, the default Secchi depth of 1.34 gives 1.8 / 1.34 ≈
                                ' 1.343.
                                If ProfSecchi(M2(I, 1), M) <> 0 Then
                                    CoefExt = 1.8 / ProfSecchi(M2(I, 1), M)
                                End If

                                ' FatorIa is the ratio of the two light values, and FatorIz is
                                ' that ratio reduced by extinction through the depth. With the
                                ' defaults and depth 1: FatorIz = e^−1.343 ≈ 0.261, FatorIa = 1,
                                ' and FatorLuz = 1.0872 / (1.343 × (0.770 − 0.368)) ≈ 2.0.
                                FatorIz = Ia(M2(I, 1), M) / Il(M2(I, 1), M) * Math.Exp(-CoefExt * Prof)
                                FatorIa = Ia(M2(I, 1), M) / Il(M2(I, 1), M)
                                FatorLuz = 2.718 * FatorF(M2(I, 1), M) / (CoefExt * Prof * (Math.Exp(-FatorIz) - Math.Exp(-FatorIa)))

                                ' *** Limitação por nutrientes
                                If ConcP(M2(I, 1), M) / (Ksp(M2(I, 1), M) + ConcP(M2(I, 1), M)) > ConcN(M2(I, 1), M) / (Ksn(M2(I, 1), M) + ConcN(M2(I, 1), M)) Then
                                    Lim1 = ConcP(M2(I, 1), M) / (Ksp(M2(I, 1), M) + ConcP(M2(I, 1), M))
                                    Lim2 = ConcN(M2(I, 1), M) / (Ksn(M2(I, 1), M) + ConcN(M2(I, 1), M))
                                Else
                                    Lim1 = ConcN(M2(I, 1), M) / (Ksn(M2(I, 1), M) + ConcN(M2(I, 1), M))
                                    Lim2 = ConcP(M2(I, 1), M) / (Ksp(M2(I, 1), M) + ConcP(M2(I, 1), M))
                                End If

                                TaxaCresc = Gmax(M2(I, 1), M) * Lim1 * FatorLuz * Lim2
                                TaxaCrescAlgas(M2(I, 1), I1) = TaxaCresc * 1.047 ^ (ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) - 20)
                                TaxaRespAlgas(M2(I, 1), I1) = Kra(M2(I, 1), M) * 1.047 ^ (ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) - 20)
                                TaxaSedAlgas(M2(I, 1), I1) = Va(M2(I, 1), M) * 1.024 ^ (ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) - 20)
                                ' Settling is divided by depth, so shallow links lose more algae
                                ' per unit time. For example, Va 0.3 at depth 1.5 removes 0.2.
                                TaxaLiqAlgas(M2(I, 1), I1) = TaxaCrescAlgas(M2(I, 1), I1) - TaxaRespAlgas(M2(I, 1), I1) - TaxaSedAlgas(M2(I, 1), I1) / Prof
                                ' The exponent is positive, so a positive net rate grows algae
                                ' along the link and a negative one reduces them.
                                ConcAlgasLnk(M2(I, 1), PastaAtual, I1, 2) = ConcAlgasLnk(M2(I, 1), PastaAtual, I1, 1) * Math.Exp(TaxaLiqAlgas(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400))
                            End If

                            ' *** Nitrogênio orgânico

                            If AcqTkG.AcqQual_CalcNitro = 0 Then
                                ConcNitroLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                                ConcNitroLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            Else
                                ConcMist = 0
                                VazMist = 0
                                For I2 = 1 To N
                                    If VazMist + VazLnk(IDN(I2), PastaAtual, I1) > 0 Then
                                        ConcMist = (VazMist * ConcMist + VazLnk(IDN(I2), PastaAtual, I1) * ConcNitroLnk(IDN(I2), PastaAtual, I1, 2)) / (VazMist + VazLnk(IDN(I2), PastaAtual, I1))
                                        VazMist += VazLnk(IDN(I2), PastaAtual, I1)
                                    End If
                                Next
                                If VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1) > 0 Then
                                    ConcMist = (VazMist * ConcMist + Qnat(M2(I, 2), PastaAtual, I1) * ConcNitroOrgNat(M2(I, 2)) + Lanc(M2(I, 2), PastaAtual, I1) * ConcNitroOrgMont(M2(I, 2), PastaAtual, I1)) / (VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1))
                                    VazMist += Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1)
                                End If
                                If TrechoQual(M2(I, 2)) Then
                                    ConcNitroOrgMont(M2(I, 2), PastaAtual, I1) = (VolRes(M2(I, 2), PastaAtual, I1) * ConcNitroOrgMont(M2(I, 2), PastaAtual, I1 - 1) + VazMist * FatorTempo * ConcMist) / (VolRes(M2(I, 2), PastaAtual, I1) + VazMist * FatorTempo)
                                    ConcNitroLnk(M2(I, 1), PastaAtual, I1, 1) = ConcNitroOrgMont(M2(I, 2), PastaAtual, I1)
                                Else
                                    ConcNitroLnk(M2(I, 1), PastaAtual, I1, 1) = ConcMist
                                End If
                                ' Organic nitrogen decays first-order with a 1.045 temperature
                                ' factor.
                                TaxaNitro(M2(I, 1), I1) = CoefNitro(M2(I, 1), M) * 1.045 ^ (ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) - 20)
                                ConcNitroLnk(M2(I, 1), PastaAtual, I1, 2) = ConcNitroLnk(M2(I, 1), PastaAtual, I1, 1) * Math.Exp(-TaxaNitro(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400))
                            End If

                            ' *** Amônia

                            If AcqTkG.AcqQual_CalcNitro = 0 Then
                                ConcAmonLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                                ConcAmonLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            Else
                                ConcMist = 0
                                VazMist = 0
                                For I2 = 1 To N
                                    If VazMist + VazLnk(IDN(I2), PastaAtual, I1) > 0 Then
                                        ConcMist = (VazMist * ConcMist + VazLnk(IDN(I2), PastaAtual, I1) * ConcAmonLnk(IDN(I2), PastaAtual, I1, 2)) / (VazMist + VazLnk(IDN(I2), PastaAtual, I1))
                                        VazMist += VazLnk(IDN(I2), PastaAtual, I1)
                                    End If
                                Next
                                If VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1) > 0 Then
                                    ConcMist = (VazMist * ConcMist + Qnat(M2(I, 2), PastaAtual, I1) * ConcNitroAmonNat(M2(I, 2)) + Lanc(M2(I, 2), PastaAtual, I1) * ConcNitroAmonMont(M2(I, 2), PastaAtual, I1)) / (VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1))
                                    VazMist += Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1)
                                End If
                                If TrechoQual(M2(I, 2)) Then
                                    ConcNitroAmonMont(M2(I, 2), PastaAtual, I1) = (VolRes(M2(I, 2), PastaAtual, I1) * ConcNitroAmonMont(M2(I, 2), PastaAtual, I1 - 1) + VazMist * FatorTempo * ConcMist) / (VolRes(M2(I, 2), PastaAtual, I1) + VazMist * FatorTempo)
                                    ConcAmonLnk(M2(I, 1), PastaAtual, I1, 1) = ConcNitroAmonMont(M2(I, 2), PastaAtual, I1)
                                Else
                                    ConcAmonLnk(M2(I, 1), PastaAtual, I1, 1) = ConcMist
                                End If
                                ' Ammonia decays with its own rate (temperature factor 1.083) and
                                ' gains from organic nitrogen decaying along the same travel time.
                                ' The second term divides by the difference of the two rates.
                                TaxaAmon(M2(I, 1), I1) = CoefAmonia(M2(I, 1), M) * 1.083 ^ (ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) - 20)
                                ConcAmonLnk(M2(I, 1), PastaAtual, I1, 2) = ConcAmonLnk(M2(I, 1), PastaAtual, I1, 1) * Math.Exp(-TaxaAmon(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400)) +
                                    TaxaNitro(M2(I, 1), I1) * ConcNitroLnk(M2(I, 1), PastaAtual, I1, 1) / (TaxaAmon(M2(I, 1), I1) - TaxaNitro(M2(I, 1), I1)) *
                                    (Math.Exp(-TaxaNitro(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400)) - Math.Exp(-TaxaAmon(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400)))
                            End If

                            ' *** Nitrito

                            If AcqTkG.AcqQual_CalcNitro = 0 Then
                                ConcNitriLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                                ConcNitriLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            Else
                                ConcMist = 0
                                VazMist = 0
                                For I2 = 1 To N
                                    If VazMist + VazLnk(IDN(I2), PastaAtual, I1) > 0 Then
                                        ConcMist = (VazMist * ConcMist + VazLnk(IDN(I2), PastaAtual, I1) * ConcNitriLnk(IDN(I2), PastaAtual, I1, 2)) / (VazMist + VazLnk(IDN(I2), PastaAtual, I1))
                                        VazMist += VazLnk(IDN(I2), PastaAtual, I1)
                                    End If
                                Next
                                If VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1) > 0 Then
                                    ConcMist = (VazMist * ConcMist + Qnat(M2(I, 2), PastaAtual, I1) * ConcNitroNitroNat(M2(I, 2)) + Lanc(M2(I, 2), PastaAtual, I1) * ConcNitroNitroMont(M2(I, 2), PastaAtual, I1)) / (VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1))
                                    VazMist += Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1)
                                End If
                                If TrechoQual(M2(I, 2)) Then
                                    ConcNitroNitroMont(M2(I, 2), PastaAtual, I1) = (VolRes(M2(I, 2), PastaAtual, I1) * ConcNitroNitroMont(M2(I, 2), PastaAtual, I1 - 1) + VazMist * FatorTempo * ConcMist) / (VolRes(M2(I, 2), PastaAtual, I1) + VazMist * FatorTempo)
                                    ConcNitriLnk(M2(I, 1), PastaAtual, I1, 1) = ConcNitroNitroMont(M2(I, 2), PastaAtual, I1)
                                Else
                                    ConcNitriLnk(M2(I, 1), PastaAtual, I1, 1) = ConcMist
                                End If
                                TaxaNitri(M2(I, 1), I1) = CoefNitri(M2(I, 1), M) * 1.047 ^ (ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) - 20)
                                ' Nitrite has three terms: its own first-order decay, the gain
                                ' from ammonia, and the gain from organic nitrogen passed on
                                ' through ammonia. The terms divide by pairwise rate differences.
                                ConcNitriLnk(M2(I, 1), PastaAtual, I1, 2) = ConcNitriLnk(M2(I, 1), PastaAtual, I1, 1) * Math.Exp(-TaxaNitri(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400)) +
                                    TaxaAmon(M2(I, 1), I1) * ConcAmonLnk(M2(I, 1), PastaAtual, I1, 1) / (TaxaNitri(M2(I, 1), I1) - TaxaAmon(M2(I, 1), I1)) *
                                    (Math.Exp(-TaxaAmon(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400)) - Math.Exp(-TaxaNitri(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400))) +
                                    TaxaAmon(M2(I, 1), I1) * TaxaNitro(M2(I, 1), I1) * ConcNitroLnk(M2(I, 1), PastaAtual, I1, 1) / (TaxaAmon(M2(I, 1), I1) - TaxaNitro(M2(I, 1), I1)) *
                                    ((Math.Exp(-TaxaNitro(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400)) - Math.Exp(-TaxaNitri(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400))) / (TaxaNitri(M2(I, 1), I1) - TaxaNitro(M2(I, 1), I1)) -
                                     (Math.Exp(-TaxaAmon(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400)) - Math.Exp(-TaxaNitri(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400))) / (TaxaNitri(M2(I, 1), I1) - TaxaAmon(M2(I, 1), I1)))
                            End If

                            ' *** Nitrato

                            If AcqTkG.AcqQual_CalcNitro = 0 Then
                                ConcNitraLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                                ConcNitraLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            Else
                                ConcMist = 0
                                VazMist = 0
                                For I2 = 1 To N
                                    If VazMist + VazLnk(IDN(I2), PastaAtual, I1) > 0 Then
                                        ConcMist = (VazMist * ConcMist + VazLnk(IDN(I2), PastaAtual, I1) * ConcNitraLnk(IDN(I2), PastaAtual, I1, 2)) / (VazMist + VazLnk(IDN(I2), PastaAtual, I1))
                                        VazMist += VazLnk(IDN(I2), PastaAtual, I1)
                                    End If
                                Next
                                If VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1) > 0 Then
                                    ConcMist = (VazMist * ConcMist + Qnat(M2(I, 2), PastaAtual, I1) * ConcNitroNitraNat(M2(I, 2)) + Lanc(M2(I, 2), PastaAtual, I1) * ConcNitroNitraMont(M2(I, 2), PastaAtual, I1)) / (VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1))
                                    VazMist += Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1)
                                End If
                                If TrechoQual(M2(I, 2)) Then
                                    ConcNitroNitraMont(M2(I, 2), PastaAtual, I1) = (VolRes(M2(I, 2), PastaAtual, I1) * ConcNitroNitraMont(M2(I, 2), PastaAtual, I1 - 1) + VazMist * FatorTempo * ConcMist) / (VolRes(M2(I, 2), PastaAtual, I1) + VazMist * FatorTempo)
                                    ConcNitraLnk(M2(I, 1), PastaAtual, I1, 1) = ConcNitroNitraMont(M2(I, 2), PastaAtual, I1)
                                Else
                                    ConcNitraLnk(M2(I, 1), PastaAtual, I1, 1) = ConcMist
                                End If
                                ' Nitrate at the end is the sum of the four forms at the start,
                                ' minus the exponential and chain terms used for the other three
                                ' forms. Nitrogen leaving those forms along the link is added to
                                ' nitrate.
                                ConcNitraLnk(M2(I, 1), PastaAtual, I1, 2) = ConcNitraLnk(M2(I, 1), PastaAtual, I1, 1) + ConcNitroLnk(M2(I, 1), PastaAtual, I1, 1) + ConcAmonLnk(M2(I, 1), PastaAtual, I1, 1) + ConcNitriLnk(M2(I, 1), PastaAtual, I1, 1) -
                                    ConcNitroLnk(M2(I, 1), PastaAtual, I1, 1) * Math.Exp(-TaxaNitro(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400)) -
                                    ConcAmonLnk(M2(I, 1), PastaAtual, I1, 1) * Math.Exp(-TaxaAmon(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400)) -
                                    ConcNitriLnk(M2(I, 1), PastaAtual, I1, 1) * Math.Exp(-TaxaNitri(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400)) -
                                    TaxaNitro(M2(I, 1), I1) * ConcNitroLnk(M2(I, 1), PastaAtual, I1, 1) / (TaxaAmon(M2(I, 1), I1) - TaxaNitro(M2(I, 1), I1)) *
                                    (Math.Exp(-TaxaNitro(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400)) - Math.Exp(-TaxaAmon(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400))) -
                                    TaxaAmon(M2(I, 1), I1) * ConcAmonLnk(M2(I, 1), PastaAtual, I1, 1) / (TaxaNitri(M2(I, 1), I1) - TaxaAmon(M2(I, 1), I1)) *
                                    (Math.Exp(-TaxaAmon(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400)) - Math.Exp(-TaxaNitri(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400))) +
                                    TaxaAmon(M2(I, 1), I1) * TaxaNitro(M2(I, 1), I1) * ConcNitroLnk(M2(I, 1), PastaAtual, I1, 1) / (TaxaAmon(M2(I, 1), I1) - TaxaNitro(M2(I, 1), I1)) *
                                    ((Math.Exp(-TaxaNitro(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400)) - Math.Exp(-TaxaNitri(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400))) / (TaxaNitri(M2(I, 1), I1) - TaxaNitro(M2(I, 1), I1)) -
                                     (Math.Exp(-TaxaAmon(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400)) - Math.Exp(-TaxaNitri(M2(I, 1), I1) * (Compr * 1000) / (Veloc * 86400))) / (TaxaNitri(M2(I, 1), I1) - TaxaAmon(M2(I, 1), I1)))
                            End If

                            ' *** Oxigênio dissolvido

                            If AcqTkG.AcqQual_CalcOD = 0 Then
                                ConcODLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                                ConcODLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                            Else
                                ' *** Concentração de saturação
                                CoefSatOD(M2(I, 1), I1) = (-139.34411 + 157570.1 / (ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) + 273.15) -
                                    66423080.0 / (ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) + 273.15) ^ 2 +
                                    12438000000.0 / (ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) + 273.15) ^ 3 -
                                    862194900000.0 / (ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) + 273.15) ^ 4) * 0.9799
                                ConcODSat(M2(I, 1), PastaAtual, I1) = Math.Exp(CoefSatOD(M2(I, 1), I1))

                                ConcMist = 0
                                VazMist = 0
                                For I2 = 1 To N
                                    If VazMist + VazLnk(IDN(I2), PastaAtual, I1) > 0 Then
                                        ConcMist = (VazMist * ConcMist + VazLnk(IDN(I2), PastaAtual, I1) * ConcODLnk(IDN(I2), PastaAtual, I1, 2)) / (VazMist + VazLnk(IDN(I2), PastaAtual, I1))
                                        VazMist += VazLnk(IDN(I2), PastaAtual, I1)
                                    End If
                                Next
                                If VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1) > 0 Then
                                    ConcMist = (VazMist * ConcMist + Qnat(M2(I, 2), PastaAtual, I1) * ConcOxigenNat(M2(I, 2)) + Lanc(M2(I, 2), PastaAtual, I1) * ConcOxigenMont(M2(I, 2), PastaAtual, I1)) / (VazMist + Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1))
                                    VazMist += Qnat(M2(I, 2), PastaAtual, I1) + Lanc(M2(I, 2), PastaAtual, I1)
                                End If
                                ' At a reservoir node, the volume balance sets both the node and
                                ' the link start. Elsewhere, the mixed value is capped at
                                ' saturation and then copied to the node, and the deficit below is
                                ' taken from the node.
                                If TrechoQual(M2(I, 2)) Then
                                    ConcOxigenMont(M2(I, 2), PastaAtual, I1) = (VolRes(M2(I, 2), PastaAtual, I1) * ConcOxigenMont(M2(I, 2), PastaAtual, I1 - 1) + VazMist * FatorTempo * ConcMist) / (VolRes(M2(I, 2), PastaAtual, I1) + VazMist * FatorTempo)
                                    ConcODLnk(M2(I, 1), PastaAtual, I1, 1) = ConcOxigenMont(M2(I, 2), PastaAtual, I1)
                                Else
                                    ConcODLnk(M2(I, 1), PastaAtual, I1, 1) = ConcMist
                                    If ConcODLnk(M2(I, 1), PastaAtual, I1, 1) >= ConcODSat(M2(I, 1), PastaAtual, I1) Then
                                        ConcODLnk(M2(I, 1), PastaAtual, I1, 1) = ConcODSat(M2(I, 1), PastaAtual, I1)
                                    End If
                                    ConcOxigenMont(M2(I, 2), PastaAtual, I1) = ConcODLnk(M2(I, 1), PastaAtual, I1, 1)
                                End If

                                ' Reaeration and sediment oxygen demand are both corrected with
                                ' 1.0159 to the power of (T − 20).
                                TaxaReaer(M2(I, 1), I1) = K2Calc * 1.0159 ^ (ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) - 20)
                                TaxaSOD(M2(I, 1), I1) = CoefSOD(M2(I, 1), M) * 1.0159 ^ (ConcTempLnk(M2(I, 1), PastaAtual, I1, 1) - 20)

                                ' When the two rates are equal, the total BOD rate is lowered by 2
                                ' percent, because the deficit expression divides by their
                                ' difference.
                                If TaxaReaer(M2(I, 1), I1) = TaxaDBOTot(M2(I, 1), I1) Then
                                    TaxaDBOTot(M2(I, 1), I1) = 0.98 * TaxaDBOTot(M2(I, 1), I1)
                                End If

                                ' The negative-start clamp changes the link start only; the
                                ' deficit below uses the node value.
                                If ConcODLnk(M2(I, 1), PastaAtual, I1, 1) <= 0 Then
                                    ConcODLnk(M2(I, 1), PastaAtual, I1, 1) = 0
                                End If

                                ' *** Demanda do sedimento

                                If AcqTkG.AcqQual_CalcAlgas = 0 Then
                                    Va(M2(I, 1), M) = 0
                                End If
                                ' Depth cancels, so DemSed = 1.3·Va·BOD. For example, Va 0.3 and
                                ' BOD 10 give 3.9.
                                TaxaVa = Va(M2(I, 1), M) / Prof
                                DemSed = 1.3 * TaxaVa * Prof * ConcDBOLnk(M2(I, 1), PastaAtual, I1, 1)
                                ' Below 4, the demand is scaled by DO / (0.7 + DO). For example,
                                ' DO 2 gives 3.9 × 2 / 2.7 ≈ 2.89.
                                If ConcODLnk(M2(I, 1), PastaAtual, I1, 1) >= 4 Then
                                    DemSedCorr = DemSed
                                Else
                                    DemSedCorr = DemSed * ConcODLnk(M2(I, 1), PastaAtual, I1, 1) / (0.7 + ConcODLnk(M2(I, 1), PastaAtual, I1, 1))
                                End If
                                FMC = DemSedCorr / Prof

                                If ConcODLnk(M2(I, 1), PastaAtual, I1, 1) >= 1 Then
                                    NitroKjeldahl = ConcNitroLnk(M2(I, 1), PastaAtual, I1, 1) + ConcAmonLnk(M2(I, 1), PastaAtual, I1, 1)
                                End If

                                ' *** Déficit de oxigênio no início e no fim do trecho

                                DeficitOD(M2(I, 1), I1, 1) = ConcODSat(M2(I, 1), PastaAtual, I1) - ConcOxigenMont(M2(I, 2), PastaAtual, I1)
                                ' The end deficit adds these terms over the travel time: the start
                                ' deficit decaying by reaeration, the carbonaceous BOD demand,
                                ' sediment oxygen demand over depth, two sediment-feedback terms
                                ' using FMC, and the nitrogenous demand of organic nitrogen plus
                                ' ammonia at the ammonia rate.
                                DeficitOD(M2(I, 1), I1, 2) = DeficitOD(M2(I, 1), I1, 1) * Math.Exp(-TaxaReaer(M2(I, 1), I1) * Compr * 1000 / (Veloc * 86400)) +
                                    TaxaKd(M2(I, 1), I1) * ConcDBOLnk(M2(I, 1), PastaAtual, I1, 1) / (TaxaReaer(M2(I, 1), I1) - TaxaDBOTot(M2(I, 1), I1)) *
                                    (Math.Exp(-TaxaDBOTot(M2(I, 1), I1) * Compr * 1000 / (Veloc * 86400)) - Math.Exp(-TaxaReaer(M2(I, 1), I1) * Compr * 1000 / (Veloc * 86400))) +
                                    TaxaSOD(M2(I, 1), I1) / Prof / TaxaReaer(M2(I, 1), I1) * (1 - Math.Exp(-TaxaReaer(M2(I, 1), I1) * Compr * 1000 / (Veloc * 86400))) +
                                    TaxaKd(M2(I, 1), I1) * FMC / (TaxaDBOTot(M2(I, 1), I1) * TaxaReaer(M2(I, 1), I1)) * (1 - Math.Exp(-TaxaReaer(M2(I, 1), I1) * Compr * 1000 / (Veloc * 86400))) -
                                    TaxaKd(M2(I, 1), I1) * FMC / (TaxaDBOTot(M2(I, 1), I1) * (TaxaReaer(M2(I, 1), I1) - TaxaDBOTot(M2(I, 1), I1))) *
                                    (Math.Exp(-TaxaDBOTot(M2(I, 1), I1) * Compr * 1000 / (Veloc * 86400)) - Math.Exp(-TaxaReaer(M2(I, 1), I1) * Compr * 1000 / (Veloc * 86400))) +
                                    TaxaAmon(M2(I, 1), I1) * NitroKjeldahl / (TaxaReaer(M2(I, 1), I1) - TaxaAmon(M2(I, 1), I1)) *
                                    (Math.Exp(-TaxaAmon(M2(I, 1), I1) * Compr * 1000 / (Veloc * 86400)) - Math.Exp(-TaxaReaer(M2(I, 1), I1) * Compr * 1000 / (Veloc * 86400)))

                                ' Supersaturation is not kept; the end value is capped at
                                ' saturation.
                                ConcODLnk(M2(I, 1), PastaAtual, I1, 2) = ConcODSat(M2(I, 1), PastaAtual, I1) - DeficitOD(M2(I, 1), I1, 2)
                                If ConcODLnk(M2(I, 1), PastaAtual, I1, 2) >= ConcODSat(M2(I, 1), PastaAtual, I1) Then
                                    ConcODLnk(M2(I, 1), PastaAtual, I1, 2) = ConcODSat(M2(I, 1), PastaAtual, I1)
                                End If

                                '*** Correções para valores negativos do oxigênio dissolvido ao longo do trecho

                                If ConcODLnk(M2(I, 1), PastaAtual, I1, 2) <= 0 Then
                                    ConcODLnk(M2(I, 1), PastaAtual, I1, 2) = 0
                                    SomaDeltaX = 0
                                    Tempo1 = 0
                                    DeltaX = 0.1
                                    Do
                                        SomaDeltaX += DeltaX
                                        DeltaX = 0.1
                                        ' The walk's deficit has only the start deficit and the Kd
                                        ' demand term, without the sediment and nitrogen terms
                                        ' used above. The first point tested is at 0.1 because the
                                        ' step is added before testing.
                                        DCon = DeficitOD(M2(I, 1), I1, 1) * Math.Exp(-TaxaReaer(M2(I, 1), I1) * SomaDeltaX * 1000 / (Veloc * 86400)) +
                                            TaxaKd(M2(I, 1), I1) * ConcDBOLnk(M2(I, 1), PastaAtual, I1, 1) / (TaxaReaer(M2(I, 1), I1) - TaxaKd(M2(I, 1), I1)) *
                                            (Math.Exp(-TaxaKd(M2(I, 1), I1) * SomaDeltaX * 1000 / (Veloc * 86400)) - Math.Exp(-TaxaReaer(M2(I, 1), I1) * SomaDeltaX * 1000 / (Veloc * 86400)))
                                        ' Leaves as soon as the deficit reaches saturation, so
                                        ' SomaDeltaX is the distance to the first zero-oxygen
                                        ' point.
                                        If ConcODSat(M2(I, 1), PastaAtual, I1) - DCon <= 0 Then Exit Do
                                        If SomaDeltaX >= Compr Then
                                            ' Reached only when the walk gets to the end without
                                            ' finding that point. Because DeficitIni is 0, this
                                            ' end value has no start-deficit term.
                                            DeficitOD(M2(I, 1), I1, 2) = DeficitIni * Math.Exp(-TaxaReaer(M2(I, 1), I1) * SomaDeltaX * 1000 / (Veloc * 86400)) +
                                                TaxaKd(M2(I, 1), I1) * ConcDBOLnk(M2(I, 1), PastaAtual, I1, 1) / (TaxaReaer(M2(I, 1), I1) - TaxaDBOTot(M2(I, 1), I1)) *
                                                (Math.Exp(-TaxaDBOTot(M2(I, 1), I1) * SomaDeltaX * 1000 / (Veloc * 86400)) - Math.Exp(-TaxaReaer(M2(I, 1), I1) * SomaDeltaX * 1000 / (Veloc * 86400)))
                                            ConcODLnk(M2(I, 1), PastaAtual, I1, 2) = ConcODSat(M2(I, 1), PastaAtual, I1) - DeficitOD(M2(I, 1), I1, 2)
                                        End If
                                    Loop Until SomaDeltaX >= Compr

                                    If ConcODSat(M2(I, 1), PastaAtual, I1) - DCon <= 0 Then

                                        '*** Cálculo do tempo de anaerobiose

                                        Tmg = SomaDeltaX * 1000 / (Veloc * 86400)
                                        TmgInt = ConcDBOLnk(M2(I, 1), PastaAtual, I1, 1) * Math.Exp(-TaxaKd(M2(I, 1), I1) * SomaDeltaX * 1000 / (Veloc * 86400))
                                        ' In the zero-oxygen stretch, BOD is removed at the fixed
                                        ' reaeration supply K2·Cs. Aerobic decay resumes when Kd·L
                                        ' falls to K2·Cs. For example, K2 = 2, Cs = 8, Kd = 0.5
                                        ' and TmgInt = 40 give Tmg1 − Tmg = (20 − 16) / (0.5 × 16)
                                        ' = 0.5.
                                        Tmg1 = Tmg + 1 / TaxaKd(M2(I, 1), I1) * (TaxaKd(M2(I, 1), I1) * TmgInt - TaxaReaer(M2(I, 1), I1) * ConcODSat(M2(I, 1), PastaAtual, I1)) / (TaxaReaer(M2(I, 1), I1) * ConcODSat(M2(I, 1), PastaAtual, I1))
                                        ' Converts that time back to a distance along the link in
                                        ' the units of Compr.
                                        Tempo1 = Tmg1 * Veloc * 86400 / 1000
                                        ' BOD at the recovery point. In the example, 40 − 16 × 0.5
                                        ' = 32, where Kd·32 = 16 = K2·Cs.
                                        Temp2 = TmgInt - TaxaReaer(M2(I, 1), I1) * ConcODSat(M2(I, 1), PastaAtual, I1) * (Tmg1 - Tmg)
                                        ConcDBOLnk(M2(I, 1), PastaAtual, I1, 2) = Temp2
                                    End If

                                    ' Tempo1 stays 0 when no zero point was found, so this only
                                    ' runs when oxygen recovers before the end. The remaining
                                    ' length Compr − Tmg11 is then treated as a fresh stretch
                                    ' starting with no deficit.
                                    If Tempo1 < Compr And Tempo1 <> 0 Then
                                        Temp1 = Temp2
                                        Tmg11 = Tempo1
                                        DeficitIni = 0
                                        ' BOD decays at the total rate from the recovery point to
                                        ' the end.
                                        ConcDBOLnk(M2(I, 1), PastaAtual, I1, 2) = Temp1 * Math.Exp(-TaxaDBOTot(M2(I, 1), I1) * (Compr - Tmg11) * 1000 / (Veloc * 86400))
                                        DeficitOD(M2(I, 1), I1, 2) = DeficitIni * Math.Exp(-TaxaReaer(M2(I, 1), I1) * (Compr - Tmg11) * 1000 / (Veloc * 86400)) +
                                            TaxaKd(M2(I, 1), I1) * Temp1 / (TaxaReaer(M2(I, 1), I1) - TaxaDBOTot(M2(I, 1), I1)) *
                                            (Math.Exp(-TaxaDBOTot(M2(I, 1), I1) * (Compr - Tmg11) * 1000 / (Veloc * 86400)) - Math.Exp(-TaxaReaer(M2(I, 1), I1) * (Compr - Tmg11) * 1000 / (Veloc * 86400)))
                                        ConcODLnk(M2(I, 1), PastaAtual, I1, 2) = ConcODSat(M2(I, 1), PastaAtual, I1) - DeficitOD(M2(I, 1), I1, 2)
                                    End If
                                End If
                            End If
                        End If
                    Next
                Next
            Next

            ' ***** Apaga resultados anteriores *****

            AcqApagaResultadosBco()

            ' ***** Grava os resultados na Base de Trabalho *****

            If AcqTkG.AcqTipoSimul = 0 Then
                ' *** Modelo com Período Estendido

                myConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DATABASE_PASSWORD_PLACEHOLDER"
                myConn.Open()
                myRs = New ADODB.Recordset
                ' A keyset cursor with optimistic locking lets rows be appended with AddNew and
                ' saved one at a time with Update.
                myRs.Open("AcqQualResulPtoSC", myConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                ' The field list sets the column order; each BcoAux slot must hold the value for
                ' the field at the same index.
                ReDim BcoDef(25)
                ReDim BcoAux(25)
                BcoDef(0) = "NumPto"
                BcoDef(1) = "Data"
                BcoDef(2) = "VazLanc"
                BcoDef(3) = "ConcColi"
                BcoDef(4) = "ConcFosf"
                BcoDef(5) = "ConcDBO"
                BcoDef(6) = "ConcOD"
                BcoDef(7) = "ConcTDS"
                BcoDef(8) = "ConcAlgas"
                BcoDef(9) = "ConcNitro"
                BcoDef(10) = "ConcAmonia"
                BcoDef(11) = "ConcNitri"
                BcoDef(12) = "ConcNitra"
                BcoDef(13) = "ConcTemp"
                BcoDef(14) = "Qnat"
                BcoDef(15) = "QnatColi"
                BcoDef(16) = "QnatFosf"
                BcoDef(17) = "QnatDBO"
                BcoDef(18) = "QnatOD"
                BcoDef(19) = "QnatTDS"
                BcoDef(20) = "QnatAlgas"
                BcoDef(21) = "QnatNitro"
                BcoDef(22) = "QnatAmonia"
                BcoDef(23) = "QnatNitri"
                BcoDef(24) = "QnatNitra"
                BcoDef(25) = "QnatTemp"
                ' Point numbers whose name stayed Nothing were never read from a point table and
                ' produce no rows.
                For I = 1 To MaxNumPtosQual
                    If Not (NomePonto(I) Is Nothing) Then
                        FrmProcesso.lblCalculo.Text = TxtIdioma(75) & NomePonto(I) & "..."
                        FrmProcesso.Refresh()
                        ' NumReg counts steps from 0, so row dates begin at the start date and
                        ' advance by one month, day or hour per step.
                        NumReg = 0
                        For I1 = 1 To PerQual
                            BcoAux(0) = I
                            Select Case AcqTkG.AcqIntervalo
                                Case 0
                                    Data = DateAdd(DateInterval.Month, NumReg, AcqTkG.AcqDataHoraIni)
                                Case 1
                                    Data = DateAdd(DateInterval.Day, NumReg, AcqTkG.AcqDataHoraIni)
                                Case 2
                                    Data = DateAdd(DateInterval.Hour, NumReg, AcqTkG.AcqDataHoraIni)
                            End Select
                            BcoAux(1) = Data
                            BcoAux(2) = Lanc(I, 1, I1)
                            ' Concentrations are written for type 2 points at every step and for
                            ' other points only when they discharge; other rows get 0.
                            If TipoPonto(I) = 2 Or (TipoPonto(I) <> 2 And Lanc(I, 1, I1) > 0) Then
                                BcoAux(3) = ConcColiMont(I, 1, I1)
                                BcoAux(4) = ConcFosfMont(I, 1, I1)
                                BcoAux(5) = ConcDBOMont(I, 1, I1)
                                BcoAux(6) = ConcOxigenMont(I, 1, I1)
                                BcoAux(7) = ConcTDSMont(I, 1, I1)
                                BcoAux(8) = ConcAlgasMont(I, 1, I1)
                                BcoAux(9) = ConcNitroOrgMont(I, 1, I1)
                                BcoAux(10) = ConcNitroAmonMont(I, 1, I1)
                                BcoAux(11) = ConcNitroNitroMont(I, 1, I1)
                                BcoAux(12) = ConcNitroNitraMont(I, 1, I1)
                                BcoAux(13) = ConcTempMont(I, 1, I1)
                            Else
                                For I2 = 3 To 13
                                    BcoAux(I2) = 0
                                Next
                            End If
                            BcoAux(14) = Qnat(I, 1, I1)
                            ' Natural qualities are written only for steps with natural inflow;
                            ' otherwise those columns are 0.
                            If Qnat(I, 1, I1) > 0 Then
                                BcoAux(15) = ConcColiNat(I)
                                BcoAux(16) = ConcFosfNat(I)
                                BcoAux(17) = ConcDBONat(I)
                                BcoAux(18) = ConcOxigenNat(I)
                                BcoAux(19) = ConcTDSNat(I)
                                BcoAux(20) = ConcAlgasNat(I)
                                BcoAux(21) = ConcNitroOrgNat(I)
                                BcoAux(22) = ConcNitroAmonNat(I)
                                BcoAux(23) = ConcNitroNitroNat(I)
                                BcoAux(24) = ConcNitroNitraNat(I)
                                BcoAux(25) = ConcTempNat(I)
                            Else
                                For I2 = 15 To 25
                                    BcoAux(I2) = 0
                                Next
                            End If
                            ' Each step becomes one row, so a point yields PerQual rows.
                            myRs.AddNew(BcoDef, BcoAux)
                            myRs.Update()
                            NumReg = NumReg + 1
                        Next
                    End If
                Next

                myRs = New ADODB.Recordset
                ' Link rows carry the start and end value of every constituent plus saturation
                ' oxygen, one row per link and step.
                myRs.Open("AcqQualResulLnkSC", myConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                ReDim BcoDef(24)
                ReDim BcoAux(24)
                BcoDef(0) = "NumLnk"
                BcoDef(1) = "Data"
                BcoDef(2) = "ConcColiIni"
                BcoDef(3) = "ConcColiFim"
                BcoDef(4) = "ConcFosfIni"
                BcoDef(5) = "ConcFosfFim"
                BcoDef(6) = "ConcDBOIni"
                BcoDef(7) = "ConcDBOFim"
                BcoDef(8) = "ConcODIni"
                BcoDef(9) = "ConcODFim"
                BcoDef(10) = "ConcODOS"
                BcoDef(11) = "ConcTDSIni"
                BcoDef(12) = "ConcTDSFim"
                BcoDef(13) = "ConcAlgasIni"
                BcoDef(14) = "ConcAlgasFim"
                BcoDef(15) = "ConcNitroIni"
                BcoDef(16) = "ConcNitroFim"
                BcoDef(17) = "ConcAmoniaIni"
                BcoDef(18) = "ConcAmoniaFim"
                BcoDef(19) = "ConcNitriIni"
                BcoDef(20) = "ConcNitriFim"
                BcoDef(21) = "ConcNitraIni"
                BcoDef(22) = "ConcNitraFim"
                BcoDef(23) = "ConcTempIni"
                BcoDef(24) = "ConcTempFim"
                ' Unused UIDs have no name and are skipped.
                For I = 1 To MaxNumLnksQual
                    If Not (NomeLnk(I) Is Nothing) Then
                        FrmProcesso.lblCalculo.Text = TxtIdioma(77) & NomeLnk(I) & "..."
                        FrmProcesso.Refresh()
                        NumReg = 0
                        For I1 = 1 To PerQual
                            BcoAux(0) = I
                            Select Case AcqTkG.AcqIntervalo
                                Case 0
                                    Data = DateAdd(DateInterval.Month, NumReg, AcqTkG.AcqDataHoraIni)
                                Case 1
                                    Data = DateAdd(DateInterval.Day, NumReg, AcqTkG.AcqDataHoraIni)
                                Case 2
                                    Data = DateAdd(DateInterval.Hour, NumReg, AcqTkG.AcqDataHoraIni)
                            End Select
                            BcoAux(1) = Data
                            BcoAux(2) = ConcColiLnk(I, 1, I1, 1)
                            BcoAux(3) = ConcColiLnk(I, 1, I1, 2)
                            BcoAux(4) = ConcFosfLnk(I, 1, I1, 1)
                            BcoAux(5) = ConcFosfLnk(I, 1, I1, 2)
                            BcoAux(6) = ConcDBOLnk(I, 1, I1, 1)
                            BcoAux(7) = ConcDBOLnk(I, 1, I1, 2)
                            BcoAux(8) = ConcODLnk(I, 1, I1, 1)
                            BcoAux(9) = ConcODLnk(I, 1, I1, 2)
                            BcoAux(10) = ConcODSat(I, 1, I1)
                            BcoAux(11) = ConcTDSLnk(I, 1, I1, 1)
                            BcoAux(12) = ConcTDSLnk(I, 1, I1, 2)
                            BcoAux(13) = ConcAlgasLnk(I, 1, I1, 1)
                            BcoAux(14) = ConcAlgasLnk(I, 1, I1, 2)
                            BcoAux(15) = ConcNitroLnk(I, 1, I1, 1)
                            BcoAux(16) = ConcNitroLnk(I, 1, I1, 2)
                            BcoAux(17) = ConcAmonLnk(I, 1, I1, 1)
                            BcoAux(18) = ConcAmonLnk(I, 1, I1, 2)
                            BcoAux(19) = ConcNitriLnk(I, 1, I1, 1)
                            BcoAux(20) = ConcNitriLnk(I, 1, I1, 2)
                            BcoAux(21) = ConcNitraLnk(I, 1, I1, 1)
                            BcoAux(22) = ConcNitraLnk(I, 1, I1, 2)
                            BcoAux(23) = ConcTempLnk(I, 1, I1, 1)
                            BcoAux(24) = ConcTempLnk(I, 1, I1, 2)
                            myRs.AddNew(BcoDef, BcoAux)
                            myRs.Update()
                            NumReg = NumReg + 1
                        Next
                    End If
                Next

                myConn.Close()
            Else

                ' *** Modelo em Tempo Real
                myConn.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DATABASE_PASSWORD_PLACEHOLDER"
                ' Real-time rows are keyed by run and step number instead of a date, so every
                ' field index moves up by one compared with the extended layout.
                myConn.Open()
                myRs = New ADODB.Recordset
                myRs.Open("AcqQualResulPtoPT", myConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                ReDim BcoDef(26)
                ReDim BcoAux(26)
                BcoDef(0) = "NumPto"
                BcoDef(1) = "Rodada"
                BcoDef(2) = "NumValor"
                BcoDef(3) = "VazLanc"
                BcoDef(4) = "ConcColi"
                BcoDef(5) = "ConcFosf"
                BcoDef(6) = "ConcDBO"
                BcoDef(7) = "ConcOD"
                BcoDef(8) = "ConcTDS"
                BcoDef(9) = "ConcAlgas"
                BcoDef(10) = "ConcNitro"
                BcoDef(11) = "ConcAmonia"
                BcoDef(12) = "ConcNitri"
                BcoDef(13) = "ConcNitra"
                BcoDef(14) = "ConcTemp"
                BcoDef(15) = "Qnat"
                BcoDef(16) = "QnatColi"
                BcoDef(17) = "QnatFosf"
                BcoDef(18) = "QnatDBO"
                BcoDef(19) = "QnatOD"
                BcoDef(20) = "QnatTDS"
                BcoDef(21) = "QnatAlgas"
                BcoDef(22) = "QnatNitro"
                BcoDef(23) = "QnatAmonia"
                BcoDef(24) = "QnatNitri"
                BcoDef(25) = "QnatNitra"
                BcoDef(26) = "QnatTemp"
                For I = 1 To MaxNumPtosQual
                    If Not (NomePonto(I) Is Nothing) Then
                        FrmProcesso.lblCalculo.Text = TxtIdioma(75) & NomePonto(I) & "..."
                        FrmProcesso.Refresh()
                        ' The writing loop reuses PastaAtual to walk every run, writing PerQual
                        ' rows per run for each point.
                        For PastaAtual = 1 To NumPeriodos
                            For I1 = 1 To PerQual
                                BcoAux(0) = I
                                BcoAux(1) = PastaAtual
                                BcoAux(2) = I1
                                BcoAux(3) = Lanc(I, PastaAtual, I1)
                                ' Same rule as the extended output: type 2 points always, others
                                ' only where they discharge.
                                If TipoPonto(I) = 2 Or (TipoPonto(I) <> 2 And Lanc(I, PastaAtual, I1) > 0) Then
                                    BcoAux(4) = ConcColiMont(I, PastaAtual, I1)
                                    BcoAux(5) = ConcFosfMont(I, PastaAtual, I1)
                                    BcoAux(6) = ConcDBOMont(I, PastaAtual, I1)
                                    BcoAux(7) = ConcOxigenMont(I, PastaAtual, I1)
                                    BcoAux(8) = ConcTDSMont(I, PastaAtual, I1)
                                    BcoAux(9) = ConcAlgasMont(I, PastaAtual, I1)
                                    BcoAux(10) = ConcNitroOrgMont(I, PastaAtual, I1)
                                    BcoAux(11) = ConcNitroAmonMont(I, PastaAtual, I1)
                                    BcoAux(12) = ConcNitroNitroMont(I, PastaAtual, I1)
                                    BcoAux(13) = ConcNitroNitraMont(I, PastaAtual, I1)
                                    BcoAux(14) = ConcTempMont(I, PastaAtual, I1)
                                Else
                                    For I2 = 4 To 14
                                        BcoAux(I2) = 0
                                    Next
                                End If
                                BcoAux(15) = Qnat(I, PastaAtual, I1)
                                If Qnat(I, PastaAtual, I1) > 0 Then
                                    BcoAux(16) = ConcColiNat(I)
                                    BcoAux(17) = ConcFosfNat(I)
                                    BcoAux(18) = ConcDBONat(I)
                                    BcoAux(19) = ConcOxigenNat(I)
                                    BcoAux(20) = ConcTDSNat(I)
                                    BcoAux(21) = ConcAlgasNat(I)
                                    BcoAux(22) = ConcNitroOrgNat(I)
                                    BcoAux(23) = ConcNitroAmonNat(I)
                                    BcoAux(24) = ConcNitroNitroNat(I)
                                    BcoAux(25) = ConcNitroNitraNat(I)
                                    BcoAux(26) = ConcTempNat(I)
                                Else
                                    For I2 = 16 To 26
                                        BcoAux(I2) = 0
                                    Next
                                End If
                                myRs.AddNew(BcoDef, BcoAux)
                                myRs.Update()
                            Next
                        Next
                    End If
                Next

                myRs = New ADODB.Recordset
                ' The link table adds Rodada and NumValor ahead of the concentration pairs, so its
                ' field list is one longer than the extended link table.
                myRs.Open("AcqQualResulLnkPT", myConn, ADODB.CursorTypeEnum.adOpenKeyset, ADODB.LockTypeEnum.adLockOptimistic)
                ReDim BcoDef(25)
                ReDim BcoAux(25)
                BcoDef(0) = "NumLnk"
                BcoDef(1) = "Rodada"
                BcoDef(2) = "NumValor"
                BcoDef(3) = "ConcColiIni"
                BcoDef(4) = "ConcColiFim"
                BcoDef(5) = "ConcFosfIni"
                BcoDef(6) = "ConcFosfFim"
                BcoDef(7) = "ConcDBOIni"
                BcoDef(8) = "ConcDBOFim"
                BcoDef(9) = "ConcODIni"
                BcoDef(10) = "ConcODFim"
                BcoDef(11) = "ConcODOS"
                BcoDef(12) = "ConcTDSIni"
                BcoDef(13) = "ConcTDSFim"
                BcoDef(14) = "ConcAlgasIni"
                BcoDef(15) = "ConcAlgasFim"
                BcoDef(16) = "ConcNitroIni"
                BcoDef(17) = "ConcNitroFim"
                BcoDef(18) = "ConcAmoniaIni"
                BcoDef(19) = "ConcAmoniaFim"
                BcoDef(20) = "ConcNitriIni"
                BcoDef(21) = "ConcNitriFim"
                BcoDef(22) = "ConcNitraIni"
                BcoDef(23) = "ConcNitraFim"
                BcoDef(24) = "ConcTempIni"
                BcoDef(25) = "ConcTempFim"
                For I = 1 To MaxNumLnksQual
                    If Not (NomeLnk(I) Is Nothing) Then
                        FrmProcesso.lblCalculo.Text = TxtIdioma(77) & NomeLnk(I) & "..."
                        FrmProcesso.Refresh()
                        ' Each link produces NumPeriodos × PerQual rows.
                        For PastaAtual = 1 To NumPeriodos
                            For I1 = 1 To PerQual
                                BcoAux(0) = I
                                BcoAux(1) = PastaAtual
                                BcoAux(2) = I1
                                BcoAux(3) = ConcColiLnk(I, PastaAtual, I1, 1)
                                BcoAux(4) = ConcColiLnk(I, PastaAtual, I1, 2)
                                BcoAux(5) = ConcFosfLnk(I, PastaAtual, I1, 1)
                                BcoAux(6) = ConcFosfLnk(I, PastaAtual, I1, 2)
                                BcoAux(7) = ConcDBOLnk(I, PastaAtual, I1, 1)
                                BcoAux(8) = ConcDBOLnk(I, PastaAtual, I1, 2)
                                BcoAux(9) = ConcODLnk(I, PastaAtual, I1, 1)
                                BcoAux(10) = ConcODLnk(I, PastaAtual, I1, 2)
                                BcoAux(11) = ConcODSat(I, PastaAtual, I1)
                                BcoAux(12) = ConcTDSLnk(I, PastaAtual, I1, 1)
                                BcoAux(13) = ConcTDSLnk(I, PastaAtual, I1, 2)
                                BcoAux(14) = ConcAlgasLnk(I, PastaAtual, I1, 1)
                                BcoAux(15) = ConcAlgasLnk(I, PastaAtual, I1, 2)
                                BcoAux(16) = ConcNitroLnk(I, PastaAtual, I1, 1)
                                BcoAux(17) = ConcNitroLnk(I, PastaAtual, I1, 2)
                                BcoAux(18) = ConcAmonLnk(I, PastaAtual, I1, 1)
                                BcoAux(19) = ConcAmonLnk(I, PastaAtual, I1, 2)
                                BcoAux(20) = ConcNitriLnk(I, PastaAtual, I1, 1)
                                BcoAux(21) = ConcNitriLnk(I, PastaAtual, I1, 2)
                                BcoAux(22) = ConcNitraLnk(I, PastaAtual, I1, 1)
                                BcoAux(23) = ConcNitraLnk(I, PastaAtual, I1, 2)
                                BcoAux(24) = ConcTempLnk(I, PastaAtual, I1, 1)
                                BcoAux(25) = ConcTempLnk(I, PastaAtual, I1, 2)
                                myRs.AddNew(BcoDef, BcoAux)
                                myRs.Update()
                            Next
                        Next
                    End If
                Next
                myConn.Close()
            End If

            ' *** Atualiza o banco de trabalho com os resultados ***

            AcqMudouRede = True

            ' The flag update runs in a ReadCommitted transaction on cn, which stayed open through
            ' the whole calculation.
            cmd = New OleDb.OleDbCommand()
            cmd.Connection = cn
            oTrans = cn.BeginTransaction(IsolationLevel.ReadCommitted)
            cmd.Transaction = oTrans

            ' Sets TemResulQual to 1 for every row of Tk_Gerais.
            cmd.CommandText = "UPDATE Tk_Gerais SET TemResulQual = 1"
            cmd.ExecuteNonQuery()

            oTrans.Commit()
            cmd.Dispose()
            cn.Close()

            FrmProcesso.lblCalculo.Text = TxtIdioma(84)
            FrmProcesso.Refresh()

            ' Runs only after the flag is committed and cn is closed, and receives the viewer
            ' arguments this function was given.
            AcqCompactaBco(GisViewer, GisMiniViewer, AcqIsol)

            FrmProcesso.Cursor = Cursors.Default
            FrmProcesso.Close()
            Return True

        Catch ex As Exception
            ' Both connections are closed only if they are open, since the error may occur before
            ' myConn is opened or after cn is closed.
            If cn IsNot Nothing Then cn.Close()
            If myConn.State <> ADODB.ObjectStateEnum.adStateClosed Then myConn.Close()
            FrmProcesso.Cursor = Cursors.Default
            FrmProcesso.Close()
            MessageBox.Show(TxtIdioma(58) & " " & "AcqCalculaQual." & Environment.NewLine & ex.Message,
                            "PelsaVex-AcquaNet",
                            MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

End Module
