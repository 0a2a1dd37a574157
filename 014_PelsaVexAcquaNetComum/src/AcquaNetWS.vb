' Builds a JSON water-network description from database tables, sends it to a web service, and
' writes the returned monthly simulation results back into result tables. jsonIN reads the general
' settings, reservoirs, demands, pass-through nodes and links through BancoDados and serializes
' them as an AcquaNetIN. jsonOUT sends that text as a query parameter and returns the first XML
' child of the reply. CarregaResultados deserializes both texts, clears the four result tables and
' inserts one row per month for each node and link. Nodes and links are matched between the JSON
' and the database by name, with the first match taken.
Imports PelsaVex.AcquaNet
Imports PelsaVex.AcquaNet.Helper
Imports Newtonsoft.Json
Imports System.Windows.Forms

Public Class AcquaNetWS

  ''' <summary>
  ''' Builds a constant series from one value, a series from twelve values, or a dated series keyed
  ''' by each date's TimeStepEnd when the length equals Dates.Count; any other length throws. The
  ''' twelve-value check comes first, so with twelve dates that branch wins.
  ''' </summary>
  Private Shared Function ArrayToTimeSeries(Array() As Double, Dates As IList(Of DateListItem)) As TimeSeries
    Dim N As Integer = Array.Length
    Dim TimeSeries As TimeSeries = Nothing
    If N = 1 Then
      TimeSeries = New TimeSeries(Array(0))
    ElseIf N = 12 Then
      TimeSeries = New TimeSeries(Array)
    ElseIf N = Dates.Count Then
      TimeSeries = New TimeSeries(CType(200, Type_TimeSeries))
      For i As Integer = 0 To N - 1
        TimeSeries.Series.Add(Dates(i).TimeStepEnd, Array(i))
      Next
    Else
      Throw New ArgumentOutOfRangeException
    End If

    Return TimeSeries
  End Function

  ''' <summary>
  ''' Row i of the array adds the pair (Array(i, KeyCol), Array(i, ValCol)); an array with zero rows
  ''' yields an empty curve.
  ''' </summary>
  Private Shared Function ArrayToCurve(Array(,) As Double, KeyCol As Integer, ValCol As Integer) As Curve
    Dim Curve As New Curve(CType(100, Type_Curve))
    For i As Integer = 0 To Array.GetLength(0) - 1
      Curve.Tabular.Add(Array(i, KeyCol), Array(i, ValCol))
    Next

    Return Curve
  End Function

  ''' <summary>
  ''' Emits nodes in the order reservoirs, demands, pass-throughs, then the links, whose start and
  ''' end refer to nodes by name.
  ''' </summary>
  Public Shared Function jsonIN() As String

    Dim j As New AcquaNetIN
    Dim Nodes As New List(Of NodeIN)
    Dim Links As New List(Of LinkIN)
    Dim bd As New BancoDados
    Dim val As DataTable, Rslt As DataTable

    val = bd.Consultar("Select DataHoraIni, Duracao From Tk_Gerais")
    ' Only the first row of Tk_Gerais is read; an empty table throws here.
    Dim dataInicial As Date = CDate(val.Rows(0)("DataHoraIni"))
    ' The end month is inclusive: a start in January 2000 with Duracao 2 gives an end of December
    ' 2001.
    Dim dataFinal As Date = dataInicial.AddMonths(-1).AddYears(CInt(val.Rows(0)("Duracao")))
    j.Config = New Configuration With {.DecimalPlaces = 3, .StartYear = dataInicial.Year, .StartMonth = dataInicial.Month, .EndYear = dataFinal.Year, .EndMonth = dataFinal.Month}

    ' Reservoirs without a row in AcqResPrior get priority 99.
    val = bd.Consultar("SELECT Nome, NumPonto, VolMax, VolMin, VolIni, IIF(ISNULL(Valor),99,Valor) AS Prioridade FROM Tk_Res_FEA LEFT JOIN AcqResPrior ON Tk_Res_FEA.NumPonto = AcqResPrior.NumPto")
    For Each r As DataRow In val.Rows
      Dim n As New NodeIN
      Dim cod As Integer = CInt(r("NumPonto"))
      n.Name = CStr(r("Nome"))
      n.Type = "R"
      ' CUShort throws an OverflowException for values below 0 or above 65535.
      n.Priority = CUShort(r("Prioridade"))
      n.CostAboveTarget = 0

      Rslt = bd.Consultar($"SELECT Valor FROM AcqVazNat WHERE NumPto = {cod} ORDER BY Data")
      If Rslt.Rows.Count = 0 Then
        ' With no inflow rows the node gets a one-element zero array rather than an empty one.
        n.Inflow = New Double() {0.0}
      Else
        n.Inflow = Rslt.Rows.Cast(Of DataRow).Select(Function(lin As DataRow) CDbl(lin("Valor"))).ToArray
      End If

      ' Stored volumes are scaled by 1,000,000; for example, VolMax 2.5 becomes 2,500,000.
      ' CarregaResultados divides by the same factor when writing results.
      n.VolumeInitial = CDbl(r("VolIni")) * 1000000
      n.VolumeMinimum = CDbl(r("VolMin")) * 1000000
      n.VolumeMaximum = CDbl(r("VolMax")) * 1000000
      Rslt = bd.Consultar($"SELECT Valor FROM AcqResVmetaSC WHERE NumPto = {cod} ORDER BY Data")
      If Rslt.Rows.Count = 0 Then
        ' VolumeMaximum is set above first because stored targets are fractions of it. For
        ' example, 0.8 with a maximum of 2,500,000 gives 2,000,000. With no rows, the target is
        ' the maximum itself.
        n.VolumeTarget = New Double() {n.VolumeMaximum}
      Else
        n.VolumeTarget = Rslt.Rows.Cast(Of DataRow).Select(Function(lin As DataRow) CDbl(lin("Valor")) * n.VolumeMaximum).ToArray()
      End If
      Rslt = bd.Consultar($"SELECT Valor FROM AcqResEvap WHERE NumPto = {cod} ORDER BY NumValor")
      If Rslt.Rows.Count = 0 Then
        n.Evaporation = New Double() {0.0}
      Else
        ' Rows are ordered by NumValor rather than Data, and each value is divided by 1000.
        n.Evaporation = Rslt.Rows.Cast(Of DataRow).Select(Function(lin As DataRow) CDbl(lin("Valor")) / 1000.0).ToArray()
      End If
      Rslt = bd.Consultar($"SELECT Cota, Area, Volume FROM AcqResCAV WHERE NumPto = {cod} ORDER BY Cota")
      If Rslt.Rows.Count = 0 Then
        ' When no table exists, a single all-zero row takes its place.
        n.ElevationAreaVolume = New Double(,) {{0.0, 0.0, 0.0}}
      Else
        ' Rows come sorted by Cota. Area and volume are scaled by 1,000,000, but elevation is not.
        Dim vector(Rslt.Rows.Count - 1, 2) As Double
        For i As Integer = 0 To Rslt.Rows.Count - 1
          vector(i, 0) = CDbl(Rslt.Rows(i)("Cota"))
          vector(i, 1) = CDbl(Rslt.Rows(i)("Area")) * 1000000
          vector(i, 2) = CDbl(Rslt.Rows(i)("Volume")) * 1000000
        Next
        n.ElevationAreaVolume = vector
      End If
      Nodes.Add(n)
    Next

    ' Demands without a row in AcqDemPrior get priority 1.
    val = bd.Consultar("SELECT Nome, NumPonto, IIF(ISNULL(Valor),1,Valor) AS Prioridade FROM Tk_Dem_FEA LEFT JOIN AcqDemPrior ON Tk_Dem_FEA.NumPonto = AcqDemPrior.NumPto")
    For Each r As DataRow In val.Rows
      Dim n As New NodeIN
      Dim cod As Integer = CInt(r("NumPonto"))
      n.Name = CStr(r("Nome"))
      n.Type = "C"
      n.Priority = CUShort(r("Prioridade"))
      Rslt = bd.Consultar($"SELECT Valor FROM AcqVazNat WHERE NumPto = {cod} ORDER BY Data")
      If Rslt.Rows.Count = 0 Then
        n.Inflow = New Double() {0.0}
      Else
        n.Inflow = Rslt.Rows.Cast(Of DataRow).Select(Function(lin As DataRow) CDbl(lin("Valor"))).ToArray
      End If
      Rslt = bd.Consultar($"SELECT Valor FROM AcqDemDemSC WHERE NumPto = {cod} ORDER BY Data")
      If Rslt.Rows.Count = 0 Then
        n.Demand = New Double() {0.0}
      Else
        n.Demand = Rslt.Rows.Cast(Of DataRow).Select(Function(lin As DataRow) CDbl(lin("Valor"))).ToArray
      End If

      n.FlowThruFraction = New Dictionary(Of String, Double)
      ' Each return target's point number is resolved to a name, taken first from reservoirs, then
      ' from demands, then from pass-throughs.
      Rslt = bd.Consultar($"SELECT IIF(ISNULL(Res.Nome),IIF(ISNULL(Dem.Nome), Pas.Nome, Dem.Nome), Res.Nome) AS Nome, Ret.FracLanc FROM (((AcqDemLanc Ret LEFT JOIN Tk_Res_FEA Res ON (Ret.NumNoLanc = Res.NumPonto)) LEFT JOIN Tk_Dem_FEA Dem ON (Ret.NumNoLanc = Dem.NumPonto)) LEFT JOIN Tk_Pas_FEA Pas ON (Ret.NumNoLanc = Pas.NumPonto)) WHERE Ret.NumPto = {cod}")
      For Each k As DataRow In Rslt.Rows
        ' Dictionary.Add throws if two return rows resolve to the same name.
        n.FlowThruFraction.Add(CStr(k("Nome")), CDbl(k("FracLanc")))
      Next
      Nodes.Add(n)
    Next

    val = bd.Consultar("SELECT Nome, NumPonto FROM Tk_Pas_FEA")
    For Each r As DataRow In val.Rows
      Dim n As New NodeIN
      Dim cod As Integer = CInt(r("NumPonto"))
      n.Name = CStr(r("Nome"))
      n.Type = "B"
      ' The inner join on Data keeps only months present in both tables. Each value is natural
      ' inflow plus the discharge for that month.
      Rslt = bd.Consultar($"SELECT (AcqVazNat.Valor + AcqPasLancSC.Valor) AS Valor FROM AcqVazNat INNER JOIN AcqPasLancSC ON AcqVazNat.Data = AcqPasLancSC.Data WHERE AcqVazNat.NumPto = {cod} ORDER BY AcqVazNat.Data")
      If Rslt.Rows.Count = 0 Then
        n.Inflow = New Double() {0.0}
      Else
        n.Inflow = Rslt.Rows.Cast(Of DataRow).Select(Function(lin As DataRow) CDbl(lin("Valor"))).ToArray
      End If
      Nodes.Add(n)
    Next

    ' Start and end point numbers are resolved to names with the same reservoir, demand,
    ' pass-through precedence used for returns.
    val = bd.Consultar("SELECT Lnk.UID, Lnk.Nome, Cost, Coef, IIF(ISNULL(ResIni.Nome),IIF(ISNULL(DemIni.Nome),PasIni.Nome,DemIni.Nome),ResIni.Nome) AS NoIni, IIF(ISNULL(ResFim.Nome),IIF(ISNULL(DemFim.Nome),PasFim.Nome,DemFim.Nome),ResFim.Nome) AS NoFim FROM ((((((Tk_Lnk_FEA Lnk LEFT JOIN Tk_Res_FEA ResIni ON Lnk.NoIni = ResIni.NumPonto) LEFT JOIN Tk_Dem_FEA DemIni ON Lnk.NoIni = DemIni.NumPonto) LEFT JOIN Tk_Pas_FEA PasIni ON Lnk.NoIni = PasIni.NumPonto) LEFT JOIN Tk_Res_FEA ResFim ON Lnk.NoFim = ResFim.NumPonto) LEFT JOIN Tk_Dem_FEA DemFim ON Lnk.NoFim = DemFim.NumPonto) LEFT JOIN Tk_Pas_FEA PasFim ON Lnk.NoFim = PasFim.NumPonto)")
    For Each r As DataRow In val.Rows
      Dim l As New LinkIN
      Dim cod As Integer = CInt(r("UID"))
      l.Name = CStr(r("Nome"))
      l.NodeNameStart = CStr(r("NoIni"))
      l.NodeNameEnd = CStr(r("NoFim"))
      ' Cost must fit an unsigned 16-bit value, or CUShort throws.
      l.Cost = CUShort(r("Cost"))
      l.LossRate = CDbl(r("Coef"))
      Rslt = bd.Consultar($"SELECT Valor FROM AcqLnkCmaxSC WHERE NumLnk = {cod} ORDER BY Data")
      If Rslt.Rows.Count = 0 Then
        ' The capacity defaults to 1000 with no rows; otherwise only the earliest row by Data is
        ' used, so it is constant over time.
        l.Capacity = 1000.0
      Else
        l.Capacity = CDbl(Rslt.Rows(0)("Valor"))
      End If
      l.Runoff = New Double() {0.0}
      Links.Add(l)
    Next

    j.Nodes = Nodes.ToArray
    j.Links = Links.ToArray

    ' NullValueHandling.Include writes fields left unset, such as Demand on reservoir nodes, as
    ' JSON null.
    Return Newtonsoft.Json.JsonConvert.SerializeObject(j, Formatting.Indented, New JsonSerializerSettings With {.NullValueHandling = NullValueHandling.Include})

  End Function

  Public Shared Function jsonOUT(ByVal codigoJson As String) As String
    Try
      Using client As New System.Net.WebClient
        Dim address As String
        ' Newlines and all spaces are stripped, including spaces inside names, before the JSON is
        ' appended as the Network parameter.
        address = $"{My.Settings.EnderecoAcquaNetWS}?Network={codigoJson.Replace(Environment.NewLine, "").Replace(" ", "")}"
        Dim result As String = client.DownloadString(address)
        ' The reply is parsed as XML, and the first child of its root is returned as text.
        result = System.Xml.Linq.XElement.Parse(result).FirstNode.ToString
        Return result
      End Using
    Catch ex As Exception
      MessageBox.Show(ex.Message)
      Return ""
    End Try
  End Function


  ''' <summary>
  ''' Returns True after all rows are written, or False after showing the error message.
  ''' </summary>
  Public Shared Function CarregaResultados(ByVal codigoJsonIN As String, ByVal codigoJsonOUT As String) As Boolean
    Dim jIN As New AcquaNetIN
    Dim jOUT As New AcquaNetOUT
    Dim banco As New BancoDados
    Try
      Dim dataInicio As Date

      jIN = Newtonsoft.Json.JsonConvert.DeserializeObject(Of AcquaNetIN)(codigoJsonIN)
      jOUT = Newtonsoft.Json.JsonConvert.DeserializeObject(Of AcquaNetOUT)(codigoJsonOUT)

      ' Result row i is dated dataInicio.AddMonths(i); for a March 2000 start, i = 13 gives April
      ' 2001.
      dataInicio = New Date(jIN.Config.StartYear, jIN.Config.StartMonth, 1)

      'limpar todas as tabelas é necessário para simular até os 12 meses iniciais da simulação
      'além disso pode ser que o PI não tenha mais o mesmo cadeia de reservatorios/demandas/passagens/links
      'nesse caso, os registros dos objetos que não existem mais deveriam ser eliminados.
      'é mais prático limpar todas as tabelas de resultados 
      banco.Comando("DELETE FROM AcqResulResSC")
      ' Stale rows from nodes or links no longer in the network are removed as well as the
      ' previous run's rows.
      banco.Comando("DELETE FROM AcqResulDemSC")
      banco.Comando("DELETE FROM AcqResulPasSC")
      banco.Comando("DELETE FROM AcqResulLnkSC")

      For Each jresNo As NodeOUT In jOUT.Nodes
        Dim tipo As String
        ' The type comes from the first input node with the same name; an output name missing from
        ' the input throws IndexOutOfRange.
        tipo = jIN.Nodes.Where(Function(n) n.Name = jresNo.Name).Select(Function(n) n.Type).ToArray()(0)
        ' Double quotes are doubled so that the name can sit inside the double-quoted SQL literal.
        Dim nomeSql As String = Replace(jresNo.Name, """", """""")
        ' The name is looked up across the three node tables, and the first row's NumPonto is
        ' used.
        Dim cod As Integer = CInt(banco.Consultar($"(SELECT NumPonto FROM Tk_Res_FEA WHERE Nome = ""{nomeSql}"") UNION (SELECT NumPonto FROM Tk_Dem_FEA WHERE Nome = ""{nomeSql}"") UNION (SELECT NumPonto FROM Tk_Pas_FEA WHERE Nome = ""{nomeSql}"")").Rows(0)("NumPonto"))
        Select Case tipo.ToUpper
          Case "R"
            For i As Integer = 0 To jresNo.VolumeInitial.Count - 1
              ' Volumes are divided by 1,000,000 to undo the input scaling. Commas become points
              ' so decimals form valid SQL under comma-decimal cultures. VolMeta and VazNat index
              ' the input arrays at i, so those arrays must be at least as long as the output. The
              ' Custo column receives the node's priority.
              banco.Comando($"INSERT INTO AcqResulResSC (NumPto, Data, VolIni, VolFim, VolMeta, VolVert, VazNat, VazAflu, TransfDe, Evap, VazEflu, Custo) VALUES ({cod}, '{dataInicio.AddMonths(i)}', {(jresNo.VolumeInitial(i) / 1000000).ToString.Replace(",", ".")}, {(jresNo.VolumeFinal(i) / 1000000).ToString.Replace(",", ".")}, {(jIN.Nodes.Where(Function(n) n.Name = jresNo.Name).Select(Function(n) n.VolumeTarget).ToArray()(0)(i) / 1000000).ToString.Replace(",", ".")}, {jresNo.Lostflow(i).ToString.Replace(",", ".")}, {jIN.Nodes.Where(Function(n) n.Name = jresNo.Name).Select(Function(n) n.Inflow).ToArray()(0)(i).ToString.Replace(",", ".")}, {jresNo.Inflow(i).ToString.Replace(",", ".")}, {CStr(0)}, {jresNo.Evaporation(i).ToString.Replace(",", ".")}, {jresNo.Outflow(i).ToString.Replace(",", ".")}, {CStr(jIN.Nodes.Where(Function(n) n.Name = jresNo.Name).Select(Function(n) n.Priority).ToArray()(0)).Replace(",", ".")})")
            Next
          Case "C"
            For i As Integer = 0 To jresNo.Outflow.Count - 1
              ' Deficit is input demand minus DemandSupplied; for example, demand 10 with 7.5
              ' supplied gives 2.5.
              banco.Comando($"INSERT INTO AcqResulDemSC (NumPto, Data, Demanda, Deficit, VazNat, VazAflu, TransfDe, TransfPara, VazEflu, Custo) VALUES ({cod}, '{dataInicio.AddMonths(i)}', {jIN.Nodes.Where(Function(n) n.Name = jresNo.Name).Select(Function(n) n.Demand).ToArray()(0)(i).ToString.Replace(",", ".")}, {(jIN.Nodes.Where(Function(n) n.Name = jresNo.Name).Select(Function(n) n.Demand).ToArray()(0)(i) - jresNo.DemandSupplied(i)).ToString.Replace(",", ".")}, {CStr(0)}, {jresNo.Inflow(i).ToString.Replace(",", ".")}, {CStr(0)}, {CStr(0)}, {jresNo.Outflow(i).ToString.Replace(",", ".")}, {CStr(0)})")
            Next
          Case "B"
            For i As Integer = 0 To jresNo.Outflow.Count - 1
              ' Lanc receives the input Inflow, which for pass-through nodes is the
              ' natural-plus-discharge sum built by jsonIN.
              banco.Comando($"INSERT INTO AcqResulPasSC (NumPto, Data, VazNat, VazAflu, TransfDe, VazEflu, Lanc) VALUES ({cod}, '{dataInicio.AddMonths(i)}', {CStr(0)}, {jresNo.Inflow(i).ToString.Replace(",", ".")}, {CStr(0)}, {jresNo.Outflow(i).ToString.Replace(",", ".")}, {jIN.Nodes.Where(Function(n) n.Name = jresNo.Name).Select(Function(n) n.Inflow).ToArray()(0)(i).ToString.Replace(",", ".")})")
            Next
        End Select
      Next

      For Each jresLink As LinkOUT In jOUT.Links
        Dim nomeLinkSql As String = Replace(jresLink.Name, """", """""")
        ' The link's UID is found by name, and the first row is used; an unknown name throws.
        Dim cod As Integer = CInt(banco.Consultar($"(SELECT UID FROM Tk_Lnk_FEA WHERE Nome = ""{nomeLinkSql}"")").Rows(0)("UID"))

        For i As Integer = 0 To jresLink.Flow.Count - 1
          ' VazMax is the input link's Capacity, repeated unchanged for every month.
          banco.Comando($"INSERT INTO AcqResulLnkSC (NumLnk, Data, VazMin, VazMax, VazOtima, VazPerda, Custo) VALUES ({cod}, '{dataInicio.AddMonths(i)}', {CStr(0)}, {jIN.Links.Where(Function(l) l.Name = jresLink.Name).Select(Function(l) l.Capacity).ToArray()(0).ToString.Replace(",", ".")}, {jresLink.Flow(i).ToString.Replace(",", ".")}, {CStr(0)}, {CStr(0)})")
        Next
      Next

      Return True
    Catch ex As Exception
      MessageBox.Show(ex.Message)
      Return False
    End Try

  End Function

  ''' <summary>
  ''' Version is a constant marked JsonProperty, so it is serialized with the value 2 alongside the
  ''' other fields.
  ''' </summary>
  Public Structure AcquaNetIN
    <JsonProperty>
    Public Const Version As Integer = 2
    Public Config As Configuration
    Public Nodes() As NodeIN
    Public Links() As LinkIN
  End Structure

  Public Structure AcquaNetOUT
    <JsonProperty>
    Public Const Version As Integer = 2
    Public Nodes() As NodeOUT
    Public Links() As LinkOUT
  End Structure

  Public Structure Configuration
    Public DecimalPlaces As Short
    Public StartYear As Integer
    Public StartMonth As Integer
    Public EndYear As Integer
    Public EndMonth As Integer
  End Structure

  Public Structure LinkIN
    Public Name As String
    Public NodeNameStart As String
    Public NodeNameEnd As String
    Public Cost As UShort
    Public LossRate As Double
    Public Capacity As Double
    Public Runoff() As Double
  End Structure

  Public Structure LinkOUT
    Public Name As String
    Public Flow() As Double
  End Structure

  Public Structure NodeIN
    Public Name As String
    Public [Type] As String
    Public Priority As UShort
    Public CostAboveTarget As UShort
    Public Inflow() As Double
    Public Demand() As Double
    Public FlowThruFraction As Dictionary(Of String, Double)
    ''' <summary>
    ''' The initial volume is a scalar in the input, while NodeOUT.VolumeInitial holds one value per
    ''' month.
    ''' </summary>
    Public VolumeInitial As Double
    Public VolumeMinimum As Double
    Public VolumeMaximum As Double
    Public VolumeTarget() As Double
    Public Evaporation() As Double
    ''' <summary>
    ''' Each row holds elevation, area and volume, in that column order, as filled by jsonIN.
    ''' </summary>
    Public ElevationAreaVolume(,) As Double
  End Structure

  Public Structure NodeOUT
    Public Name As String
    Public Inflow() As Double
    Public Outflow() As Double
    Public DemandSupplied() As Double
    Public DemandExceeded() As Double
    Public Transfers() As Double
    Public Elevation() As Double
    Public VolumeInitial() As Double
    Public VolumeFinal() As Double
    Public Lostflow() As Double
    Public Evaporation() As Double
  End Structure

End Class
