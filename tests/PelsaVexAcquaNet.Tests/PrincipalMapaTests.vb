Imports LorlaRel.NDK
Imports PelsaVex.AcquaNetBase
Imports PelsaVex.AcquaNetBase.modVariaveisAcquaNetBase
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports Xunit

''' <summary>The measuring tools, the components' pointer, the zoom and the status bar of the main window's map.</summary>
<Collection("Principal")>
Public Class PrincipalMapaTests

    ''' <summary>
    ''' The shared main window, as in the layer tests; the tests here leave the map fitted or
    ''' restore what they add.
    ''' </summary>
    Private ReadOnly P As JanelaPrincipal
    Private ReadOnly Mapa As TGIS_ViewerWnd

    Public Sub New(principal As JanelaPrincipal)
        P = principal
        Mapa = principal.Janela.ttkvwGis
    End Sub

    ''' <summary>
    ''' Converts a map point to the pixel where the viewer draws it, for the current view only, so
    ''' it must be called after a zoom.
    ''' </summary>
    Private Function Tela(x As Double, y As Double) As Point
        Return Mapa.MapToScreen(TGIS_Utils.GisPoint(x, y))
    End Function

    Private Sub Clica(pt As Point, Optional botao As MouseButtons = MouseButtons.Left)
        P.Clica(botao, pt.X, pt.Y)
    End Sub

    <Fact>
    Public Sub AreaComprimentoEDistanciaAcumuladaMedemOQueFoiClicado()
        ' A 1.5 km line above the two 1 km squares, in a shapefile (its shapes stay in the file).
        Dim desenho As New TGIS_LayerVector
        Dim linha = desenho.CreateShape(TGIS_ShapeType.Arc)
        linha.AddPart()
        linha.AddPoint(TGIS_Utils.GisPoint(500000, 7401500))
        ' It spans 1500 m along y = 7401500, which the length assert reads as 1.50 km.
        linha.AddPoint(TGIS_Utils.GisPoint(501500, 7401500))
        desenho.RecalcExtent()
        Dim rio = CType(TGIS_Utils.GisCreateLayer("Rio", IO.Path.Combine(AcqDirInst, "rio.shp")), TGIS_LayerVector)
        ' Only Arc shapes are imported, with no filter.
        rio.ImportLayer(desenho, desenho.Extent, TGIS_ShapeType.Arc, "", False)
        Mapa.Add(rio)
        Mapa.RecalcExtent()
        Try
            P.Item("Ajustar à Janela").PerformClick()
            ' c1 and c2 are the centres of the two squares that lie side by side, from 500000 to
            ' 502000 along x.
            Dim c1 = Tela(500500, 7400500), c2 = Tela(501500, 7400500)

            Dim area = Responde(Sub()
                                    P.Item("mnuArea").PerformClick()
                                    Clica(c1)
                                    ' The right click ends the measure, and the area of the square
                                    ' clicked is reported.
                                    Clica(c1, MouseButtons.Right)
                                End Sub)
            Assert.Equal({"Área = 1.00 km2"}, area)

            Dim acumulada = Responde(Sub()
                                         P.Item("mnuAreaAcumulada").PerformClick()
                                         Clica(c1)
                                         Clica(c2)
                                         Clica(c1, MouseButtons.Right)
                                         ' Two right clicks close the accumulated measure, and the
                                         ' 1 km2 of each square gives 2.000 km2.
                                         Clica(c1, MouseButtons.Right)
                                     End Sub)
            Assert.Equal({"Área Acumulada = 2.000km2"}, acumulada)

            Dim comprimento = Responde(Sub()
                                           P.Item("mnuComprimento").PerformClick()
                                           ' A click on the line gives its length.
                                           Clica(Tela(500700, 7401500))
                                           Clica(c1, MouseButtons.Right)
                                       End Sub)
            Assert.Equal({"Comprimento = 1.50 km"}, comprimento)

            ' Componentes/Seleciona picks the line of the shapefile (lines are looked for before areas).
            Assert.Empty(Responde(Sub()
                                      P.Janela.tsmnuAcqCompSelec_cmnu.PerformClick()
                                      Clica(Tela(500700, 7401500))
                                  End Sub))
            ' The line (uid 1 in rio) is picked even though it lies inside a square.
            Assert.True(rio.GetShape(1).IsSelected)
            P.Janela.tsmnuAcqCompDeselec_cmnu.PerformClick()

            ' Three pixels: 200 to the right, then 150 down.
            Dim pts = {New Point(30, 40), New Point(230, 40), New Point(230, 190)}
            Dim m = pts.Select(Function(q) Mapa.ScreenToMap(q)).ToList()
            ' soma is the path's length in map units, worked out independently of the tool. The
            ' expected text uses km above 1000 and m otherwise; for example, 10 m per pixel gives
            ' 2000 + 1500 = 3500, shown as "3.50 km".
            Dim soma = Math.Sqrt((m(1).X - m(0).X) ^ 2 + (m(1).Y - m(0).Y) ^ 2) + Math.Sqrt((m(2).X - m(1).X) ^ 2 + (m(2).Y - m(1).Y) ^ 2)
            Dim distancia = Responde(Sub()
                                         P.Item("mnuDistanciaAcumulada").PerformClick()
                                         For Each q In pts
                                             Clica(q)
                                         Next
                                         Clica(pts(0), MouseButtons.Right)
                                         Clica(pts(0), MouseButtons.Right)
                                     End Sub)
            Assert.Equal({"Distância Acumulada = " & If(soma > 1000, (soma / 1000).ToString("#0.00") & " km", soma.ToString("#0.00") & " m")}, distancia)
            ' After the measure ends, the drawing flag is back to its default.
            Assert.Equal(AcqFlag.Padrao, AcqFlagDesenha)
        Finally
            Mapa.Delete("Rio")
            Mapa.RecalcExtent()
        End Try
    End Sub

    <Fact>
    Public Sub ComponentesZoomEBarraDeStatusSeguemOMouse()
        P.Item("Ajustar à Janela").PerformClick()
        ' The centre of the first square is used both for picking and for clicks that only need to
        ' land on the map.
        Dim centro = Tela(500500, 7400500)
        Dim quadra = CType(Mapa.Get("Quadras"), TGIS_LayerVector).GetShape(1)

        ' The status bar shows the map coordinates under the pointer and, after a click, the scale.
        P.Mouse(Mapa, "OnMouseMove", MouseButtons.None, 123, 77)
        ' The pixel under the pointer is mapped back to map units, so the status text is checked
        ' to two decimals against it.
        Dim sob = Mapa.ScreenToMap(New Point(123, 77))
        Assert.Equal("E: " & sob.X.ToString("0.00"), P.Janela.tsslblGeralUtmE.Text)
        Assert.Equal("N: " & sob.Y.ToString("0.00"), P.Janela.tsslblGeralUtmN.Text)

        Assert.Empty(Responde(Sub()
                                  P.Janela.tsmnuAcqCompSelec_cmnu.PerformClick()
                                  Clica(centro)
                              End Sub))
        Assert.True(quadra.IsSelected)
        P.Janela.tsmnuAcqCompDeselec_cmnu.PerformClick()
        Assert.False(CType(Mapa.Get("Quadras"), TGIS_LayerVector).GetShape(1).IsSelected)

        ' Info shows the clicked shape in frmInfo, beside the window.
        P.Janela.tsmnuAcqCompInfo_cmnu.PerformClick()
        Assert.Empty(Responde(Sub() Clica(centro)))
        ' Single checks that exactly one frmInfo is open before it is closed.
        Dim info = Application.OpenForms.OfType(Of frmInfo)().Single()
        info.Close()

        ' Zoom área and Pan put the viewer in their mode; a right click gives it back to selection.
        P.Janela.tsmnuAcqCompZoomArea_cmnu.PerformClick()
        Assert.Equal(TGIS_ViewerMode.Zoom, Mapa.Mode)
        Assert.Empty(Responde(Sub() Clica(centro, MouseButtons.Right)))
        Assert.Equal(TGIS_ViewerMode.Select, Mapa.Mode)
        P.Janela.tsmnuAcqCompZoomPan_cmnu.PerformClick()
        Assert.Equal(TGIS_ViewerMode.Drag, Mapa.Mode)
        ' In Drag mode a click also updates the scale shown in the status bar.
        Clica(centro)
        Assert.StartsWith("Escala 1:", P.Janela.tsslblGeralEscala.Text)
        Assert.Empty(Responde(Sub() Clica(centro, MouseButtons.Right)))
        Assert.Equal(TGIS_ViewerMode.Select, Mapa.Mode)

        ' The toolbar's zoom button repeats the last zoom picked from its list.
        Dim botao = tsAcqFerrGIS.Items.OfType(Of ToolStripSplitButton)().Last()
        P.Item("Mais Zoom").PerformClick()
        Dim largura = Mapa.VisibleExtent.XMax - Mapa.VisibleExtent.XMin
        ' Mais Zoom was the last zoom picked, so the button halves the width again: for example,
        ' 2000 m becomes 1000 m.
        botao.PerformButtonClick()
        Assert.Equal(largura / 2, Mapa.VisibleExtent.XMax - Mapa.VisibleExtent.XMin, 3)
        P.Item("Ajustar à Janela").PerformClick()
    End Sub

    <Fact>
    Public Sub AreaLimiteCapturadaEditadaEUsadaParaSelecionarOQueEstaDentro()
        P.Item("Ajustar à Janela").PerformClick()
        ' Any earlier limit area is cleared first, and its messages are ignored.
        Responde(Sub() P.Janela.cmnuAreaLimApaga.PerformClick())

        ' Captura: the polygons clicked are joined into the area on a right click.
        Assert.Empty(Responde(Sub()
                                  P.Janela.cmnuAreaLimCaptura.PerformClick()
                                  Clica(Tela(500500, 7400500))
                                  Clica(Tela(501500, 7400500))
                                  ' The right click joins the two squares clicked into a single
                                  ' area of 2 km2.
                                  Clica(Tela(500500, 7400500), MouseButtons.Right)
                              End Sub))
        Dim limite = CType(Mapa.Get("Area_Limite"), TGIS_LayerVector)
        ' The area just made is the shape with the last uid.
        Dim area = limite.GetShape(limite.GetLastUid())
        Assert.Equal(2.0, CDbl(area.GetField("Area_Km2")), 3)

        ' Edita puts the viewer in Edit mode; a right click ends it.
        P.Janela.cmnuAreaLimEdita.PerformClick()
        Assert.Equal(TGIS_ViewerMode.Edit, Mapa.Mode)
        ' The right click at (5, 5) only needs to land on the map to end editing.
        Assert.Empty(Responde(Sub() Clica(New Point(5, 5), MouseButtons.Right)))
        Assert.Equal(TGIS_ViewerMode.Select, Mapa.Mode)

        ' Dentro/Fora: the squares of the layer chosen that lie within the area are selected.
        Assert.Empty(Responde(Sub() P.Janela.cmnuAreaLimDentro.PerformClick(),
                              outro:=Sub(f)
                                         Dim escolha = CType(f, frmAreaLimSel)
                                         ' The layer is found by text, because the combo's items
                                         ' need not be the plain name Quadras.
                                         escolha.cboxLayers.SelectedIndex = escolha.cboxLayers.Items.Cast(Of Object).ToList().FindIndex(Function(i) i.ToString().Contains("Quadras"))
                                         escolha.rbotDentro.Checked = True
                                         escolha.DialogResult = DialogResult.OK
                                     End Sub))
        Dim quadras = CType(Mapa.Get("Quadras"), TGIS_LayerVector)
        ' Both squares lie within the captured area.
        Assert.True(quadras.GetShape(1).IsSelected AndAlso quadras.GetShape(2).IsSelected)
        P.Janela.tsmnuAcqCompDeselec_cmnu.PerformClick()
        ' The limit area is cleared again so that the next test starts without it.
        Responde(Sub() P.Janela.cmnuAreaLimApaga.PerformClick())
    End Sub

    <Fact>
    Public Sub LocalizarAbreSuaJanela()
        Dim aberta As String = Nothing
        Assert.Empty(Responde(Sub() P.Item("Localizar...").PerformClick(), outro:=Sub(f)
                                                                                       ' The window's type is recorded before it is closed,
                                                                                       ' so that the assert below can check which form the
                                                                                       ' menu opened.
                                                                                       aberta = f.GetType().Name
                                                                                       f.Close()
                                                                                   End Sub))
        Assert.Equal("frmLocalizar", aberta)
    End Sub

End Class
