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

    Private Shared ReadOnly Programa As String = CopiaPrograma()
    Private ReadOnly P As JanelaPrincipal
    Private ReadOnly Projeto As String

    Public Sub New(principal As JanelaPrincipal)
        P = principal
        AcqDirInst = Programa
        Dim pasta = Path.Combine(Programa, Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(pasta)
        Projeto = NovaRede(pasta & "Rede.mdb", Rede().ToArray())
        Responde(Sub()
                     P.Item("Abrir...").PerformClick()
                     Modulo("Alocação de Água")
                 End Sub, {Projeto})
    End Sub

    Private Shared Function CopiaPrograma() As String
        Dim pasta = Path.Combine(Path.GetTempPath(), "AcqOpcoes" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(pasta)
        For Each arquivo In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory).Where(Function(a) a.EndsWith(".dll") OrElse a.EndsWith(".exe") OrElse a.EndsWith(".mdb"))
            File.Copy(arquivo, pasta & Path.GetFileName(arquivo))
        Next
        Return pasta
    End Function

    Private Shared Function Rede() As List(Of String)
        Dim qual = ", Qual_ConcColi, Qual_ConcDBO, Qual_ConcOD, Qual_ConcTemp, Qual_QnatConcColi, Qual_QnatConcDBO, Qual_QnatConcOD, Qual_QnatConcTemp) VALUES (0, "
        Dim lnk = "INSERT INTO Tk_Lnk_FEA (UID, Nome, NoIni, NoFim, ComprGeo, ComprCalc, Cmin, Cost, Coef, Qual_Base, Qual_Decliv, Qual_Manning, Qual_Classe, Qual_Altitude, Qual_T1, Qual_T2, Qual_Veloc, Marcado) VALUES ("
        Dim sql As New List(Of String) From {
            "UPDATE Tk_Gerais SET Intervalo = 0, Duracao = 1, Horizonte = 1, TipoSimul = 0, OptCalc = 0, NumEH = 1, AlgOti = 0, DataHoraIni = '2001-01-01', LastNumPto = 4, " &
            "CAR_Horizonte = 1, CAR_AnoIni = 2001, CAR_Reserva = 30, CAR_Qmin = 2, CAR_Qmax = 6, CAR_Qpasso = 4, CAR_NoDem = 4, CAR_VminHoriz = 10, Qual_CalcColi = 1, Qual_CalcDBO = 1, Qual_CalcOD = 1, Qual_CalcVeloc = 1",
            "INSERT INTO Tk_Res_FEA (Marcado, UID, Nome, NumPonto, Tipo, VolMax, VolMin, VolIni, Subsist, CAR_Subsist" & qual & "1, 'R1', 1, 2, 500, 0, 400, 0, 1, 100, 2, 8, 20, 100, 2, 8, 20)",
            "INSERT INTO Tk_Res_FEA (Marcado, UID, Nome, NumPonto, Tipo, VolMax, VolMin, VolIni, Subsist, CAR_Subsist" & qual & "2, 'R2', 2, 2, 300, 0, 200, 0, 1, 100, 2, 8, 20, 100, 2, 8, 20)",
            "INSERT INTO Tk_Pas_FEA (UID, Nome, NumPonto, Tipo, Qual_TratColi, Qual_TratFosf, Qual_TratDBO, Qual_TratNitro, Qual_QnatConcColi, Qual_QnatConcDBO, Qual_QnatConcOD, Qual_QnatConcTemp, Marcado) VALUES (1, 'P3', 3, 1, 0, 0, 0, 0, 100, 2, 8, 20, 0)",
            "INSERT INTO Tk_Dem_FEA (UID, Nome, NumPonto, Tipo, Qual_TratColi, Qual_TratFosf, Qual_TratDBO, Qual_TratNitro, Qual_QnatConcTemp, Marcado) VALUES (1, 'D4', 4, 3, 0, 0, 0, 0, 20, 0)",
            lnk & "1, 'L1', 1, 3, 10, 10, 0, 0, 0, 10, 0.001, 0.03, 2, 100, 1, 1, 0.5, 0)",
            lnk & "2, 'L2', 2, 3, 10, 10, 0, 0, 0, 10, 0.001, 0.03, 2, 100, 1, 1, 0.5, 0)",
            lnk & "3, 'L3', 3, 4, 10, 10, 0, 0, 0, 10, 0.001, 0.03, 2, 100, 1, 1, 0.5, 0)",
            "INSERT INTO AcqDemPrior (NumPto, EstHidr, Valor) VALUES (4, 1, 1)"}
        For i = 1 To 4
            sql.Insert(1, "INSERT INTO AcqPto01 (NumPto) VALUES (" & i & ")")
        Next
        For i = 1 To 3
            sql.Insert(1, "INSERT INTO AcqLnk01 (NumLnk) VALUES (" & i & ")")
        Next
        For m = 1 To 12
            Dim data = String.Format("'2001-{0:00}-01'", m)
            sql.Add("INSERT INTO AcqVazNat VALUES (1, " & data & ", 5)")
            sql.Add("INSERT INTO AcqVazNat VALUES (2, " & data & ", 3)")
            sql.Add("INSERT INTO AcqDemDemSC (NumPto, EstHidr, Data, Valor) VALUES (4, 1, " & data & ", 6)")
        Next
        Return sql
    End Function

    Private ReadOnly Property Trab As String
        Get
            Return AcqDirInst & "AcqBcoTrab.mdb"
        End Get
    End Property

    ''' <summary>The toolbar button with that tooltip.</summary>
    Private Shared Function Botao(dica As String) As ToolStripItem
        Return tsAcqAcquaNet.Items.Cast(Of ToolStripItem)().First(Function(b) b.ToolTipText = dica)
    End Function

    ''' <summary>Picks a module from the module button of the toolbar.</summary>
    Private Shared Sub Modulo(nome As String)
        tsddbtnAcqMod.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = nome).PerformClick()
    End Sub

    ''' <summary>Clicks the item and hands each form it opens to abre, then closes it.</summary>
    Private Function Abre(item As ToolStripItem, trata As Action(Of Form)) As List(Of String)
        Return Responde(Sub() item.PerformClick(), outro:=Sub(f)
                                                               trata(f)
                                                               If Not f.IsDisposed Then f.Close()
                                                           End Sub)
    End Function

    Private Shared Function Celulas(f As Control) As DataGridView
        Return Controles(f).OfType(Of DataGridView)().First()
    End Function

    Private Shared Function Gerais(arquivo As String, coluna As String) As Integer
        Return CInt(Consulta(arquivo, "SELECT " & coluna & " FROM Tk_Gerais")(0)(0))
    End Function

    ' L1 and L2 bring what the 6 m³/s of D4 need, none is short.
    Private Sub VerificaAlocacao()
        Dim d = Consulta(Trab, "SELECT Demanda, Deficit FROM AcqResulDemSC WHERE NumPto = 4")
        Assert.Equal(12, d.Count)
        Assert.All(d, Sub(r) Assert.Equal(0.0, CDbl(r(1)), 3))
        Dim l3 = Consulta(Trab, "SELECT VazOtima FROM AcqResulLnkSC WHERE NumLnk = 3")
        Assert.Equal(12, l3.Count)
        Assert.All(l3, Sub(r) Assert.Equal(6.0, CDbl(r(0)), 3))
        Assert.Equal(1, Gerais(Trab, "TemResulAloca"))
    End Sub

    ' The reload of the network layers after a run ends in AcqLeDoWorkBco (ADO is COM here).
    Private Shared Sub Recarga(mensagens As List(Of String))
        Assert.Contains(mensagens, Function(m) m.Contains(" AcqLeDoWorkBco.") AndAlso m.Contains("Class not registered"))
    End Sub

    <Fact>
    Public Sub CalcularAlgVbNETEResultados_AlocaEMostraAsVazoesDoLink()
        Dim mensagens = Responde(Sub() P.Item("Calcular - AlgVbNET").PerformClick())
        Recarga(mensagens)
        Assert.Equal("Cálculo concluído com sucesso.", mensagens.Last())
        VerificaAlocacao()
        Assert.True(P.Item("Resultados...").Enabled)

        Dim vazoes As New List(Of Double)
        Abre(P.Item("Resultados..."), Sub(f)
                                          Select Case f.GetType().Name
                                              Case "frmDefResulSC"
                                                  Dim d = CType(f, PelsaVex.AcquaNetAloca.frmDefResulSC)
                                                  d.tabResul.SelectedIndex = 3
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
        Assert.Equal(Enumerable.Repeat(6.0, 12), vazoes)
    End Sub

End Class
