Imports System.IO
Imports System.Reflection
Imports LorlaRel.NDK
Imports PelsaVex.AcquaNetBase
Imports PelsaVex.AcquaNetBase.modRotinasAcquaNetBase
Imports PelsaVex.AcquaNetBase.modVariaveisAcquaNetBase
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports Xunit

''' <summary>
''' 013's main window started as the program starts it (the default instance and its Load), in a
''' folder of its own holding the program's files, with a small layer of two 1 km squares on the
''' map. Closing it would end the process (FormClosing ends with End), so it is only hidden. One
''' window serves every test class of the collection "Principal".
''' </summary>
Public Class JanelaPrincipal
    Implements IDisposable

    Public ReadOnly Janela As frmPrincipal
    ''' <summary>The message boxes its Load showed (the network layers can't open here).</summary>
    Public ReadOnly MensagensDoInicio As List(Of String)

    Public Sub New()
        Dim pasta = Path.Combine(Path.GetTempPath(), "AcqPrincipal" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(pasta)
        For Each padrao In {"*.mdb", "*.bmp", "NetFlowV5.exe"}
            For Each arquivo In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory, padrao)
                File.Copy(arquivo, pasta & Path.GetFileName(arquivo))
            Next
        Next
        AcqDirInst = pasta : AcqDirPrj = pasta : AcqDirBcoDemResum = pasta

        Janela = Global.PelsaVex.AcquaNetBase.My.MyProject.Forms.frmPrincipal
        MensagensDoInicio = Responde(Sub()
                                         Janela.Show()
                                         Application.DoEvents()
                                     End Sub)

        Dim quadras As New TGIS_LayerVector
        quadras.Name = "Quadras"
        Janela.ttkvwGis.Add(quadras)
        For Each x0 In {500000.0, 501000.0}
            Dim shp = quadras.CreateShape(TGIS_ShapeType.Polygon)
            shp.AddPart()
            For Each canto In {(0, 0), (1000, 0), (1000, 1000), (0, 1000)}
                shp.AddPoint(TGIS_Utils.GisPoint(x0 + canto.Item1, 7400000 + canto.Item2))
            Next
        Next
        Janela.ttkvwGis.RecalcExtent()
        Janela.ttkvwGis.FullExtent()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Janela.Hide()
    End Sub

    ''' <summary>The menu or toolbar item of the window with that Name (designer items) or Text.</summary>
    Public Function Item(nome As String) As ToolStripItem
        Return Itens(Janela.mnuGeral.Items).Concat(Itens(tsAcqFerrGIS.Items)).First(Function(i) i.Name = nome OrElse i.Text = nome)
    End Function

    ''' <summary>The items of a menu or toolbar and of all their drop-downs.</summary>
    Public Shared Iterator Function Itens(colecao As ToolStripItemCollection) As IEnumerable(Of ToolStripItem)
        For Each i As ToolStripItem In colecao
            Yield i
            If TypeOf i Is ToolStripDropDownItem Then
                For Each j In Itens(CType(i, ToolStripDropDownItem).DropDownItems)
                    Yield j
                Next
            End If
        Next
    End Function

    ''' <summary>Raises a control's mouse event as a real click does, through its own handling first.</summary>
    Public Sub Mouse(controle As Control, evento As String, botao As MouseButtons, x As Integer, y As Integer)
        GetType(Control).GetMethod(evento, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(controle, {New MouseEventArgs(botao, 1, x, y, 0)})
    End Sub

    ''' <summary>A click (press and release) on the map at a point of the window.</summary>
    Public Sub Clica(botao As MouseButtons, x As Integer, y As Integer)
        Mouse(Janela.ttkvwGis, "OnMouseDown", botao, x, y)
        Mouse(Janela.ttkvwGis, "OnMouseUp", botao, x, y)
    End Sub

End Class

<CollectionDefinition("Principal")>
Public Class ColecaoPrincipal
    Implements ICollectionFixture(Of JanelaPrincipal)
End Class

''' <summary>The GIS tools of the main window (frmPrincipal) on its map.</summary>
<Collection("Principal")>
Public Class PrincipalTests

    Private ReadOnly P As JanelaPrincipal
    Private ReadOnly Mapa As TGIS_ViewerWnd

    Public Sub New(principal As JanelaPrincipal)
        P = principal
        Mapa = principal.Janela.ttkvwGis
    End Sub

    <Fact>
    Public Sub ZoomMaisMenosEAjustarAJanelaMudamAAreaVisivel()
        P.Item("Ajustar à Janela").PerformClick()
        Dim cheia = Mapa.VisibleExtent
        Assert.True(cheia.XMin <= Mapa.Extent.XMin AndAlso cheia.XMax >= Mapa.Extent.XMax AndAlso cheia.YMin <= Mapa.Extent.YMin AndAlso cheia.YMax >= Mapa.Extent.YMax)

        P.Item("Mais Zoom").PerformClick()
        Dim perto = Mapa.VisibleExtent
        Assert.Equal((cheia.XMax - cheia.XMin) / 2, perto.XMax - perto.XMin, 3)
        Assert.Equal((cheia.XMax + cheia.XMin) / 2, (perto.XMax + perto.XMin) / 2, 3)
        Assert.StartsWith("Escala", P.Janela.tsslblGeralEscala.Text)

        P.Item("Menos Zoom").PerformClick()
        Dim longe = Mapa.VisibleExtent
        Assert.Equal(cheia.XMax - cheia.XMin, longe.XMax - longe.XMin, 3)
    End Sub

    <Fact>
    Public Sub DistanciaEntreDoisPontosClicados()
        P.Item("Ajustar à Janela").PerformClick()
        P.Item("mnuDistancia").PerformClick()
        Dim a = Mapa.ScreenToMap(New Point(40, 60))
        Dim b = Mapa.ScreenToMap(New Point(240, 160))

        Dim mensagens = Responde(Sub()
                                     P.Clica(MouseButtons.Left, 40, 60)
                                     P.Clica(MouseButtons.Left, 240, 160)
                                 End Sub)
        Assert.Empty(Responde(Sub() P.Clica(MouseButtons.Right, 10, 10)))

        Dim d = Math.Sqrt((b.X - a.X) ^ 2 + (b.Y - a.Y) ^ 2)
        Assert.Equal("Distância = " & If(d > 1000, (d / 1000).ToString("#0.00") & " km", d.ToString("#0.00") & " m"), Assert.Single(mensagens))
        Assert.Equal(AcqFlag.Padrao, AcqFlagDesenha)
    End Sub

    <Fact>
    Public Sub DistanciaRecomecadaDepoisDeCanceladaNoPrimeiroPonto()
        P.Item("Ajustar à Janela").PerformClick()
        P.Item("mnuDistancia").PerformClick()
        Assert.Empty(Responde(Sub()
                                  P.Clica(MouseButtons.Left, 40, 60)
                                  P.Clica(MouseButtons.Right, 10, 10)
                              End Sub))

        P.Item("mnuDistancia").PerformClick()
        Dim mensagens = Responde(Sub()
                                     P.Clica(MouseButtons.Left, 40, 60)
                                     P.Clica(MouseButtons.Left, 240, 160)
                                     P.Clica(MouseButtons.Right, 10, 10)
                                 End Sub)
        Assert.StartsWith("Distância = ", Assert.Single(mensagens))
    End Sub

    <Fact>
    Public Sub AreaLimiteDesenhadaEGravadaEmShapefileComOsPontosClicados()
        P.Item("Ajustar à Janela").PerformClick()
        Dim cliques = {New Point(50, 50), New Point(250, 50), New Point(250, 200), New Point(50, 200)}
        Dim pontos = cliques.Select(Function(c) Mapa.ScreenToMap(c)).ToList()

        Assert.Empty(Responde(Sub()
                                  P.Item("mnuAreaLimDesenha").PerformClick()
                                  For Each c In cliques
                                      P.Clica(MouseButtons.Left, c.X, c.Y)
                                  Next
                                  P.Clica(MouseButtons.Right, 10, 10)
                              End Sub))
        Dim limite = CType(Mapa.Get("Area_Limite"), TGIS_LayerVector)
        Dim area = limite.GetShape(limite.GetLastUid())
        Assert.Equal((pontos(1).X - pontos(0).X) * (pontos(0).Y - pontos(2).Y) / 1000000, CDbl(area.GetField("Area_Km2")), 2)

        ' The working layer's name is refused in any folder and the dialog asked again. The shapefile
        ' is written; its copy in AcqBcoGis.mdb goes through ADO (COM, absent here), which stops
        ' there: "Tenta de novo?" is answered No.
        Dim reservado = Path.Combine(AcqDirInst, "Area_Limite.shp")
        Dim arquivo = Path.Combine(AcqDirInst, "limite.shp")
        Dim mensagens = Responde(Aperta("No", Sub() P.Item("mnuAreaLimSalva").PerformClick(), "Tenta de novo?"), {reservado, arquivo, arquivo})
        Assert.Contains("reservado", mensagens(0))
        Assert.False(File.Exists(reservado))
        Assert.Contains("Class not registered", mensagens(1))

        Dim lido = CType(TGIS_Utils.GisCreateLayer("limite", arquivo), TGIS_LayerVector)
        lido.Open()
        Dim shp = lido.GetShape(lido.GetLastUid())
        For i = 0 To pontos.Count - 1
            Assert.Equal(pontos(i).X, shp.GetPoint(0, i).X, 3)
            Assert.Equal(pontos(i).Y, shp.GetPoint(0, i).Y, 3)
        Next
        Responde(Sub() P.Item("mnuAreaLimApaga").PerformClick())
        Assert.Null(Mapa.Get("Area_Limite"))
    End Sub

    <Fact>
    Public Sub LerAreaLimiteSemNenhumaEscolhidaAvisa()
        Responde(Sub() P.Item("mnuAreaLimApaga").PerformClick())
        Dim mensagens = Responde(Sub() P.Item("mnuAreaLimLe").PerformClick(), outro:=Sub(f) f.DialogResult = DialogResult.OK)
        Assert.Single(mensagens)
    End Sub

    <Fact>
    Public Sub LayerRetiradoPelaLegendaSaiDoMapa()
        Dim lotes As New TGIS_LayerVector
        lotes.Name = "Lotes"
        Mapa.Add(lotes)
        ' Kept in AcqBcoGis.mdb, so it leaves the map with no question.
        Executa(AcqDirInst & "AcqBcoGis.mdb", "INSERT INTO Nome_Layer (Nome_Table, Nome_Feicao) VALUES ('Lotes', 'Lotes')")
        P.Janela.ttkclLeg.GIS_Layer = lotes

        Assert.Empty(Responde(Sub()
                                  P.Mouse(P.Janela.ttkclLeg, "OnMouseUp", MouseButtons.Right, 5, 5)
                                  P.Janela.tsmnuAcqLayRetLeg_cmnu.PerformClick()
                              End Sub))
        Assert.Null(Mapa.Get("Lotes"))
        Assert.NotNull(Mapa.Get("Quadras"))
    End Sub

End Class
