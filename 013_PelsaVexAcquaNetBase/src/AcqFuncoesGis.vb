' Drives an interactive GIS map viewer whose mouse events pass through Gis_OnMouseDown,
' GIS_OnMouseUp and GIS_OnMouseMove, which act according to a set of mode flags: distance,
' accumulated distance, length, area, accumulated area, rectangle selection, and tracing,
' capturing or editing a boundary polygon. A right click calls GIS_TerminaOperacoes, which closes
' whichever operation is active and reports its result. The boundary polygon sits in a layer whose
' name is held in NomeArea; it can be drawn point by point, built as the union of clicked
' polygons, loaded from the database, edited, saved through a save dialog, and used to select
' shapes inside or outside it. PrecisaGravarArea marks unsaved boundary changes, so replacing or
' deleting the boundary first offers to save it. Helpers also fill a combo box with vector layers,
' clear selections, build a UTM projection for a zone and reset the viewer.
Option Explicit On
Option Strict On

Imports LorlaRel.NDK
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum

Public Class AcqFuncoesGis
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses below receive its mouse events; the constructor
    ''' replaces this default instance with the caller's viewer.
    ''' </summary>
    Public WithEvents GisAux As New TGIS_ViewerWnd
    Private GisMiniAux As New TGIS_ViewerWnd
    Private GisScaleAux As New TGIS_ControlScale
    Private GisLegendaAux As New TGIS_ControlLegend
    Private AbreArqDialog As New OpenFileDialog
    Private SalvaArqDialog As New SaveFileDialog
    ''' <summary>
    ''' Folder prefix for the boundary shapefile; GIS_AreaLimiteTraca appends "Area_Limite.shp" to
    ''' it directly.
    ''' </summary>
    Private GisPath As String
    Private statbar As New StatusStrip

    Enum TipoCursor
        Informacao = 0
        Area = 1
    End Enum

    ''' <summary>
    ''' Set in Gis_OnMouseDown from the visible extent on a left click in Zoom or Drag mode.
    ''' </summary>
    Public zp As New TGIS_Extent
    ''' <summary>
    ''' Layer searched by rectangle selection and preferred by GIS_LocateSeletivo; rectangle
    ''' selection only starts while it is set and active.
    ''' </summary>
    Public LayEscolhidoRect As TGIS_LayerVector
    ''' <summary>
    ''' Area makes a left click in Select mode add a vertex to the boundary polygon; Informacao
    ''' makes it locate a shape.
    ''' </summary>
    Public TipoInfo As TipoCursor = AcqFuncoesGis.TipoCursor.Informacao
    Public PegandoDist As Boolean = False
    ''' <summary>
    ''' A value of (0,0) means no first point has been taken yet, so the next click starts a new
    ''' measurement.
    ''' </summary>
    Private PtDist As TGIS_Point 'para usar na rotina de distancia entre dois pontos
    Public PegandoDistAcum As Boolean = False
    ''' <summary>
    ''' Nothing means no accumulated distance is being measured; the first click creates both this
    ''' line and the point set on the "LayDistAcum" layer.
    ''' </summary>
    Private ShpLinhaAcum As TGIS_ShapeArc
    Private ShpPontoAcum As TGIS_ShapeMultiPoint
    Public PegandoCompr As Boolean = False
    Public PegandoArea As Boolean = False
    Public PegandoAreaAcum As Boolean = False
    ''' <summary>
    ''' True from a left press in Select mode until the release; GIS_OnMouseMove only draws a
    ''' selection rectangle while it is set.
    ''' </summary>
    Private Selecionando As Boolean = False
    ''' <summary>
    ''' Set once a rectangle has been drawn, telling GIS_OnMouseUp to run the rectangle query on
    ''' release.
    ''' </summary>
    Private TracandoRet As Boolean = False
    ''' <summary>
    ''' Press and current drag points in map coordinates; together they give the selection rectangle
    ''' corners.
    ''' </summary>
    Private PtIniRet, PtFimRet As TGIS_Point
    Private ShpRet As TGIS_ShapePolygon
    ''' <summary>
    ''' Name of the temporary layer holding the rectangle polygon during the query; it is deleted
    ''' right after.
    ''' </summary>
    Private Const NomeLayRet As String = "LayRet"
    ''' <summary>
    ''' True when the drag went from left to right, which asks for the stricter spatial test in
    ''' GIS_OnMouseUp.
    ''' </summary>
    Private DentroMesmo As Boolean = False
    ''' <summary>
    ''' Datum given to every projection built by GIS_UTMSetup.
    ''' </summary>
    Public Gis_Datum As TGIS_Datum = TGIS_Utils.DatumList.FindEx("SAN-C")
    Private prjUTM As TGIS_ProjectionUTM
    ''' <summary>
    ''' Graphics taken from the viewer once in the constructor and used to draw the selection
    ''' rectangle straight onto the control.
    ''' </summary>
    Private GisGraph As System.Drawing.Graphics

    Structure tCoordenadas
        Public UTM_E As String
        Public UTM_N As String
        Public Zona As String
        Public MeridianoCentral As String
        Public Lat As String
        Public Lng As String
    End Structure

    ''' <summary>
    ''' Non-empty while a boundary layer is on the map; most boundary routines test it to decide
    ''' whether one must be removed first.
    ''' </summary>
    Public NomeArea As String = ""
    Private CorArea As Color = Color.FromArgb(64, 202, 164)
    ''' <summary>
    ''' True while vertices are being added to ShpArea by clicks; GIS_TerminaOperacoes closes or
    ''' discards the trace.
    ''' </summary>
    Public TracandoArea As Boolean = False
    ''' <summary>
    ''' True while clicked polygons are gathered in ArrayShapes to be merged into a boundary on the
    ''' next right click.
    ''' </summary>
    Private CapturandoArea As Boolean = False
    Private layArea As TGIS_LayerVector
    Private ShpArea As TGIS_ShapePolygon
    Private MovendoArea As Boolean
    ''' <summary>
    ''' Set when the boundary changes and cleared once it is saved or loaded, so GIS_AreaLimiteApaga
    ''' knows whether to prompt.
    ''' </summary>
    Public PrecisaGravarArea As Boolean

    ''' <summary>
    ''' Holds the editable shapes toggled on in capture or accumulated-area mode;
    ''' GIS_TerminaOperacoes reads and then clears it.
    ''' </summary>
    Public ArrayShapes As New ArrayList

    Public Sub New(ByVal Gis_Aux As TGIS_ViewerWnd, ByVal Gis_MiniAux As TGIS_ViewerWnd, ByVal Gis_ScaleAux As TGIS_ControlScale, ByVal Gis_LegendaAux As TGIS_ControlLegend,
               ByVal Abre_ArqDialog As OpenFileDialog, ByVal Salva_ArqDialog As SaveFileDialog, ByVal Gis_Path As String, ByVal Stat_Bar As StatusStrip)
        GisAux = Gis_Aux
        GisMiniAux = Gis_MiniAux
        GisScaleAux = Gis_ScaleAux
        GisLegendaAux = Gis_LegendaAux
        AbreArqDialog = Abre_ArqDialog
        SalvaArqDialog = Salva_ArqDialog
        GisPath = NomeArq_Rota(Gis_Path, False)
        statbar = Stat_Bar
        ' The graphics object is created once and kept for the object's life; GIS_TracaRetangulo
        ' draws on it after each Refresh.
        GisGraph = GisAux.CreateGraphics
    End Sub

    ''' <summary>
    ''' Arms boundary tracing: after this, each left click in Select mode goes to
    ''' GIS_AreaLimiteTraca, and the right click closes the polygon.
    ''' </summary>
    Public Sub GIS_AreaLimiteIniciaTracado()

        'quando clicar no botao de área limite, ou cancela edição ou inicia uma nova
        If TracandoArea OrElse NomeArea <> "" Then
            GIS_AreaLimiteApaga(True)
            ' GIS_AreaLimiteApaga leaves NomeArea set when saving failed or the save dialog was
            ' cancelled, so the current boundary is kept and no new trace starts.
            If NomeArea <> "" Then Exit Sub
        End If
        GisAux.Update()
        TracandoArea = False
        TipoInfo = TipoCursor.Area
        GisAux.Cursor = Cursors.Cross
    End Sub

    ''' <summary>
    ''' Called with a real point for each click while tracing, and with a new zero point from the
    ''' capture branch of GIS_TerminaOperacoes only to create the layer and an empty polygon.
    ''' </summary>
    Private Sub GIS_AreaLimiteTraca(ByVal pt As TGIS_Point)
        'se pt = (0,0) acabou de criar a área e não é para traçar um novo ponto
        Dim terminou As Boolean = ((pt.X = 0) AndAlso (pt.Y = 0))

        ' After the first call has created the layer and its first vertex, later clicks just
        ' append to the same part.
        If TracandoArea Then
            'acrescenta o ponto à área que está sendo traçada
            ShpArea.AddPoint(pt)
        Else
            ' The bare layer only carries Name and Path until GisCreateLayer returns the real
            ' layer for that path.
            layArea = New TGIS_LayerVector
            Try
                'precisa apagar senão o Layer abaixo cai por cima do que já existe com o msm caminho
                'faz isso antes de testar a exist. da área para poder apagar áreas já gravadas
                If GisAux.Get(NomeArea) IsNot Nothing Then
                    GisAux.Delete(NomeArea)
                End If
            Catch ex As Exception
            End Try
            With layArea
                .Name = "Area_Limite"
                .Path = GisPath & "Area_Limite.shp"
                .Caption = .Name
                NomeArea = .Name
            End With
            layArea = CType(TGIS_Utils.GisCreateLayer(layArea.Name, layArea.Path), TGIS_LayerVector)
            layArea.Extent = TGIS_Utils.GisExtent(GisAux.Extent.XMin, GisAux.Extent.YMin, GisAux.Extent.XMax, GisAux.Extent.YMax)
            layArea.ImportLayer(layArea, GisAux.Extent, TGIS_ShapeType.Polygon, "", False)
            GisAux.Add(layArea)
            Gis_AreaLimiteSetAparencia()
            ' Each boundary shape carries its area in km² in this field; GIS_AreaLimiteLedoBanco
            ' uses a positive value to recognise a boundary layer.
            layArea.AddField("Area_Km2", TGIS_FieldType.Number, 8, 2)
            ShpArea = CType(layArea.CreateShape(TGIS_ShapeType.Polygon), TGIS_ShapePolygon)
            ShpArea.SetField("Area_Km2", 0.0)
            ' Since the origin is the marker, any point with both coordinates zero only prepares
            ' the layer and polygon with no part, leaving TracandoArea false.
            If Not terminou Then
                With ShpArea
                    .AddPart()
                    .AddPoint(pt)
                End With
                TracandoArea = True
            End If
        End If
        If Not terminou Then GisAux.Update()
    End Sub

    ''' <summary>
    ''' Applies the boundary look and keeps NomeArea equal to the layer name; Lock and Unlock wrap
    ''' the parameter changes so they take effect together.
    ''' </summary>
    Sub Gis_AreaLimiteSetAparencia()
        'coloca área com a aparência que quero
        With layArea
            .Lock()
            With .Params.Area
                .Color = CorArea
                .Pattern = TGIS_BrushStyle.Solid
                ' Negative sizes follow the same convention as the marker size commented below,
                ' where -10 means 10 points.
                .OutlineWidth = -2
                .OutlineColor = Color.FromArgb(0, 0, 160)
                .ShowLegend = False
            End With
            ' Tag 1 marks the boundary layer; GIS_CarregaCombolayer leaves any layer with this tag
            ' out of its combo.
            .Tag = 1
            .Transparency = 40
            .Unlock()
            NomeArea = .Name
        End With
    End Sub

    ''' <summary>
    ''' Replaces the current boundary with one read from the database, after offering to save the
    ''' old one if it has unsaved changes.
    ''' </summary>
    Public Sub Gis_AreaLimiteLedoBanco()

        Dim NomeTab As String
        Dim frm As New frmViewLayer
        Dim AreaAux As Double

        If TracandoArea OrElse NomeArea <> "" Then
            GIS_AreaLimiteApaga(True)
        End If

        layArea = New TGIS_LayerVector
        If (frm.ShowDialog() = DialogResult.OK) AndAlso (frm.lstSelec.SelectedItems.Count > 0) Then
            ' Each selected item overwrites layArea, so with several selections only the last
            ' layer read is checked and kept.
            For i As Integer = 0 To frm.lstSelec.SelectedItems.Count - 1
                NomeTab = AcqGetNomesTabLayer(frm.lstSelec.SelectedItems(i).ToString).AcqNomeTable
                layArea = AcqLeDoBancoTTKLS(NomeTab, GisAux, True)
            Next
        End If
        ' Closing the dialog without OK discards any layer, and the routine ends below.
        If frm.DialogResult <> DialogResult.OK Then layArea = Nothing

        frm.Dispose()

        If IsNothing(layArea) Then
            Exit Sub
        End If

        Try
            ' Reads Area_Km2 from the last shape; a zero or negative value, or one that cannot be
            ' converted, ends in the catch, which shows the message and removes the layer.
            AreaAux = CDbl(layArea.GetField(layArea.GetLastUid, "Area_Km2"))
            If AreaAux > 0 Then
                ' The shape with uid 1 becomes the boundary polygon used by editing and by the
                ' inside/outside search.
                ShpArea = CType(layArea.GetShape(1), TGIS_ShapePolygon)
                Gis_AreaLimiteSetAparencia()
            Else
                Throw New Exception("O Layer escolhido não é uma Área Limite")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Try
                GisAux.Delete(layArea.Name)
            Catch
            End Try
            layArea = Nothing
            NomeArea = ""
        End Try
        ' A boundary just loaded from the database, or one that failed to load, has nothing to
        ' save.
        PrecisaGravarArea = False
    End Sub

    ''' <summary>
    ''' GravaAtual only picks the prompt text. The layer is removed and NomeArea cleared unless the
    ''' user chose to save and the save failed or was cancelled.
    ''' </summary>
    Public Sub GIS_AreaLimiteApaga(ByVal GravaAtual As Boolean)

        Dim TxtMsg As String
        Dim Ok As Boolean = True

        If GravaAtual Then
            TxtMsg = "Antes de criar a nova Área Limite, deseja gravar a atual no Banco?"
        Else
            TxtMsg = "Grava esta Área Limite no Banco?"
        End If

        ' Answering No clears the flag, so the unsaved boundary is dropped without saving.
        If PrecisaGravarArea Then
            PrecisaGravarArea = (MessageBox.Show(TxtMsg, "Confirme", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes)
            If PrecisaGravarArea Then
                Ok = Gis_AreaLimiteGrava()
            End If
        End If

        If Ok Then

            Try
                ' Deletion errors are ignored because the named layer may already be gone.
                GisAux.Delete(Me.NomeArea)
            Catch
            End Try

            NomeArea = "" : Me.TracandoArea = False
            GisAux.Update()
            GisLegendaAux.Update()
            GisLegendaAux.Refresh()

        End If
    End Sub

    ''' <summary>
    ''' Puts the viewer in Edit mode; the next left click hands ShpArea to the editor, and a right
    ''' click ends editing in GIS_TerminaOperacoes.
    ''' </summary>
    Public Sub GIS_AreaLimiteEdita()
        GisAux.Mode = TGIS_ViewerMode.Edit
        MovendoArea = True
        PrecisaGravarArea = True
    End Sub

    ''' <summary>
    ''' Starts building a boundary from existing polygons: clicks toggle polygons into ArrayShapes
    ''' and the right click merges them.
    ''' </summary>
    Public Sub GIS_AreaLimiteCaptura()
        If Me.TracandoArea OrElse Me.NomeArea <> "" Then
            GIS_AreaLimiteApaga(True)
            If Me.NomeArea <> "" Then Exit Sub
        End If
        GIS_DeSelect()
        Me.TracandoArea = False
        TipoInfo = TipoCursor.Informacao
        ' Starts from an empty set so shapes from an earlier capture or area sum are not merged.
        Me.ArrayShapes.Clear()
        Me.CapturandoArea = True
        Me.GisAux.Cursor = Cursors.Cross
    End Sub

    ''' <summary>
    ''' Asks for a shapefile name until the boundary is saved or the user gives up; returns True
    ''' only after a successful save. Cancelling the dialog leaves through Exit Function, which
    ''' returns False.
    ''' </summary>
    Public Function Gis_AreaLimiteGrava() As Boolean
        Dim Concluiu As Boolean
        Dim LayGrava As TGIS_LayerVector
        Concluiu = False
        Dim Ok As Boolean = True
        LayGrava = New TGIS_LayerVector
        Do Until Concluiu

            With SalvaArqDialog
                .Filter = "Arquivos Shape (*.shp)|*.shp"
                .Title = "Grava arquivo SHP no Banco"
                .DefaultExt = "shp"
                .CheckFileExists = False
                If .ShowDialog = DialogResult.Cancel Then
                    Exit Function
                Else
                    ' The boundary layer's own file name, compared without case and without
                    ' folder, is refused so the saved copy cannot overwrite it.
                    If NomeArq_Rota(.FileName, True).ToLower = (NomeArea & ".shp").ToLower Then
                        MessageBox.Show("O nome '" & NomeArea & "' é reservado para o Sistema. Por favor, escolha um outro.", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        If .FileName <> "" Then
                            With LayGrava
                                .Name = NomeArq_Rota(SalvaArqDialog.FileName, True)
                                ' Drops the extension, so "Bacia.shp" gives the layer name
                                ' "Bacia"; DefaultExt makes the dialog add ".shp" to a name typed
                                ' without one.
                                .Name = .Name.Substring(0, .Name.LastIndexOf("."))
                                .Path = SalvaArqDialog.FileName
                                .Caption = .Name

                            End With
                            LayGrava = CType(TGIS_Utils.GisCreateLayer(LayGrava.Name, LayGrava.Path), TGIS_LayerVector)
                            LayGrava.ImportLayer(layArea, layArea.Extent, TGIS_ShapeType.Polygon, "", False)
                        End If

                        Ok = AcqGravaFeicao(LayGrava) <> "" 'se não gravou OK, não quero perder as alterações feitas na área limite, pois vai que o erro é de conexão ruim...
                        ' From here on, ShpArea refers to the last shape of the boundary layer on the map.
                        ShpArea = CType(layArea.GetShape(layArea.GetLastUid()), TGIS_ShapePolygon)
                        ' On failure the user may retry, which shows the dialog again; choosing No
                        ' ends the loop with Ok still False.
                        If Not Ok Then
                            Concluiu = (MessageBox.Show("Erro ao salvar Área Limite. Tenta de novo?", "Confirme", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No)
                        Else
                            Concluiu = True
                            Me.PrecisaGravarArea = False
                        End If

                    End If
                End If
            End With
        Loop
        Return Ok
    End Function

    ''' <summary>
    ''' Selects the shapes of a chosen layer that lie inside or outside the boundary polygon, using
    ''' the form's layer combo and radio buttons.
    ''' </summary>
    Public Sub GIS_AreaLimiteDentroFora()
        Try
            'guarda todos os layers ativo em um combobox que será usado por um formulário
            Dim frmAreaSel As New frmAreaLimSel(Me)
            Dim Shp As TGIS_Shape
            Dim ShpClicado As TGIS_ShapePolygon
            Dim LayerEscolhido, LayerArea As TGIS_LayerVector

            If (frmAreaSel.ShowDialog() = DialogResult.OK) AndAlso (frmAreaSel.cboxLayers.SelectedIndex > -1) Then
                'pega a área de interesse formada para poder utilizar como filtro
                LayerArea = CType(GisAux.Get(NomeArea), TGIS_LayerVector)
                ' The boundary polygon is taken as the shape with the highest uid in the boundary
                ' layer.
                ShpClicado = CType(LayerArea.GetShape(LayerArea.GetLastUid), TGIS_ShapePolygon)

                LayerEscolhido = CType(GisAux.Get(CType(frmAreaSel.cboxLayers.SelectedItem, ParValorTexto).Texto.ToString), TGIS_LayerVector)
                If frmAreaSel.rbotDentro.Checked Then
                    ' The pattern strings are DE-9IM relation masks; the "inside" search is
                    ' limited to the boundary's extent and needs the interiors to meet.
                    Shp = LayerEscolhido.FindFirst(ShpClicado.Extent, "", ShpClicado, "T*T******", True)
                Else
                    ' "FF*FF****" means the interiors and boundaries do not meet at all, so the
                    ' whole view extent is searched for disjoint shapes.
                    Shp = LayerEscolhido.FindFirst(GisAux.Extent, "", ShpClicado, "FF*FF****", True)
                End If
                ' FindFirst and FindNext walk the matches; each is made editable before being
                ' flagged selected and redrawn.
                Do Until Shp Is Nothing
                    Shp = Shp.MakeEditable
                    With Shp
                        .IsSelected = True
                        .Invalidate()
                    End With
                    Shp = LayerEscolhido.FindNext()
                Loop
                Shp = Nothing
                LayerEscolhido = Nothing
            End If
        Catch ex As Exception
            MessageBox.Show("Erro na Rotina GIS_AreaLimiteDentroFora: " & Environment.NewLine & ex.Message, "Mensagem de Erro", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try

    End Sub

    ''' <summary>
    ''' Each combo item pairs the value used to find the layer later with its caption. With SoAtivas
    ''' false every layer is listed; with it true only active ones are.
    ''' </summary>
    Public Sub GIS_CarregaCombolayer(ByRef ComboF As ComboBox, ByVal SoAtivas As Boolean)
        'carrega um combo com os layers vetoriais existentes. Carrega os que estão inativos ou só os que estão ativos
        Try

            ComboF.Items.Clear()
            Dim item As ParValorTexto
            Dim ativo As Boolean
            Dim LayerSQL As TGIS_LayerSqlAbstract

            Dim layerAbst As TGIS_LayerAbstract
            With GisAux
                For i As Integer = 0 To .Items.Count - 1 'Percorre os layers

                    layerAbst = CType(.Items(i), TGIS_LayerAbstract)

                    ' Image layers of this subtype are skipped.
                    If layerAbst.SubType = TGIS_LayerSubType.ImageAux Then
                    Else

                        Try
                            ' The choice is made by runtime type name, so only these exact types
                            ' are listed and any other type just beeps.
                            Select Case layerAbst.GetType.Name
                                ' For SQL layers the item value is the table name, while the layer
                                ' name is kept in Tag.
                                Case "TGIS_LayerSqlAdo"
                                    LayerSQL = CType(.Items(i), TGIS_LayerSqlAbstract)
                                    item = New ParValorTexto(LayerSQL.Table, LayerSQL.Caption)
                                    item.Tag = LayerSQL.Name
                                    If SoAtivas Then
                                        ativo = LayerSQL.Active
                                    Else
                                        ativo = True
                                    End If

                                    If Not LayerSQL Is Nothing AndAlso ativo Then ComboF.Items.Add(item)
                                Case "TGIS_LayerVector", "TGIS_LayerSHP"
                                    item = New ParValorTexto(layerAbst.Name, layerAbst.Caption)
                                    item.Tag = layerAbst.Name
                                    If SoAtivas Then
                                        ativo = layerAbst.Active
                                    Else
                                        ativo = True
                                    End If

                                    If ativo AndAlso (layerAbst.Tag <> 1) Then 'não carrega o layer poligonal que marca a área limite (tag = 1)
                                        ComboF.Items.Add(item)
                                    End If
                                ' An error on one layer is swallowed so the other layers are still
                                ' listed.
                                Case Else
                                    Beep()
                            End Select
                        Catch ex As Exception
                        End Try
                    End If
                Next
                ' Sorting is switched on after all items are added.
                ComboF.Sorted = True
            End With
        Catch ex As Exception
            MessageBox.Show("Erro ao carregar Combo com layers: " & Environment.NewLine & ex.Message, "Mensagem de Erro", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    ''' <summary>
    ''' Goes over every layer except image layers of the skipped subtype and clears its selection.
    ''' </summary>
    Public Sub GIS_DeSelect()
        'Tira a seleção de todos os objetos. 

        'deseleciona shape selecionado caso exista
        Dim i As Integer
        Dim LayVet As TGIS_LayerVector
        For i = 0 To GisAux.Items.Count - 1
            If CType(GisAux.Items(i), TGIS_LayerAbstract).SubType = TGIS_LayerSubType.ImageAux Then
            Else
                LayVet = CType(GisAux.Items(i), TGIS_LayerVector)
                If LayVet IsNot Nothing Then
                    LayVet.DeselectAll()
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Mouse handling runs only while the shared drawing flag is in free selection; other drawing
    ''' tools leave these events alone.
    ''' </summary>
    Private Sub Gis_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GisAux.MouseDown
        Dim sh As TGIS_Shape

        If Not (AcqFlagDesenha = AcqFlag.SelecaoLivre) Then
            Exit Sub
        End If
        ' The status label is looked up by key in the status bar each time; the returned shape is
        ' not used here.
        sh = Gis_OnMouseDown(sender, e, CType(statbar.Items.Item("tsslblGeralGis"), ToolStripStatusLabel))
    End Sub

    Private Sub Gis_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GisAux.MouseUp
        If Not (AcqFlagDesenha = AcqFlag.SelecaoLivre) Then
            Exit Sub
        End If
        GIS_OnMouseUp(sender, e, CType(statbar.Items.Item("tsslblGeralGis"), ToolStripStatusLabel))
    End Sub

    ''' <summary>
    ''' Unlike press and release, moves are always passed on; GIS_OnMouseMove checks its own
    ''' conditions.
    ''' </summary>
    Private Sub Gis_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GisAux.MouseMove
        GIS_OnMouseMove(sender, e)
    End Sub

    ''' <summary>
    ''' Also called by other forms with their own status label. Middle button toggles Drag and
    ''' Select; right button ends the current operation; left button acts according to the mode
    ''' flags. It returns Nothing on every path.
    ''' </summary>
    Public Function Gis_OnMouseDown(ByRef sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByRef stLblMsg As ToolStripStatusLabel) As TGIS_Shape
        'Chamada pelos eventos e também pelos outros forms que usem GIS

        Dim shp As TGIS_Shape
        Dim pt As TGIS_Point

        Try
            GisAux.Select()
            If e.Button = Windows.Forms.MouseButtons.Middle Then ' alterna o modo de arrastar
                With GisAux
                    If .Mode = TGIS_ViewerMode.Drag Then
                        .Mode = TGIS_ViewerMode.Select
                    Else
                        .Mode = TGIS_ViewerMode.Drag
                    End If
                End With
                Return Nothing
            End If
            ' Screen pixels are turned into map coordinates once, for all branches below.
            pt = GisAux.ScreenToMap(TGIS_Utils.Point(e.X, e.Y))
            Select Case e.Button
                ' The label is cleared only when the finished operation is not an accumulative
                ' one, whose next prompt was just written by GIS_TerminaOperacoes.
                Case MouseButtons.Right
                    If GIS_TerminaOperacoes(stLblMsg) Then
                        If (Not PegandoDistAcum) AndAlso (Not PegandoAreaAcum) Then
                            stLblMsg.Text = " "
                        End If
                    End If
                Case MouseButtons.Left
                    ' In Zoom or Drag mode the click only stores the visible extent; the viewer
                    ' performs the zoom or pan.
                    If ((GisAux.Mode = TGIS_ViewerMode.Zoom) OrElse (GisAux.Mode = TGIS_ViewerMode.Drag)) AndAlso (e.Button <> Windows.Forms.MouseButtons.Middle) Then
                        zp.XMax = GisAux.VisibleExtent.XMax
                        zp.XMin = GisAux.VisibleExtent.XMin
                        zp.YMax = GisAux.VisibleExtent.YMax
                        zp.YMin = GisAux.VisibleExtent.YMin
                        Return Nothing
                    End If

                    ' Distance clicks are handled on mouse up, so the press is ignored here.
                    If PegandoDist OrElse PegandoDistAcum Then
                        Return Nothing
                    End If

                    Select Case GisAux.Mode
                        ' The press point is stored as the rectangle's first corner before knowing
                        ' whether the user will drag.
                        Case TGIS_ViewerMode.Select

                            PtIniRet = pt
                            Selecionando = True

                            ' With the Area cursor the click is a new boundary vertex.
                            If Me.TipoInfo = TipoCursor.Area Then
                                'caiu aqui porque traça a área limite 
                                GIS_AreaLimiteTraca(pt)
                            Else
                                'verifica se a tela está no modo seleção múltipla
                                If (Not ((Not PegandoArea) AndAlso (Not PegandoAreaAcum))) OrElse CapturandoArea Then
                                    ' The test above reduces to PegandoArea or PegandoAreaAcum or
                                    ' CapturandoArea; otherwise GIS_LocateSeletivo is used, and
                                    ' holding Ctrl toggles the shape's selection.
                                    shp = AcqLocateSeletivo(e.X, e.Y, True)
                                Else
                                    shp = GIS_LocateSeletivo(e.X, e.Y, System.Windows.Forms.Control.ModifierKeys = Keys.Control)
                                End If

                                If shp Is Nothing Then
                                    Return Nothing
                                End If

                                ' Length is divided by 1000 for km, so 2345.6 m shows "2.35 km".
                                If (PegandoCompr) AndAlso (shp.ShapeType = TGIS_ShapeType.Arc) Then
                                    shp.Flash()
                                    MessageBox.Show("Comprimento = " & (shp.Length / 1000).ToString("#0.00") & " km", "Comprimento de uma linha", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    GisAux.Cursor = Cursors.Cross
                                    Selecionando = False
                                    Return Nothing
                                End If

                                ' Area is divided by 1,000,000 for km², so 3,500,000 m² shows
                                ' "3.50 km²".
                                If (PegandoArea) AndAlso (shp.ShapeType = TGIS_ShapeType.Polygon) Then
                                    shp.Flash()
                                    MessageBox.Show("Área = " & (shp.Area / 1000000).ToString("#0.00") & " km2", "Área de um polígono", MessageBoxButtons.OK)
                                    GisAux.Cursor = Cursors.Cross
                                    Selecionando = False
                                    Return Nothing
                                End If

                                ' A polygon clicked while capturing or summing areas toggles in
                                ' and out of ArrayShapes, and its selection flag follows.
                                If (CapturandoArea OrElse PegandoAreaAcum) AndAlso (shp.ShapeType = TGIS_ShapeType.Polygon) Then
                                    shp = shp.MakeEditable
                                    ' IsSelected tells whether the shape is already in the set, so
                                    ' a second click on it takes it out.
                                    If shp.IsSelected Then
                                        ArrayShapes.Remove(shp)
                                    Else
                                        ArrayShapes.Add(shp)
                                    End If
                                    With shp
                                        .IsSelected = Not .IsSelected
                                        .Invalidate()
                                    End With
                                    shp = Nothing
                                    Selecionando = False
                                    Return Nothing
                                End If
                            End If
                        ' In Edit mode with MovendoArea the boundary's first part goes to the
                        ' editor, with snapping to its own layer.
                        Case TGIS_ViewerMode.Edit
                            If Me.MovendoArea Then
                                GisAux.Editor.EditShape(ShpArea, 0)
                                GisAux.Editor.SnapLayer = ShpArea.Layer
                            End If
                    End Select
            End Select
            Return Nothing

        Catch ex As Exception
            ' Any error resets the tool state to plain Select with the Informacao cursor and stops
            ' capturing.
            MessageBox.Show("Erro na Rotina Gis_OnMouseDown:" & Environment.NewLine & ex.Message, "Mensagem de Erro", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            TipoInfo = TipoCursor.Informacao
            stLblMsg.Text = " "
            GisAux.Mode = TGIS_ViewerMode.Select
            Me.CapturandoArea = False
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Finishes click operations on release: a two-point distance, a growing accumulated distance,
    ''' the accumulated-area prompt, or the rectangle query. Only the first active one in that order
    ''' runs.
    ''' </summary>
    Public Sub GIS_OnMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs, ByRef stLblMsg As ToolStripStatusLabel)
        ' Right and middle buttons were fully handled on press.
        If e.Button = Windows.Forms.MouseButtons.Right OrElse e.Button = Windows.Forms.MouseButtons.Middle Then Exit Sub

        Try
            If Selecionando Then
                Selecionando = False
            End If

            ' First release stores the start point and draws it on a new "LayDist" layer; second
            ' release draws the segment, reports its length and resets.
            If PegandoDist Then
                ' singleclick calc dist
                Select Case GisAux.Mode
                    Case TGIS_ViewerMode.Select
                        Dim Str As String
                        Dim ptd As TGIS_Point
                        Dim ShpPtD As TGIS_ShapePoint
                        Dim ShpLinhaD As TGIS_ShapeArc
                        Dim LayDist As TGIS_LayerVector
                        ' (0,0) in PtDist marks no first point; any earlier "LayDist" layer is
                        ' dropped so old measurements vanish.
                        If PtDist.X = 0 AndAlso PtDist.Y = 0 Then
                            'é a primeira vez que pega uma distância. Logo, retira o layer caso exista
                            LayDist = CType(GisAux.Get("LayDist"), TGIS_LayerVector)
                            If LayDist IsNot Nothing Then
                                'retira o layer caso o mesmo já exista
                                GisAux.Delete("LayDist")
                            End If

                            LayDist = New TGIS_LayerVector
                            PtDist = GisAux.ScreenToMap(TGIS_Utils.Point(e.X, e.Y))
                            With LayDist
                                .Name = "LayDist"
                                With .Params.Marker
                                    .Style = TGIS_MarkerStyle.Circle
                                    .Color = Color.Yellow
                                    .Size = -10 ' 10 points
                                    .OutlineWidth = -1
                                    .ShowLegend = False
                                End With
                                .Params.Line.Style = TGIS_PenStyle.Dot
                            End With
                            GisAux.Add(LayDist)

                            ShpPtD = CType(LayDist.CreateShape(TGIS_ShapeType.Point), TGIS_ShapePoint)
                            With ShpPtD
                                .Lock(TGIS_Lock.Extent)
                                .AddPart()
                                .AddPoint(PtDist)
                                .Unlock()
                                .Invalidate()
                            End With
                            stLblMsg.Text = "Clique no segundo ponto"
                        Else
                            ptd = GisAux.ScreenToMap(TGIS_Utils.Point(e.X, e.Y))
                            LayDist = CType(GisAux.Get("LayDist"), TGIS_LayerVector)
                            ShpLinhaD = CType(LayDist.CreateShape(TGIS_ShapeType.Arc), TGIS_ShapeArc)
                            With ShpLinhaD

                                ShpPtD = CType(LayDist.CreateShape(TGIS_ShapeType.Point), TGIS_ShapePoint)
                                With ShpPtD
                                    .Lock(TGIS_Lock.Extent)
                                    .AddPart()
                                    .AddPoint(ptd)
                                    .Unlock()
                                    .Invalidate()
                                End With

                                .Lock(TGIS_Lock.Extent)
                                .AddPart()
                                .AddPoint(PtDist)
                                .AddPoint(ptd)
                                .Unlock()
                                .Invalidate()

                                ' Above 1000 map units the length shows in km, so 1534.2 gives
                                ' "1.53 km" and 850 gives "850.00 m".
                                If .Length > 1000 Then
                                    Str = (.Length / 1000).ToString("#0.00") & " km"
                                Else
                                    Str = (.Length).ToString("#0.00") & " m"
                                End If

                                MessageBox.Show("Distância = " & Str, "Distância entre dois pontos", MessageBoxButtons.OK, MessageBoxIcon.Information)

                                ' Resetting to (0,0) makes the next click start a new measurement
                                ' while the drawn one stays visible.
                                PtDist.X = 0 : PtDist.Y = 0
                                GisAux.Update()
                                stLblMsg.Text = "Clique no primeiro ponto"
                                GisAux.Cursor = Cursors.Cross
                            End With

                        End If

                End Select


            ElseIf PegandoDistAcum Then
                ' multiclick to calc dist
                Select Case GisAux.Mode
                    ' Each release adds a vertex to both the point set and the line; the total is
                    ' reported only by the right click in GIS_TerminaOperacoes.
                    Case TGIS_ViewerMode.Select
                        Dim ptd As TGIS_Point
                        Dim LayDist As TGIS_LayerVector
                        ptd = GisAux.ScreenToMap(TGIS_Utils.Point(e.X, e.Y))
                        ' Nothing means a new accumulation: the old "LayDistAcum" layer is
                        ' replaced and both shapes are created empty.
                        If ShpPontoAcum Is Nothing Then
                            LayDist = CType(GisAux.Get("LayDistAcum"), TGIS_LayerVector)
                            'retira o layer caso o mesmo já exista
                            If LayDist IsNot Nothing Then GisAux.Delete("LayDistAcum")
                            LayDist = New TGIS_LayerVector
                            With LayDist
                                .Name = "LayDistAcum"
                                With .Params.Marker
                                    .Style = TGIS_MarkerStyle.Circle
                                    .Color = Color.Yellow
                                    .Size = -10 ' 10 points
                                    .OutlineWidth = -1
                                    .ShowLegend = False
                                End With
                                .Params.Line.Style = TGIS_PenStyle.Dot
                            End With
                            GisAux.Add(LayDist)

                            ShpPontoAcum = CType(LayDist.CreateShape(TGIS_ShapeType.MultiPoint), TGIS_ShapeMultiPoint)
                            ShpLinhaAcum = CType(LayDist.CreateShape(TGIS_ShapeType.Arc), TGIS_ShapeArc)
                            stLblMsg.Text = "Clique no ponto seguinte" 'quando já tiver 2 pontos pode apertar no botão direito para terminar                           
                        End If

                        With ShpPontoAcum
                            .Lock(TGIS_Lock.Extent)
                            ' A part is opened only on the first point so all vertices go into one
                            ' part.
                            If .GetNumPoints = 0 Then .AddPart()
                            .AddPoint(ptd)
                            .Unlock()
                            .Invalidate()
                        End With

                        With ShpLinhaAcum
                            .Lock(TGIS_Lock.Extent)
                            If .GetNumPoints = 0 Then .AddPart()
                            .AddPoint(ptd)
                            .Unlock()
                            .Invalidate()
                        End With

                        GisAux.Update()

                End Select
            ElseIf PegandoAreaAcum Then
                ' Polygons are collected on press; the release only updates the prompt.
                stLblMsg.Text = "Clique no próximo polígono"
            ElseIf TracandoRet Then 'está traçando o retângulo de seleção
                Dim PtI As TGIS_Point
                Dim ShpTeste As TGIS_Shape
                Dim LayRet As TGIS_LayerVector


                ' The rectangle becomes a real polygon on a hidden temporary layer so the layer's
                ' spatial search can use it.
                LayRet = New TGIS_LayerVector
                With LayRet
                    .Name = NomeLayRet
                    .HideFromLegend = True
                End With
                GisAux.Add(LayRet)

                ShpRet = CType(LayRet.CreateShape(TGIS_ShapeType.Polygon), TGIS_ShapePolygon)

                'define os 4 pontos do retângulo a partir do ponto inicial e do final
                With ShpRet
                    .Lock(TGIS_Lock.Extent)
                    .AddPart()
                    ' Corners go in the order start, (end X, start Y), end, (start X, end Y),
                    ' which closes the rectangle whichever way it was dragged.
                    PtI = TGIS_Utils.GisPoint(PtIniRet.X, PtIniRet.Y)
                    .AddPoint(PtI)

                    PtI = TGIS_Utils.GisPoint(PtFimRet.X, PtIniRet.Y)
                    .AddPoint(PtI)

                    PtI = TGIS_Utils.GisPoint(PtFimRet.X, PtFimRet.Y)
                    .AddPoint(PtI)

                    PtI = TGIS_Utils.GisPoint(PtIniRet.X, PtFimRet.Y)
                    .AddPoint(PtI)
                    .Unlock()
                    .Invalidate()
                End With

                ' Both flags are cleared before the query so a failure cannot leave the rectangle
                ' mode on.
                Selecionando = False
                TracandoRet = False

                Try
                    If DentroMesmo Then
                        ' Left-to-right drags use "T*****FF*", the standard within-style mask,
                        ' which needs full containment; right-to-left drags use "T*T******", which
                        ' needs the interiors to meet.
                        ShpTeste = LayEscolhidoRect.FindFirst(ShpRet.Extent, "", ShpRet, "T*****FF*", True)
                    Else
                        ShpTeste = LayEscolhidoRect.FindFirst(ShpRet.Extent, "", ShpRet, "T*T******", True)
                    End If
                Catch ex As Exception
                    ShpTeste = Nothing
                End Try

                ' Every match is made editable and added to the selection; earlier selections were
                ' already cleared on move unless Ctrl was held.
                Do Until ShpTeste Is Nothing
                    ShpTeste = ShpTeste.MakeEditable
                    With ShpTeste
                        .IsSelected = True
                        .Invalidate()
                    End With
                    ShpTeste = LayEscolhidoRect.FindNext()
                Loop
                ShpTeste = Nothing
                ' The temporary rectangle layer is removed once the matches are selected.
                GisAux.Delete(NomeLayRet)
                GisAux.Update()

            End If

        Catch ex As Exception
            ' On error every active operation is ended and the cursor reset before the message.
            GIS_TerminaOperacoes(stLblMsg)
            stLblMsg.Text = " "
            GisAux.Cursor = Cursors.Default
            MessageBox.Show("Erro na rotina GIS_OmMouseUp: " & ex.Message, "Mensagem de Erro", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        ' In Edit mode the view is redrawn on each release so edits show at once.
        If GisAux.Mode = TGIS_ViewerMode.Edit Then GisAux.Update()

    End Sub

    ''' <summary>
    ''' Turns a drag in Select mode into a rubber-band rectangle once the pointer has moved more
    ''' than 300 map units from the press point on either axis.
    ''' </summary>
    Public Sub GIS_OnMouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
        Dim Pt As TGIS_Point

        ' Moves are ignored while the editor owns the mouse.
        If GisAux.Mode = TGIS_ViewerMode.Edit Then Exit Sub

        Try

            Pt = GisAux.ScreenToMap(TGIS_Utils.Point(eventArgs.X, eventArgs.Y))

            ' The Cross cursor belongs to the tools above, so the rectangle only starts with
            ' another cursor.
            If (GisAux.Cursor <> Cursors.Cross) AndAlso Selecionando AndAlso ((Math.Abs(Pt.X - PtIniRet.X) > 300) OrElse (Math.Abs(Pt.Y - PtIniRet.Y) > 300)) Then
                If (LayEscolhidoRect IsNot Nothing) AndAlso (LayEscolhidoRect.Active) Then
                    ' Without Ctrl a new rectangle replaces the current selection; with Ctrl it
                    ' adds to it.
                    If Not (Control.ModifierKeys = Keys.Control) Then
                        GIS_DeSelect()
                    End If
                    PtFimRet = Pt
                    GIS_TracaRetangulo()
                Else 'não quero iniciar a seleção sem o layer estar ativo
                    ' No target layer, or an inactive one, cancels the drag so no rectangle is
                    ' drawn.
                    Selecionando = False
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Right-click handler that finishes the first active operation in a fixed order and returns
    ''' True when one was handled. The mode goes back to Select unless an accumulative mode is still
    ''' on.
    ''' </summary>
    Public Function GIS_TerminaOperacoes(ByVal stLblMsg As ToolStripStatusLabel) As Boolean
        Dim Acao As Boolean = False

        ' Zoom or Drag only returns to Select; nothing else is finished by this click.
        If (GisAux.Mode = TGIS_ViewerMode.Zoom) OrElse (GisAux.Mode = TGIS_ViewerMode.Drag) Then
            '  do not continue
            GisAux.Mode = TGIS_ViewerMode.Select
            Acao = True
            Return Acao
        End If

        If Me.TracandoArea Then 'terminou o traçado de uma área
            ' Fewer than four clicked vertices discard the trace and its layer, so three clicks
            ' leave no boundary.
            If ShpArea.GetNumPoints < 4 Then 'Desenhou uma área e não completou o traçado
                GisAux.Delete(NomeArea) 'sei que ele está traçando, não tem essa área ainda gravada
                NomeArea = ""
                PrecisaGravarArea = False
                GisAux.Update()
                GisLegendaAux.Update()

            Else
                NomeArea = layArea.Name 'escolhe a área para posicionar no centroide dela
                ShpArea.Flash(2, 50)
                ' Area is stored in km², so 2,500,000 m² gives 2.5 in Area_Km2.
                ShpArea.SetField("Area_Km2", ShpArea.Area / 1000000)
                PrecisaGravarArea = True

            End If
            TracandoArea = False
            TipoInfo = TipoCursor.Informacao
            stLblMsg.Text = " "
            GisLegendaAux.Update()

            Acao = True

        ElseIf MovendoArea Then
            ' Ends boundary editing and takes the edited polygon back from the layer's first item.
            MovendoArea = False
            GisAux.Editor.EndEdit()
            GisAux.Mode = TGIS_ViewerMode.Select
            If layArea.Items.Count > 0 Then
                ShpArea = CType(layArea.Items(0), TGIS_ShapePolygon)
            End If
            Acao = True

        ElseIf CapturandoArea Then
            ' Merges every still-selected captured polygon into one boundary polygon.
            Dim SH As TGIS_ShapePolygon
            Dim Topo As New TGIS_Topology
            Dim EE As IEnumerator
            EE = ArrayShapes.GetEnumerator

            ' The zero point only creates the boundary layer and an empty polygon to union into.
            GIS_AreaLimiteTraca(New TGIS_Point) 'para preparar o ambiente para a escrita da area
            Do While EE.MoveNext()
                SH = CType(EE.Current, TGIS_ShapePolygon)
                If SH.IsSelected Then
                    SH.MakeEditable()
                    SH.IsSelected = False
                    ' Each union result replaces ShpArea, so the polygon grows one shape at a
                    ' time; the shapes also lose their selection.
                    ShpArea = CType(Topo.Combine(SH, ShpArea, TGIS_TopologyCombineType.Union, False), TGIS_ShapePolygon)
                End If
            Loop
            Dim Teste As TGIS_Extent = ShpArea.Extent
            SH = Nothing

            ArrayShapes.Clear()
            NomeArea = layArea.Name
            ShpArea.Flash(2, 50)
            ' The layer is emptied and only the union result is added; the shape is fetched again
            ' by last uid so the field is set on the layer's own copy.
            layArea.Items.Clear()
            layArea.AddShape(ShpArea)
            ShpArea = CType(layArea.GetShape(layArea.GetLastUid()), TGIS_ShapePolygon)
            With ShpArea
                .SetField("Area_Km2", .Area / 1000000)
                .Invalidate()
            End With
            PrecisaGravarArea = True
            stLblMsg.Text = " "
            Me.CapturandoArea = False
            GisLegendaAux.Update()
            Acao = True
        ElseIf PegandoAreaAcum Then
            Dim sh As TGIS_ShapePolygon
            Dim Ev As System.Collections.IEnumerator
            Dim AreaAcum As Double = 0
            Ev = ArrayShapes.GetEnumerator
            ' With shapes collected the mode stays on and the sum is shown; a right click with
            ' none collected turns the mode off.
            PegandoAreaAcum = (ArrayShapes.Count > 0)
            If Me.PegandoAreaAcum Then
                Do While Ev.MoveNext()
                    sh = CType(Ev.Current, TGIS_ShapePolygon)
                    sh.MakeEditable()
                    sh.IsSelected = False
                    ' Areas add up in square map units, so 1,200,000 and 800,000 show "2.000km2".
                    AreaAcum += sh.Area
                Loop
                sh = Nothing
                ArrayShapes.Clear()
                stLblMsg.Text = "Clique no primeiro poligono."
                MessageBox.Show("Área Acumulada = " & (AreaAcum / 1000000).ToString("#0.000") & "km2", "Área Acumulada ", MessageBoxButtons.OK, MessageBoxIcon.Information)
                GisAux.Update() : GisAux.Cursor = Cursors.Cross
            Else
                stLblMsg.Text = " "
            End If
            Acao = True
        ElseIf PegandoDistAcum Then
            ' A pending point set keeps the mode on: the total is shown and the shapes removed for
            ' a new run; otherwise the mode ends and its layer is deleted.
            PegandoDistAcum = (ShpPontoAcum IsNot Nothing)
            If PegandoDistAcum Then
                Dim Str As String
                If ShpLinhaAcum.Length > 1000 Then
                    Str = (ShpLinhaAcum.Length / 1000).ToString("#0.00") & " km"
                Else
                    Str = (ShpLinhaAcum.Length).ToString("#0.00") & " m"
                End If
                MessageBox.Show("Distância Acumulada = " & Str, "Distância ", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Setting both shapes to Nothing makes the next click in GIS_OnMouseUp create a
                ' new pair.
                ShpLinhaAcum.Delete() : ShpLinhaAcum = Nothing
                ShpPontoAcum.Delete() : ShpPontoAcum = Nothing
                GisAux.Update()
                stLblMsg.Text = "Clique no primeiro ponto."
                GisAux.Cursor = Cursors.Cross
            Else
                stLblMsg.Text = " "
                Try
                    GisAux.Delete("LayDistAcum")
                    GisAux.Update()
                Catch
                End Try
            End If
            Acao = True
        ElseIf PegandoDist OrElse PegandoCompr OrElse PegandoArea Then
            ' The single-click tools all end together, and the (0,0) reset makes a later distance
            ' start afresh.
            PegandoDist = False : PegandoCompr = False : PegandoArea = False
            PtDist.X = 0 : PtDist.Y = 0
            stLblMsg.Text = " "
            Try
                GisAux.Delete("LayDist")
                GisAux.Update()
            Catch ex As Exception
            End Try
            Acao = True
        End If
        ' Accumulative modes that stay on keep the viewer mode as it is for the next round.
        If Acao And Not (PegandoDistAcum Or PegandoAreaAcum) Then GisAux.Mode = TGIS_ViewerMode.Select
        Return Acao
    End Function

    ''' <summary>
    ''' Finds the shape nearest the screen point, preferring LayEscolhidoRect when it has a shape of
    ''' the same type nearby. With Seleciona true and no capture or area sum running, the shape's
    ''' selection is toggled.
    ''' </summary>
    Public Function GIS_LocateSeletivo(ByVal x As Integer, ByVal y As Integer, ByVal Seleciona As Boolean) As TGIS_Shape 'quer seleção multipla
        Dim shp, shp_aux As TGIS_Shape
        Dim ptAux As TGIS_Point
        Dim vazio As Boolean = False
        Dim ArrayVals As New List(Of String)
        Dim ArrayLayers As New List(Of String)

        Try
            ptAux = GisAux.ScreenToMap(TGIS_Utils.Point(x, y))

            ' The pixel tolerance is divided by Zoom so the search radius follows the current
            ' scale.
            shp_aux = CType(GisAux.Locate(ptAux, 5.0# / GisAux.Zoom), TGIS_Shape)

            If shp_aux Is Nothing Then Return Nothing

            'se achou o shape, verifica se ele é poligonal ou arco
            If (shp_aux.ShapeType = TGIS_ShapeType.Polygon OrElse shp_aux.ShapeType = TGIS_ShapeType.Arc) Then
                ' Only polygons and lines are re-searched in LayEscolhidoRect, and only when that
                ' layer is active and of the same shape type, with a slightly smaller tolerance.
                If (LayEscolhidoRect IsNot Nothing AndAlso LayEscolhidoRect.Active) AndAlso (LayEscolhidoRect.DefaultShapeType = shp_aux.ShapeType) Then

                    shp = LayEscolhidoRect.Locate(ptAux, 4.0# / GisAux.Zoom)
                    If Not shp Is Nothing Then

                        shp_aux = shp
                    End If
                End If
            End If

            ' While capturing or summing areas, Gis_OnMouseDown does the toggling itself, so it is
            ' skipped here.
            If (Seleciona) AndAlso (Not (CapturandoArea Or PegandoAreaAcum)) Then
                'Quero seleção multipla
                shp_aux = shp_aux.MakeEditable
                With shp_aux
                    .Flash(1, 1)
                    .IsSelected = Not .IsSelected
                    .Invalidate()
                End With
            End If

            Return shp_aux

        Catch ex As Exception
            MessageBox.Show("Erro na Rotina LocateSeletivo: " & Environment.NewLine & ex.Message, "Mensagem de Erro", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Draws the rubber-band rectangle on the control. A solid pen marks a left-to-right drag and a
    ''' dashed pen a right-to-left one.
    ''' </summary>
    Private Sub GIS_TracaRetangulo()
        Dim rt As Rectangle
        Dim pti, ptf As Point
        Dim CorRet As Color

        ' X is compared in map coordinates: a drag from X 1000 to 1500 sets DentroMesmo, from 1500
        ' to 1000 clears it.
        DentroMesmo = PtIniRet.X < PtFimRet.X 'se for true a área selecionada seleciona o que estiver dentro do retângulo. Se false, faz o contrário

        ' Each redraw picks a random colour from Rnd.
        CorRet = Color.FromArgb(CInt(Rnd() * 255), CInt(Rnd() * 255), CInt(Rnd() * 255))
        Dim pen As New Pen(CorRet, 2)

        ' For a reversed drag the screen points are swapped so pti starts at the left corner.
        If DentroMesmo Then
            pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
            pti = GisAux.MapToScreen(PtIniRet) : ptf = GisAux.MapToScreen(PtFimRet)
        Else
            pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
            ptf = GisAux.MapToScreen(PtIniRet) : pti = GisAux.MapToScreen(PtFimRet)
        End If

        ' FromLTRB takes left, top, right, bottom; a bottom above the top gives a negative height.
        rt = Rectangle.FromLTRB(pti.X, pti.Y, ptf.X, ptf.Y)

        ' With pti (100,200) and ptf (300,50) the height is -150, so the Y values are swapped to
        ' give (100,50)-(300,200).
        If rt.Height < 0 Then
            rt = Rectangle.FromLTRB(pti.X, ptf.Y, ptf.X, pti.Y)
        ElseIf rt.Width < 0 Then
            rt = Rectangle.FromLTRB(ptf.X, ptf.Y, pti.X, pti.Y)
        End If
        ' Flags GIS_OnMouseUp to run the rectangle query on release.
        TracandoRet = True
        ' Refresh repaints the map first, wiping the previous rectangle so only the current one
        ' shows.
        GisAux.Refresh()

        ' Drawing straight on the control is not kept, so the next repaint removes the rectangle.
        GisGraph.DrawRectangle(pen, rt)
        pen.Dispose()

    End Sub

    ''' <summary>
    ''' Builds a UTM projection for zones 1 to 60 using Gis_Datum; out-of-range zones or setup
    ''' errors show a message and return Nothing.
    ''' </summary>
    Public Function GIS_UTMSetup(ByVal Zona As Integer) As TGIS_ProjectionUTM
        If (Zona < 1) OrElse (Zona > 60) Then
            MessageBox.Show("Zona deve ser um número entre 1 e 60", "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return Nothing
        End If

        Try
            ' The central meridian of UTM zone n is 6n - 183 degrees. For example, zone 23 gives
            ' 138 - 183 = -45, zone 1 gives -177 and zone 60 gives 177. The next line converts it
            ' to radians for SetUp.
            Dim meridiano As Double = 6 * Zona - 183 ' The central meridian for the given zone
            meridiano = (System.Math.PI * meridiano / 180) ' The central meridian for the utm zone
            prjUTM = New TGIS_ProjectionUTM()
            prjUTM.Datum = Me.Gis_Datum
            ' Parameters are central meridian in radians, false easting 500000, false northing
            ' 10000000, the zone number and scale factor 0.9996.
            prjUTM.SetUp(meridiano, 0.0, 500000.0, 10000000.0, 0.0, 0.0, Zona, 0.9996, 0, 0, 0, 0, 0, 0, 0)
        Catch ex As Exception
            MessageBox.Show("Erro na rotina UTMSetup: " & ex.Message, "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
        ' The projection is also kept in prjUTM.
        Return prjUTM
    End Function

    ''' <summary>
    ''' Resets the viewer to an empty UTM map in metres; the km and km² figures above divide by 1000
    ''' and 1,000,000 on this basis.
    ''' </summary>
    Public Sub GIS_InicializaGisviewer()
        ' Set UTM projection
        GisAux.Projection = TGIS_Utils.ProjectionList.FindEx("UTM")

        ' Set distance unit
        GisAux.Units.Units = TGIS_UnitsType.Meters

        ' Delete all layers
        If GisAux.Items.Count > 0 Then GisAux.Items.Clear()

        ' Set last full extent
        GisAux.RecalcExtent()
        ' Layers are cleared before the extent is recalculated, so the full extent reflects the
        ' empty viewer.
        GisAux.FullExtent()


    End Sub

End Class
