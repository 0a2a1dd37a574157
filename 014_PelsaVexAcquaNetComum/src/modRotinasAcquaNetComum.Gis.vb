' The routines of modRotinasAcquaNetComum that take the GIS viewer or its layers (LorlaRel.NDK,
' part 017). They stay out of the build until 017 compiles (see README, "Not in the build").
Imports System.Data.OleDb
Imports System.IO
Imports System.Windows.Forms
Imports FarPoint.Win.Spread
Imports LorlaRel.NDK
Imports PelsaVex.Uteis

Partial Public Module modRotinasAcquaNetComum

    ''' <summary>
    ''' Removes the AcquaNet layers from both viewers and writes the resulting map extent into the
    ''' layer table.
    ''' </summary>
    Public Sub AcqAcertaDimLayersAcquaNet(ByRef GisViewer As TGIS_ViewerWnd, ByRef GisMiniViewer As TGIS_ViewerWnd, AcqIsol As Boolean)

        'Importa os valores para o idioma selecionado
        AcqMontaIdioma()

        Try

            'Conforme a verificação dos elementos, sai
            If AcqTemElementoAcquaNet() Then Exit Sub

            'Apaga os layers do Acquanet
            For Ai As Int32 = 1 To 5
                ' Each delete has its own Try, so a layer missing from one viewer does not stop
                ' the others from being removed.
                Try
                    GisViewer.Delete(AcqNomeLayer(Ai))
                Catch ex As Exception
                End Try
                Try
                    GisMiniViewer.Delete(AcqNomeLayer(Ai))
                Catch ex As Exception
                End Try
            Next

            'Caso isolado recalcula a extensão
            If AcqIsol Then
                ' In the isolated case the extent is recomputed after the deletes, so it covers
                ' only the layers that remain.
                GisViewer.RecalcExtent()
                GisViewer.FullExtent()
            End If

            'Caso existir algum objeto
            If GisViewer.Items.Count > 0 Then

                'Pega a extensão total da tela
                Dim QualExtent As TGIS_Extent = GisViewer.Extent
                Dim QualExtXMin As Double = QualExtent.XMin
                Dim QualExtXMax As Double = QualExtent.XMax
                Dim QualExtYMin As Double = QualExtent.YMin
                Dim QualExtYMax As Double = QualExtent.YMax

                'Abre o Banco
                Dim QualOleConn As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" + AcqDirInst + "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
                QualOleConn.Open()

                'Abre a transação
                Dim QualOleCommand As New OleDb.OleDbCommand()
                QualOleCommand.Connection = QualOleConn
                Dim RastreiaTrans As OleDb.OleDbTransaction
                RastreiaTrans = QualOleConn.BeginTransaction(IsolationLevel.ReadCommitted)
                QualOleCommand.Transaction = RastreiaTrans

                'Atualiza somente as dimensões, pois os demais continuam valendo
                QualOleCommand.CommandText = "UPDATE ttkGISLayerSQL SET XMIN = @XMin, XMAX = @XMax, YMIN = @YMin, YMAX = @YMax"
                ' The coordinates are stored as text. ToString uses the current culture, so the
                ' decimal separator follows the machine's regional settings.
                QualOleCommand.Parameters.AddWithValue("@XMin", QualExtXMin.ToString)
                QualOleCommand.Parameters.AddWithValue("@XMax", QualExtXMax.ToString)
                QualOleCommand.Parameters.AddWithValue("@YMin", QualExtYMin.ToString)
                QualOleCommand.Parameters.AddWithValue("@YMax", QualExtYMax.ToString)
                QualOleCommand.ExecuteNonQuery()

                'Fecha o BD
                RastreiaTrans.Commit()
                QualOleCommand.Dispose()
                QualOleConn.Close()

            End If

        Catch ex As Exception

            ' TxtIdioma is filled by AcqMontaIdioma at the top of this method. The error is shown
            ' to the user and not rethrown.
            MessageBox.Show(TxtIdioma(0) & " AcqAcertaDimLayersAcquaNet." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try


    End Sub

    ''' <summary>
    ''' Replaces the drawing sections of the layer named by QualLaySql with sections selected by
    ''' Marcado, and for layer 2 also by Ener_TemUsi. Layers with any other name are left untouched.
    ''' </summary>
    Public Sub AcqAjustaParametros(ByRef QualLaySql As TGIS_LayerSqlAdo)

        Select Case QualLaySql.Name
            Case AcqNomeLayer(1), AcqNomeLayer(3), AcqNomeLayer(4)
                ' Sections are cleared only when more than one exists. A layer holding a single
                ' section keeps it, and the new sections are added after it.
                If QualLaySql.ParamsList.Count > 1 Then QualLaySql.ParamsList.Clear()

                Dim QualPrjSecaoPnt As New TGIS_ParamsSectionVector
                Dim QualPrjSecaoPntOff As New TGIS_ParamsSectionVector

                With QualPrjSecaoPnt
                    .Query = "Marcado = 1"
                    With .Marker
                        Select Case QualLaySql.Name
                            Case AcqNomeLayer(1)
                                .Style = TGIS_MarkerStyle.Circle
                            Case AcqNomeLayer(3), AcqNomeLayer(4)
                                .Style = TGIS_MarkerStyle.Box
                        End Select
                        .Color = Color.FromArgb(0, 255, 0)
                        ' Grows with the icon setting. For example, AcqIconSize = 3 gives -4 - 6 =
                        ' -10.
                        .Size = -4 - (2 * AcqTkG.AcqIconSize)
                        .Pattern = TGIS_BrushStyle.Solid
                        .SymbolRotate = 0
                        If QualLaySql.Name = AcqNomeLayer(4) Then
                            Dim ListaSimb As New TGIS_SymbolList
                            ' AcqDirInst is joined directly to the file name, so it must end with
                            ' a path separator.
                            .Symbol = ListaSimb.Prepare(AcqDirInst & "ResSolo_Marcado.bmp")
                        End If
                        .OutlineStyle = TGIS_PenStyle.Solid
                        .OutlineWidth = -1
                        .OutlineColor = Color.FromArgb(0, 0, 0)
                        .OutlinePattern = TGIS_BrushStyle.Solid
                        .SmartSize = -2
                        ' Only the Marcado = 0 section is shown in the legend. The marked section
                        ' stays out of it.
                        .ShowLegend = False
                    End With
                    With .Labels
                        If AcqTkG.AcqComLabel = True Then
                            .Field = "Nome".ToString
                        Else
                            ' An empty field name leaves features without labels. This value is
                            ' copied into every other section of the layer.
                            .Field = "".ToString
                        End If
                        .Color = Color.FromArgb(255, 255, 255)
                        .OutlinePattern = TGIS_BrushStyle.Clear
                        .Pattern = TGIS_BrushStyle.Clear
                        .Position = TGIS_LabelPositions.UpCenter
                    End With
                    ' Each Add followed by a Params assignment fills one new section. The order of
                    ' these pairs is the order of the sections in ParamsList.
                    QualLaySql.ParamsList.Add()
                    QualLaySql.Params = QualPrjSecaoPnt
                End With

                ' This section copies most values from QualPrjSecaoPnt, so that section must be
                ' fully set up first. Changing a value there also changes it here.
                With QualPrjSecaoPntOff
                    ' Only Marcado values 0 and 1 are covered. Any other value, or null, matches
                    ' neither query.
                    .Query = "Marcado = 0"
                    With .Marker
                        .Style = QualPrjSecaoPnt.Marker.Style
                        Select Case QualLaySql.Name
                            Case AcqNomeLayer(1)
                                .Color = Color.FromArgb(255, 0, 0)
                            Case AcqNomeLayer(3), AcqNomeLayer(4)
                                .Color = Color.FromArgb(255, 0, 255)
                        End Select
                        .Size = QualPrjSecaoPnt.Marker.Size
                        .Pattern = QualPrjSecaoPnt.Marker.Pattern
                        .SymbolRotate = QualPrjSecaoPnt.Marker.SymbolRotate
                        If QualLaySql.Name = AcqNomeLayer(4) Then
                            Dim ListaSimb As New TGIS_SymbolList
                            .Symbol = ListaSimb.Prepare(AcqDirInst & "ResSolo.bmp")
                        End If
                        .OutlineStyle = QualPrjSecaoPnt.Marker.OutlineStyle
                        .OutlineWidth = QualPrjSecaoPnt.Marker.OutlineWidth
                        .OutlineColor = QualPrjSecaoPnt.Marker.OutlineColor
                        .OutlinePattern = QualPrjSecaoPnt.Marker.OutlinePattern
                        .SmartSize = QualPrjSecaoPnt.Marker.SmartSize
                        ' The marked and unmarked sections differ in colour and, for layer 4, in
                        ' bitmap. Style, size and outline are shared.
                        .ShowLegend = True
                    End With
                    With .Labels
                        .Field = QualPrjSecaoPnt.Labels.Field
                        .Color = QualPrjSecaoPnt.Labels.Color
                        .OutlinePattern = QualPrjSecaoPnt.Labels.OutlinePattern
                        .Pattern = QualPrjSecaoPnt.Labels.Pattern
                        .Position = QualPrjSecaoPnt.Labels.Position
                    End With
                    QualLaySql.ParamsList.Add()
                    QualLaySql.Params = QualPrjSecaoPntOff
                End With
            Case AcqNomeLayer(2)
                If QualLaySql.ParamsList.Count > 1 Then QualLaySql.ParamsList.Clear()

                Dim QualPrjSecaoPnt As New TGIS_ParamsSectionVector
                Dim QualPrjSecaoPntOff As New TGIS_ParamsSectionVector
                Dim QualPrjSecaoPntOn As New TGIS_ParamsSectionVector
                Dim QualPrjSecaoPntOnOff As New TGIS_ParamsSectionVector

                ' The four queries cover each pairing of Marcado and Ener_TemUsi at 0 or 1. Only
                ' this first one, unmarked with no power plant, appears in the legend.
                With QualPrjSecaoPnt
                    .Query = "Marcado = 0 and Ener_TemUsi = 0"
                    With .Marker
                        .Style = TGIS_MarkerStyle.TriangleLeft
                        .Color = Color.FromArgb(0, 0, 255)
                        .Size = -4 - (2 * AcqTkG.AcqIconSize)
                        .Pattern = TGIS_BrushStyle.Solid
                        .SymbolRotate = 0
                        .OutlineStyle = TGIS_PenStyle.Solid
                        .OutlineWidth = -1
                        .OutlineColor = Color.FromArgb(0, 0, 0)
                        .OutlinePattern = TGIS_BrushStyle.Solid
                        .SmartSize = -2
                        .ShowLegend = True
                    End With
                    With .Labels
                        If AcqTkG.AcqComLabel = True Then
                            .Field = "Nome".ToString
                        Else
                            .Field = "".ToString
                        End If
                        .Color = Color.FromArgb(255, 255, 255)
                        .OutlinePattern = TGIS_BrushStyle.Clear
                        .Pattern = TGIS_BrushStyle.Clear
                        .Position = TGIS_LabelPositions.UpCenter
                    End With
                    QualLaySql.ParamsList.Add()
                    QualLaySql.Params = QualPrjSecaoPnt
                End With

                With QualPrjSecaoPntOff
                    .Query = "Marcado = 1 and Ener_TemUsi = 0"
                    With .Marker
                        .Style = QualPrjSecaoPnt.Marker.Style
                        ' Only features that are marked and have no power plant turn green.
                        .Color = Color.FromArgb(0, 255, 0)
                        .Size = QualPrjSecaoPnt.Marker.Size
                        .Pattern = QualPrjSecaoPnt.Marker.Pattern
                        .SymbolRotate = QualPrjSecaoPnt.Marker.SymbolRotate
                        .OutlineStyle = QualPrjSecaoPnt.Marker.OutlineStyle
                        .OutlineWidth = QualPrjSecaoPnt.Marker.OutlineWidth
                        .OutlineColor = QualPrjSecaoPnt.Marker.OutlineColor
                        .OutlinePattern = QualPrjSecaoPnt.Marker.OutlinePattern
                        .SmartSize = QualPrjSecaoPnt.Marker.SmartSize
                        .ShowLegend = False
                    End With
                    With .Labels
                        .Field = QualPrjSecaoPnt.Labels.Field
                        .Color = QualPrjSecaoPnt.Labels.Color
                        .OutlinePattern = QualPrjSecaoPnt.Labels.OutlinePattern
                        .Pattern = QualPrjSecaoPnt.Labels.Pattern
                        .Position = QualPrjSecaoPnt.Labels.Position
                    End With
                    QualLaySql.ParamsList.Add()
                    QualLaySql.Params = QualPrjSecaoPntOff
                End With

                ' The power-plant sections keep the blue of the base section. Their bitmaps, not
                ' their colour, tell marked and unmarked apart.
                With QualPrjSecaoPntOn
                    .Query = "Marcado = 0 and Ener_TemUsi = 1"
                    With .Marker
                        .Style = QualPrjSecaoPnt.Marker.Style
                        .Color = QualPrjSecaoPnt.Marker.Color
                        .Size = QualPrjSecaoPnt.Marker.Size
                        .Pattern = QualPrjSecaoPnt.Marker.Pattern
                        .SymbolRotate = QualPrjSecaoPnt.Marker.SymbolRotate
                        Dim ListaSimb As New TGIS_SymbolList
                        .Symbol = ListaSimb.Prepare(AcqDirInst & "Usina.bmp")
                        .OutlineStyle = QualPrjSecaoPnt.Marker.OutlineStyle
                        .OutlineWidth = QualPrjSecaoPnt.Marker.OutlineWidth
                        .OutlineColor = QualPrjSecaoPnt.Marker.OutlineColor
                        .OutlinePattern = QualPrjSecaoPnt.Marker.OutlinePattern
                        .SmartSize = QualPrjSecaoPnt.Marker.SmartSize
                        .ShowLegend = False
                    End With
                    With .Labels
                        .Field = QualPrjSecaoPnt.Labels.Field
                        .Color = QualPrjSecaoPnt.Labels.Color
                        .OutlinePattern = QualPrjSecaoPnt.Labels.OutlinePattern
                        .Pattern = QualPrjSecaoPnt.Labels.Pattern
                        .Position = QualPrjSecaoPnt.Labels.Position
                    End With
                    QualLaySql.ParamsList.Add()
                    QualLaySql.Params = QualPrjSecaoPntOn
                End With

                With QualPrjSecaoPntOnOff
                    .Query = "Marcado = 1 and Ener_TemUsi = 1"
                    With .Marker
                        .Style = QualPrjSecaoPnt.Marker.Style
                        .Color = QualPrjSecaoPnt.Marker.Color
                        .Size = QualPrjSecaoPnt.Marker.Size
                        .Pattern = QualPrjSecaoPnt.Marker.Pattern
                        .SymbolRotate = QualPrjSecaoPnt.Marker.SymbolRotate
                        Dim ListaSimb As New TGIS_SymbolList
                        .Symbol = ListaSimb.Prepare(AcqDirInst & "Usina_Marcado.bmp")
                        .OutlineStyle = QualPrjSecaoPnt.Marker.OutlineStyle
                        .OutlineWidth = QualPrjSecaoPnt.Marker.OutlineWidth
                        .OutlineColor = QualPrjSecaoPnt.Marker.OutlineColor
                        .OutlinePattern = QualPrjSecaoPnt.Marker.OutlinePattern
                        .SmartSize = QualPrjSecaoPnt.Marker.SmartSize
                        .ShowLegend = False
                    End With
                    With .Labels
                        .Field = QualPrjSecaoPnt.Labels.Field
                        .Color = QualPrjSecaoPnt.Labels.Color
                        .OutlinePattern = QualPrjSecaoPnt.Labels.OutlinePattern
                        .Pattern = QualPrjSecaoPnt.Labels.Pattern
                        .Position = QualPrjSecaoPnt.Labels.Position
                    End With
                    QualLaySql.ParamsList.Add()
                    QualLaySql.Params = QualPrjSecaoPntOnOff
                End With

            Case AcqNomeLayer(5)
                If QualLaySql.ParamsList.Count > 1 Then QualLaySql.ParamsList.Clear()

                Dim QualPrjLinha As New TGIS_ParamsSectionVector
                Dim QualPrjLinhaOff As New TGIS_ParamsSectionVector
                Dim ListaSimb As New TGIS_SymbolList

                With QualPrjLinha
                    .Query = "Marcado = 1"
                    With .Line
                        .Width = -10
                        .Style = TGIS_PenStyle.Solid
                        .Color = Color.FromArgb(0, 255, 0)
                        .OutlineColor = Color.FromArgb(255, 255, 255)
                        ' The symbol is a glyph taken from a font, written as
                        ' font:character:style, and repeated along the line at the gap set below.
                        .Symbol = ListaSimb.Prepare("Wingdings 3:218:NORMAL")
                        .SymbolGap = -3
                        .ShowLegend = False
                    End With
                    With .Labels
                        If AcqTkG.AcqComLabel = True Then
                            .Field = "Nome".ToString
                        Else
                            .Field = "".ToString
                        End If
                        .Color = Color.FromArgb(255, 255, 255)
                        .OutlinePattern = TGIS_BrushStyle.Clear
                        .Pattern = TGIS_BrushStyle.Clear
                        .Alignment = TGIS_LabelAlignment.Follow
                    End With
                    QualLaySql.ParamsList.Add()
                    QualLaySql.Params = QualPrjLinha
                End With

                ' The unmarked line section differs from the marked one only in colour and legend
                ' visibility. All other values are copied from QualPrjLinha.
                With QualPrjLinhaOff
                    .Query = "Marcado = 0"
                    With .Line
                        .Width = QualPrjLinha.Line.Width
                        .Style = QualPrjLinha.Line.Style
                        .Color = Color.FromArgb(0, 0, 0)
                        .OutlineColor = Color.FromArgb(255, 255, 255)
                        .Symbol = QualPrjLinha.Line.Symbol
                        .SymbolGap = QualPrjLinha.Line.SymbolGap
                        .ShowLegend = True
                    End With
                    With .Labels
                        .Field = QualPrjLinha.Labels.Field
                        .Color = QualPrjLinha.Labels.Color
                        .OutlinePattern = QualPrjLinha.Labels.OutlinePattern
                        .Pattern = QualPrjLinha.Labels.Pattern
                        .Alignment = QualPrjLinha.Labels.Alignment
                    End With
                    QualLaySql.ParamsList.Add()
                    QualLaySql.Params = QualPrjLinhaOff
                End With

        End Select

    End Sub

    ''' <summary>
    ''' Runs the optimisation on the working database and stores the results back into it. Returns
    ''' False on cancel, on failure, or when the model cannot be built.
    ''' </summary>
    Public Function AcqCalculaPCX(ByRef GisViewer As TGIS_ViewerWnd, ByRef GisMiniViewer As TGIS_ViewerWnd, ByVal AcqIsol As Boolean) As Boolean

        Dim DadosCalc As New frmCalculo

        AcqMontaIdioma()

        Try

            ' saber se tem valores de amortecimento no banco
            AcqAmortece = False
            ' Damping values only count for daily or hourly runs. A monthly run (interval 0) never
            ' uses the damped model.
            If AcqTkG.AcqIntervalo > 0 Then
                Dim cnDadosPrgProjeto1 As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                                                               AcqDirInst & "AcqBcoTrab.mdb" & ";Jet OLEDB:Database Password=<DB_PASSWORD>")
                cnDadosPrgProjeto1.Open()
                Dim cmDadosPrgProjeto1 As OleDbCommand
                cmDadosPrgProjeto1 = New OleDbCommand _
                                     ("SELECT Amort FROM Tk_Lnk_FEA ORDER BY UID", cnDadosPrgProjeto1)
                Dim rdDadosPrgProjeto1 As OleDbDataReader = cmDadosPrgProjeto1.ExecuteReader()
                ' One link with Amort = 1 is enough to switch to the damped model, so the scan
                ' stops at the first match.
                While rdDadosPrgProjeto1.Read()
                    If CInt(rdDadosPrgProjeto1.GetValue(rdDadosPrgProjeto1.GetOrdinal("Amort"))) = 1 Then
                        AcqAmortece = True
                        Exit While
                    End If
                End While
                rdDadosPrgProjeto1.Close() : rdDadosPrgProjeto1 = Nothing
                cmDadosPrgProjeto1.Dispose()
                cnDadosPrgProjeto1.Close()
            End If


            Variaveis.DirProj = AcqDirInst
            Variaveis.ArqProjCaminho = Variaveis.DirProj & "AcqBcoTrab.mdb"

            ' Values other than 0, 1 and 2 leave Variaveis.DT as it was.
            Select Case AcqTkG.AcqIntervalo
                Case 0
                    Variaveis.DT = Variaveis.enmDT.Mensal
                Case 1
                    Variaveis.DT = Variaveis.enmDT.Diario
                Case 2
                    Variaveis.DT = Variaveis.enmDT.Horario
            End Select

            Variaveis.DirBase = AcqDirInst

            ' Unsaved network changes must be saved first. If the user declines, or the save
            ' leaves AcqMudouRede still True, the routine exits without calculating.
            If AcqMudouRede = True Then
                If MessageBox.Show(TxtIdioma(16), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Information) = DialogResult.Yes Then
                    AcqRedeAcquaNetSalvaComo()
                    If AcqMudouRede = True Then Exit Function
                Else
                    Exit Function
                End If
            End If


            DadosCalc.Show()
            DadosCalc.Cursor = Cursors.WaitCursor
            DadosCalc.Text = TxtIdioma(17)
            DadosCalc.lblCalculo.Text = TxtIdioma(18)
            DadosCalc.Refresh()


            Dim cCalc As ClasseCalculo
            If Vars.Bco Is Nothing = True Then
                Call ClasseInicia.IniBco()
            End If
            cCalc = New ClasseCalculo(Variaveis.ArqProjCaminho, DadosCalc)
            If cCalc.PodeMontarMPS = False Then
                DadosCalc.Cursor = Cursors.Default
                DadosCalc.Close()
                Exit Function
            End If

            Dim IsOk As Boolean

            ' The damping flag must be set before this point because it picks the model builder
            ' and the result reader.
            If AcqAmortece = False Then
                If AcqTkG.AcqFuncObj = 0 Then
                    IsOk = cCalc.MontaMPS_PL()
                Else
                    IsOk = cCalc.MontaMPS_PNLSP()
                End If
            Else
                IsOk = cCalc.MontaMPS_PLAM()
            End If

            If IsOk Then
                cCalc.EscreveMPS()
                If AcqAmortece = True Then
                    If Not (cCalc.ResolveLeResultadosAM()) Then
                        DadosCalc.Cursor = Cursors.Default : DadosCalc.Close()
                        Return False
                    End If
                Else
                    If Not (cCalc.ResolveLeResultados()) Then
                        DadosCalc.Cursor = Cursors.Default : DadosCalc.Close()
                        Return False
                    End If
                End If
            End If


            ' AcqCompactaBco reloads the layers, and that reload sets this flag back to False.
            AcqMudouRede = True

            Dim cnTabelaGerais As New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                                                           AcqDirInst & "AcqBcoTrab.mdb" & ";Jet OLEDB:Database Password=<DB_PASSWORD>")
            cnTabelaGerais.Open()

            Dim cmTabelaGerais As New OleDbCommand
            cmTabelaGerais.Connection = cnTabelaGerais
            ' The results flag is written in its own transaction so the compaction that follows
            ' copies it into the project file.
            Dim tranTabelaGerais As OleDbTransaction = cnTabelaGerais.BeginTransaction(IsolationLevel.ReadCommitted)
            cmTabelaGerais.Transaction = tranTabelaGerais
            If AcqModelo = AcqMod.AcqModAloca Then
                cmTabelaGerais.CommandText = "UPDATE Tk_Gerais SET TemResulAloca = 1"
            ElseIf AcqModelo = AcqMod.AcqModIrriga Then
                cmTabelaGerais.CommandText = "UPDATE Tk_Gerais SET TemResulIrriga = 1"
            End If
            cmTabelaGerais.ExecuteNonQuery() : tranTabelaGerais.Commit()
            cmTabelaGerais.Dispose() : cnTabelaGerais.Close()



            DadosCalc.lblCalculo.Text = TxtIdioma(162)
            DadosCalc.Refresh()
            AcqCompactaBco(GisViewer, GisMiniViewer, AcqIsol)

            DadosCalc.Cursor = Cursors.Default : DadosCalc.Close()

            Return True

        Catch myerror As Exception
            DadosCalc.Cursor = Cursors.Default : DadosCalc.Close()
            MessageBox.Show(TxtIdioma(0) & " AcqCalculaPCX." & Environment.NewLine & myerror.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Layer 5 goes into both viewers. Layers 1 to 4 go only into the main viewer. AcqTkG is read
    ''' first so the layer loads see the current general settings.
    ''' </summary>
    Public Sub AcqCarregaLayAcquaNet(ByVal GisViewer As TGIS_ViewerWnd, ByVal GisMiniViewer As TGIS_ViewerWnd, ByVal AcqIsol As Boolean)

        ' carrega layers

        AcqMontaIdioma()

        Try

            AcqTkG = AcqLeGeraisDoWorkBco()
            AcqLeDoWorkBco(AcqNomeTabela(5), AcqNomeLayer(5), GisViewer)  ' mini mapa
            AcqLeDoWorkBco(AcqNomeTabela(5), AcqNomeLayer(5), GisMiniViewer)  ' mini mapa
            For i As Integer = 1 To 4
                AcqLeDoWorkBco(AcqNomeTabela(i), AcqNomeLayer(i), GisViewer)
            Next
            ' The map now matches the working database, so it counts as unchanged.
            AcqMudouRede = False

            GisViewer.Update()
            GisMiniViewer.Update()

            If AcqIsol = True Then
                GisViewer.Zoom = GisViewer.Zoom ' forçar update
            End If

        Catch myerror As Exception
            MessageBox.Show(TxtIdioma(0) & " AcqCarregaLay." & Environment.NewLine & myerror.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' The working database is first saved over the project file. The project file is then
    ''' compacted and copied back, so both files end up identical.
    ''' </summary>
    Public Sub AcqCompactaBco(ByRef GisViewer As TGIS_ViewerWnd, ByRef GisMiniViewer As TGIS_ViewerWnd, ByVal AcqIsol As Boolean)

        File.Copy(AcqDirInst & "AcqBcoTrab.mdb", AcqDirPrj & AcqNomePrj, True)

        ' The layers are dropped before compacting and rebuilt afterwards from the compacted copy.
        ' A layer that is not loaded raises an error here, which is ignored.
        For i As Integer = 1 To 5
            Try
                GisViewer.Delete(AcqNomeLayer(i))
            Catch
            End Try
            Try
                GisMiniViewer.Delete(AcqNomeLayer(i))
            Catch
            End Try
        Next
        Dim CompactBco As New DAO.DBEngine
        ' DAO cannot compact a file onto itself, so it writes to a temporary file that then
        ' replaces the project file.
        CompactBco.CompactDatabase(AcqDirPrj & AcqNomePrj, AcqDirPrj & "LixoCompact.mdb")

        File.Copy(AcqDirPrj & "LixoCompact.mdb", AcqDirPrj & AcqNomePrj, True)
        File.Delete(AcqDirPrj & "LixoCompact.mdb")

        File.Copy(AcqDirPrj & AcqNomePrj, AcqDirInst & "AcqBcoTrab.mdb", True)

        AcqCarregaLayAcquaNet(GisViewer, GisMiniViewer, AcqIsol)
        ' The reload puts layer 5 into the mini viewer, and it is removed again here.
        GisMiniViewer.Delete(AcqNomeLayer(5))
        If AcqIsol = True Then
            GisMiniViewer.VisibleExtent = TGIS_Utils.GisExtent(GisViewer.Extent.XMin, GisViewer.Extent.YMin, GisViewer.Extent.XMax, GisViewer.Extent.YMax)
        End If


    End Sub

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
      ' The layer is activated before it is added to the viewer, and the parameters are adjusted
      ' only after it is in the viewer. If activation fails, nothing is added.
      LaySQL.Active = True
      GisViewer.Add(LaySQL)

      AcqAjustaParametros(LaySQL)

    Catch ex As Exception
      MessageBox.Show(TxtIdioma(0) + " AcqLeDoWorkBco." + Environment.NewLine + ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

  End Sub

End Module
