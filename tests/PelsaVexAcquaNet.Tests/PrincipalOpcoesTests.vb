Imports System.IO
Imports PelsaVex.AcquaNet.modVariaveisAcquaNet
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports Xunit

''' <summary>
''' The Opções menu, the module switch and the toolbar of the main window, on a network opened
''' through Arquivo > Abrir...: reservoirs R1 (1, 500 hm³, 5 m³/s of natural flow) and R2 (2,
''' 300 hm³, 3 m³/s) -> links L1 and L2 -> passage P3 -> link L3 -> demand D4 of 6 m³/s, every
''' month of 2001. The program's folder is one of these tests' own, holding the program's files.
''' </summary>
<Collection("Principal")>
Public Class PrincipalOpcoesTests
    Implements IDisposable

    ''' <summary>
    ''' Shared, so the copy of the program's files is made once for the class and every test
    ''' instance works in it. Each instance adds only its own subfolder for the network database.
    ''' </summary>
    Private Shared ReadOnly Programa As String = CopiaPrograma()
    ''' <summary>
    ''' The one window from the "Principal" collection fixture, shared with every test of that
    ''' collection. Its menus, module and open network carry over from test to test, which is why
    ''' Dispose resets the module.
    ''' </summary>
    Private ReadOnly P As JanelaPrincipal
    Private ReadOnly Projeto As String

    Public Sub New(principal As JanelaPrincipal)
        P = principal
        ' Must come before the network is opened. Trab and the program's own file lookups then
        ' resolve inside this class's copy, not the fixture's folder.
        AcqDirInst = Programa
        ' A GUID-named subfolder per test instance keeps each test's Rede.mdb apart. The trailing
        ' separator lets the file name be appended with & on the next lines.
        Dim pasta = Path.Combine(Programa, Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(pasta)
        ' NovaRede gets the statements of Rede as an array. The path it returns is kept, because
        ' Abrir..., Análise/Comparação and the copy to Rede2.mdb all need it.
        Projeto = NovaRede(pasta & "Rede.mdb", Rede().ToArray())
        ' The array given to Responde holds the project path, which answers the file dialog that
        ' Abrir... raises. The allocation module is then picked so every test starts from it.
        Responde(Sub()
                     P.Item("Abrir...").PerformClick()
                     Modulo("Alocação de Água")
                 End Sub, {Projeto})
    End Sub

    ''' <summary>The window is left in the allocation module.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Some tests switch to the risk-aversion, quality or irrigation module. Going back to
        ' allocation leaves the shared window as the next test expects it.
        Responde(Sub() Modulo("Alocação de Água"))
    End Sub

    ''' <summary>
    ''' Copies every file in the test output folder ending exactly in ".dll", ".exe" or ".mdb" into
    ''' a new temp folder and returns that folder. The trailing separator lets callers build paths
    ''' by plain concatenation.
    ''' </summary>
    Private Shared Function CopiaPrograma() As String
        Dim pasta = Path.Combine(Path.GetTempPath(), "AcqOpcoes" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(pasta)
        ' Only files directly in the base directory are taken, not subfolders. EndsWith is
        ' case-sensitive, so a name ending in ".DLL" is skipped.
        For Each arquivo In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory).Where(Function(a) a.EndsWith(".dll") OrElse a.EndsWith(".exe") OrElse a.EndsWith(".mdb"))
            File.Copy(arquivo, pasta & Path.GetFileName(arquivo))
        Next
        Return pasta
    End Function

    ''' <summary>
    ''' Returns the statements that build the network, in execution order. The Tk_Gerais update
    ''' comes first, then link and point rows, the element rows, the priority row, and last the 36
    ''' monthly rows. That is 9 + 3 + 4 + 36 = 52 statements.
    ''' </summary>
    Private Shared Function Rede() As List(Of String)
        ' Eleven quality parameters. Both column lists below follow this order, so the eleven
        ' numbers of valores line up one per parameter.
        Dim nomes = {"Coli", "Fosf", "DBO", "OD", "TDS", "Algas", "Nitro", "Amonia", "Nitri", "Nitra", "Temp"}
        Dim conc = String.Join(", ", nomes.Select(Function(n) "Qual_Conc" & n))
        Dim qnat = String.Join(", ", nomes.Select(Function(n) "Qual_QnatConc" & n))
        ' One value per name in nomes. Reservoirs use it twice (concentrations and natural-flow
        ' concentrations); passages and demands use it once.
        Const valores As String = "100, 0.01, 2, 8, 50, 0, 0, 0, 0, 0, 20"
        ' The prefix already supplies Marcado = 0, so each reservoir row starts at UID. For R1
        ' that is UID 1, point 1, Tipo 2, VolMax 500, VolMin 0, VolIni 400, Subsist 0, CAR_Subsist
        ' 1, then the two 11-value lists.
        Dim res = "INSERT INTO Tk_Res_FEA (Marcado, UID, Nome, NumPonto, Tipo, VolMax, VolMin, VolIni, Subsist, CAR_Subsist, " & conc & ", " & qnat & ") VALUES (0, "
        ' Shared tail of the passage and demand inserts. After UID, name, point and type, each row
        ' gives 0 for Marcado and for the four treatment columns, then the 11 natural-flow
        ' concentrations.
        Dim trat = ", Marcado, Qual_TratColi, Qual_TratFosf, Qual_TratDBO, Qual_TratNitro, " & qnat & ") VALUES ("
        ' Twenty-one columns. L1 and L2 run from points 1 and 2 into point 3 (NoIni, NoFim), and
        ' L3 from 3 to 4, so all of D4's water passes through L3.
        Dim lnk = "INSERT INTO Tk_Lnk_FEA (UID, Nome, NoIni, NoFim, ComprGeo, ComprCalc, Cmin, Cost, Coef, Qual_Base, Qual_Decliv, Qual_Manning, Qual_Classe, Qual_Altitude, Qual_T1, Qual_T2, Qual_Veloc, Marcado, K, X, Amort) VALUES ("
        Dim sql As New List(Of String) From {
            "UPDATE Tk_Gerais SET Intervalo = 0, Duracao = 1, Horizonte = 1, TipoSimul = 0, OptCalc = 0, NumEH = 1, AlgOti = 0, DataHoraIni = '2001-01-01', LastNumPto = 4, " &
            "CAR_Horizonte = 1, CAR_AnoIni = 2001, CAR_Reserva = 30, CAR_Qmin = 2, CAR_Qmax = 6, CAR_Qpasso = 4, CAR_NoDem = 4, CAR_VminHoriz = 10, Qual_CalcColi = 1, Qual_CalcDBO = 1, Qual_CalcOD = 1, Qual_CalcVeloc = 1",
            res & "1, 'R1', 1, 2, 500, 0, 400, 0, 1, " & valores & ", " & valores & ")",
            res & "2, 'R2', 2, 2, 300, 0, 200, 0, 1, " & valores & ", " & valores & ")",
            "INSERT INTO Tk_Pas_FEA (UID, Nome, NumPonto, Tipo" & trat & "1, 'P3', 3, 1, 0, 0, 0, 0, 0, " & valores & ")",
            "INSERT INTO Tk_Dem_FEA (UID, Nome, NumPonto, Tipo" & trat & "1, 'D4', 4, 3, 0, 0, 0, 0, 0, " & valores & ")",
            lnk & "1, 'L1', 1, 3, 10, 10, 0, 0, 0, 10, 0.001, 0.03, 2, 100, 1, 1, 0.5, 0, 0, 0, 0)",
            lnk & "2, 'L2', 2, 3, 10, 10, 0, 0, 0, 10, 0.001, 0.03, 2, 100, 1, 1, 0.5, 0, 0, 0, 0)",
            lnk & "3, 'L3', 3, 4, 10, 10, 0, 0, 0, 10, 0.001, 0.03, 2, 100, 1, 1, 0.5, 0, 0, 0, 0)",
            "INSERT INTO AcqDemPrior (NumPto, EstHidr, Valor) VALUES (4, 1, 1)"}
        ' Each insert goes to index 1, so these rows sit right after the Tk_Gerais update and come
        ' out as points 4, 3, 2, 1.
        For i = 1 To 4
            sql.Insert(1, "INSERT INTO AcqPto01 (NumPto) VALUES (" & i & ")")
        Next
        ' Inserted at index 1 after the point rows, so the link rows end up first: links 3, 2, 1,
        ' then points 4 down to 1.
        For i = 1 To 3
            sql.Insert(1, "INSERT INTO AcqLnk01 (NumLnk) VALUES (" & i & ")")
        Next
        ' For m = 3 the date is '2001-03-01'. Each month gives R1 5 m³/s and R2 3 m³/s of natural
        ' flow against D4's demand of 6 m³/s. The 8 m³/s available cover the demand every month.
        For m = 1 To 12
            Dim data = String.Format("'2001-{0:00}-01'", m)
            sql.Add("INSERT INTO AcqVazNat VALUES (1, " & data & ", 5)")
            sql.Add("INSERT INTO AcqVazNat VALUES (2, " & data & ", 3)")
            sql.Add("INSERT INTO AcqDemDemSC (NumPto, EstHidr, Data, Valor) VALUES (4, 1, " & data & ", 6)")
        Next
        Return sql
    End Function

    ''' <summary>
    ''' Read on each use, so it follows the AcqDirInst set in the constructor rather than the
    ''' fixture's folder.
    ''' </summary>
    Private ReadOnly Property Trab As String
        Get
            Return AcqDirInst & "AcqBcoTrab.mdb"
        End Get
    End Property

    ''' <summary>The toolbar button with that tooltip.</summary>
    Private Shared Function Botao(dica As String) As ToolStripItem
        ' Matches the tooltip exactly. First throws when no button has it, which fails the test.
        Return tsAcqAcquaNet.Items.Cast(Of ToolStripItem)().First(Function(b) b.ToolTipText = dica)
    End Function

    ''' <summary>Picks a module from the module button of the toolbar.</summary>
    Private Shared Sub Modulo(nome As String)
        ' Exact text match on the module drop-down. An unknown module name throws and fails the
        ' test.
        tsddbtnAcqMod.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = nome).PerformClick()
    End Sub

    ''' <summary>Clicks the item and hands each form it opens to abre, then closes it.</summary>
    Private Function Abre(item As ToolStripItem, trata As Action(Of Form)) As List(Of String)
        ' Responde runs the click and hands each form that appears to the inner handler. A form
        ' the handler has already closed, for example through its OK button, is not closed again.
        ' The messages Responde gathered are returned.
        Return Responde(Sub() item.PerformClick(), outro:=Sub(f)
                                                               trata(f)
                                                               If Not f.IsDisposed Then f.Close()
                                                           End Sub)
    End Function

    ''' <summary>
    ''' Takes the first DataGridView that Controles yields for the control. Callers pass either the
    ''' whole form or one of its sheet controls.
    ''' </summary>
    Private Shared Function Celulas(f As Control) As DataGridView
        Return Controles(f).OfType(Of DataGridView)().First()
    End Function

    Private Shared Function Gerais(arquivo As String, coluna As String) As Integer
        ' Only the first column of the first row returned is read. CInt makes flags such as
        ' TemResulAloca compare as integers.
        Return CInt(Consulta(arquivo, "SELECT " & coluna & " FROM Tk_Gerais")(0)(0))
    End Function

    ' L1 and L2 bring what the 6 m³/s of D4 need, none is short.
    Private Sub VerificaAlocacao()
        ' Deficit is column 1. With 8 m³/s available against 6 m³/s demanded, every one of the 12
        ' months must show no deficit.
        Dim d = Consulta(Trab, "SELECT Demanda, Deficit FROM AcqResulDemSC WHERE NumPto = 4")
        Assert.Equal(12, d.Count)
        ' Compared to three decimal places.
        Assert.All(d, Sub(r) Assert.Equal(0.0, CDbl(r(1)), 3))
        Dim l3 = Consulta(Trab, "SELECT VazOtima FROM AcqResulLnkSC WHERE NumLnk = 3")
        Assert.Equal(12, l3.Count)
        ' L3 is the only link into point 4, so it must carry the whole 6 m³/s in each month.
        Assert.All(l3, Sub(r) Assert.Equal(6.0, CDbl(r(0)), 3))
        ' The run sets this flag in the working database, which Resultados relies on.
        Assert.Equal(1, Gerais(Trab, "TemResulAloca"))
    End Sub

    ' The reload of the network layers after a run ends in AcqLeDoWorkBco (ADO is COM here).
    Private Shared Sub Recarga(mensagens As List(Of String))
        ' At least one message must name the method and carry the COM registration error. The
        ' other messages are not checked here.
        Assert.Contains(mensagens, Function(m) m.Contains(" AcqLeDoWorkBco.") AndAlso m.Contains("Class not registered"))
    End Sub

    <Fact>
    Public Sub CalcularAlgVbNETEResultados_AlocaEMostraAsVazoesDoLink()
        ' Last() must be the success message, so the reload error has to be shown earlier in the
        ' same run.
        Dim mensagens = Responde(Sub() P.Item("Calcular - AlgVbNET").PerformClick())
        Recarga(mensagens)
        Assert.Equal("Cálculo concluído com sucesso.", mensagens.Last())
        VerificaAlocacao()
        Assert.True(P.Item("Resultados...").Enabled)

        Dim vazoes As New List(Of Double)
        ' The definition form comes first. Its botResul opens frmResulSC, whose first column holds
        ' L3's 12 monthly values, read from rows 0 to 11.
        Abre(P.Item("Resultados..."), Sub(f)
                                          Select Case f.GetType().Name
                                              Case "frmDefResulSC"
                                                  Dim d = CType(f, PelsaVex.AcquaNetAloca.frmDefResulSC)
                                                  d.tabResul.SelectedIndex = 3
                                                  ' Clearing first leaves L3 as the only selected
                                                  ' link, so the result sheet holds just its series.
                                                  d.lstDefLnk.SelectedItems.Clear()
                                                  d.lstDefLnk.SelectedItem = "L3"
                                                  d.chkLnk2.Checked = True
                                                  d.botResul.PerformClick()
                                              Case "frmResulSC"
                                                  Dim r = CType(f, PelsaVex.AcquaNetComum.frmResulSC)
                                                  For i = 0 To 11
                                                      vazoes.Add(CDbl(r.sprResul.Sheets(0).Cells(i, 0).Value))
                                                  Next
                                          End Select
                                      End Sub)
        ' Exact equality of twelve doubles of 6.0.
        Assert.Equal(Enumerable.Repeat(6.0, 12), vazoes)
    End Sub

    <Fact>
    Public Sub DefinicoesGeraisEscolhePcxEOCalcularAlocaComPcxExe()
        ' Empty means no message box. Ticking rbotPCX and pressing OK changes AlgOti from the 0
        ' written by Rede to 1, both in memory and in the working database.
        Assert.Empty(Abre(P.Item("Definições Gerais..."), Sub(f)
                                                              Dim dg = CType(f, PelsaVex.AcquaNetAloca.frmDG)
                                                              dg.rbotPCX.Checked = True
                                                              dg.botOk.PerformClick()
                                                          End Sub))
        Assert.Equal(1, AcqTkG.AcqAlgOti)
        Assert.Equal(1, Gerais(Trab, "AlgOti"))
        ' The changed network must be saved before it is calculated.
        Assert.StartsWith("Para efetuar os cálculos é obrigatório salvar a rede", Assert.Single(Responde(Sub() P.Item("Calcular - AlgVbNET").PerformClick())))
        ' Salvar shows just this one message.
        Assert.Equal({"Arquivo Rede.mdb gravado com sucesso."}, Responde(Sub() P.Item("Salvar").PerformClick()))

        ' The same run as the first test, now after the save that the first attempt demanded.
        Dim mensagens = Responde(Sub() P.Item("Calcular - AlgVbNET").PerformClick())
        Recarga(mensagens)
        Assert.Equal("Cálculo concluído com sucesso.", mensagens.Last())
        VerificaAlocacao()
    End Sub

    <Fact>
    Public Sub DefinicoesGeraisSubsistemaGravaOsReservatoriosMarcados()
        ' The frmDG branch runs first: two hydrological stations, then botSubsist opens
        ' frmSubsist, handled by the type check. Rede wrote Subsist 0 for both reservoirs.
        Assert.Empty(Abre(P.Item("Definições Gerais..."), Sub(f)
                                                              If TypeOf f Is PelsaVex.AcquaNetAloca.frmSubsist Then
                                                                  ' The user ticks R1 and presses OK.
                                                                  Dim subsist = CType(f, PelsaVex.AcquaNetAloca.frmSubsist)
                                                                  ' Row 0 of the sheet is R1; ticking only it should
                                                                  ' give R1 subsystem 1 and leave R2 at 0.
                                                                  Celulas(subsist.sprSubsist)(0, 0).Value = True
                                                                  subsist.botOk.PerformClick()
                                                              Else
                                                                  Dim dg = CType(f, PelsaVex.AcquaNetAloca.frmDG)
                                                                  dg.rbotEH.Checked = True
                                                                  dg.txtNumEH.Text = "2"
                                                                  dg.botSubsist.PerformClick()
                                                              End If
                                                          End Sub))
        ' Ordered by point number, so R1 comes before R2.
        Assert.Equal({1, 0}, Consulta(Trab, "SELECT SubSist FROM Tk_Res_FEA ORDER BY NumPonto").Select(Function(r) CInt(r(0))))
    End Sub

    <Fact>
    Public Sub VerificarAlgoritmoAlocaComNetFlowV5Exe()
        ' Same checks as a normal calculation follow: reload error, success last, full allocation,
        ' results enabled.
        Dim mensagens = Responde(Sub() P.Item("Verificar algoritmo").PerformClick())
        ' The question is closed without a No, so the results are read and saved.
        Assert.Contains("Algoritmo verificado. Deseja ler e salvar os resultados?", mensagens)
        Recarga(mensagens)
        Assert.Equal("Cálculo concluído com sucesso.", mensagens.Last())
        VerificaAlocacao()
        Assert.True(P.Item("Resultados...").Enabled)
    End Sub

    <Fact>
    Public Sub DadosGlobaisAbreCadaDadoDeCadaAbaParaOsElementosEscolhidos()
        ' Each pair holds a tab's control-name suffix and how many data choices it has. Indexes 0
        ' to 3 match the tabs, and 6 + 4 + 2 + 2 gives the 14 sheets expected at the end.
        Dim escolhas = {("Res", 6), ("Dem", 4), ("Pas", 2), ("Lnk", 2)}
        Dim abertos As New List(Of String)
        Dim mensagens = Abre(P.Item("Dados Globais..."),
                             Sub(f)
                                 If TypeOf f Is PelsaVex.AcquaNetAloca.frmDefDados Then
                                     Dim d = CType(f, PelsaVex.AcquaNetAloca.frmDefDados)
                                     For aba = 0 To 3
                                         d.tabDados.SelectedIndex = aba
                                         ' Find with searchAllChildren True looks through nested
                                         ' containers. (0) takes the first match and throws if
                                         ' none is found.
                                         Dim lista = CType(d.Controls.Find("lstDef" & escolhas(aba).Item1, True)(0), ListBox)
                                         ' Every element of the tab is selected, so each data
                                         ' sheet is opened for all of them at once.
                                         For i = 0 To lista.Items.Count - 1
                                             lista.SetSelected(i, True)
                                         Next
                                         ' For option k, checks rbot<suffix><k> and presses
                                         ' botDados<suffix>, opening one frmDados per option.
                                         For k = 0 To escolhas(aba).Item2 - 1
                                             CType(d.Controls.Find("rbot" & escolhas(aba).Item1 & k, True)(0), RadioButton).Checked = True
                                             CType(d.Controls.Find("botDados" & escolhas(aba).Item1, True)(0), Button).PerformClick()
                                         Next
                                     Next
                                 Else
                                     ' Any form other than frmDefDados is a data sheet.
                                     Dim dados = CType(f, PelsaVex.AcquaNetComum.frmDados)
                                     Dim planilha = dados.sprDados.Sheets(0)
                                     ' Records the data code as an integer, then rows x columns,
                                     ' then the first cell. For example "6: 12x1 6" is a 12 by 1
                                     ' sheet whose first cell is D4's January demand of 6.
                                     abertos.Add(CType(AcqDados, Integer) & ": " & planilha.RowCount & "x" & planilha.ColumnCount & " " & Convert.ToString(planilha.Cells(0, 0).Value))
                                     ' Only the natural-flow sheet is edited and confirmed. Every
                                     ' other sheet is closed by Abre without OK, so nothing else
                                     ' is written.
                                     If AcqDados = AcqDad.AcqQNat Then
                                         ' The user types 7 over R1's January and presses OK.
                                         Celulas(dados.sprDados)(0, 0).Value = "7"
                                         dados.botOk.PerformClick()
                                     End If
                                 End If
                             End Sub)
        Assert.Empty(mensagens)
        ' Ordered by date, R1's first two months must read 7 (edited January) and 5 (untouched
        ' February).
        Assert.Equal({7.0, 5.0}, Consulta(Trab, "SELECT Valor FROM AcqVazNat WHERE NumPto = 1 ORDER BY Data").Take(2).Select(Function(r) CDbl(r(0))))
        ' Reservoirs: volumes (R1 first), elevation-area-volume table, target priority, target
        ' volume, natural flow (5 m³/s), evaporation; demands: demand (6 m³/s), priority, release,
        ' natural flow; passages: natural flow, release; links: characteristics (from R1), maximum capacity.
        Assert.Equal({"0: 2x3 500", "1: 40x3 0", "2: 2x1 99", "3: 12x2 1", "4: 12x2 5", "5: 12x2 0",
                      "6: 12x1 6", "7: 1x1 1", "8: 3x2 ", "9: 12x1 0",
                      "10: 12x1 0", "13: 12x1 0",
                      "11: 3x10 R1", "12: 12x3 1000"}, abertos)
    End Sub

    <Fact>
    Public Sub OrdemDePrioridadesEResumoDaRede()
        Dim vistas As New List(Of String)
        ' The priority form and the summary form are each reduced by Planilha to one string.
        Assert.Empty(Abre(P.Item("Ordem de Prioridades..."), Sub(f) vistas.Add(Planilha(f))))
        Assert.Empty(Abre(P.Item("Resumo da rede do AcquaNet..."), Sub(f) vistas.Add(Planilha(f))))
        ' D4 has priority 1, the reservoirs' targets the default 99; the network has 4 points:
        ' 2 reservoirs, 1 demand, 1 passage, and 3 links.
        Assert.Equal({"frmEsqPrior|D4;1|R1;99|R2;99", "frmResumRede|4|2|1|1|3"}, vistas)
    End Sub

    ''' <summary>
    ''' Joins the form's type name and each grid row with "|", and the cells of a row with ";". A
    ''' one-column grid of five rows gives "frmResumRede|4|2|1|1|3".
    ''' </summary>
    Private Shared Function Planilha(f As Form) As String
        Dim g = Celulas(f)
        Dim linhas As New List(Of String) From {f.GetType().Name}
        For r = 0 To g.RowCount - 1
            ' Convert.ToString turns an empty cell into "", which gives an empty field such as "8:
            ' 3x2 " above.
            linhas.Add(String.Join(";", Enumerable.Range(0, g.ColumnCount).Select(Function(c) Convert.ToString(g(c, r).Value))))
        Next
        Return String.Join("|", linhas)
    End Function

    <Fact>
    Public Sub AnaliseComparacaoDeDuasRedesCalculadas()
        ' The comparison needs a calculated network, so the run comes first. Only its reload error
        ' is checked here.
        Recarga(Responde(Sub() P.Item("Calcular - AlgVbNET").PerformClick()))
        Dim pasta = Path.GetDirectoryName(Projeto)
        ' The copy of the calculated network sits in the same folder, so the directory list shows
        ' both files.
        File.Copy(Projeto, Path.Combine(pasta, "Rede2.mdb"))
        Dim escolhidas As New List(Of String)
        Dim resumo = ""
        Dim mensagens = Abre(P.Item("Análise/Comparação..."),
                             Sub(f)
                                 If TypeOf f Is PelsaVex.AcquaNetComum.frmDefAnaComp Then
                                     Dim d = CType(f, PelsaVex.AcquaNetComum.frmDefAnaComp)
                                     ' The folder is set first so that each file name below refers
                                     ' to it; botInclui adds the named file to lstEsc.
                                     d.dirlstExist.Path = pasta
                                     For Each nome In {"Rede.mdb", "Rede2.mdb"}
                                         d.flelstExist.FileName = nome
                                         d.botInclui.PerformClick()
                                     Next
                                     ' Backslashes become "/" so GetFileName finds the name
                                     ' whichever separator the entry uses.
                                     escolhidas.AddRange(d.lstEsc.Items.Cast(Of Object)().Select(Function(i) Path.GetFileName(i.ToString().Replace("\", "/"))))
                                     d.botOk.PerformClick()
                                 Else
                                     Dim c = CType(f, PelsaVex.AcquaNetAloca.frmDefAnaCompSC)
                                     Dim g = Celulas(c.sprResumRedes)
                                     For r = 0 To g.RowCount - 1
                                         ' Each row ends in "|", so the first row gives
                                         ' "Rede.mdb;Rede2.mdb|" and the counts follow one row
                                         ' each.
                                         resumo &= String.Join(";", Enumerable.Range(0, g.ColumnCount).Select(Function(k) Convert.ToString(g(k, r).Value))) & "|"
                                     Next
                                 End If
                             End Sub)
        ' The run's reload messages, then none from the comparison: both networks taken, and the
        ' summary sheet shows them side by side (points, reservoirs, demands, passages, links ...).
        Assert.Empty(mensagens.Where(Function(m) Not m.Contains(" AcqLeDoWorkBco.")))
        Assert.Equal({"Rede.mdb", "Rede2.mdb"}, escolhidas)
        ' StartsWith checks only the leading rows of the summary; any rows after them are free.
        Assert.StartsWith("Rede.mdb;Rede2.mdb|4;4|2;2|1;1|1;1|3;3|mensal;mensal|Simulação Contínua;Simulação Contínua|", resumo)
    End Sub

    <Fact>
    Public Sub ModuloCurvasDeAversaoARiscoCalculaAsCurvas()
        ' Switching the module also changes AcqModelo, which decides which module's forms the menu
        ' items open.
        Modulo("Curvas de Aversão a Risco")
        Assert.Equal(AcqMod.AcqModCAR, AcqModelo)
        Dim formas As New List(Of String)
        ' Withdrawals at D4 from 2 to 6 m³/s in steps of 2 (the network had steps of 4).
        Assert.Empty(Abre(P.Item("Definições Gerais..."), Sub(f)
                                                              formas.Add(f.GetType().FullName)
                                                              Dim dg = CType(f, PelsaVex.AcquaNetCAR.frmDG)
                                                              ' Rede set CAR_Qmin 2, CAR_Qmax 6 and CAR_Qpasso 4.
                                                              ' A step of 2 gives withdrawals of 2, 4 and 6.
                                                              dg.txtVazPasso.Text = "2"
                                                              dg.botOk.PerformClick()
                                                          End Sub))
        ' Read as a Double because the step column is not assumed to be an integer.
        Assert.Equal(2.0, CDbl(Consulta(Trab, "SELECT CAR_Qpasso FROM Tk_Gerais")(0)(0)))
        ' Saved before calculating, as the changed network must be.
        Assert.Equal({"Arquivo Rede.mdb gravado com sucesso."}, Responde(Sub() P.Item("Salvar").PerformClick()))
        Dim mensagens = Responde(Sub() P.Item("Calcular - AlgVbNET").PerformClick())
        Recarga(mensagens)
        Assert.Equal("Cálculo concluído com sucesso.", mensagens.Last())
        ' Three withdrawals (2, 4 and 6 m³/s), twelve months each.
        Assert.Equal(36, CInt(Consulta(Trab, "SELECT COUNT(*) FROM AcqResulCAR")(0)(0)))
        Assert.Equal(1, Gerais(Trab, "CAR_TemResul"))
        ' formas now holds both the definitions form and the results form, and their full names
        ' show that both come from the risk-aversion namespace.
        Assert.Empty(Abre(P.Item("Resultados..."), Sub(f) formas.Add(f.GetType().FullName)))
        Assert.Equal({"PelsaVex.AcquaNetCAR.frmDG", "PelsaVex.AcquaNetCAR.frmResul"}, formas)
    End Sub

    <Fact>
    Public Sub ModuloQualidadeDaAguaCalculaSobreAAlocacao()
        Modulo("Qualidade da Água")
        Assert.Equal(AcqMod.AcqModQual, AcqModelo)
        ' In the quality module the priority item is hidden.
        Assert.False(P.Item("Ordem de Prioridades...").Visible)
        Dim formas As New List(Of String)
        ' Phosphorus is simulated too.
        Assert.Empty(Abre(P.Item("Definições Gerais..."), Sub(f)
                                                              formas.Add(f.GetType().FullName)
                                                              Dim dg = CType(f, PelsaVex.AcquaNetQual.frmDG)
                                                              ' Rede enabled coliforms, DBO, OD and velocity but
                                                              ' not phosphorus, so this changes Qual_CalcFosf from
                                                              ' 0 to 1.
                                                              dg.chkFosf.Checked = True
                                                              dg.botOk.PerformClick()
                                                          End Sub))
        Assert.Equal(1, Gerais(Trab, "Qual_CalcFosf"))
        Assert.Equal({"Arquivo Rede.mdb gravado com sucesso."}, Responde(Sub() P.Item("Salvar").PerformClick()))
        ' The quality runs on the allocation's flows.
        Modulo("Alocação de Água")
        ' The allocation run in the allocation module provides the flows; the quality module is
        ' picked again afterwards.
        Recarga(Responde(Sub() P.Item("Calcular - AlgVbNET").PerformClick()))
        Modulo("Qualidade da Água")
        ' Only opened and closed, to show that Dados Globais opens the quality module's form.
        Assert.Empty(Abre(P.Item("Dados Globais..."), Sub(f) formas.Add(f.GetType().FullName)))
        Dim mensagens = Responde(Sub() P.Item("Calcular - AlgVbNET").PerformClick())
        Recarga(mensagens)
        Assert.Equal("Cálculo concluído com sucesso.", mensagens.Last())
        ' The three links, twelve months each.
        Assert.Equal(36, CInt(Consulta(Trab, "SELECT COUNT(*) FROM AcqQualResulLnkSC")(0)(0)))
        Assert.Equal(1, Gerais(Trab, "TemResulQual"))
        ' The three entries of formas must come in the order the three menu items were used.
        Assert.Empty(Abre(P.Item("Resultados..."), Sub(f) formas.Add(f.GetType().FullName)))
        Assert.Equal({"PelsaVex.AcquaNetQual.frmDG", "PelsaVex.AcquaNetQual.frmDefDados", "PelsaVex.AcquaNetQual.frmDefResulSC"}, formas)
    End Sub

    <Fact>
    Public Sub ModuloIrrigacaoCalculaEMostraOsResultados()
        Modulo("Irrigação")
        Assert.Equal(AcqMod.AcqModIrriga, AcqModelo)
        ' In the irrigation module Dados Globais is hidden but calculation and results stay
        ' available.
        Assert.False(P.Item("Dados Globais...").Visible)
        Dim mensagens = Responde(Sub() P.Item("Calcular - AlgVbNET").PerformClick())
        Recarga(mensagens)
        Assert.Equal("Cálculo concluído com sucesso.", mensagens.Last())
        Assert.Equal(1, Gerais(Trab, "TemResulIrriga"))
        Dim formas As New List(Of String)
        Assert.Empty(Abre(P.Item("Resultados..."), Sub(f) formas.Add(f.GetType().FullName)))
        Assert.Equal({"PelsaVex.AcquaNetIrriga.frmDefResulSC"}, formas)
        ' In this module the priority item shows only this message and opens no form.
        Assert.Equal({"Ordem de prioridades do modelo de irrigação em montagem !"}, Responde(Sub() P.Item("Ordem de Prioridades...").PerformClick()))
    End Sub

    <Fact>
    Public Sub BarraDeFerramentasAbreOsMesmosFormulariosDoMenu()
        Dim formas As New List(Of String)
        Dim mensagens As New List(Of String)
        ' Calcular opens no form but adds its messages, so formas gets four entries. It comes
        ' before Resultados so that results exist when they are opened.
        For Each dica In {"Definições Gerais", "Dados Globais", "Ordem de Prioridades", "Calcular", "Resultados"}
            mensagens.AddRange(Abre(Botao(dica), Sub(f) formas.Add(dica & ": " & f.GetType().Name)))
        Next
        Recarga(mensagens)
        ' The results form adds no message, so the run's success message is still the last.
        Assert.Equal("Cálculo concluído com sucesso.", mensagens.Last())
        VerificaAlocacao()
        Assert.Equal({"Definições Gerais: frmDG", "Dados Globais: frmDefDados", "Ordem de Prioridades: frmEsqPrior", "Resultados: frmDefResulSC"}, formas)
    End Sub

End Class
