Imports System.IO
Imports System.Reflection
Imports LorlaRel.NDK
Imports PelsaVex.AcquaNetBase
Imports PelsaVex.AcquaNetBase.modRotinasAcquaNetBase
Imports PelsaVex.AcquaNetBase.modVariaveisAcquaNetBase
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports Xunit

''' <summary>
''' The layers, the GIS project, the work area, the legend and the mini map of the main window
''' (Ferramentas SIG), each run from its menu or mouse event.
''' </summary>
<Collection("Principal")>
Public Class PrincipalLayersTests

    ''' <summary>
    ''' The shared main window; layers that a test adds to its map stay there for the following
    ''' tests unless the test deletes them, which is why most tests below clean up in Finally.
    ''' </summary>
    Private ReadOnly P As JanelaPrincipal
    Private ReadOnly Mapa As TGIS_ViewerWnd

    Public Sub New(principal As JanelaPrincipal)
        P = principal
        ' ttkvwGis is the main map viewer, and every layer lookup and assert in this class goes
        ' through it.
        Mapa = principal.Janela.ttkvwGis
    End Sub

    ''' <summary>A layer of shapes of one kind on the map: squares, their diagonals or their centres.</summary>
    Private Function NovaCamada(nome As String, tipo As TGIS_ShapeType, ParamArray x0() As Double) As TGIS_LayerVector
        ' The layer is added to the map before its shapes are made. Each x in x0 gives one shape
        ' on the row y = 7402000..7403000: a 1000 m square for Polygon, its diagonal for Arc, and
        ' its centre for any other type. For example, Arc with 503000 gives (503000,
        ' 7402000)-(504000, 7403000).
        Dim camada As New TGIS_LayerVector With {.Name = nome}
        Mapa.Add(camada)
        For Each x In x0
            Dim shp = camada.CreateShape(tipo)
            shp.AddPart()
            Select Case tipo
                Case TGIS_ShapeType.Polygon
                    For Each canto In {(0, 0), (1000, 0), (1000, 1000), (0, 1000)}
                        shp.AddPoint(TGIS_Utils.GisPoint(x + canto.Item1, 7402000 + canto.Item2))
                    Next
                Case TGIS_ShapeType.Arc
                    shp.AddPoint(TGIS_Utils.GisPoint(x, 7402000))
                    shp.AddPoint(TGIS_Utils.GisPoint(x + 1000, 7403000))
                Case Else
                    shp.AddPoint(TGIS_Utils.GisPoint(x + 500, 7402500))
            End Select
        Next
        ' The map's extent is recalculated so that it takes in the new shapes before the legend is
        ' clicked or a zoom is made.
        Mapa.RecalcExtent()
        Return camada
    End Function

    ''' <summary>Clicks the layer's caption in the legend, as a user picks it; gives the height clicked.</summary>
    Private Function Seleciona(nome As String) As Integer
        ' The legend is probed every 2 pixels at x = 60, and each probe is a full down/up click.
        ' The loop stops at the first height where the legend's selected layer is the one named.
        ' That height is returned so that a test can right-click or drag at the same caption.
        For y = 1 To P.Janela.ttkclLeg.Height - 1 Step 2
            P.Mouse(P.Janela.ttkclLeg, "OnMouseDown", MouseButtons.Left, 60, y)
            P.Mouse(P.Janela.ttkclLeg, "OnMouseUp", MouseButtons.Left, 60, y)
            If P.Janela.ttkclLeg.GIS_Layer IsNot Nothing AndAlso P.Janela.ttkclLeg.GIS_Layer.Name = nome Then Return y
        Next
        ' A layer with no caption in the legend fails the test here, not later with a misleading
        ' assert.
        Throw New Xunit.Sdk.XunitException(nome & " is not in the legend")
    End Function

    ''' <summary>
    ''' Gathers the coordinates of every shape within 0..10,000,000 on both axes, in
    ''' FindFirst/FindNext order, from part 0 only, with three decimals. Two layers therefore
    ''' compare equal only when they hold the same points in the same order.
    ''' </summary>
    Private Function Pontos(camada As TGIS_LayerVector) As List(Of String)
        Dim lista As New List(Of String)
        Dim shp = camada.FindFirst(TGIS_Utils.GisExtent(0, 0, 10000000.0, 10000000.0))
        Do While shp IsNot Nothing
            For i = 0 To shp.GetNumPoints - 1
                lista.Add(shp.GetPoint(0, i).X.ToString("0.000") & " " & shp.GetPoint(0, i).Y.ToString("0.000"))
            Next
            shp = camada.FindNext()
        Loop
        Return lista
    End Function

    ''' <summary>An item of Ferramentas SIG > Projeto SIG (Arquivo has items of the same names).</summary>
    Private Function ProjetoSig(texto As String) As ToolStripItem
        ' First throws when no item has that text, so a renamed menu item fails the test here.
        Return tsmnuAcqProj.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = texto)
    End Function

    ''' <summary>Raises a menu's DropDownOpened as opening it does.</summary>
    Private Sub Abre(menu As ToolStripDropDownItem)
        ' OnDropDownOpened is protected, so it is invoked by reflection; the handlers that refresh
        ' the menu's items run as they do when the user opens the menu.
        GetType(ToolStripDropDownItem).GetMethod("OnDropDownOpened", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(menu, {EventArgs.Empty})
    End Sub

    ''' <summary>A layer's shapes written as a shapefile, as Layers > Exportar writes it.</summary>
    Private Function Shapefile(camada As TGIS_LayerVector, arquivo As String) As String
        ' ImportLayer is given Unknown as the shape type and an empty filter, so the shapes are
        ' written as the layer holds them. The path is returned so that the call can stand in
        ' place of the file name.
        Dim shp As New TGIS_LayerSHP With {.Path = arquivo, .Name = "LayTemp"}
        shp.ImportLayer(camada, camada.Extent, TGIS_ShapeType.Unknown, "", False)
        Return arquivo
    End Function

    <Fact>
    Public Sub LayerExportadoPelaLegendaEImportadoVoltaComAsMesmasFormas()
        ' Two diagonals: (503000, 7402000)-(504000, 7403000) and (504000, 7402000)-(505000,
        ' 7403000).
        Dim linhas = NovaCamada("Rede1", TGIS_ShapeType.Arc, 503000, 504000)
        Dim arquivo = Path.Combine(AcqDirInst, "rede1.shp")
        Try
            ' The returned height lets the right click below land on the same caption.
            Dim y = Seleciona("Rede1")
            Assert.Equal({"Layer exportado com sucesso."}, Responde(Sub()
                                                                         P.Mouse(P.Janela.ttkclLeg, "OnMouseUp", MouseButtons.Right, 60, y)
                                                                         P.Janela.tsmnuAcqLayExporta_cmnu.PerformClick()
                                                                     End Sub, {arquivo}))
            ' The in-memory layer is removed, so that the layer found after the import can only
            ' have come from the file.
            Mapa.Delete("Rede1")

            ' The UTM zone is asked at the first import; saving in AcqBcoGis.mdb then stops at ADO.
            Responde(Sub() P.Item("Importar Layer").PerformClick(), {arquivo}, Sub(f) CType(f.AcceptButton, Button).PerformClick())

            ' The imported layer is named after the file, in lower case as the file name is, and
            ' it must be a shapefile layer.
            Dim lido = Assert.IsType(Of TGIS_LayerSHP)(Mapa.Get("rede1"))
            Assert.Equal(Pontos(linhas), Pontos(lido))
        Finally
            ' Both names are deleted, since the test can stop before or after the import.
            Mapa.Delete("Rede1")
            Mapa.Delete("rede1")
        End Try
    End Sub

    <Fact>
    Public Sub ProjetoSigSalvoEAbertoDevolveOsLayersEAVista()
        ' Quadras is held here because opening the project leaves it off the map; Finally puts it
        ' back.
        Dim quadras = Mapa.Get("Quadras")
        ' The points are at (503500, 7402500) and (505500, 7402500).
        Dim marcos = NovaCamada("Pontos", TGIS_ShapeType.Point, 503000, 505000)
        Dim arquivo = Shapefile(marcos, Path.Combine(AcqDirInst, "pontos.shp"))
        Dim projeto = Path.Combine(AcqDirInst, "projeto.ttkgp")
        Try
            Mapa.Delete("Pontos")
            ' The map gets a layer read from a file, so the saved project has a path to bring it
            ' back from.
            Mapa.Add(New TGIS_LayerSHP With {.Path = arquivo, .Name = "Pontos"})
            Assert.Contains("Projeto SIG salvo com sucesso.", Responde(Sub() ProjetoSig("Salvar...").PerformClick(), {projeto}))

            ' The layers read from files come back (Quadras, made in memory, has none), the map
            ' showing all of them.
            Mapa.Delete("Pontos")
            ' Zooming in moves the view away from the saved one, so the asserts below can only
            ' pass if opening restores the view.
            P.Item("Mais Zoom").PerformClick()
            Assert.Empty(Responde(Sub() ProjetoSig("Abrir...").PerformClick(), {projeto}))

            Assert.Equal(Pontos(marcos), Pontos(Assert.IsType(Of TGIS_LayerSHP)(Mapa.Get("Pontos"))))
            ' Only Pontos is on the map, since Quadras has no file to be reopened from.
            Assert.Equal(1, Mapa.Items.Count)
            ' 504500 is the midpoint of 503500 and 505500, and both points must lie inside the
            ' visible extent.
            Assert.Equal(504500.0, Mapa.Center.X, 3)
            Assert.Equal(7402500.0, Mapa.Center.Y, 3)
            Assert.True(Mapa.VisibleExtent.XMin <= 503500 AndAlso Mapa.VisibleExtent.XMax >= 505500)
        Finally
            Mapa.Delete("Pontos")
            If Mapa.Get("Quadras") Is Nothing Then Mapa.Add(quadras)
            Mapa.FullExtent()
        End Try
    End Sub

    <Fact>
    Public Sub LayerClicadoNaLegendaESelecionadoNoMenuEDeselecionado()
        Dim layers = CType(P.Item("Layers"), ToolStripMenuItem)
        Seleciona("Quadras")
        ' Opening the menu is what fills tsmnuAcqLaySelec_mnu with the name of the layer picked in
        ' the legend.
        Abre(layers)
        Assert.Equal("Quadras", tsmnuAcqLaySelec_mnu.Text)
        Assert.True(tsmnuAcqLaySelec_mnu.Enabled)

        P.Item("Deselecionar os layers").PerformClick()
        Abre(layers)
        ' Deselecting clears the legend's choice and disables the item, but the layer stays on the
        ' map.
        Assert.Null(P.Janela.ttkclLeg.GIS_Layer)
        Assert.False(tsmnuAcqLaySelec_mnu.Enabled)
        Assert.NotNull(Mapa.Get("Quadras"))
    End Sub

    <Fact>
    Public Sub LayerRetiradoDoBancoSaiDoBancoEDoMapa()
        Dim banco = AcqDirInst & "AcqBcoGis.mdb"
        ' The row in Nome_Layer makes Lotes2 count as a layer kept in the database.
        Executa(banco, "INSERT INTO Nome_Layer (Nome_Table, Nome_Feicao) VALUES ('lotes2', 'Lotes2')")
        NovaCamada("Lotes2", TGIS_ShapeType.Polygon, 506000)
        Seleciona("Lotes2")

        ' The confirmation is answered Yes. No other message may follow.
        Assert.Empty(Responde(Aperta("Yes", Sub() P.Item("Retirar do Banco de Dados").PerformClick(),
                                     "Isto retira definitivamente o layer selecionado do banco de dados. Continua?")))

        Assert.Null(Mapa.Get("Lotes2"))
        ' The layer is gone both from the map and from Nome_Layer.
        Assert.Empty(Consulta(banco, "SELECT * FROM Nome_Layer WHERE Nome_Table = 'lotes2'"))
    End Sub

    <Fact>
    Public Sub LayerForaDoBancoRetiradoDoMapaPeloMenu()
        ' Rascunho has no row in Nome_Layer, so the menu takes its path for layers outside the
        ' database.
        NovaCamada("Rascunho", TGIS_ShapeType.Polygon, 506000)
        Seleciona("Rascunho")

        Try
            ' Confirmed, and not kept in the database (the second question is answered No).
            Assert.Equal({"Inclui este layer no banco de dados?"},
                         Responde(Aperta("Yes", Sub() P.Item("Retirar do Mapa").PerformClick(),
                                         "O layer selecionado não está no banco de dados. Deseja retirar o layer da legenda?")))
            Assert.Null(Mapa.Get("Rascunho"))
        Finally
            ' Deleted again in case the asserts above fail with the layer still on the map.
            Mapa.Delete("Rascunho")
        End Try
    End Sub

    <Fact>
    Public Sub LerDoBancoListaOsLayersGuardados()
        ' A row for Rios is what the dialog is expected to list.
        Executa(AcqDirInst & "AcqBcoGis.mdb", "INSERT INTO Nome_Layer (Nome_Table, Nome_Feicao) VALUES ('rios', 'Rios')")
        Dim lista As New List(Of String)
        ' Cancelled: a layer chosen is read as an ADO layer, which can't be made here.
        Responde(Sub() P.Item("Ler do Banco de Dados").PerformClick(),
                 outro:=Sub(f)
                            ' The list is copied before cancelling, while the dialog still holds
                            ' it.
                            lista.AddRange(CType(f, frmViewLayer).lstSelec.Items.Cast(Of String)())
                            f.DialogResult = DialogResult.Cancel
                        End Sub)
        Assert.Contains("Rios", lista)
        ' The Cancel leaves Rios off the map.
        Assert.Null(Mapa.Get("Rios"))
    End Sub

    <Fact>
    Public Sub LayerDoMiniMapaExcluidoPeloMenu()
        Dim mini = P.Janela.ttkvwGisMini
        ' The mini map gets a layer named as the one picked in the legend of the main map, so the
        ' menu item takes it out of the mini map.
        mini.Add(New TGIS_LayerVector With {.Name = "Quadras"})
        Seleciona("Quadras")

        Assert.Empty(Responde(Sub() P.Item("Incluir/Excluir do mini mapa").PerformClick()))

        Assert.Null(mini.Get("Quadras"))
        ' The mini map's rectangle layer is kept, and the main map keeps its own Quadras.
        Assert.NotNull(mini.Get("minimap_rect"))
        Assert.NotNull(Mapa.Get("Quadras"))
    End Sub

    <Fact>
    Public Sub AreaDeTrabalhoAjustadaPelaRedeAumentadaEDiminuida()
        ' Layers 1 to 4 are empty, and the asserts read the work area from layers 1, 3 and 5 in
        ' turn.
        For i = 1 To 4
            Mapa.Add(New TGIS_LayerVector With {.Name = AcqNomeLayer(i)})
        Next
        ' The network (layer 5) is one link, from (510000, 7402000) to (511000, 7403000).
        Dim trechos = NovaCamada(AcqNomeLayer(5), TGIS_ShapeType.Arc, 510000)
        Try
            ' The links span 1000 x 1000 m: the work area is that square, then twice and half its size.
            P.Item("Ajusta Área de Trabalho pela rede").PerformClick()
            Dim ext = Mapa.Get(AcqNomeLayer(1)).Extent
            Assert.Equal({510000.0, 7402000.0, 511000.0, 7403000.0}, {ext.XMin, ext.YMin, ext.XMax, ext.YMax})

            ' Doubling around the centre (510500, 7402500) turns the 1000 m side into 2000 m:
            ' 509500..511500 and 7401500..7403500.
            P.Item("Aumenta Área de Trabalho").PerformClick()
            ext = Mapa.Get(AcqNomeLayer(3)).Extent
            Assert.Equal({509500.0, 7401500.0, 511500.0, 7403500.0}, {ext.XMin, ext.YMin, ext.XMax, ext.YMax})

            ' Halving twice takes the side from 2000 m to 1000 m and then to 500 m: 510250..510750
            ' and 7402250..7402750.
            P.Item("Diminui Área de Trabalho").PerformClick()
            P.Item("Diminui Área de Trabalho").PerformClick()
            ext = Mapa.Get(AcqNomeLayer(5)).Extent
            Assert.Equal({510250.0, 7402250.0, 510750.0, 7402750.0}, {ext.XMin, ext.YMin, ext.XMax, ext.YMax})
        Finally
            ' Finally removes all five layers and resets the extent for the tests that follow.
            For i = 1 To 5
                Mapa.Delete(AcqNomeLayer(i))
            Next
            Mapa.RecalcExtent()
            Mapa.FullExtent()
        End Try
    End Sub

    <Fact>
    Public Sub RetanguloDoMiniMapaArrastadoCentraOMapa()
        Dim mini = P.Janela.ttkvwGisMini
        ' The mini map's area is that of its layers, the network's (which can't open here): one in their place.
        Dim rede As New TGIS_LayerVector With {.Name = AcqNomeLayer(5)}
        mini.Add(rede)
        Dim trecho = rede.CreateShape(TGIS_ShapeType.Arc)
        ' The link spans (500000, 7400000)-(502000, 7401000), and that becomes the mini map's
        ' extent.
        trecho.AddPoint(TGIS_Utils.GisPoint(500000, 7400000))
        trecho.AddPoint(TGIS_Utils.GisPoint(502000, 7401000))
        mini.RecalcExtent()
        Try
            P.Item("Ajustar à Janela").PerformClick()
            ' Two zooms make the main view smaller than the whole extent, so the mini map's
            ' rectangle has room to be dragged.
            P.Item("Mais Zoom").PerformClick()
            P.Item("Mais Zoom").PerformClick()
            Dim tela = mini.MapToScreen(TGIS_Utils.GisPoint(500800, 7400600))
            ' The target is the pixel mapped back to map units, so rounding to a whole pixel does
            ' not fail the assert.
            Dim alvo = mini.ScreenToMap(tela)

            ' The press is 20 pixels off the target and the release is on it; the map must end up
            ' centred where the mouse was released.
            P.Mouse(mini, "OnMouseDown", MouseButtons.Left, tela.X + 20, tela.Y + 20)
            P.Mouse(mini, "OnMouseMove", MouseButtons.Left, tela.X + 10, tela.Y + 10)
            P.Mouse(mini, "OnMouseUp", MouseButtons.Left, tela.X, tela.Y)

            Assert.Equal(alvo.X, Mapa.Center.X, 3)
            Assert.Equal(alvo.Y, Mapa.Center.Y, 3)
        Finally
            mini.Delete(AcqNomeLayer(5))
            P.Item("Ajustar à Janela").PerformClick()
        End Try
    End Sub

    <Fact>
    Public Sub LayerArrastadoNaLegendaMudaAOrdemDoMapa()
        NovaCamada("Rios2", TGIS_ShapeType.Arc, 507000)
        ' Both layers are made at 507000, so only their order differs.
        NovaCamada("Pocos", TGIS_ShapeType.Point, 507000)
        Try
            Dim de = Seleciona("Rios2")
            Dim para = Seleciona("Pocos")
            ' The index of Rios2 is read before the drag.
            Dim antes = Mapa.Items.IndexOf(Mapa.Get("Rios2"))

            P.Mouse(P.Janela.ttkclLeg, "OnMouseDown", MouseButtons.Left, 60, de)
            ' Pressing on the caption of Rios2 and releasing on that of Pocos drags one layer onto
            ' the other.
            P.Mouse(P.Janela.ttkclLeg, "OnMouseUp", MouseButtons.Left, 60, para)

            ' Pocos takes the old index of Rios2, and Rios2 moves one place up.
            Assert.Equal(antes, Mapa.Items.IndexOf(Mapa.Get("Pocos")))
            Assert.Equal(antes + 1, Mapa.Items.IndexOf(Mapa.Get("Rios2")))
        Finally
            Mapa.Delete("Rios2")
            Mapa.Delete("Pocos")
        End Try
    End Sub

    <Fact>
    Public Sub DeselecaoDeComponentesPulaAsCamadasDeImagem()
        Dim imagem = Path.Combine(AcqDirInst, "fundo.bmp")
        ' A 4 x 4 bitmap is enough to open an image layer.
        Using bmp As New Bitmap(4, 4)
            bmp.Save(imagem, System.Drawing.Imaging.ImageFormat.Bmp)
        End Using
        ' An image layer among the vector layers; deselecting must pass over it without reaching
        ' into shapes it cannot have.
        Mapa.Add(New TGIS_LayerBMP With {.Path = imagem, .Name = "Fundo"})
        ' The shape with uid 1 in Quadras is the one selected and then checked.
        Dim quadra = CType(Mapa.Get("Quadras"), TGIS_LayerVector).GetShape(1)
        Try
            quadra.IsSelected = True

            Assert.Empty(Responde(Sub() P.Item("Deselecionar componentes").PerformClick()))

            Assert.False(quadra.IsSelected)
        Finally
            Mapa.Delete("Fundo")
        End Try
    End Sub

End Class
