' Reading routines for the calculation workflow. They parse the fixed-width results text written
' to AcqDirInst into the shared arrays AcqResNEh, AcqResNLnk and AcqResNPto, check the FimCalc.out
' flag file, attach a table of the Jet working database to a GIS viewer, and read settings from
' the single Tk_Gerais row. Every routine calls AcqMontaIdioma first so that TxtIdioma holds the
' texts used for progress and error messages. Failures are shown in a message box and turned into
' False or Nothing rather than rethrown, so callers must check the returned value.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports OleDb
Imports System.IO
Imports FarPoint.Win.Spread
Imports PelsaVex.Uteis
Imports LorlaRel.NDK

Imports PelsaVex.AcquaNetRelax
Imports System.Windows.Forms
Imports System.Drawing.Printing

Partial Public Module modRotinasAcquaNetComum

    ''' <summary>
    ''' Reads TesteOut.out year by year. Each year begins with a header line and a line of twelve
    ''' 5-character fields, followed by optional link, reservoir, demand and passage-point blocks.
    ''' Each block has a header line and then a fixed group of lines per element. In those lines the
    ''' first 4 characters hold the element number and twelve 13-character fields follow. The values
    ''' are stored as trimmed strings and converted implicitly under Option Strict Off.
    ''' </summary>
    Private Function AcqLeArqOutOOK(ByVal NumAnos As Integer, ByVal Fr As frmCalculo, ByVal QualRodada As Integer, ByVal TotLnk As Integer, ByVal TotRes As Integer, ByVal TotDem As Integer, ByVal TotPas As Integer, ByVal TotRsl As Integer) As Boolean
    AcqMontaIdioma()

    ' The two conditions are mutually exclusive, so TotRsl elements are parsed as reservoirs in
    ' the irrigation model and as demands in every other model. The counts are ByVal, so the
    ' caller's values stay unchanged.
    If AcqModelo = AcqMod.AcqModIrriga Then
      TotRes = TotRes + TotRsl
    End If
    If AcqModelo <> AcqMod.AcqModIrriga Then
      TotDem = TotDem + TotRsl
    End If

    Dim SR_OUT As StreamReader = Nothing

    Try

      Dim i As Integer, j As Integer, k As Integer, l As Integer
      Dim Linha As String

      ' Plain concatenation, so AcqDirInst must already end with a path separator.
      Dim ArqOut As String = AcqDirInst + "TesteOut.out"
      SR_OUT = New StreamReader(ArqOut)

      ' Result slot for year i and month m is (i - 1) * 12 + m, e.g. year 2, month 3 gives 15, so
      ' the arrays need NumAnos * 12 month slots.
      For i = 1 To NumAnos
        If AcqTkG.AcqTipoSimul = AcqTipoSimulacao.AcqSimulEstudo Then
          ' Progress shows the calendar year being read, e.g. start year 1990 and i = 3 gives
          ' 1992; only study simulations update the label.
          Fr.lblCalculo.Text = TxtIdioma(34) + (AcqTkG.AcqDataHoraIni.Year + i - 1).ToString()
          Fr.Refresh()
        End If

        Linha = SR_OUT.ReadLine  'pula linha de cabeçalho do bloco de veazões mensais médias
        Linha = SR_OUT.ReadLine  'lê a linha com as vazões mensais médias
        ' Month j starts at column (j - 1) * 5, so month 12 reads columns 55 to 59 and a shorter
        ' line makes Substring throw, which the Catch turns into False.
        For j = 1 To 12
          AcqResNEh(QualRodada, ((i - 1) * 12) + j) = Linha.Substring((j - 1) * 5, 5).Trim()
        Next

        ' A block exists in the file only when its count is above zero; counts that differ from
        ' what the file holds shift every later read out of alignment.
        If TotLnk > 0 Then
          Linha = SR_OUT.ReadLine  'pula linha de cabeçalho do bloco de link
          For j = 1 To TotLnk
            Linha = SR_OUT.ReadLine
            ' Only the first line of each group is used to map the file's element number to index
            ' l through AcqRetNumLnkBcoDados; the following lines are read by position alone. Each
            ' link takes five lines: minimum, maximum, optimal, loss and cost.
            l = AcqRetNumLnkBcoDados(CInt(Linha.Substring(0, 4).Trim()))
            For k = 1 To 12
              ' Field k starts at (k - 1) * 13 + 4, e.g. month 3 covers columns 30 to 42, so a
              ' full line needs 160 characters.
              AcqResNLnk(l, QualRodada, ((i - 1) * 12) + k).AcqVazMin = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNLnk(l, QualRodada, ((i - 1) * 12) + k).AcqVazMax = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNLnk(l, QualRodada, ((i - 1) * 12) + k).AcqVazOtima = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNLnk(l, QualRodada, ((i - 1) * 12) + k).AcqVazPerda = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNLnk(l, QualRodada, ((i - 1) * 12) + k).AcqCusto = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
          Next
        End If

        ' Each reservoir takes ten lines, from initial volume through cost, in the exact order
        ' below.
        If TotRes > 0 Then
          Linha = SR_OUT.ReadLine  'pula linha de cabeçalho do bloco de reservatórios
          For j = 1 To TotRes
            Linha = SR_OUT.ReadLine
            ' Reservoirs, demands and passage points share AcqResNPto through
            ' AcqRetNumPtoBcoDados, so each block fills only its own fields of the same records.
            l = AcqRetNumPtoBcoDados(CInt(Linha.Substring(0, 4).Trim()))
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqVolIni = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqVolFim = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqVolMeta = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqVolVert = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqVazNat = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqVazAflu = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqTransfDe = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqEvap = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqVazEflu = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqCusto = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
          Next
        End If

        ' Each demand takes eight lines and includes AcqTransfPara, which the reservoir block does
        ' not read.
        If TotDem > 0 Then
          Linha = SR_OUT.ReadLine  'pula linha de cabeçalho do bloco de demandas
          For j = 1 To TotDem
            Linha = SR_OUT.ReadLine
            l = AcqRetNumPtoBcoDados(CInt(Linha.Substring(0, 4).Trim()))
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqDemanda = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqDeficit = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqVazNat = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqVazAflu = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqTransfDe = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqTransfPara = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqVazEflu = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqCusto = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
          Next
        End If

        ' Each passage point takes four lines: natural flow, inflow, transfer and outflow.
        If TotPas > 0 Then
          Linha = SR_OUT.ReadLine  'pula linha de cabeçalho do bloco de pontos de passagem
          For j = 1 To TotPas
            Linha = SR_OUT.ReadLine
            l = AcqRetNumPtoBcoDados(CInt(Linha.Substring(0, 4).Trim()))
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqVazNat = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqVazAflu = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqTransfDe = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
            Linha = SR_OUT.ReadLine
            For k = 1 To 12
              AcqResNPto(l, QualRodada, ((i - 1) * 12) + k).AcqVazEflu = Linha.Substring(((k - 1) * 13) + 4, 13).Trim()
            Next
          Next
        End If

      Next
      ' The Finally block closes the reader again, which StreamReader tolerates without error.
      SR_OUT.Close()

      AcqLeArqOutOOK = True

    Catch ex As Exception
      MessageBox.Show(TxtIdioma(0) + " AcqLeArqOutOOK." + System.Environment.NewLine + ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
      ' The arrays keep any values written before the exception, so a False result can leave
      ' partly filled results.
      AcqLeArqOutOOK = False
    Finally
      If SR_OUT IsNot Nothing Then SR_OUT.Close()
    End Try

  End Function

  ''' <summary>
  ''' Reads only the first line of FimCalc.out. A trimmed "F" gives False and any other text gives
  ''' True. A missing file, or an empty one where ReadLine returns Nothing and Trim throws, ends in
  ''' the Catch and also gives False.
  ''' </summary>
  Private Function AcqLeArqTmpFimCalcOOK() As Boolean

    AcqMontaIdioma()
    Try
      Dim Caminho as String = AcqDirInst + "FimCalc.out"
      Dim SR_TMP As StreamReader = New StreamReader(Caminho)
      Dim Linha As String = SR_TMP.ReadLine()
      SR_TMP.Close()

      If Linha.Trim() = "F" Then
        AcqLeArqTmpFimCalcOOK = False
      Else
        AcqLeArqTmpFimCalcOOK = True
      End If

    Catch ex As Exception
      MessageBox.Show(TxtIdioma(0) + " AcqLeArqTmpFimCalcOOK." + System.Environment.NewLine + ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
      AcqLeArqTmpFimCalcOOK = False
    End Try

  End Function

  ''' <summary>
  ''' Opens table Tabela of AcqBcoTrab.mdb as an ADO SQL layer named NomeLay, adds it to GisViewer,
  ''' then hands it to AcqAjustaParametros. Errors only produce a message, so the caller gets no
  ''' sign of failure.
  ''' </summary>
  Public Sub AcqLeDoWorkBco(ByRef Tabela As String, ByVal NomeLay As String, ByRef GisViewer As TGIS_ViewerWnd)

    AcqMontaIdioma()

    Try
      Dim LaySQL As New TGIS_LayerSqlAdo
      With LaySQL
        .SQLParameter("LAYER") = Tabela
        .SQLParameter("DIALECT") = "MSJET"
        .SQLParameter("ADO") = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<db-password>"
        .Name = NomeLay
      End With
      ' The layer is activated before it is added to the viewer and before AcqAjustaParametros
      ' receives it.
      LaySQL.Active = True
      GisViewer.Add(LaySQL)

      AcqAjustaParametros(LaySQL)

    Catch ex As Exception
      MessageBox.Show(TxtIdioma(0) + " AcqLeDoWorkBco." + Environment.NewLine + ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

  End Sub

  ''' <summary>
  ''' Copies the first Tk_Gerais row into a new AcqTkGerais. If the table has no rows, the object is
  ''' returned with its fields at their defaults. On any exception it returns Nothing.
  ''' </summary>
  Private Function AcqLeGeraisDoWorkBco() As AcqTkGerais

    Dim Gerais As New AcqTkGerais

    AcqMontaIdioma()

    Dim DBConn As OleDbConnection = Nothing
    Dim DBReader As OleDbDataReader = Nothing
    Dim DBComm As OleDbCommand = Nothing

    Try

      Dim SQLstr As String

      DBConn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<db-password>")
      DBConn.Open()

      SQLstr = "SELECT * FROM Tk_Gerais"

      DBComm = New OleDbCommand(SQLstr, DBConn)
      DBReader = DBComm.ExecuteReader()

      If DBReader.Read Then

        With DBReader

          ' Most columns go through GetValue and implicit conversion. GetBoolean and GetByte
          ' require the stored column type to match exactly, otherwise they throw and the whole
          ' read returns Nothing.
          Gerais.AcqVersao = .GetValue(.GetOrdinal("Versao"))
          Gerais.AcqLastNumPto = .GetValue(.GetOrdinal("LastNumPto"))
          Gerais.AcqComLabel = .GetBoolean(.GetOrdinal("ComLabel"))
          Gerais.AcqIconSize = .GetByte(.GetOrdinal("IconSize"))
          Gerais.AcqIntervalo = .GetValue(.GetOrdinal("Intervalo"))
          Gerais.AcqDataHoraIni = .GetValue(.GetOrdinal("DataHoraIni"))
          ' Relies on AcqIntervalo being read just above, so this line must stay after it.
          Gerais.AcqDataHoraIni = AcqAcertaDataHoraIni(Gerais.AcqIntervalo, Gerais.AcqDataHoraIni)
          Gerais.AcqDuracao = .GetValue(.GetOrdinal("Duracao"))
          Gerais.AcqHorizonte = .GetValue(.GetOrdinal("Horizonte"))
          Gerais.AcqTipoSimul = .GetValue(.GetOrdinal("TipoSimul"))
          Gerais.AcqOptCalc = .GetValue(.GetOrdinal("OptCalc"))
          Gerais.AcqNumEH = .GetValue(.GetOrdinal("NumEH"))
          Gerais.AcqAlgOti = .GetValue(.GetOrdinal("AlgOti"))
          Gerais.AcqTolerVol = .GetValue(.GetOrdinal("TolerVol"))
          Gerais.AcqTolerVaz = .GetValue(.GetOrdinal("TolerVaz"))
          Gerais.AcqFuncObj = .GetValue(.GetOrdinal("FuncObj"))

          Gerais.AcqQual_CalcColi = .GetValue(.GetOrdinal("Qual_CalcColi"))
          Gerais.AcqQual_CalcFosf = .GetValue(.GetOrdinal("Qual_CalcFosf"))
          Gerais.AcqQual_CalcDBO = .GetValue(.GetOrdinal("Qual_CalcDBO"))
          Gerais.AcqQual_CalcOD = .GetValue(.GetOrdinal("Qual_CalcOD"))
          Gerais.AcqQual_CalcTDS = .GetValue(.GetOrdinal("Qual_CalcTDS"))
          Gerais.AcqQual_CalcAlgas = .GetValue(.GetOrdinal("Qual_CalcAlgas"))
          Gerais.AcqQual_CalcNitro = .GetValue(.GetOrdinal("Qual_CalcNitro"))
          Gerais.AcqQual_CalcVeloc = .GetValue(.GetOrdinal("Qual_CalcVeloc"))

          Gerais.AcqCte_DemDem = .GetBoolean(.GetOrdinal("Cte_DemDem"))
          Gerais.AcqCte_DemQnat = .GetBoolean(.GetOrdinal("Cte_DemQnat"))
          Gerais.AcqCte_LnkCmax = .GetBoolean(.GetOrdinal("Cte_LnkCmax"))
          Gerais.AcqCte_PasLanc = .GetBoolean(.GetOrdinal("Cte_PasLanc"))
          Gerais.AcqCte_PasQnat = .GetBoolean(.GetOrdinal("Cte_PasQnat"))
          Gerais.AcqCte_ResQnat = .GetBoolean(.GetOrdinal("Cte_ResQnat"))
          Gerais.AcqCte_ResVmeta = .GetBoolean(.GetOrdinal("Cte_ResVmeta"))

          ' The CAR_ fields are read whatever the model, so these columns must exist in every
          ' working database.
          Gerais.AcqCAR_TemResul = .GetValue(.GetOrdinal("CAR_TemResul"))
          Gerais.AcqCAR_Horizonte = .GetValue(.GetOrdinal("CAR_Horizonte"))
          Gerais.AcqCAR_AnoIni = .GetValue(.GetOrdinal("CAR_AnoIni"))
          Gerais.AcqCAR_Reserva = .GetValue(.GetOrdinal("CAR_Reserva"))
          Gerais.AcqCAR_Qmin = .GetValue(.GetOrdinal("CAR_Qmin"))
          Gerais.AcqCAR_Qmax = .GetValue(.GetOrdinal("CAR_Qmax"))
          Gerais.AcqCAR_Qpasso = .GetValue(.GetOrdinal("CAR_Qpasso"))
          Gerais.AcqCAR_NoDem = .GetValue(.GetOrdinal("CAR_NoDem"))
          Gerais.AcqCAR_VminHoriz = .GetValue(.GetOrdinal("CAR_VminHoriz"))

        End With

      End If

      ' DBReader is set to Nothing so Finally skips it. Disposing the command and closing the
      ' connection again in Finally are harmless repeats.
      DBReader.Close()
      DBReader = Nothing
      DBComm.Dispose()
      DBConn.Close()
      AcqLeGeraisDoWorkBco = Gerais

    Catch ex As Exception
      MessageBox.Show(TxtIdioma(0) + " AcqLeGeraisDoWorkBco." + Environment.NewLine + ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
      AcqLeGeraisDoWorkBco = Nothing
    Finally
      If DBReader IsNot Nothing Then DBReader.Close()
      If DBComm IsNot Nothing Then DBComm.Dispose()
      If DBConn IsNot Nothing Then DBConn.Close()
    End Try

  End Function

  ''' <summary>
  ''' Checks the results flag of the current model in database QualDir &amp; QualBco, where QualDir
  ''' must end with a separator. The column is chosen from AcqModelo: 0 gives False and any other
  ''' value gives True.
  ''' </summary>
  Public Function AcqLeTabTkGeraisResul(ByVal QualDir As String, ByVal QualBco As String) As Boolean

    AcqMontaIdioma()

    Dim DBComm As OleDbCommand = Nothing
    Dim DBConn As OleDbConnection = Nothing
    Dim DBReader As OleDbDataReader = Nothing
    Dim SQLStr As String = ""

    Try
      DBConn = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & QualDir & QualBco & ";Jet OLEDB:Database Password=<db-password>")
      DBConn.Open()

      ' A model outside these four cases leaves SQLStr empty, so the SELECT fails and the Catch
      ' returns False.
      Select Case AcqModelo
        Case AcqMod.AcqModAloca
          SQLStr = "TemResulAloca"
        Case AcqMod.AcqModQual
          SQLStr = "TemResulQual"
        Case AcqMod.AcqModIrriga
          SQLStr = "TemResulIrriga"
        Case AcqMod.AcqModCAR
          SQLStr = "CAR_TemResul"
      End Select

      DBComm = New OleDbCommand("SELECT " + SQLStr + " FROM Tk_Gerais", DBConn)
      DBReader = DBComm.ExecuteReader()

      ' With no row, the return value is never assigned and the function returns the Boolean
      ' default, False.
      If DBReader.Read Then

        ' A database null cannot pass CInt and throws, which also ends as False.
        If CInt(DBReader.GetValue(DBReader.GetOrdinal(SQLStr))) = 0 Then
          AcqLeTabTkGeraisResul = False
        Else
          AcqLeTabTkGeraisResul = True
        End If

      End If

      DBReader.Close()
      DBReader = Nothing
      DBComm.Dispose()
      DBConn.Close()

    Catch ex As Exception
      MessageBox.Show(TxtIdioma(0) + " AcqLeTabTkGeraisResul." + Environment.NewLine + ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
      AcqLeTabTkGeraisResul = False
    Finally
      If DBReader IsNot Nothing Then DBReader.Close()
      If DBComm IsNot Nothing Then DBComm.Dispose()
      If DBConn IsNot Nothing Then DBConn.Close()
    End Try

  End Function

End Module
