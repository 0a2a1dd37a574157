Imports PelsaVex.AcquaNetComum

Module modRotinasAcquaNetBase
    Private TxtIdioma() As String
    'Aqui Acerta o nome do menu principal (a idéia é que ao incluir novo 
    Public Sub AcqAcertaMnuComp()
        With frmPrincipal
            ' The menu and context-menu checks mirror each other. The status label changes only
            ' for the two modes handled below.
            .tsmnuAcqCompSelec_mnu.Checked = (AcqTipoInfo = AcqPointer.AcqSelecao)
            .tsmnuAcqCompInfo_mnu.Checked = (AcqTipoInfo = AcqPointer.AcqInformacao)
            .tsmnuAcqCompSelec_cmnu.Checked = .tsmnuAcqCompSelec_mnu.Checked
            .tsmnuAcqCompInfo_cmnu.Checked = .tsmnuAcqCompInfo_mnu.Checked
            Select Case AcqTipoInfo
                Case AcqPointer.AcqInformacao
                    .tsslblGeralGIS.Text = .tsmnuAcqCompInfo_mnu.Text
                Case AcqPointer.AcqSelecao
                    .tsslblGeralGIS.Text = .tsmnuAcqCompSelec_mnu.Text
            End Select
        End With
    End Sub
    Private Function AcqAcertaNome(ByVal Nome As String) As String
        'Acerta o nome de layers retirando os "acentos" e transformando qq outra coisa que não
        'letras e números em underscore
        Dim nCont As Integer
        Dim NomeOK As String = ""

        ' Lowercasing comes first so the replacements below only need the lowercase accented
        ' forms.
        Nome = Nome.ToLower()
        'Troca os caracteres acentuados por não acentuados
        Nome = Nome.Replace("ã"c, "a"c)
        Nome = Nome.Replace("â"c, "a"c)
        Nome = Nome.Replace("á"c, "a"c)
        Nome = Nome.Replace("à"c, "a"c)
        Nome = Nome.Replace("é"c, "e"c)
        Nome = Nome.Replace("ê"c, "e"c)
        Nome = Nome.Replace("í"c, "i"c)
        Nome = Nome.Replace("ô"c, "o"c)
        Nome = Nome.Replace("õ"c, "o"c)
        Nome = Nome.Replace("ó"c, "o"c)
        Nome = Nome.Replace("ú"c, "u"c)
        Nome = Nome.Replace("ü"c, "u"c)
        Nome = Nome.Replace("ç"c, "c"c)
    
        ' Every character that is not a letter or digit becomes "_", so the length stays the same.
        ' For example, "Rede Água 2" becomes "rede_agua_2". Accented letters not in the list above
        ' pass through unchanged, because IsLetterOrDigit accepts them.
        For nCont = 0 To Nome.Length - 1
            If Char.IsLetterOrDigit(Nome.Chars(nCont)) Then
                NomeOK &= Nome.Chars(nCont)
            Else
                NomeOK &= "_"
            End If
        Next
        Return NomeOK
    End Function
    Public Sub AcqAjustaLayersAcquaNet()
        'Aqui acerta as dimensões e a pasta de trabalho do banco dos componentes de GIS do sistema
        Dim nInd As Integer
        With frmPrincipal
            AcqAcertaDimLayersAcquaNet(.ttkvwGis, .ttkvwGisMini, True)

            'Determina o caminho base para a leitura dos layer's
            If AcqTemElementoAcquaNet() = False Then
                ' Layer 5 is read before layers 1 to 4, so it is added to the viewer first.
                Call AcqLeDoWorkBco(AcqNomeTabela(5), AcqNomeLayer(5), .ttkvwGis)
                For nInd = 1 To 4
                    Call AcqLeDoWorkBco(AcqNomeTabela(nInd), AcqNomeLayer(nInd), .ttkvwGis)
                Next
            End If

            ' Deixa o desenho das informações pronto para quando o programa conseguir pegar um deles
            .ttkvwGis.Update()
           
            ' All five layers go to the mini map even when the reads above were skipped.
            For nInd = 1 To 5
                ' A mini mapa fica sempre com todos os layers visiveis, sem mexer na legenda
                Call AcqIncluiExcluiMiniMapa(.ttkvwGis, .ttkvwGisMini, AcqNomeLayer(nInd), False)
            Next
        End With
    End Sub
    Public Sub AcqAjustaZoom(ByVal Sp As LorlaRel.NDK.TGIS_Shape)
        Dim LrgTela As Double, AltTela As Double
        Dim XMin As Double, XMax As Double, YMin As Double, YMax As Double, DimExtent As Double
        Dim Pto As New LorlaRel.NDK.TGIS_Point
        With frmPrincipal
            'Tamanho em Main (físico no vídeo)
            With .ttkvwGis.VisibleExtent
                LrgTela = .XMax - .XMin
                AltTela = .YMax - .YMin
            End With

            'Procura um ponto próximo para o ponto inicial, pois o shape pode ser muito grande
            Pto = Sp.Centroid()

            'Determina o Extent inicial (screen e map)
            Select Case Sp.ShapeType
                Case LorlaRel.NDK.TGIS_ShapeType.MultiPoint
                    With .ttkvwGis.VisibleExtent
                        'Se a área visível for menor que 5000x5000 metros, então calcula
                        'o zoom de maneira normal
                        If (.XMax - .XMin) > 5000 OrElse (.YMax - .YMin) > 5000 Then
                            'Pelo menos um dos lados é maior que 5000m, então usa extents fixos
                            XMin = Pto.X - 2500
                            XMax = Pto.X + 2500
                            YMin = Pto.Y - 2500
                            YMax = Pto.Y + 2500
                        Else
                            'Descobre o tamanho obrigatório da área visível
                            DimExtent = (.XMax - .XMin)
                            ' This is half of the smaller visible side. A 4000 × 3000 view gives
                            ' 1500.
                            If DimExtent > (.YMax - .YMin) Then
                                DimExtent = (.YMax - .YMin) / 2
                            Else
                                DimExtent = DimExtent / 2
                            End If
                            XMin = Pto.X - DimExtent
                            XMax = Pto.X + DimExtent
                            YMin = Pto.Y - DimExtent
                            YMax = Pto.Y + DimExtent
                        End If
                    End With
                Case Else
                    With Sp.BoundingBoxFull
                        XMin = .XMin - 500
                        XMax = .XMax + 500
                        YMin = .YMin - 500
                        YMax = .YMax + 500
                    End With
            End Select

            'No ponto calculado joga o objeto selecionado no meio da tela
            XMin = ((XMax - XMin - LrgTela) / 2) + XMin
            XMax = XMin + LrgTela
            YMin = ((YMax - YMin - AltTela) / 2) + YMin
            YMax = YMin + AltTela
            With .ttkvwGis
                .VisibleExtent = LorlaRel.NDK.TGIS_Utils.GisExtent(XMin, YMin, XMax, YMax)
                .Refresh()
            End With
        End With
    End Sub
    Public Sub AcqAtualizaListaLayers_Combo(ByRef ComboF As ComboBox, ByVal SoAtivas As Boolean)
        '
        ' Atualiza uma lista de layers que estão presentes na Memória do Banco Ativo no sistma com a situação deles (ativos/inativos).
        ' Isto é feito examinando seus domínios.
        ' Para o objeto ComboBox.
        Dim nCont As Integer
        Dim lAtivo As Boolean
        Dim Lay As LorlaRel.NDK.TGIS_LayerSqlAbstract
        Dim MeuAux As Elrevia.Vcl.TObjectList

        Call AcqMontaIdioma()

        Try
            ' Atualiza a lista
            ComboF.Items.Clear()
            MeuAux = frmPrincipal.ttkvwGis.Items
            For nCont = 0 To MeuAux.Count - 1 Step 1
                ' Image layers are skipped. Any other layer that is not a TGIS_LayerSqlAbstract
                ' fails the cast below and is dropped by the empty Catch, so only SQL layers are
                ' listed.
                If CType(MeuAux.Items(nCont), LorlaRel.NDK.TGIS_LayerAbstract).SubType = LorlaRel.NDK.TGIS_LayerSubType.Image Then Continue For
                Try

                    Lay = CType(MeuAux.Items(nCont), LorlaRel.NDK.TGIS_LayerSqlAbstract)
                    ' With SoAtivas False, inactive layers are listed too.
                    If SoAtivas Then
                        lAtivo = Lay.Active
                    Else
                        lAtivo = True
                    End If
                    If Not Lay Is Nothing AndAlso lAtivo Then
                        ComboF.Items.Add(Lay.Name)
                    End If
                Catch
                End Try
            Next
            ' Sorting is switched on after filling, which also sorts the items already added.
            ComboF.Sorted = True
            MeuAux = Nothing
        Catch ex As Exception
            MessageBox.Show(TxtIdioma(5) & " AcqAtualizaListaLayers_Combo." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Public Sub AcqAtualizaListaLayers_List(ByRef Lst As ListBox)
        '
        ' Atualiza uma lista de layers que estão presentes na Memória do Banco Ativo no sistma com a situação deles (ativos/inativos).
        ' Isto é feito examinando seus domínios.
        ' Para o objeto ListBox.

        Dim strConn As String, strCmd As String
        Dim cmd As OleDb.OleDbCommand
        Dim conISAM As OleDb.OleDbConnection
        Dim dtrISAM As OleDb.OleDbDataReader
        Dim Nome As String

        Call AcqMontaIdioma()

        Try
            ' Atualiza a lista
            Lst.Items.Clear()
            Lst.SelectionMode = SelectionMode.MultiExtended
            strConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoGis.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
            conISAM = New OleDb.OleDbConnection(strConn)
            conISAM.Open()
            strCmd = "SELECT Nome_Feicao FROM Nome_Layer"
            cmd = New OleDb.OleDbCommand(strCmd, conISAM)
            dtrISAM = cmd.ExecuteReader()
            With dtrISAM
                Dim lAtivo As Boolean

                While .Read()
                    Nome = .GetString(0)
                    lAtivo = True
                    If lAtivo Then
                        Lst.Items.Add(Nome)
                    End If
                End While
            End With
            dtrISAM.Close()
            dtrISAM = Nothing
            cmd.Dispose()
            conISAM.Close()
        Catch ex As Exception
            MessageBox.Show(TxtIdioma(5) & " AcqAtualizaListaLayers_List." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' The list is cleared on error so a partly filled list is not left on screen.
            Lst.Items.Clear()
        Finally
            If dtrISAM IsNot Nothing Then dtrISAM.Close()
            If cmd IsNot Nothing Then cmd.Dispose()
            If conISAM IsNot Nothing Then conISAM.Close()
        End Try
    End Sub
    Private Sub AcqCheckExtent(ByRef GisViewer As LorlaRel.NDK.TGIS_ViewerWnd)
        'Checa se a extensão ttkvwGis tem que ser ajustada
        If GisViewer.Items.Count = 0 Then Exit Sub
        ' The extent is adjusted only when the viewer has layers but its extent still equals
        ' GisNoWorld.
        If Not LorlaRel.NDK.TGIS_Utils.GisIsSameExtent(LorlaRel.NDK.TGIS_Utils.GisNoWorld, GisViewer.Extent) Then Exit Sub

        CType(GisViewer.Items.Items(0), LorlaRel.NDK.TGIS_LayerSHP).Extent = LorlaRel.NDK.TGIS_Utils.GisExtent(100, 100, 500, 500)
        GisViewer.FullExtent()
    End Sub
    Private Sub AcqCmnuLayers_Click(ByVal sender As Object, ByVal e As EventArgs)
        CType(sender, ToolStripMenuItem).Checked = True
    End Sub
    Public Sub AcqCriaLayerBco(ByRef QualGis As LorlaRel.NDK.TGIS_ViewerWnd)
    End Sub

    Public Sub AcqDeSelect()
        Dim z As Integer
        Dim ShpLay As LorlaRel.NDK.TGIS_LayerVector

        With frmPrincipal
            ' Retirando seleção
            For z = 0 To .ttkvwGis.Items.Count - 1 Step 1
                ' Image layers are skipped, because deselecting applies only to vector layers.
                If CType(.ttkvwGis.Items.Items(z), LorlaRel.NDK.TGIS_LayerAbstract).SubType = LorlaRel.NDK.TGIS_LayerSubType.Image Then Continue For
                ShpLay = CType(.ttkvwGis.Items.Items(z), LorlaRel.NDK.TGIS_LayerVector)
                If Not ShpLay Is Nothing Then
                    ShpLay.DeselectAll()
                End If
            Next
        End With
    End Sub
    Public Sub AcqGISAbreProj(ByRef NomeArq As String)
        '
        ' Abre Projeto Origem
        '
        Call AcqMontaIdioma()

        Try
            With frmPrincipal
                ' The legend is updated after Close so it drops the previous project's layers
                ' before the new file is opened.
                .ttkvwGis.Close()
                .ttkclLeg.Update()
                .tsslblGeralEscala.Text = ""
                .ttkvwGis.Open(NomeArq)
                ' A project with no layers leaves before the extent, the zoom base and the mini
                ' map are touched.
                If .ttkvwGis.Items.Count = 0 Then Exit Sub
                .ttkclLeg.Update()
                AcqCheckExtent(.ttkvwGis)
                .ttkvwGis.FullExtent()

                'Para pegar a relação entre o Zoom e a área Verifica maior e menor valor do Zoom correspondente
                AcqZoomBase = .ttkvwGis.Zoom

                'Apaga alguns layers deixados no ttkgisMini como resquício
                Dim Lay As LorlaRel.NDK.TGIS_LayerVector, nCont As Integer
                nCont = 0
                ' After a delete the next layer moves into the same index, so the index is not
                ' advanced then. Only the two minimap rectangle layers are kept in the mini map.
                Do While nCont <= .ttkvwGisMini.Items.Count - 1
                    Lay = CType(.ttkvwGisMini.Items.Items(nCont), LorlaRel.NDK.TGIS_LayerVector)
                    If Not Lay.Name = "minimap_rect" And
                        Not Lay.Name = "minimap_rect_outline" Then
                        Try
                            .ttkvwGisMini.Delete(Lay.Name)
                            If nCont > 0 Then nCont -= 1
                        Catch ex As Exception
                            nCont += 1
                        End Try
                    Else
                        nCont += 1
                    End If
                Loop
                .ttkvwGisMini.Update()
                .ttkvwGisMini.FullExtent()
            End With
        Catch ex As Runtime.InteropServices.COMException
            ' A COM error while opening gets the project-file message rather than the generic
            ' routine message.
            MessageBox.Show(TxtIdioma(9) & Environment.NewLine & TxtIdioma(10), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            MessageBox.Show(TxtIdioma(5) & " AcqGISAbreProj." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Public Function AcqGravaFeicao(ByRef Lay As LorlaRel.NDK.TGIS_LayerVector) As String
        ' Função para realizar a gravação e adição de um novo layer à ttkgis.
        ' Há verificações de repetição de nomes.
        ' Há possibilidade de mudar o nome do layer para uma gravação mais adequada.
        ' O valor final obtido pela função será o nome com o qual o layer foi gravado (Se AcqValorFinal = "", a operação foi mal sucedida).
        Dim lVerif As Boolean = False
        Dim Nomes As New AcqTabelaLayer
        Dim AcqValorFinal As String = ""

        Call AcqMontaIdioma()

        ' The first pass saves under Lay.Name. After an exception, answering Yes to the prompt
        ' loops again and asks for a new name. An empty name, or a False result from
        ' AcqInsereNomeLayer, ends the loop with "".
        Do
            Try
                Dim NewLayer As New LorlaRel.NDK.TGIS_LayerSqlAdo

                With Nomes
                    If lVerif = True Then
                        ' Se já houver alguma exceção à este respeito, há possibilidade de mudar o nome do layer
                        Dim MyInputBoxReturn As New PelsaVex.Uteis.InputBoxResult
                        MyInputBoxReturn = PelsaVex.Uteis.InputBox.Show(TxtIdioma(2), TxtIdioma(3), "")
                        .AcqNomeFeicao = MyInputBoxReturn.Text
                        ' Only names typed by the user are cut to 30 characters; Lay.Name on the
                        ' first pass is used as it is.
                        If .AcqNomeFeicao.Length > 30 Then
                            .AcqNomeFeicao = .AcqNomeFeicao.Substring(0, 30)
                        End If
                    Else
                        .AcqNomeFeicao = Lay.Name
                    End If
                End With

                If Not Nomes.AcqNomeFeicao = "" Then
                    Dim MyIni As New LorlaRel.NDK.TGIS_Ini(Lay, "")

                    ' The table name is derived from the display name, while the display name is
                    ' stored unchanged in Nome_Feicao.
                    Nomes.AcqNomeTable = AcqAcertaNome(Nomes.AcqNomeFeicao)
                    ' Grava o EMS
                    With NewLayer
                        .SQLParameter("LAYER") = Nomes.AcqNomeTable
                        ' Prepara os parâmetros de conexão
                        .SQLParameter("DIALECT") = "MSJET"
                        'Por enquanto é com ADO, qdo sair o Static Lib, será feito com ACE
                        .SQLParameter("ADO") = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoGis.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
                        .Name = Nomes.AcqNomeFeicao
                        ' The source layer's parameters are saved into the ini object first and
                        ' then loaded into the new layer, so the new layer takes over Lay's
                        ' display settings.
                        Lay.Params.SaveToIni(MyIni)
                        CType(NewLayer, LorlaRel.NDK.TGIS_LayerVector).Params.LoadFromIni(MyIni)
                        .Transparency = Lay.Transparency

                    End With

                    ' Grava no banco
                    If AcqInsereNomeLayer(Nomes) Then
                        'Importando o novo layer para o banco
                        NewLayer.ImportLayer(Lay, frmPrincipal.ttkvwGis.Extent, LorlaRel.NDK.TGIS_ShapeType.Unknown, "", False)
                        Call AcqGravaTTKLS(NewLayer)
                        NewLayer = Nothing
                        lVerif = False
                        AcqValorFinal = Nomes.AcqNomeFeicao
                    Else
                        AcqValorFinal = ""
                        NewLayer = Nothing
                        Exit Do
                    End If
                Else
                    lVerif = False
                    AcqValorFinal = ""
                End If
            Catch ex As Exception
                lVerif = MessageBox.Show(TxtIdioma(0) & " " & Nomes.AcqNomeFeicao & "." & Environment.NewLine & ex.Message & Environment.NewLine & TxtIdioma(1), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes 'Pode ter havido uma situação anômala que deu o erro... tente outra vez...
                AcqValorFinal = ""
            End Try
        Loop While lVerif = True
        AcqGravaFeicao = AcqValorFinal
    End Function
    Private Function AcqInsereNomeLayer(ByVal Nomes As AcqTabelaLayer) As Boolean
        ' Insere um novo nome real do layer gravado na tabela Nome_Layer (Nomes de cada layer)

        Dim conISAM As OleDb.OleDbConnection = Nothing
        Try
            Dim lRtn As Boolean
            '
            ' Insere informações comuns dos arquivos do Shape
            '
            Dim strConn As String
            Dim cmd As OleDb.OleDbCommand

            strConn = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoGis.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD"
            conISAM = New OleDb.OleDbConnection(strConn)
            conISAM.Open()
            cmd = New OleDb.OleDbCommand()
            cmd.Connection = conISAM
            Dim SCFTrapTranc As OleDb.OleDbTransaction = conISAM.BeginTransaction(IsolationLevel.ReadCommitted)
            cmd.Transaction = SCFTrapTranc

            ' Insere um novo nome real do layer gravado na tabela Nome_Layer (Nomes de cada layer)
            cmd.CommandText = "INSERT INTO Nome_Layer (Nome_Table, Nome_Feicao) VALUES (?, ?)"
            cmd.Parameters.AddWithValue("Nome_Table", Nomes.AcqNomeTable)
            cmd.Parameters.AddWithValue("Nome_Feicao", Nomes.AcqNomeFeicao)
            ' The affected-row count is converted to Boolean: 1 inserted row gives True and 0
            ' gives False.
            lRtn = cmd.ExecuteNonQuery
            SCFTrapTranc.Commit()
            cmd.Dispose()
            conISAM.Close()

            AcqInsereNomeLayer = lRtn
        Catch ex As OleDb.OleDbException
            ' For this error code no message is shown, but the function still returns False.
            If ex.ErrorCode = -2147467259 Then
                ' É aceitável esta mensagem quando é feito o tratamento da duplicidade de inclusão...
            Else
                MessageBox.Show(TxtIdioma(5) & " AcqInsereNomeLayer." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            AcqInsereNomeLayer = False
            Exit Function
        Finally
            If conISAM IsNot Nothing Then conISAM.Close()
        End Try
    End Function
    Public Function AcqLocateSeletivo(ByVal x As Integer, ByVal y As Integer, ByVal PegaAdeCima As Boolean) As LorlaRel.NDK.TGIS_Shape
        'Já que o Locate do LorlaRel pega o área e linha e ponto de uma só vez, resolvi fazer o contrário,
        'pegar primeiro ponto, depois linha depois área
        Dim ShpLay As LorlaRel.NDK.TGIS_LayerVector
        Dim Pto As LorlaRel.NDK.TGIS_Point
        Dim Sp As LorlaRel.NDK.TGIS_Shape
        Dim qIndLayer As Integer
        Dim EncontrouPoint As Boolean
        Dim strLayerSelect As ArrayList
        Dim IdxInativos As ArrayList

        strLayerSelect = New ArrayList
        IdxInativos = New ArrayList
        EncontrouPoint = False
        AcqLocateSeletivo = Nothing


        With frmPrincipal.ttkvwGis
            Pto = .ScreenToMap(LorlaRel.NDK.TGIS_Utils.Point(x, y))
            ' A first Locate over the whole viewer decides whether any layer-by-layer search is
            ' needed. The tolerance is 10 / Zoom, so Zoom 2 gives a radius of 5 and Zoom 0.5 gives
            ' a radius of 20.
            Sp = CType(.Locate(Pto, 10 / .Zoom), LorlaRel.NDK.TGIS_Shape)
        End With
        If Sp Is Nothing Then
            'Retorna Nothing mesmo
        Else
            Try
                'PONTO
                With frmPrincipal
                    ' The first pass looks for points and arcs only, going from the last layer to
                    ' the first. Image layers, and layers with no hit near the point, go into
                    ' IdxInativos so the later passes skip them.
                    For qIndLayer = .ttkvwGis.Items.Count - 1 To 0 Step -1
                        If CType(.ttkvwGis.Items.Items(qIndLayer), LorlaRel.NDK.TGIS_LayerAbstract).SubType = LorlaRel.NDK.TGIS_LayerSubType.Image Then
                            IdxInativos.Add(qIndLayer)
                            Continue For
                        End If
                        ShpLay = CType(.ttkvwGis.Items.Items(qIndLayer), LorlaRel.NDK.TGIS_LayerVector)
                        If ShpLay.Active Then
                            Sp = ShpLay.Locate(Pto, 10 / .ttkvwGis.Zoom)
                            If Not Sp Is Nothing Then
                                If Sp.ShapeType = LorlaRel.NDK.TGIS_ShapeType.MultiPoint OrElse Sp.ShapeType = LorlaRel.NDK.TGIS_ShapeType.Arc Then
                                    'Pegou um ponto/Linha
                                    EncontrouPoint = True
                                    Exit For
                                End If
                            Else
                                IdxInativos.Add(qIndLayer)
                            End If
                        End If
                    Next
                    If EncontrouPoint = True Then
                        AcqLocateSeletivo = Sp
                        Exit Try
                    End If

                    'ÁREA
                    For qIndLayer = .ttkvwGis.Items.Count - 1 To 0 Step -1
                        If Not IdxInativos.Contains(qIndLayer) Then
                            ShpLay = CType(.ttkvwGis.Items.Items(qIndLayer), LorlaRel.NDK.TGIS_LayerVector)
                            If ShpLay.Active Then
                                Sp = ShpLay.Locate(Pto, 10 / .ttkvwGis.Zoom)
                                Select Case Sp.ShapeType
                                    Case LorlaRel.NDK.TGIS_ShapeType.Polygon  'Pegou um polígono/área
                                        EncontrouPoint = True
                                        Exit For
                                End Select
                            End If
                        End If
                    Next
                    If EncontrouPoint = True Then
                        AcqLocateSeletivo = Sp
                        Exit Try
                    End If

                    'Aqui procura qualquer coisa, pk não achou nem ponto nem linha nem área
                    For qIndLayer = .ttkvwGis.Items.Count - 1 To 0 Step -1
                        If Not IdxInativos.Contains(qIndLayer) Then
                            ShpLay = CType(.ttkvwGis.Items.Items(qIndLayer), LorlaRel.NDK.TGIS_LayerVector)
                            If ShpLay.Active Then
                                Sp = ShpLay.Locate(Pto, 10 / .ttkvwGis.Zoom)
                                Select Case Sp.ShapeType
                                    Case LorlaRel.NDK.TGIS_ShapeType.MultiPatch
                                        'Pegou um layer qualquer
                                        EncontrouPoint = True
                                        strLayerSelect.Add(ShpLay.Name)
                                        If PegaAdeCima = True Then
                                            '
                                            ' Selecionará o layer que estiver mais acima
                                            '
                                            AcqLocateSeletivo = Sp
                                            Exit Try
                                        End If
                                End Select
                            End If
                        End If
                    Next
                    If EncontrouPoint = True Then
                        ' When more than one layer matched, the user picks one from a context
                        ' menu. With a single match that layer is used directly.
                        If strLayerSelect.Count > 1 Then
                            'Seleciona apenas um layer, no caso de ser pressionado CTRL
                            ShpLay = Nothing
                            For Each NomeLayer As Object In strLayerSelect
                                .cmnuLayers.Items.Add(NomeLayer.ToString, Nothing, AddressOf AcqCmnuLayers_Click)
                            Next
                            .cmnuLayers.Items.Add("-")
                            .cmnuLayers.Items.Add(TxtIdioma(8), Nothing, AddressOf AcqCmnuLayers_Click)
                            .cmnuLayers.Show(x + .ttkclLeg.Width + 6, y + .cmnuLayers.Height)

                            Dim nResp As Object
                            Dim OK As Boolean
                            OK = False
                            ' This loop ends when some item in the layer menu becomes checked
                            ' or the menu closes. AcqCmnuLayers_Click sets Checked, and DoEvents lets that
                            ' click be processed while this method waits.
                            Do
                                Application.DoEvents()

                                'Amarra um tempo para permitir que o usuário selecione o menu de layers
                                For Each nResp In .cmnuLayers.Items
                                    ' The exact type test skips the "-" separator. The "select a
                                    ' layer" item is a ToolStripMenuItem, so choosing it looks up
                                    ' a layer by that text, and the result can be Nothing.
                                    If nResp.GetType Is GetType(ToolStripMenuItem) Then
                                        If CType(nResp, ToolStripMenuItem).Checked = True Then
                                            ShpLay = CType(.ttkvwGis.Get(CType(nResp, ToolStripMenuItem).Text), LorlaRel.NDK.TGIS_LayerVector)
                                            OK = True
                                            Exit For
                                        End If
                                    End If
                                Next
                            Loop While Not OK AndAlso .cmnuLayers.Visible
                            ' The menu is emptied afterwards so no checked item carries over into
                            ' the next pick.
                            .cmnuLayers.Items.Clear()

                        Else
                            ShpLay = CType(.ttkvwGis.Get(strLayerSelect(0).ToString), LorlaRel.NDK.TGIS_LayerVector)
                        End If
                        If ShpLay Is Nothing Then
                            Sp = Nothing
                        Else
                            Sp = ShpLay.Locate(Pto, 10 / .ttkvwGis.Zoom)
                        End If
                        AcqLocateSeletivo = Sp
                        Exit Try
                    End If

                    AcqLocateSeletivo = Nothing

                End With
            Catch ex As Exception
                MessageBox.Show(TxtIdioma(0) & " AcqLocateSeletivo." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
                AcqLocateSeletivo = Nothing
            End Try
        End If
    End Function
    Public Sub AcqMiniMouseUp(ByVal _x As Integer, ByVal _y As Integer)
        Dim Pto As LorlaRel.NDK.TGIS_Point
        Dim ptoV1 As LorlaRel.NDK.TGIS_Point, ptoV2 As LorlaRel.NDK.TGIS_Point, ptoV3 As LorlaRel.NDK.TGIS_Point
        Dim ptoC As New LorlaRel.NDK.TGIS_Point()
        Pto = frmPrincipal.ttkvwGisMini.ScreenToMap(LorlaRel.NDK.TGIS_Utils.Point(_x, _y))
        'Ao levantar o botão, o retângulo "pula" para o local desejado
        AcqMiniShp.SetPosition(AcqMiniRecalc(Pto), CType(frmPrincipal.ttkvwGisMini.Get("minimap_rect"), LorlaRel.NDK.TGIS_LayerVector), 5)
        frmPrincipal.ttkvwGisMini.Update()
        AcqfMiniMove = False

        ptoV1 = AcqMiniShp.GetPoint(0, 0)
        ptoV2 = AcqMiniShp.GetPoint(0, 1)
        ptoV3 = AcqMiniShp.GetPoint(0, 2)

        ' This is the rectangle's centre, taken from the same vertex pairs that AcqMiniRecalc uses
        ' for width and height.
        ptoC.X = ptoV1.X + (ptoV2.X - ptoV1.X) / 2
        ptoC.Y = ptoV1.Y + (ptoV3.Y - ptoV2.Y) / 2

        frmPrincipal.ttkvwGis.Center = ptoC
    End Sub
    Public Function AcqMiniRecalc(ByVal ptg As LorlaRel.NDK.TGIS_Point) As LorlaRel.NDK.TGIS_Point
        ' ptg = ponto central no Mapa a ser calculado
        '
        Dim ptoV1 As LorlaRel.NDK.TGIS_Point, ptoV2 As LorlaRel.NDK.TGIS_Point, ptoV3 As LorlaRel.NDK.TGIS_Point, ptoV4 As LorlaRel.NDK.TGIS_Point
        Dim HalfLargura As Double, HalfAltura As Double
        Dim eBase As LorlaRel.NDK.TGIS_Extent
        Dim ptoRtn As New LorlaRel.NDK.TGIS_Point

        With AcqMiniShp
            ' Determina o tamanho do retângulo
            ptoV1 = .GetPoint(0, 0)
            ptoV2 = .GetPoint(0, 1)
            ptoV3 = .GetPoint(0, 2)
            ptoV4 = .GetPoint(0, 3)
        End With

        eBase = frmPrincipal.ttkvwGis.Extent
        ' Width is taken from vertices 0 and 1 and height from vertices 1 and 2, so this depends
        ' on the rectangle's vertex order.
        HalfLargura = (ptoV2.X - ptoV1.X) / 2
        HalfAltura = (ptoV3.Y - ptoV2.Y) / 2

        ptoRtn = ptg
        ' The centre is clamped so the rectangle stays inside the main map extent. With XMin 0,
        ' XMax 1000 and a rectangle 200 wide, X = 50 becomes 100 and X = 980 becomes 900. If the
        ' rectangle is larger than the extent, the XMax and YMax checks run last and win.
        If ptg.X < eBase.XMin + HalfLargura Then
            ptoRtn.X = eBase.XMin + HalfLargura
        End If
        If ptg.Y < eBase.YMin + HalfAltura Then
            ptoRtn.Y = eBase.YMin + HalfAltura
        End If
        If ptg.X > eBase.XMax - HalfLargura Then
            ptoRtn.X = eBase.XMax - HalfLargura
        End If
        If ptg.Y > eBase.YMax - HalfAltura Then
            ptoRtn.Y = eBase.YMax - HalfAltura
        End If

        Return (ptoRtn)
    End Function
    Private Sub AcqMontaIdioma()
        ' ReDim clears and resizes the array to indexes 0 to 10 on every call, so each caller gets
        ' texts for the current AcqQualIdioma.
        ReDim TxtIdioma(10)
        Select Case AcqQualIdioma
            Case AcqIdioma.AcqPortug
                TxtIdioma(0) = "Erro tentando gravar layer"
                TxtIdioma(1) = "Tenta outra vez?"
                TxtIdioma(2) = "Forneça um nome para este novo layer:"
                TxtIdioma(3) = "Nome do layer"
                TxtIdioma(4) = "Este nome já existe. Tente outro."
                TxtIdioma(5) = "Erro na rotina"
                TxtIdioma(6) = "Layer"
                TxtIdioma(7) = "gravado com sucesso no Banco"
                TxtIdioma(8) = "Selecione um layer"
                TxtIdioma(9) = "Erro na leitura do arquivo de projeto."
                TxtIdioma(10) = "Verifique se todos os arquivos (.shp, .dbf,.ttkls) necessários estão presentes na rota do arquivo de projeto."
            Case AcqIdioma.AcqIngles
                TxtIdioma(0) = "Error trying to save layer"
                TxtIdioma(1) = "Try again?"
                TxtIdioma(2) = "Enter a name for this new layer:"
                TxtIdioma(3) = "Layer name"
                TxtIdioma(4) = "This name already exists. Try another."
                TxtIdioma(5) = "Error in the routine"
                TxtIdioma(6) = "Layer"
                TxtIdioma(7) = "successfully saved in the Database"
                TxtIdioma(8) = "Select a layer"
                TxtIdioma(9) = "Error reading the project file."
                TxtIdioma(10) = "Check that all required files (.shp, .dbf,.ttkls) are present in the project file path."
            Case AcqIdioma.AcqEspanhol
                TxtIdioma(0) = "Error al intentar grabar el layer"
                TxtIdioma(1) = "¿Intentar otra vez?"
                TxtIdioma(2) = "Proporcione un nombre para este nuevo layer:"
                TxtIdioma(3) = "Nombre del layer"
                TxtIdioma(4) = "Este nombre ya existe. Intente otro."
                TxtIdioma(5) = "Error en la rutina"
                TxtIdioma(6) = "Layer"
                TxtIdioma(7) = "grabado con éxito en el Banco"
                TxtIdioma(8) = "Seleccione un layer"
                TxtIdioma(9) = "Error en la lectura del archivo de proyecto."
                TxtIdioma(10) = "Verifique que todos los archivos (.shp, .dbf,.ttkls) necesarios estén presentes en la ruta del archivo de proyecto."
        End Select
    End Sub
    Public Sub AcqProcessaTipoInfo(ByVal Shape As LorlaRel.NDK.TGIS_Shape)
        'Processa o modo "Selecionar Info." do menubase Componentes
        'Aqui ele codifica o processo de selecionar este Objeto
        Static ObjSelFotoMDI As LorlaRel.NDK.TGIS_ShapePolygon
        Try
            If AcqTipoInfo = AcqPointer.AcqInformacao AndAlso Not ObjSelFotoMDI Is Nothing Then
                'Desmarcando o objeto selecionado
                ObjSelFotoMDI.IsSelected = False
                Try
                    ObjSelFotoMDI.Invalidate()
                Catch ex As Exception
                    ObjSelFotoMDI = Nothing
                End Try
            End If
            Select Case AcqTipoInfo
                Case AcqPointer.AcqSelecao
                    ' The shape returned by MakeEditable replaces Shape, so the selection flag is
                    ' toggled on that returned shape.
                    Shape = Shape.MakeEditable
                    With Shape
                        .IsSelected = Not (.IsSelected)
                        .Invalidate()
                    End With
                    If Not ObjSelFotoMDI Is Nothing Then
                        CType(ObjSelFotoMDI, LorlaRel.NDK.TGIS_Shape).IsSelected = Shape.IsSelected
                        CType(ObjSelFotoMDI, LorlaRel.NDK.TGIS_Shape).Invalidate()
                    End If
                Case AcqPointer.AcqInformacao
                    Dim MyFrmInfo As frmInfo
                    MyFrmInfo = New frmInfo
                    frmPrincipal.AddOwnedForm(MyFrmInfo)
                    MyFrmInfo.AcqMostraInfo(Shape)
            End Select
        Catch ex As Exception
            ' Any error here only restores the default cursor; nothing is reported.
            frmPrincipal.Cursor = Cursors.Default
            Exit Sub
        End Try
    End Sub
    Public Sub AcqVerificaLayerSelect()
        '
        ' Verifica qual o layer selecionado e não permite que esta função possa ocorrer
        '
        Call AcqMontaIdioma()
        With frmPrincipal
            If Not .ttkclLeg.GIS_Layer Is Nothing Then
                modVariaveisAcquaNetBase.tsmnuAcqLaySelec_mnu.Text = .ttkclLeg.GIS_Layer.Name
                modVariaveisAcquaNetBase.tsmnuAcqLaySelec_mnu.Enabled = True
                .tsmnuAcqLayDeselec_mnu.Enabled = True
            Else
                modVariaveisAcquaNetBase.tsmnuAcqLaySelec_mnu.Text = TxtIdioma(8)
                modVariaveisAcquaNetBase.tsmnuAcqLaySelec_mnu.Enabled = False
                .tsmnuAcqLayDeselec_mnu.Enabled = False
            End If
            ' The context-menu items copy the main menu's text and enabled state. The
            ' include/exclude and legend items follow the same enabled state.
            .tsmnuAcqLaySelec_cmnu.Text = modVariaveisAcquaNetBase.tsmnuAcqLaySelec_mnu.Text
            .tsmnuAcqLaySelec_cmnu.Enabled = modVariaveisAcquaNetBase.tsmnuAcqLaySelec_mnu.Enabled
            .tsmnuAcqLayDeselec_cmnu.Enabled = .tsmnuAcqLayDeselec_mnu.Enabled
            .tsmnuAcqLayIncExc_cmnu.Enabled = modVariaveisAcquaNetBase.tsmnuAcqLaySelec_mnu.Enabled
            .tsmnuAcqLayRetLeg_cmnu.Enabled = modVariaveisAcquaNetBase.tsmnuAcqLaySelec_mnu.Enabled
        End With
    End Sub
End Module
