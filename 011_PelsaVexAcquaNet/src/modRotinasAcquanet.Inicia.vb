' Starts the AcquaNet module, either inside a host window or as an isolated application, and
' stores the caller's GIS viewer, legend, minimap, scale control and status label in module
' fields. It checks that the install folder holds NetFlowV5.exe and AcqBcoVazio.mdb, sets value
' ranges for spreadsheet cells, and replaces any leftover AcqBcoTrab.mdb with a new working
' database. It then builds the menus, toolbar and map context menu. In isolated mode it also
' prepares the map, scale bar and minimap overlay, and it finally loads the layers. A missing file
' or a working database that cannot be deleted shuts the module down; any other exception is only
' reported, and whatever was already built stays in place.
Imports System.IO
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports FarPoint.Win.Spread.Model
Imports System.IO.Compression
Imports LorlaRel.NDK
Imports PelsaVex.AcquaNetAloca
Imports PelsaVex.AcquaNetIrriga
Imports PelsaVex.AcquaNetQual
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.AcquaNetCAR
Partial Public Module modRotinasAcquanet
    ''' <summary>
    ''' AcqMnuTmp and AcqCMnuTmp are alternatives: menu groups go into AcqMnuTmp when it is not
    ''' Nothing, otherwise into AcqCMnuTmp. CriaMnuAcq wraps every group under one "AcquaNet" entry.
    ''' TsTop chooses the top or bottom panel of AcqTsCntTmp for the toolbar. AcqIsolTmp switches
    ''' between standalone and hosted behaviour throughout.
    ''' </summary>
    Public Sub AcqInicia(ByVal AcqIsolTmp As Boolean, ByVal CriaMnuAcq As Boolean, ByVal AcqMnuTmp As MenuStrip, ByVal AcqCMnuTmp As ContextMenuStrip, ByVal AcqTsCntTmp As ToolStripContainer, ByVal TsTop As Boolean, ByVal AcqTtkVWGisTmp As TGIS_ViewerWnd, ByVal AcqTtkCLLegTmp As TGIS_ControlLegend, ByVal AcqTtkVWGisMiniTmp As TGIS_ViewerWnd, ByVal AcqTtkCSEscTmp As TGIS_ControlScale, ByVal AcqTssLblGISTmp As ToolStripStatusLabel)
        ' Only used while the minimap overlay is built; after that the overlay is reached through
        ' AcqMiniShp and AcqMiniShpo.
        Dim AcqTtkShpBuscTmp As TGIS_LayerVector
        Dim AcqTtkShpBuscSelTmp As TGIS_LayerVector

        ' Runs before the Try and before any TxtIdioma lookup below, so an exception here is not
        ' reported by this method's handler.
        Call AcqMontaIdioma(True)

        Try
            ' These copies outlive the call, so other routines in the module can reach the host's
            ' controls after AcqInicia returns.
            AcqIsol = AcqIsolTmp
            AcqTtkVWGis = AcqTtkVWGisTmp
            AcqTtkCLLeg = AcqTtkCLLegTmp
            AcqTtkVWGisMini = AcqTtkVWGisMiniTmp
            AcqTtkCSEsc = AcqTtkCSEscTmp
            AcqTssLblGIS = AcqTssLblGISTmp

            ' Defaults apply only when no install folder was set beforehand. The trailing
            ' separator is required because file names are appended to AcqDirInst directly (a
            ' backslash would not start NetFlowV5.exe or pcx.exe under Mono).
            If AcqDirInst = "" Then
                AcqDirInst = Application.StartupPath & Path.DirectorySeparatorChar
                AcqDirPrj = AcqDirInst
                AcqQualIdioma = My.MySettings.Default.Idioma
                Call AcqMontaIdioma(False)
                Call AcqAcertaMnuIdioma()
                AcqDirBcoDemResum = AcqDirInst

            End If

            ' Exit Sub follows each shutdown because Application.Exit and AcqEncerra return to
            ' this method; without it, setup would carry on with a missing executable or template
            ' database.
            If Not File.Exists(AcqDirInst & "NetFlowV5.exe") Then
                MessageBox.Show(TxtIdioma(1), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                If AcqIsol Then
                    Application.Exit()
                Else
                    AcqEncerra()
                End If
                Exit Sub
            End If

            If Not File.Exists(AcqDirInst & "AcqBcoVazio.mdb") Then
                MessageBox.Show(TxtIdioma(2), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                If AcqIsol Then
                    Application.Exit()
                Else
                    AcqEncerra()
                End If
                Exit Sub
            End If

            ' Sort icons for ascending and descending order on the spreadsheet buttons.
            AcqCellBot01.Picture = My.Resources.Imagens.PlanOrdAZ
            AcqCellBot02.Picture = My.Resources.Imagens.PlanOrdZA
            AcqCellChkSubsist.Caption = TxtIdioma(16)
            ' FarPoint numeric cell ranges. A cell that sets only MinimumValue has no upper bound
            ' here. For example, AcqCellNum02 takes whole numbers from 1 to 99, so 0 and 100 fall
            ' outside it, and AcqCellNum09 takes 0.00 to 0.50 with two decimals.
            With AcqCellNum01
                .DecimalPlaces = 3
                .MinimumValue = 0
            End With
            With AcqCellNum02
                .DecimalPlaces = 0
                .MinimumValue = 1
                .MaximumValue = 99
            End With
            With AcqCellNum03
                .DecimalPlaces = 2
                .MinimumValue = 0
                .MaximumValue = 1
            End With
            With AcqCellNum04
                .DecimalPlaces = 1
                .MinimumValue = -1000
                .MaximumValue = 1000
            End With
            With AcqCellNum05
                .DecimalPlaces = 0
                .MinimumValue = 0
            End With
            With AcqCellNum06
                .DecimalPlaces = 2
                .MinimumValue = 0
            End With
            With AcqCellNum07
                .DecimalPlaces = 2
                .MinimumValue = 0
                .MaximumValue = 100
            End With
            With AcqCellNum08
                .DecimalPlaces = 4
                .MinimumValue = 0
            End With
            With AcqCellNum09
                .DecimalPlaces = 2
                .MinimumValue = 0
                .MaximumValue = 0.5
            End With

            ' When AcqAberto returns True, setup stops here. The working database is not touched,
            ' no menus or toolbar are built, and AcqModelo is not set.
            If AcqAberto() Then
                Exit Sub
            End If

            ' The leftover working copy is removed so that AcqCriaBcoTrab starts from scratch. If
            ' the delete throws, the module shuts down the same way as for a missing file rather
            ' than go on with the old copy.
            If File.Exists(AcqDirInst & "AcqBcoTrab.mdb") Then
                Try
                    File.Delete(AcqDirInst & "AcqBcoTrab.mdb")
                Catch ex As Exception
                    MessageBox.Show(TxtIdioma(3), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    If AcqIsol Then
                        Application.Exit()
                    Else
                        AcqEncerra()
                    End If

                    Exit Sub

                End Try
            End If

            ' The model type is set only after the working database exists.
            Call AcqCriaBcoTrab()

            AcqModelo = AcqMod.Mod_AcquaNet

            'Insere menus e sub menus para abertura/criação de projetos
            If CriaMnuAcq = True Then
                ' In wrapped mode the single "AcquaNet" entry is attached first; every group below
                ' becomes one of its drop-down items.
                tsmnuAcqAcquaNet.Text = "AcquaNet"
                If Not AcqMnuTmp Is Nothing Then
                    AcqMnuTmp.Items.Add(tsmnuAcqAcquaNet)
                Else
                    AcqCMnuTmp.Items.Add(tsmnuAcqAcquaNet)
                End If
            End If

            ' The same three-way placement is repeated for each menu group: inside
            ' tsmnuAcqAcquaNet, directly on AcqMnuTmp, or on AcqCMnuTmp. If both menus are
            ' Nothing, Items.Add throws and the outer Catch reports it.
            If CriaMnuAcq = False Then
                If Not AcqMnuTmp Is Nothing Then
                    AcqMnuTmp.Items.Add(tsmnuAcqArquivo)
                Else
                    AcqCMnuTmp.Items.Add(tsmnuAcqArquivo)
                End If
            Else
                tsmnuAcqAcquaNet.DropDownItems.Add(tsmnuAcqArquivo)
            End If

            ' Save and the current-file entry start disabled, and nothing in this method enables
            ' them.
            With tsmnuAcqArquivo.DropDownItems
                .Add(tsmnuAcqNovo)
                .Add(tsmnuAcqAbrir)
                .Add(tsmnuAcqSalvar)
                tsmnuAcqSalvar.Enabled = False
                .Add(tsmnuAcqSalvarComo)
                .Add(tsmnuAcqMerge)
                .Add(tsmnuAcqLote)
                .Add(tssepAcqSep01)
                .Add(tsmnuAcqArqAtual)
                tsmnuAcqArqAtual.Enabled = False
                .Add(tssepAcqSep12)
                .Add(tsmnuAcqEncerrar)

            End With

            If CriaMnuAcq = False Then
                If Not AcqMnuTmp Is Nothing Then
                    AcqMnuTmp.Items.Add(tsmnuAcqOpcoes)
                Else
                    AcqCMnuTmp.Items.Add(tsmnuAcqOpcoes)
                End If
            Else
                tsmnuAcqAcquaNet.DropDownItems.Add(tsmnuAcqOpcoes)
            End If

            ' tsmnuAcqResul starts disabled, like the toolbar's tsbtnAcqResul.
            With tsmnuAcqOpcoes.DropDownItems
                .Add(tsmnuAcqDG)
                .Add(tssepAcqSep02)
                .Add(tsmnuAcqDados)
                .Add(tsmnuAcqEsqPrior)
                .Add(tsmnuAcqResumRedeAcquaNet)
                .Add(tsmnuAcqResul)
                tsmnuAcqResul.Enabled = False
                .Add(tssepAcqSep03)
                .Add(tsmnuAcqCalcAlgVbNET)
                .Add(tsmnuAcqVerificaAlgoritmo)
                .Add(tssepAcqSep04)
                .Add(tsmnuAcqAnaComp)

            End With

            If CriaMnuAcq = False Then
                If Not AcqMnuTmp Is Nothing Then
                    AcqMnuTmp.Items.Add(tsmnuAcqFerramentas)
                Else
                    AcqCMnuTmp.Items.Add(tsmnuAcqFerramentas)
                End If
            Else
                tsmnuAcqAcquaNet.DropDownItems.Add(tsmnuAcqFerramentas)
            End If

            With tsmnuAcqFerramentas.DropDownItems
                .Add(tsmnuAcqSimbolos)
                .Add(tsmnuAcqDesmarca)
                .Add(tsmnuAcqIdioma)
            End With
            ' Each language keeps its own name in every language: the Click handler tells them
            ' apart by these texts.
            tsmnuAcqIdiomaPrt.Text = "Português"
            tsmnuAcqIdiomaEng.Text = "English"
            tsmnuAcqIdiomaEsp.Text = "Español"
            tsmnuAcqIdioma.DropDownItems.AddRange(New ToolStripItem() {tsmnuAcqIdiomaPrt, tsmnuAcqIdiomaEng, tsmnuAcqIdiomaEsp})

            ' Runs again now that the three language entries are in the menu; the call in the
            ' default-folder branch ran before they were added.
            Call AcqAcertaMnuIdioma()

            If CriaMnuAcq = False Then
                If Not AcqMnuTmp Is Nothing Then
                    AcqMnuTmp.Items.Add(tsmnuAcqAjuda)
                Else
                    AcqCMnuTmp.Items.Add(tsmnuAcqAjuda)
                End If
            Else
                tsmnuAcqAcquaNet.DropDownItems.Add(tsmnuAcqAjuda)
            End If

            With tsmnuAcqAjuda
                .DropDownItems.Add(tsmnuAcqSobre)
            End With

            ' Toolbar button icons. tsspbtnAcqTrac shows the node icon, which is also the first
            ' item of its drop-down.
            tsbtnAcqNovo.Image = My.Resources.Imagens.Novo
            tsbtnAcqAbrir.Image = My.Resources.Imagens.Abrir
            tsbtnAcqSalvar.Image = My.Resources.Imagens.Salvar
            tsbtnAcqDG.Image = My.Resources.Imagens.DG
            tsbtnAcqDados.Image = My.Resources.Imagens.Dados
            tsbtnAcqEsqPrior.Image = My.Resources.Imagens.EsqPrior
            tsbtnAcqResul.Image = My.Resources.Imagens.Resul
            tsbtnAcqCalc.Image = My.Resources.Imagens.Calc
            tsbtnAcqJson.Image = My.Resources.Imagens.Json
            tsspbtnAcqTrac.Image = My.Resources.Imagens.No

            ' The _mnu items belong to the toolbar drop-down and the _cmnu items to the map
            ' context menu, so each tool exists twice and both copies get the same icon.
            tsmnuAcqNo_mnu.Image = My.Resources.Imagens.No
            tsmnuAcqRes_mnu.Image = My.Resources.Imagens.Res
            tsmnuAcqDem_mnu.Image = My.Resources.Imagens.Dem
            tsmnuAcqRsl_mnu.Image = My.Resources.Imagens.ResSolo
            tsmnuAcqLnk_mnu.Image = My.Resources.Imagens.Lnk
            tsmnuAcqRio_mnu.Image = My.Resources.Imagens.Rio
            tsmnuAcqApagar_mnu.Image = My.Resources.Imagens.Apagar
            tsmnuAcqMover_mnu.Image = My.Resources.Imagens.Mover
            tsmnuAcqMarcar_mnu.Image = My.Resources.Imagens.Marcar
            tsmnuAcqEncerraTracDad_mnu.Image = My.Resources.Imagens.EncerraTracDad

            ' The model drop-down shows the Aloca icon, the first entry in its list.
            tsddbtnAcqMod.Image = My.Resources.Imagens.ModAloca
            tsmnuAcqModAloca.Image = My.Resources.Imagens.ModAloca
            tsmnuAcqModCAR.Image = My.Resources.Imagens.ModCAR
            tsmnuAcqModEner.Image = My.Resources.Imagens.ModEner
            tsmnuAcqModIrriga.Image = My.Resources.Imagens.ModIrriga
            tsmnuAcqModQual.Image = My.Resources.Imagens.ModQual

            ' The background colour shows whether the toolbar sits in its own application or
            ' inside a host.
            With tsAcqAcquaNet
                If AcqIsol Then
                    .BackColor = SystemColors.Control
                Else
                    .BackColor = Color.AliceBlue

                End If

                .Items.Add(tsbtnAcqNovo)
                .Items.Add(tsbtnAcqAbrir)
                .Items.Add(tsbtnAcqSalvar)
                tsbtnAcqSalvar.Enabled = False
                .Items.Add(tssepAcqSep05)
                .Items.Add(tsbtnAcqDG)
                .Items.Add(tssepAcqSep06)
                .Items.Add(tsbtnAcqDados)
                .Items.Add(tsbtnAcqEsqPrior)
                .Items.Add(tsbtnAcqResul)
                tsbtnAcqResul.Enabled = False
                .Items.Add(tssepAcqSep07)
                .Items.Add(tsbtnAcqCalc)
                .Items.Add(tsbtnAcqJson)
                .Items.Add(tssepAcqSep08)
                ' This drop-down lists the same tools, in the same order, as cmnuAcqTrac, which
                ' adds only zoom and pan. The Rsl entry is hidden in both, so change the two lists
                ' together.
                .Items.Add(tsspbtnAcqTrac)
                With tsspbtnAcqTrac.DropDownItems
                    .Add(tsmnuAcqNo_mnu)
                    .Add(tsmnuAcqRes_mnu)
                    .Add(tsmnuAcqDem_mnu)
                    .Add(tsmnuAcqRsl_mnu)
                    tsmnuAcqRsl_mnu.Visible = False
                    .Add(tsmnuAcqLnk_mnu)
                    .Add(tsmnuAcqApagar_mnu)
                    .Add(tsmnuAcqMover_mnu)
                    .Add(tsmnuAcqMarcar_mnu)
                    .Add(tsmnuAcqRio_mnu)
                    .Add(tssepAcqSep11)
                    .Add(tsmnuAcqEncerraTracDad_mnu)
                End With
                .Items.Add(tssepAcqSep09)
                .Items.Add(tsddbtnAcqMod)
                With tsddbtnAcqMod.DropDownItems
                    .Add(tsmnuAcqModAloca)
                    .Add(tsmnuAcqModQual)
                    .Add(tsmnuAcqModIrriga)
                    .Add(tsmnuAcqModCAR)
                End With

            End With

            ' The toolbar is made visible only after it is attached to the chosen panel.
            If TsTop Then
                AcqTsCntTmp.TopToolStripPanel.Controls.Add(tsAcqAcquaNet)
            Else
                AcqTsCntTmp.BottomToolStripPanel.Controls.Add(tsAcqAcquaNet)
            End If

            tsAcqAcquaNet.Visible = True

            tsmnuAcqNo_cmnu.Image = My.Resources.Imagens.No
            tsmnuAcqRes_cmnu.Image = My.Resources.Imagens.Res
            tsmnuAcqDem_cmnu.Image = My.Resources.Imagens.Dem
            tsmnuAcqRsl_cmnu.Image = My.Resources.Imagens.ResSolo
            tsmnuAcqLnk_cmnu.Image = My.Resources.Imagens.Lnk
            tsmnuAcqRio_cmnu.Image = My.Resources.Imagens.Rio
            tsmnuAcqApagar_cmnu.Image = My.Resources.Imagens.Apagar
            tsmnuAcqMover_cmnu.Image = My.Resources.Imagens.Mover
            tsmnuAcqMarcar_cmnu.Image = My.Resources.Imagens.Marcar
            tsmnuAcqEncerraTracDad_cmnu.Image = My.Resources.Imagens.EncerraTracDad
            cmnuAcqPan.Image = My.Resources.Imagens.ZoomPan
            cmnuAcqZoomArea.Image = My.Resources.Imagens.ZoomArea

            ' Context menu for map tracing, with the same tool order as the toolbar drop-down,
            ' plus zoom-area and pan at the end.
            With cmnuAcqTrac
                .Items.Add(tsmnuAcqNo_cmnu)
                .Items.Add(tsmnuAcqRes_cmnu)
                .Items.Add(tsmnuAcqDem_cmnu)
                .Items.Add(tsmnuAcqRsl_cmnu)
                tsmnuAcqRsl_cmnu.Visible = False
                .Items.Add(tsmnuAcqLnk_cmnu)
                .Items.Add(tsmnuAcqApagar_cmnu)
                .Items.Add(tsmnuAcqMover_cmnu)
                .Items.Add(tsmnuAcqMarcar_cmnu)
                .Items.Add(tsmnuAcqRio_cmnu)
                .Items.Add(tssepAcqSep10)
                .Items.Add(tsmnuAcqEncerraTracDad_cmnu)
                .Items.Add(tssepAcqSep13)
                .Items.Add(cmnuAcqZoomArea)
                .Items.Add(cmnuAcqPan)
            End With

            'Preparação para exibição de mapa isolado
            If AcqIsol = True Then
                ' Only the isolated case links the legend and scale bar to the main viewer and
                ' sets meters as map units; in the hosted case these controls are only stored.
                AcqTtkCLLeg.GIS_Viewer = AcqTtkVWGis
                With AcqTtkVWGis
                    .Units.Units = TGIS_UnitsType.Meters
                    .RecalcExtent()
                    .SelectionTransparency = 20
                End With
                With AcqTtkCSEsc
                    .UnitsTxt = TxtIdioma(18)
                    .GIS_Viewer = AcqTtkVWGis
                    ' Keeps the scale bar near the bottom-left corner. With a viewer 600 high and
                    ' a scale bar 40 high, Top becomes 600 - 40 - 30 = 530, and Left is 2 pixels
                    ' right of the viewer's left edge.
                    .Left = AcqTtkVWGis.Left + 2
                    .Top = AcqTtkVWGis.Height - .Height - 30
                End With
                ' Lock and Unlock bracket the overlay setup so the minimap is not redrawn after
                ' each layer or shape is added.
                AcqTtkVWGisMini.Lock()
                AcqTtkShpBuscTmp = New TGIS_LayerVector
                With AcqTtkShpBuscTmp
                    .Params.Area.Color = Color.LightBlue
                    .Params.Area.OutlineWidth = -2
                    .Transparency = 30
                    ' The layer names set here are the keys that Get uses on the following lines.
                    ' If a name and its key differ, Get finds nothing, CType gives Nothing, and
                    ' CreateShape throws.
                    .Name = "minimap_rect"
                    AcqTtkVWGisMini.Add(AcqTtkShpBuscTmp)
                    AcqMiniShp = CType(AcqTtkVWGisMini.Get("minimap_rect"), TGIS_LayerVector).CreateShape(TGIS_ShapeType.Polygon)
                End With
                ' The second layer holds an arc drawn in blue over the light-blue filled polygon.
                ' Together the two shapes form the overlay kept in AcqMiniShp and AcqMiniShpo.
                AcqTtkShpBuscSelTmp = New TGIS_LayerVector

                With AcqTtkShpBuscSelTmp
                    .Params.Line.Color = Color.Blue
                    .Params.Line.Width = -2
                    .Name = "minimap_rect_outline"
                    AcqTtkVWGisMini.Add(AcqTtkShpBuscSelTmp)
                    AcqMiniShpo = CType(AcqTtkVWGisMini.Get("minimap_rect_outline"), TGIS_LayerVector).CreateShape(TGIS_ShapeType.Arc)
                End With
                ' The overlay layer starts with the minimap's full extent, and AcqfMiniMove starts
                ' False before the minimap is unlocked.
                AcqMiniShp.Layer.Extent = AcqTtkVWGisMini.Extent
                AcqfMiniMove = False
                AcqTtkVWGisMini.Unlock()

            End If

            ' An empty project name means no project is open. The layer sizes are set before the
            ' layers are loaded, on both viewers, in the same mode.
            AcqNomePrj = ""
            Call AcqAcertaDimLayersAcquaNet(AcqTtkVWGis, AcqTtkVWGisMini, AcqIsol)
            Call AcqCarregaLayAcquaNet(AcqTtkVWGis, AcqTtkVWGisMini, AcqIsol)

            ' The hosted minimap drops AcqNomeLayer(5) after loading, so that layer stays only in
            ' isolated mode.
            If AcqIsol = False Then
                AcqTtkVWGisMini.Delete(AcqNomeLayer(5))
            End If

        Catch ex As Exception
            ' Reports the failure with the method name and the exception text. This path neither
            ' exits nor calls AcqEncerra, so the module stays partly set up.
            MessageBox.Show(TxtIdioma(0) & " AcqInicia." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

End Module
