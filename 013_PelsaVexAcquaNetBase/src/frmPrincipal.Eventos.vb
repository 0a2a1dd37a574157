Imports System.IO
Imports OleDb

Imports PelsaVex.AcquaNet.modVariaveisAcquaNet
Imports PelsaVex.AcquaNet.modRotinasAcquaNet

Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum

Imports PelsaVex.AcquaNetBase.modVariaveisAcquaNetBase
Imports PelsaVex.AcquaNetBase.modRotinasAcquaNetBase

Partial Public Class frmPrincipal
    Inherits System.Windows.Forms.Form

    '******************
    Private Sub AcqMontaIdioma(ByVal Inicializando As Boolean)

        ' ReDim without Preserve leaves every entry as Nothing. Each language branch fills all
        ' fifteen.
        ReDim TxtIdioma(14)

        ' Menu captions not assigned in a branch keep whatever Text they already had.
        Select Case AcqQualIdioma

            Case AcqIdioma.AcqPort

                TxtIdioma(0) = "Erro na rotina"

                TxtIdioma(1) = "Adiciona um layer"

                TxtIdioma(2) = "Este arquivo não existe."

                TxtIdioma(3) = "Não é permitido remover os layers específicos do AcquaNet."

                TxtIdioma(4) = "Inclui este layer no banco de dados?"

                TxtIdioma(5) = "Isto retira definitivamente o layer selecionado do banco de dados. Continua?"

                TxtIdioma(6) = "O layer selecionado não está no banco de dados. Deseja retirar o layer da legenda?"

                TxtIdioma(7) = "Escala"

                TxtIdioma(8) = "Cancela"

                TxtIdioma(9) = "O Banco de Dados geográfico (AcqBcoGis.mdb) não foi encontrado. Esta execução do PelsaVex-AcquaNet será encerrada. É necessário instalar novamente o PelsaVex-AcquaNet."
                'Algumas modificações para melhoria do simulador de rede SIG

                TxtIdioma(10) = "Arquivos de projeto SIG"

                TxtIdioma(11) = "Abre um projeto SIG existente"

                TxtIdioma(12) = "Ao abrir um projeto SIG a rede do AcquaNet será removida. Se a rede não estiver salva será possível salvá-la. Continua a abrir o projeto SIG?"

                TxtIdioma(13) = "Nome do arquivo a ser gerado"

                TxtIdioma(14) = "Layer exportado com sucesso."

                tsmnuAcqComp.Text = "Componentes"

                tsmnuAcqCompDeselec_mnu.Text = "Deselecionar componentes"

                tsmnuAcqCompInfo_mnu.Text = "Mostrar informações"

                tsmnuAcqCompSelec_mnu.Text = "Selecionar componentes"

                tsmnuAcqFerrGIS.Text = "Ferramentas SIG"

                tsmnuAcqLay.Text = "Layers"

                tsmnuAcqLayDeselec_mnu.Text = "Deselecionar os layers"

                tsmnuAcqLayExporta_mnu.Text = "Exportar layer"

                tsmnuAcqLayImp_mnu.Text = "Importar Layer"

                tsmnuAcqLayIncExc_mnu.Text = "Incluir/Excluir do mini mapa"

                tsmnuAcqLayLeBco_mnu.Text = "Ler do Banco de Dados"

                tsmnuAcqLayRetBco_mnu.Text = "Retirar do Banco de Dados"

                tsmnuAcqLayRetLeg_mnu.Text = "Retirar do Mapa"

                tsmnuAcqLocalizar.Text = "Localizar..."

                tsmnuAcqProj.Text = "Projeto SIG"

                tsmnuAcqProjAbre.Text = "Abrir..."

                tsmnuAcqProjSalva.Text = "Salvar..."

                tsmnuAcqZoomAjustaJan.Text = "Ajustar à Janela"

                tsmnuAcqZoomArea.Text = "Zoom Área"

                tsmnuAcqZoomMais.Text = "Mais Zoom"

                tsmnuAcqZoomMenos.Text = "Menos Zoom"

                tsmnuAcqZoomPan.Text = "Pan"
                'Fim de algumas modificações para melhoria do simulador de rede SIG

            Case AcqIdioma.AcqIngl

                TxtIdioma(0) = "Error in the routine"

                TxtIdioma(1) = "Add a layer"

                TxtIdioma(2) = "This file does not exist."

                TxtIdioma(3) = "Removing the AcquaNet-specific layers is not allowed."

                TxtIdioma(4) = "Include this layer in the database?"

                TxtIdioma(5) = "This permanently removes the selected layer from the database. Continue?"

                TxtIdioma(6) = "The selected layer is not in the database. Remove the layer from the legend?"

                TxtIdioma(7) = "Scale"

                TxtIdioma(8) = "Cancel"

                TxtIdioma(9) = "The geographic Database (AcqBcoGis.mdb) was not found. This execution of PelsaVex-AcquaNet will be terminated. PelsaVex-AcquaNet must be installed again."

                TxtIdioma(10) = "GIS project files"

                TxtIdioma(11) = "Opens an existing GIS project"

                TxtIdioma(12) = "Opening a GIS project removes the AcquaNet network. If the network is not saved, it can be saved first. Continue opening the GIS project?"

                TxtIdioma(13) = "Name of the file to be generated"

                TxtIdioma(14) = "Layer exported successfully."

                'Algumas modificações para melhoria do simulador de rede SIG

                tsmnuAcqLocalizar.Text = "Search..."

                tsmnuAcqProjAbre.Text = "Open..."

                tsmnuAcqProjSalva.Text = "Save..."

                tsmnuAcqZoomAjustaJan.Text = "Adjust to Window"

                tsmnuAcqZoomArea.Text = "Area Zoom"

                tsmnuAcqZoomMais.Text = "Zoom In"

                tsmnuAcqZoomMenos.Text = "Zoom Out"

                tsmnuAcqZoomPan.Text = "Pan"

                'Fim de algumas modificações para melhoria do simulador de rede SIG

            Case AcqIdioma.AcqSpan

                TxtIdioma(0) = "Error en la rutina"

                TxtIdioma(1) = "Agrega un layer"

                TxtIdioma(2) = "Este archivo no existe."

                TxtIdioma(3) = "No está permitido quitar los layers específicos del AcquaNet."

                TxtIdioma(4) = "¿Incluye este layer en la base de datos?"

                TxtIdioma(5) = "Esto quita definitivamente el layer seleccionado de la base de datos. ¿Continúa?"

                TxtIdioma(6) = "El layer seleccionado no está en la base de datos. ¿Desea quitar el layer de la leyenda?"

                TxtIdioma(7) = "Escala"

                TxtIdioma(8) = "Cancela"

                TxtIdioma(9) = "La Base de Datos geográfica (AcqBcoGis.mdb) no fue encontrada. Esta ejecución del PelsaVex-AcquaNet será terminada. Es necesario instalar nuevamente el PelsaVex-AcquaNet."

                TxtIdioma(10) = "Archivos de proyecto SIG"

                TxtIdioma(11) = "Abre un proyecto SIG existente"

                TxtIdioma(12) = "Al abrir un proyecto SIG la red del AcquaNet será quitada. Si la red no está guardada será posible guardarla. ¿Continúa abriendo el proyecto SIG?"

                TxtIdioma(13) = "Nombre del archivo a ser generado"

                TxtIdioma(14) = "Layer exportado con éxito."

                'Algumas modificações para melhoria do simulador de rede SIG

                tsmnuAcqLocalizar.Text = "Localizar..."

                tsmnuAcqProjAbre.Text = "Abrir..."

                tsmnuAcqProjSalva.Text = "Guardar..."

                tsmnuAcqZoomAjustaJan.Text = "Ajustar a Pantalla"

                tsmnuAcqZoomArea.Text = "Zoom Área"

                tsmnuAcqZoomMais.Text = "Zoom In"

                tsmnuAcqZoomMenos.Text = "Zoom Out"

                tsmnuAcqZoomPan.Text = "Pan"

                'Fim de algumas modificações para melhoria do simulador de rede SIG

        End Select

        'Modificações para facilitar o uso do simulador de rede SIG

        tsmnuAcqCompDeselec_cmnu.Text = tsmnuAcqCompDeselec_mnu.Text

        ' Context-menu and toolbar copies take their text from the _mnu items, so they must run
        ' after the language branch has set those.
        tsmnuAcqCompInfo_btn.Text = tsmnuAcqCompInfo_mnu.Text
        tsmnuAcqCompInfo_cmnu.Text = tsmnuAcqCompInfo_mnu.Text

        tsmnuAcqCompSelec_btn.Text = tsmnuAcqCompSelec_mnu.Text
        tsmnuAcqCompSelec_cmnu.Text = tsmnuAcqCompSelec_mnu.Text

        tsmnuAcqLayDeselec_cmnu.Text = tsmnuAcqLayDeselec_mnu.Text
        tsmnuAcqLayExporta_cmnu.Text = tsmnuAcqLayExporta_mnu.Text
        tsmnuAcqLayImp_cmnu.Text = tsmnuAcqLayImp_mnu.Text
        tsmnuAcqLayIncExc_cmnu.Text = tsmnuAcqLayIncExc_mnu.Text
        tsmnuAcqLayLeBco_cmnu.Text = tsmnuAcqLayLeBco_mnu.Text
        tsmnuAcqLayRetBco_cmnu.Text = tsmnuAcqLayRetBco_mnu.Text
        tsmnuAcqLayRetLeg_cmnu.Text = tsmnuAcqLayRetLeg_mnu.Text

        ' Tooltips are set only at startup; later the Info and Select handlers set the tooltip to
        ' match the chosen tool.
        If Inicializando Then

            tsspbtnAcqComp.ToolTipText = tsmnuAcqCompInfo_mnu.Text

            tsspbtnAcqZoom.ToolTipText = tsmnuAcqZoomAjustaJan.Text

        End If

        'Fim de modificações para facilitar o uso do simulador de rede SIG

    End Sub

    '
    'frmPrincipal_FormClosing
    '
    Private Sub frmPrincipal_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The handler finishes with End, which terminates the whole process whether or not this
        ' cleanup branch ran.
        If AcqAberto() Then

            Dim cmBco As OleDbCommand

            ' AcqEncerra runs before the layers are taken out of both viewers.
            AcqEncerra()

            '
            'retirando os layers do AcquaNet do TGIS_ViewerWnd
            '
            Dim cnBco As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" + AcqDirInst + "AcqBcoGis.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")

            ' Nome_Layer lists the feature layer names; each one is removed from both the main map
            ' and the mini-map.
            cnBco.Open()

            Dim TxtComm As String = "SELECT Nome_Feicao FROM Nome_Layer"

            cmBco = New OleDbCommand(TxtComm, cnBco)

            Dim drBco As OleDbDataReader = cmBco.ExecuteReader()

            With drBco

                While .Read
                    ' Separate Try blocks, so a name missing from one viewer does not stop its
                    ' removal from the other or end the loop.
                    Try
                        ttkvwGis.Delete(.GetString(0))
                    Catch ex As Exception

                    End Try
                    Try
                        ttkvwGisMini.Delete(.GetString(0))

                    Catch

                    End Try
                End While

            End With

            ' The reader is closed before its connection, since an open reader keeps the
            ' connection busy.
            drBco.Close()
            drBco = Nothing

            cmBco.Dispose()

            cnBco.Close()

        End If

        End

    End Sub

    '
    'frmPrincipal_Load
    '
    Private Sub frmPrincipal_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Ind As Integer

        fncCheckForUpdate()

        ' Texts are set before the menus are assembled below, and True also sets the initial
        ' toolbar tooltips.
        AcqMontaIdioma(True)

        Me.Text = "PelsaVex-AcquaNet"

        ' GisPath must exist before it is handed to AcqFuncoesGis, under the name by which the
        ' kernel opens its files there (the system's separator in place of "\").
        Dim PastaGis As String = GisPath.Replace("\"c, Path.DirectorySeparatorChar)
        If Not Directory.Exists(PastaGis) Then Directory.CreateDirectory(PastaGis)

        '
        'Estabelece rotinas GIS
        '
        FuncGis = New AcqFuncoesGis(ttkvwGis, ttkvwGisMini, ttkcsEsc, ttkclLeg, ofdGeral, sfdGeral, GisPath, sttsGeral)
        'fim de estabelece rotinas GIS
        FuncGis.GIS_InicializaGisviewer()

        '
        ' Inicializa layers, filetr, plot, e linkado
        '
        AcqInicia(True, False, mnuGeral, Nothing, tscntGeral, True, ttkvwGis, ttkclLeg, ttkvwGisMini, ttkcsEsc, tsslblGeralGIS)
        ' Verifica os layers do banco de dados
        For Ind = 1 To 5
            ' Only AcqNomeLayer entries 1 to 5 are visited; entry 0 is never passed here.
            AcqIncluiExcluiMiniMapa(ttkvwGis, ttkvwGisMini, AcqNomeLayer(Ind), False)
        Next

        '
        ' Ferramentas SIG
        '
        mnuGeral.Items.Add(tsmnuAcqFerrGIS) 'inicializa os menus de ferramentas SIG
        '
        'Projeto SIG Abrir/Salvar
        '
        tsmnuAcqFerrGIS.DropDownItems.Add(tsmnuAcqProj)
        With tsmnuAcqProj.DropDownItems
            .Add(tsmnuAcqProjAbre)
            .Add(tsmnuAcqProjSalva)
        End With
        '
        'layers SIG
        '
        tsmnuAcqFerrGIS.DropDownItems.Add(tsmnuAcqLay)
        With tsmnuAcqLay.DropDownItems
            .Add(tsmnuAcqLayLeBco_mnu)
            .Add(tsmnuAcqLayImp_mnu)
            ' Export reads its layer name from this item's Text, so that text must equal a layer
            ' name in ttkvwGis.
            .Add(tsmnuAcqLaySelec_mnu)
            With tsmnuAcqLaySelec_mnu.DropDownItems
                .Add(tsmnuAcqLayRetLeg_mnu)
                .Add(tsmnuAcqLayIncExc_mnu)
                .Add(tsmnuAcqLayRetBco_mnu)
                .Add(tsmnuAcqLayExporta_mnu)
            End With
            .Add(tsmnuAcqLayDeselec_mnu)
        End With
        'Areas de trabalho
        With tsmnuAcqFerrGIS.DropDownItems
            .Add(mnuAreaTrabalho)
            With mnuAreaTrabalho.DropDownItems
                .Add(mnuAreaTrabalhoAumenta)
                .Add(mnuAreaTrabalhoDiminui)
                .Add(mnuAreaTrabalhoRede)
            End With
            .Add(mnuSep3)
            .Add(mnuArea)
            .Add(mnuAreaAcumulada)
            .Add(mnuComprimento)
            .Add(mnuDistancia)
            .Add(mnuDistanciaAcumulada)
            .Add(mnuSep3a)
            .Add(mnuAreaLim)
        End With
        'menus de componentes
        tsmnuAcqFerrGIS.DropDownItems.Add(tsmnuAcqComp) 'adiciona o menu de Componente no menu SIG
        With tsmnuAcqComp.DropDownItems
            .Add(tsmnuAcqCompSelec_mnu)
            .Add(tsmnuAcqCompInfo_mnu)
            .Add(tssepAcqSep01)
            .Add(tsmnuAcqCompDeselec_mnu)
        End With
        '
        'outras funções SIG
        '
        tsmnuAcqFerrGIS.DropDownItems.Add(tsmnuAcqLocalizar)
        '
        'vamos acertar as imagens e opções dos menus novos
        '
        AcqAcertaMnuComp()

        'Alterações para facilitar o uso do simulador de rede SIG

        tsspbtnAcqComp.Image = My.Resources.Imagens.PointerInfo
        tsmnuAcqCompInfo_btn.Image = My.Resources.Imagens.PointerInfo
        tsmnuAcqCompSelec_btn.Image = My.Resources.Imagens.PointerSelec

        tsspbtnAcqZoom.Image = My.Resources.Imagens.ZoomAjustaJan
        tsmnuAcqZoomAjustaJan.Image = My.Resources.Imagens.ZoomAjustaJan
        tsmnuAcqZoomArea.Image = My.Resources.Imagens.ZoomArea
        tsmnuAcqZoomMais.Image = My.Resources.Imagens.ZoomMais
        tsmnuAcqZoomMenos.Image = My.Resources.Imagens.ZoomMenos
        tsmnuAcqZoomPan.Image = My.Resources.Imagens.ZoomPan

        With tsAcqFerrGIS
            .BackColor = System.Drawing.SystemColors.Control
            ' Places the GIS toolbar 3 pixels to the right of the main toolbar.
            .Left = tsAcqAcquaNet.Width + 3
            .Items.Add(tsspbtnAcqComp)
            With tsspbtnAcqComp.DropDownItems
                .Add(tsmnuAcqCompSelec_btn)
                .Add(tsmnuAcqCompInfo_btn)
            End With
            .Items.Add(tsspbtnAcqZoom)
            With tsspbtnAcqZoom.DropDownItems
                .Add(tsmnuAcqZoomAjustaJan)
                .Add(tsmnuAcqZoomArea)
                .Add(tsmnuAcqZoomMais)
                .Add(tsmnuAcqZoomMenos)
                .Add(tsmnuAcqZoomPan)
            End With
            .Items.Add(tssepAcqSep02)
        End With

        'fim de alterações para facilitar o uso do simulador de rede SIG

        tscntGeral.TopToolStripPanel.Controls.Add(tsAcqFerrGIS)

        ' The database check runs after the window is built; Application.Exit closes the forms,
        ' which raises FormClosing, and Exit Sub keeps Load from going on.
        If Not File.Exists(AcqDirInst + "AcqBcoGis.mdb") Then

            MessageBox.Show(TxtIdioma(9), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Application.Exit()

            Exit Sub

        End If

    End Sub

    '
    'tsmnuAcqComp_Deselec
    '
    Private Sub tsmnuAcqCompDeselec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                          Handles tsmnuAcqCompDeselec_cmnu.Click, tsmnuAcqCompDeselec_mnu.Click

        '
        'deseleciona componentes
        '
        AcqDeSelect()

        ' Deselecting also resets the pointer type to information before AcqAcertaMnuComp is
        ' called.
        AcqTipoInfo = AcqPointer.AcqInformacao

        AcqAcertaMnuComp()

    End Sub

    '
    'tsmnuAcqComp_Info
    '
    Private Sub tsmnuAcqCompInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                       Handles tsmnuAcqCompInfo_mnu.Click, tsmnuAcqCompInfo_cmnu.Click,
                                               tsmnuAcqCompInfo_btn.Click

        '
        'acerta menu de componentes/info
        '
        AcqTipoInfo = AcqPointer.AcqInformacao
        AcqAcertaMnuComp()

        ' muda a imagem do botao da barra de ferramentas
        With tsspbtnAcqComp
            .Image = My.Resources.Imagens.PointerInfo
            .ToolTipText = tsmnuAcqCompInfo_mnu.Text
        End With

        ' Any open edit is ended before the viewer leaves its current mode.
        If ttkvwGis.Editor.InEdit Then ttkvwGis.Editor.EndEdit()

        ttkvwGis.Mode = LorlaRel.NDK.TGIS_ViewerMode.Select
        ' AcqFlagDesenha is cleared whenever the pointer tool is switched.
        AcqFlagDesenha = AcqFlag.AcqLimpa

    End Sub

    '
    'tsmnuAcqComp_Selec
    '
    Private Sub tsmnuAcqCompSelec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                        Handles tsmnuAcqCompSelec_mnu.Click, tsmnuAcqCompSelec_cmnu.Click,
                                                tsmnuAcqCompSelec_btn.Click

        '
        'acerta menu de componentes/info
        '
        AcqTipoInfo = AcqPointer.AcqSelecao
        AcqAcertaMnuComp()

        ' muda a imagem do botao da barra de ferramentas
        With tsspbtnAcqComp
            .Image = My.Resources.Imagens.PointerSelec
            .ToolTipText = tsmnuAcqCompSelec_mnu.Text
        End With

        ' Any open edit is ended before the viewer goes into Select mode.
        If ttkvwGis.Editor.InEdit Then ttkvwGis.Editor.EndEdit()

        ttkvwGis.Mode = LorlaRel.NDK.TGIS_ViewerMode.Select
        ' AcqFlagDesenha is cleared here as in the Info handler.
        AcqFlagDesenha = AcqFlag.AcqLimpa

    End Sub

    '
    'tsmnuAcqLay_DropDownOpened
    '
    Private Sub tsmnuAcqLay_DropDownOpened(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmnuAcqLay.DropDownOpened
        '
        'Rotina que verifica se tem um layer selecionado no AcquaNet
        'e modifica o menu do sistema se isso for verdadeiro
        '
        AcqVerificaLayerSelect()

    End Sub

    '
    'tsmnuAcqLayDeselec_Click
    '
    Private Sub tsmnuAcqLayDeselec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                         Handles tsmnuAcqLayDeselec_mnu.Click, tsmnuAcqLayDeselec_cmnu.Click

        ' Clearing the legend's layer is what deselects it; no layer is removed.
        ttkclLeg.GIS_Layer = Nothing

    End Sub

    '
    'tsmnuAcqLayExporta_Click
    '
    Private Sub tsmnuAcqLayExporta_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                         Handles tsmnuAcqLayExporta_mnu.Click, tsmnuAcqLayExporta_cmnu.Click

        Dim ArqPath As String
        Dim NomeLayer As String = ""

        Dim LayerSHP As New LorlaRel.NDK.TGIS_LayerSHP

        Dim LayerTemp As New LorlaRel.NDK.TGIS_LayerVector

        Try

            ' When no layer folder has been chosen yet, the project folder is used as the starting
            ' point.
            If AcqDirLay = "" Then AcqDirLay = AcqDirPrj

            With sfdGeral

                .Filter = "Arquivos SHP (*.shp)|*.shp"

                .Title = TxtIdioma(13) 'Nome do arquivo a ser gerado

                .DefaultExt = ".shp"

                .CheckFileExists = False

                If .ShowDialog = DialogResult.Cancel Then Exit Sub

                If .FileName = "" Then Exit Sub

                ArqPath = .FileName
                ' Remembers the chosen file's folder for the next layer dialog.
                AcqDirLay = AcqNomeArq_Rota(.FileName, "Rota")

            End With

            NomeLayer = tsmnuAcqLaySelec_mnu.Text
            ' The New instance above is replaced by whatever layer the viewer returns under that
            ' name.
            LayerTemp = ttkvwGis.Get(NomeLayer)

            With LayerSHP

                .Path = ArqPath
                ' Every export uses the same internal name; the file written is given by Path.
                .Name = "LayTemp"
                ' The source's whole extent is passed, so no shapes are left out by area.
                .ImportLayer(LayerTemp, LayerTemp.Extent, LorlaRel.NDK.TGIS_ShapeType.Unknown, "", False)

            End With

            MessageBox.Show(TxtIdioma(14), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception

            MessageBox.Show(TxtIdioma(0) + " tsmnuAcqLayExporta_Click." + Environment.NewLine + ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    '
    'tsmnuAcqLayImp_Click
    '
    Private Sub tsmnuAcqLayImp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                     Handles tsmnuAcqLayImp_mnu.Click, tsmnuAcqLayImp_cmnu.Click

        Try

            Dim indpto As Integer
            Dim tipolayer As String
            Dim layerSelec As LorlaRel.NDK.TGIS_LayerAbstract
            Dim layersel As LorlaRel.NDK.TGIS_LayerVector
            Dim tx As String

            'Importando a projeção para o Layer
            'Utilizando projeção UTM

            If UTMzona = 0 Then
                Dim Telaipreos As New frmSisProj

                ' The dialog repeats until a nonzero zone is chosen; a zone of 0 cannot go on to
                ' the import.
                Do Until UTMzona <> 0
                    Telaipreos.ShowDialog()

                    UTMzona = Telaipreos.Zona
                Loop

                Telaipreos.Dispose()

            End If

            ' The projection is rebuilt from UTMzona on every import, even when the zone was
            ' already set.
            projecaoUTM = FuncGis.GIS_UTMSetup(UTMzona)

            With ofdGeral

                .Filter = "Shapes (*.shp)|*.shp|MapInfo TAB (*.tab)|*.tab|AutoCad DXF (*.dxf)|*.dxf|LorlaRel PixelStore (*.ttkps)|*.ttkps"

                .Title = TxtIdioma(1)

                .DefaultExt = "shp"

                .CheckFileExists = True

                If .ShowDialog = DialogResult.Cancel Then Exit Sub

            End With

            ' An empty file name is treated the same as Cancel.
            If ofdGeral.FileName = "" Then Exit Sub

            layerSelec = Nothing

            ' Scans backwards for the last dot, so "rede.v2.shp" gives ".shp". With no dot the
            ' loop ends with indpto at -1, Substring throws and the Catch reports it.
            For indpto = ofdGeral.FileName.Length - 1 To 0 Step -1
                If ofdGeral.FileName.Substring(indpto, 1) = "." Then Exit For
            Next indpto

            tipolayer = ofdGeral.FileName.Substring(indpto, ofdGeral.FileName.Length - indpto)

            ' Any extension outside these four leaves layerSelec as Nothing, and setting Path on
            ' it below throws into the Catch.
            Select Case tipolayer.ToUpper
                Case ".SHP"
                    layerSelec = New LorlaRel.NDK.TGIS_LayerSHP
                Case ".DXF"
                    layerSelec = New LorlaRel.NDK.TGIS_LayerDXF
                Case ".TAB"
                    layerSelec = New LorlaRel.NDK.TGIS_LayerTAB
                Case ".TTKPS"
                    layerSelec = New LorlaRel.NDK.TGIS_LayerPixelStore
            End Select

            ' Path is taken straight from the dialog, and the existence check below reads it back.
            layerSelec.Path = ofdGeral.FileName

            If Not File.Exists(layerSelec.Path) Then

                MessageBox.Show(TxtIdioma(2), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Warning)

            Else

                With layerSelec

                    .Name = AcqNomeArq_Rota(layerSelec.Path, "Nome")

                    ' Cuts the name at its first dot, so "rede.v2.shp" becomes layer "rede", and
                    ' that name is matched against the database list.
                    .Name = .Name.Substring(0, .Name.IndexOf("."))

                End With

                'Vemos se tem preexistencia deste layer no banco de dados
                Dim ListaLayers As New ListBox

                AcqAtualizaListaLayers_List(ListaLayers)

                ' Case-sensitive match against layer names already in the database. Yes removes
                ' the stored layer and goes on importing; No stops the import entirely.
                For Each NomeLayerPals As String In ListaLayers.Items
                    If layerSelec.Name = NomeLayerPals Then
                        If MessageBox.Show("Já existe um layer com esse nome no Banco de Dados. Deseja substituí-lo?", "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then  'Não é em inglês
                            ' False is passed for the second argument when replacing a layer
                            ' during import.
                            RetiraLayerDoBanco(NomeLayerPals, False)

                            Exit For

                        Else

                            MessageBox.Show("Use a opção 'Ler do Banco de Dados' para carregar esse layer.", "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)

                            Exit Sub
                        End If
                    End If
                Next

                '
                'incluindo um layer que não estava no banco de dados
                '
                ttkvwGis.Add(layerSelec)
                ttkvwGis.Update()

                AcqMudouGis = True
                ' AcqZoomBase is recorded after Add and Update, so it reflects the zoom with the
                ' new layer in place.
                AcqZoomBase = ttkvwGis.Zoom

                ' FullExtent runs only when the viewer holds exactly six layers after this Add;
                ' with any other count the current zoom is kept.
                If ttkvwGis.Items.Count = 6 Then
                    ttkvwGis.FullExtent()
                End If

            End If

            layersel = New LorlaRel.NDK.TGIS_LayerVector

            tx = ""

            'gravando as feições da rede a estrutura de dados necessária
            If tipolayer.ToUpper <> ".TTKPS" Then tx = AcqGravaFeicao(CType(layerSelec, LorlaRel.NDK.TGIS_LayerVector))

            'fim de gravando as feições da rede a estrutura de dados necessária

            AcqAjustaLayersAcquaNet()

        Catch ex As Exception

            MessageBox.Show(TxtIdioma(0) + " tsmnuAcqLayImp_Click." + Environment.NewLine + ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    '
    'tsmnuAcqLayIncExc_Click - inclui ou exclui layers no mini mapa
    '
    Private Sub tsmnuAcqLayIncExc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                        Handles tsmnuAcqLayIncExc_mnu.Click, tsmnuAcqLayIncExc_cmnu.Click

        ' Needs a layer selected in the legend; GIS_Layer.Name is read with no Try around it.
        AcqIncluiExcluiMiniMapa(ttkvwGis, ttkvwGisMini, ttkclLeg.GIS_Layer.Name, True)

        ' Reuses the legend's reorder handler so both maps follow the changed layer set.
        ttkclLeg_OrderChange(sender, e)

        'Acrescentado para acertar a atualização do MiniMap do simulador de rede SIG
        ttkvwGisMini.Zoom = ttkvwGisMini.Zoom

        'Fim de acerto da atualização do MiniMap do simulador de rede SIG

    End Sub

    '
    'ttkclLeg_OrderChange - a ordem dos layers mudou na legenda: o mini mapa acompanha
    '
    Private Sub ttkclLeg_OrderChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ttkclLeg.OrderChange

        AcqGisMiniRefresh(ttkvwGis, ttkvwGisMini)
        ttkvwGisMini.Update()

    End Sub

    '
    'AvisaLayerAcquaNet - os layers do AcquaNet (AcqNomeLayer 1 a 5) não são retirados: avisa e devolve True
    '
    Private Function AvisaLayerAcquaNet(ByVal NomeLayer As String) As Boolean

        For Ind As Integer = 1 To 5
            If NomeLayer = AcqNomeLayer(Ind) Then
                MessageBox.Show(TxtIdioma(3), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return True
            End If
        Next
        Return False

    End Function

    '
    'RetiraLayerDoBanco - retira um layer do banco de dados geográfico (AcqBcoGis.mdb)
    '
    Private Sub RetiraLayerDoBanco(ByVal NomeLayer As String, ByVal Pergunta As Boolean)

        If AvisaLayerAcquaNet(NomeLayer) Then Exit Sub

        If Pergunta AndAlso MessageBox.Show(TxtIdioma(5), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then Exit Sub

        Try
            Dim NomeTabela As String = AcqGetNomesTabLayer(NomeLayer).AcqNomeTable

            Try
                ttkvwGis.Delete(NomeLayer)
            Catch
            End Try
            Try
                ttkvwGisMini.Delete(NomeLayer)
            Catch
            End Try

            Using cnBco As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" + AcqDirInst + "AcqBcoGis.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
                cnBco.Open()
                Using cmBco As New OleDbCommand("DELETE FROM Nome_Layer WHERE Nome_Table = ?", cnBco)
                    cmBco.Parameters.AddWithValue("@Nome_Table", NomeTabela)
                    cmBco.ExecuteNonQuery()
                End Using
            End Using

            ' The layer's file written by AcqGravaTTKLS; its tables are rebuilt when a layer of the
            ' same name is imported again.
            If File.Exists(AcqDirInst & NomeTabela & ".ttkls") Then File.Delete(AcqDirInst & NomeTabela & ".ttkls")

            AcqMudouGis = True

        Catch ex As Exception

            MessageBox.Show(TxtIdioma(0) + " RetiraLayerDoBanco." + Environment.NewLine + ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    '
    'fncCheckForUpdate - avisa se o manifesto publicado (My.Settings.RemoteManifest) traz uma versão mais nova
    '
    Private Sub fncCheckForUpdate()

        If Not My.Settings.AutoCheckForUpdate Then Exit Sub

        Try
            Dim Req As System.Net.WebRequest = System.Net.WebRequest.Create(My.Settings.RemoteManifest)
            Req.Timeout = 5000

            Dim Manifesto As String
            Using Resp As System.Net.WebResponse = Req.GetResponse(), Leitor As New StreamReader(Resp.GetResponseStream())
                Manifesto = Leitor.ReadToEnd()
            End Using

            ' The version published is the one of the manifest's assemblyIdentity.
            Dim Versao As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(Manifesto, "<assemblyIdentity[^>]*\sversion=""([0-9.]+)""")

            If Versao.Success AndAlso New Version(Versao.Groups(1).Value) > My.Application.Info.Version Then
                MessageBox.Show("Há uma nova versão do PelsaVex-AcquaNet (" & Versao.Groups(1).Value & ").", "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch
            ' Without the network or the manifest the program starts as it is.
        End Try

    End Sub

    '
    'ttkvwGis_MouseDown - o módulo do AcquaNet (AcqTtkVWGis_MouseDown) trata os cliques do traçado da
    'rede; aqui ficam os das ferramentas SIG e os de informação/seleção de componentes
    '
    Private Sub ttkvwGis_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ttkvwGis.MouseDown

        Select Case AcqFlagDesenha

            Case AcqFlag.AcqFerramentasGis

                FuncGis.Gis_OnMouseDown(sender, e, tsslblGeralGIS)

                ' A right click that leaves no measuring tool running gives the map back to
                ' information/selection; the accumulating tools end on a right click with nothing
                ' picked.
                With FuncGis
                    If e.Button = MouseButtons.Right AndAlso Not (.PegandoArea OrElse .PegandoAreaAcum OrElse .PegandoCompr OrElse .PegandoDist OrElse .PegandoDistAcum OrElse .TracandoArea) Then
                        .TipoInfo = AcqFuncoesGis.TipoCursor.Informacao
                        AcqFlagDesenha = AcqFlag.Padrao
                        ttkvwGis.Cursor = Cursors.Default
                    End If
                End With

            Case AcqFlag.Padrao

                If e.Button = MouseButtons.Right Then
                    ' As in the network tracing, a right click first ends a zoom or a pan.
                    If ttkvwGis.Mode = LorlaRel.NDK.TGIS_ViewerMode.Zoom OrElse ttkvwGis.Mode = LorlaRel.NDK.TGIS_ViewerMode.Drag Then
                        ttkvwGis.Mode = LorlaRel.NDK.TGIS_ViewerMode.Select
                    Else
                        cmnuComp.Show(ttkvwGis, e.Location)
                    End If
                ElseIf e.Button = MouseButtons.Left AndAlso ttkvwGis.Mode = LorlaRel.NDK.TGIS_ViewerMode.Select Then
                    ' With Ctrl, the layer is picked from a menu when several lie under the click.
                    Dim Shp As LorlaRel.NDK.TGIS_Shape = AcqLocateSeletivo(e.X, e.Y, Control.ModifierKeys <> Keys.Control)
                    If Shp IsNot Nothing Then AcqProcessaTipoInfo(Shp)
                End If

        End Select

    End Sub

    '
    'ttkvwGis_MouseMove - coordenadas UTM do ponteiro na barra de status
    '
    Private Sub ttkvwGis_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ttkvwGis.MouseMove

        ' FuncGis already follows the moves (rectangle selection) through its own handler.
        If ttkvwGis.IsEmpty Then Exit Sub

        Dim Pt As LorlaRel.NDK.TGIS_Point = ttkvwGis.ScreenToMap(LorlaRel.NDK.TGIS_Utils.Point(e.X, e.Y))

        tsslblGeralUtmN.Text = "N: " & Pt.Y.ToString("0.00")
        tsslblGeralUtmE.Text = "E: " & Pt.X.ToString("0.00")

    End Sub

    '
    'ttkvwGis_MouseUp
    '
    Private Sub ttkvwGis_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ttkvwGis.MouseUp

        If AcqFlagDesenha = AcqFlag.AcqFerramentasGis Then FuncGis.GIS_OnMouseUp(sender, e, tsslblGeralGIS)

        ' The viewer has already applied a zoom or a pan by the time this event is raised.
        AcqAtualizaEscala()

    End Sub

    '
    'AcqAtualizaEscala - a escala da barra de status e o retângulo do mini mapa acompanham a área visível
    '
    Private Sub AcqAtualizaEscala()

        AcqGisMiniRefresh(ttkvwGis, ttkvwGisMini)

        tsslblGeralEscala.Text = TxtIdioma(7) & " " & ttkvwGis.ScaleAsText

    End Sub

    '
    'ttkvwGisMini - arrastar ou clicar o retângulo do mini mapa muda a área visível do mapa
    '
    Private Sub ttkvwGisMini_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ttkvwGisMini.MouseDown

        If e.Button = MouseButtons.Left Then AcqfMiniMove = True

    End Sub

    Private Sub ttkvwGisMini_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ttkvwGisMini.MouseMove

        If Not AcqfMiniMove Then Exit Sub

        AcqMiniShp.SetPosition(AcqMiniRecalc(ttkvwGisMini.ScreenToMap(LorlaRel.NDK.TGIS_Utils.Point(e.X, e.Y))), CType(ttkvwGisMini.Get("minimap_rect"), LorlaRel.NDK.TGIS_LayerVector), 5)
        ttkvwGisMini.Update()

    End Sub

    Private Sub ttkvwGisMini_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ttkvwGisMini.MouseUp

        If Not AcqfMiniMove Then Exit Sub

        ' Centres the map on the rectangle and clears AcqfMiniMove.
        AcqMiniMouseUp(e.X, e.Y)

        AcqAtualizaEscala()

    End Sub

    '
    'ttkclLeg_MouseUp - menu de contexto dos layers da legenda
    '
    Private Sub ttkclLeg_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ttkclLeg.MouseUp

        If e.Button <> MouseButtons.Right Then Exit Sub

        ' The layer items follow the layer selected in the legend.
        AcqVerificaLayerSelect()

        cmnuLeg.Show(ttkclLeg, e.Location)

    End Sub

    '
    'Zoom - a barra de ferramentas SIG mostra a última ferramenta de zoom escolhida
    '
    Private Sub AcqAcertaBtnZoom(ByVal Item As ToolStripMenuItem)

        With tsspbtnAcqZoom
            .Image = Item.Image
            .ToolTipText = Item.Text
        End With

    End Sub

    Private Sub tsmnuAcqZoomAjustaJan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmnuAcqZoomAjustaJan.Click

        ttkvwGis.FullExtent()
        AcqAcertaBtnZoom(tsmnuAcqZoomAjustaJan)
        AcqAtualizaEscala()

    End Sub

    Private Sub tsmnuAcqZoomArea_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmnuAcqZoomArea.Click, tsmnuAcqCompZoomArea_cmnu.Click

        ' The viewer zooms to the rectangle dragged on it; MouseUp updates the scale.
        ttkvwGis.Mode = LorlaRel.NDK.TGIS_ViewerMode.Zoom
        AcqAcertaBtnZoom(tsmnuAcqZoomArea)

    End Sub

    Private Sub tsmnuAcqZoomMais_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmnuAcqZoomMais.Click

        ' Twice the zoom shows half the width and height around the same centre.
        ttkvwGis.Zoom = ttkvwGis.Zoom * 2
        AcqAcertaBtnZoom(tsmnuAcqZoomMais)
        AcqAtualizaEscala()

    End Sub

    Private Sub tsmnuAcqZoomMenos_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmnuAcqZoomMenos.Click

        ttkvwGis.Zoom = ttkvwGis.Zoom / 2
        AcqAcertaBtnZoom(tsmnuAcqZoomMenos)
        AcqAtualizaEscala()

    End Sub

    Private Sub tsmnuAcqZoomPan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmnuAcqZoomPan.Click, tsmnuAcqCompZoomPan_cmnu.Click

        ttkvwGis.Mode = LorlaRel.NDK.TGIS_ViewerMode.Drag
        AcqAcertaBtnZoom(tsmnuAcqZoomPan)

    End Sub

    '
    'Botões da barra de ferramentas SIG - repetem a ferramenta que a sua dica (ToolTipText) mostra
    '
    Private Sub tsspbtnAcqComp_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsspbtnAcqComp.ButtonClick

        If tsspbtnAcqComp.ToolTipText = tsmnuAcqCompSelec_mnu.Text Then
            tsmnuAcqCompSelec_Click(sender, e)
        Else
            tsmnuAcqCompInfo_Click(sender, e)
        End If

    End Sub

    Private Sub tsspbtnAcqZoom_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsspbtnAcqZoom.ButtonClick

        Select Case tsspbtnAcqZoom.ToolTipText
            Case tsmnuAcqZoomArea.Text
                tsmnuAcqZoomArea_Click(sender, e)
            Case tsmnuAcqZoomMais.Text
                tsmnuAcqZoomMais_Click(sender, e)
            Case tsmnuAcqZoomMenos.Text
                tsmnuAcqZoomMenos_Click(sender, e)
            Case tsmnuAcqZoomPan.Text
                tsmnuAcqZoomPan_Click(sender, e)
            Case Else
                tsmnuAcqZoomAjustaJan_Click(sender, e)
        End Select

    End Sub

    '
    'Área de trabalho - a extensão dos layers do AcquaNet, onde a rede é traçada
    '
    Private Sub mnuAreaTrabalhoRede_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAreaTrabalhoRede.Click

        AjustaAreaTrabalho()
        AcqAtualizaEscala()

    End Sub

    Private Sub mnuAreaTrabalhoAumentaDiminui_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAreaTrabalhoAumenta.Click, mnuAreaTrabalhoDiminui.Click

        ' As AjustaAreaTrabalho does, layers 1 to 5 get one extent, here the current one of the
        ' links layer with twice or half its width and height around the same centre.
        Dim Fator As Double = If(sender Is mnuAreaTrabalhoAumenta, 2.0, 0.5)
        Dim Lay As LorlaRel.NDK.TGIS_LayerVector
        Dim xMed, yMed, DX, DY As Double

        With CType(ttkvwGis.Get(AcqNomeLayer(5)), LorlaRel.NDK.TGIS_LayerVector).Extent
            xMed = (.XMax + .XMin) / 2
            yMed = (.YMax + .YMin) / 2
            DX = (.XMax - .XMin) / 2 * Fator
            DY = (.YMax - .YMin) / 2 * Fator
        End With

        For Ind As Integer = 1 To 5
            Lay = CType(ttkvwGis.Get(AcqNomeLayer(Ind)), LorlaRel.NDK.TGIS_LayerVector)
            Lay.Extent = LorlaRel.NDK.TGIS_Utils.GisExtent(xMed - DX, yMed - DY, xMed + DX, yMed + DY)
        Next

        ttkvwGis.RecalcExtent()
        ttkvwGisMini.VisibleExtent = LorlaRel.NDK.TGIS_Utils.GisExtent(ttkvwGis.Extent.XMin, ttkvwGis.Extent.YMin, ttkvwGis.Extent.XMax, ttkvwGis.Extent.YMax)
        ttkvwGisMini.Update()

        ttkvwGis.FullExtent()
        AcqAtualizaEscala()

    End Sub

    '
    'AcqIniciaFerramentaGis - os cliques no mapa passam às rotinas de FuncGis, não ao traçado da rede
    '
    Private Sub AcqIniciaFerramentaGis()

        If ttkvwGis.Editor.InEdit Then ttkvwGis.Editor.EndEdit()

        ttkvwGis.Mode = LorlaRel.NDK.TGIS_ViewerMode.Select
        ' The network module's MouseDown stays out while this flag is set.
        AcqFlagDesenha = AcqFlag.AcqFerramentasGis

    End Sub

    '
    'mnuMedidas_Click - área, área acumulada, comprimento, distância e distância acumulada (pelo Tag)
    '
    Private Sub mnuMedidas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                 Handles mnuArea.Click, mnuAreaAcumulada.Click, mnuComprimento.Click,
                                         mnuDistancia.Click, mnuDistanciaAcumulada.Click

        Dim Medida As String = CStr(CType(sender, ToolStripMenuItem).Tag)

        AcqIniciaFerramentaGis()

        ' One measuring tool at a time; FuncGis measures on the clicks that follow.
        With FuncGis
            .TipoInfo = AcqFuncoesGis.TipoCursor.Informacao
            .PegandoArea = (Medida = "area")
            .PegandoAreaAcum = (Medida = "area acumulada")
            .PegandoCompr = (Medida = "comprimento")
            .PegandoDist = (Medida = "distancia")
            .PegandoDistAcum = (Medida = "distancia acumulada")
        End With

        ttkvwGis.Cursor = Cursors.Cross
        tsslblGeralGIS.Text = CType(sender, ToolStripMenuItem).Text

    End Sub

    '
    'Área Limite (menu Ferramentas SIG e menu de contexto do mapa)
    '
    Private Sub mnuAreaLimDesenha_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAreaLimDesenha.Click, cmnuAreaLimDesenha.Click

        AcqIniciaFerramentaGis()
        ' Each left click adds a vertex; a right click closes the area.
        FuncGis.GIS_AreaLimiteIniciaTracado()

    End Sub

    Private Sub mnuAreaLimEdita_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAreaLimEdita.Click, cmnuAreaLimEdita.Click

        AcqIniciaFerramentaGis()
        ' Puts the viewer in Edit mode; a right click ends the editing.
        FuncGis.GIS_AreaLimiteEdita()

    End Sub

    Private Sub mnuAreaLimApaga_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAreaLimApaga.Click, cmnuAreaLimApaga.Click

        FuncGis.GIS_AreaLimiteApaga(False)

    End Sub

    Private Sub mnuAreaLimCaptura_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAreaLimCaptura.Click, cmnuAreaLimCaptura.Click

        AcqIniciaFerramentaGis()
        ' The polygons clicked next are joined into the area on a right click.
        FuncGis.GIS_AreaLimiteCaptura()

    End Sub

    Private Sub mnuAreaLimLe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAreaLimLe.Click, cmnuAreaLimLe.Click

        FuncGis.Gis_AreaLimiteLedoBanco()

    End Sub

    Private Sub mnuAreaLimSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAreaLimSalva.Click, cmnuAreaLimSalva.Click

        FuncGis.Gis_AreaLimiteGrava()

    End Sub

    Private Sub mnuAreaLimDentro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAreaLimDentro.Click, cmnuAreaLimDentro.Click

        FuncGis.GIS_AreaLimiteDentroFora()

    End Sub

    '
    'tsmnuAcqLayLeBco_Click - lê do banco de dados geográfico os layers escolhidos
    '
    Private Sub tsmnuAcqLayLeBco_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                       Handles tsmnuAcqLayLeBco_mnu.Click, tsmnuAcqLayLeBco_cmnu.Click

        Using frm As New frmViewLayer

            If frm.ShowDialog() <> DialogResult.OK Then Exit Sub

            For Each NomeLayer As String In frm.lstSelec.SelectedItems
                AcqLeDoBancoTTKLS(AcqGetNomesTabLayer(NomeLayer).AcqNomeTable, ttkvwGis, True)
            Next

        End Using

        ttkvwGis.Update()

        AcqMudouGis = True

    End Sub

    '
    'tsmnuAcqLayRetBco_Click - retira do banco de dados o layer selecionado na legenda
    '
    Private Sub tsmnuAcqLayRetBco_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                        Handles tsmnuAcqLayRetBco_mnu.Click, tsmnuAcqLayRetBco_cmnu.Click

        RetiraLayerDoBanco(ttkclLeg.GIS_Layer.Name, True)

    End Sub

    '
    'tsmnuAcqLayRetLeg_Click - retira do mapa (e da legenda) o layer selecionado na legenda
    '
    Private Sub tsmnuAcqLayRetLeg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                        Handles tsmnuAcqLayRetLeg_mnu.Click, tsmnuAcqLayRetLeg_cmnu.Click

        Dim NomeLayer As String = ttkclLeg.GIS_Layer.Name

        If AvisaLayerAcquaNet(NomeLayer) Then Exit Sub

        ' A layer that is not in AcqBcoGis.mdb is lost once it leaves the map: the user confirms,
        ' and may keep it in the database first.
        If AcqGetNomesTabLayer(NomeLayer).AcqNomeTable = "" Then
            If MessageBox.Show(TxtIdioma(6), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then Exit Sub
            If MessageBox.Show(TxtIdioma(4), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                AcqGravaFeicao(CType(ttkclLeg.GIS_Layer, LorlaRel.NDK.TGIS_LayerVector))
            End If
        End If

        Try
            ttkvwGisMini.Delete(NomeLayer)
        Catch
        End Try
        ttkvwGis.Delete(NomeLayer)
        ttkvwGis.Update()

        AcqMudouGis = True

    End Sub

    '
    'tsmnuAcqLocalizar_Click
    '
    Private Sub tsmnuAcqLocalizar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmnuAcqLocalizar.Click

        Using frm As New frmLocalizar
            frm.ShowDialog()
        End Using

    End Sub

    '
    'tsmnuAcqProjAbre_Click - abre um projeto SIG (.ttkgp); a rede do AcquaNet é encerrada antes
    '
    Private Sub tsmnuAcqProjAbre_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmnuAcqProjAbre.Click

        Dim NomeArq As String
        Dim RedeAberta As Boolean = AcqAberto()

        If RedeAberta Then
            If MessageBox.Show(TxtIdioma(12), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.Yes Then Exit Sub
        End If

        With ofdGeral

            .Filter = TxtIdioma(10) & " (*.ttkgp)|*.ttkgp"

            .Title = TxtIdioma(11)

            .DefaultExt = "ttkgp"

            .CheckFileExists = True

            If .ShowDialog = DialogResult.Cancel OrElse .FileName = "" Then Exit Sub

            NomeArq = .FileName

        End With

        ' AcqEncerra offers to save a changed network before it removes it.
        If RedeAberta Then AcqEncerra()

        AcqGISAbreProj(NomeArq)

    End Sub

    '
    'tsmnuAcqProjSalva_Click
    '
    Private Sub tsmnuAcqProjSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmnuAcqProjSalva.Click

        AcqSalvaProjGIS()

    End Sub

End Class
