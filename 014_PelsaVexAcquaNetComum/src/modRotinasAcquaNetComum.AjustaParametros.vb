' Sets up how map layers are drawn and cleans up broken edge records in the working Access
' database. AcqAjustaParametros picks a layer by comparing its name with AcqNomeLayer entries and
' rebuilds its drawing sections. Each section is selected by a query on the Marcado flag, and for
' one layer also on Ener_TemUsi. Later sections copy most of their settings from the first section
' built in the same branch. AcqApagaLnkSemPtoFim reads the UIDs of edges with no end node from the
' _FEA table, then deletes each one from both the _FEA and _GEO tables in a single transaction.
Imports LorlaRel.NDK
Imports System.Drawing
Imports OleDb

Partial Public Module modRotinasAcquaNetComum


#Region "Rotinas Diversas"

    ''' <summary>
    ''' Only the five names AcqNomeLayer(1) to AcqNomeLayer(5) are handled; a layer with any other
    ''' name is left untouched. Marker size and label settings come from AcqTkG, so call this again
    ''' after AcqIconSize or AcqComLabel change to redraw with the new values.
    ''' </summary>
    Public Sub AcqAjustaParametros(ByRef QualLaySql As TGIS_LayerSqlAdo)

        Select Case QualLaySql.Name
            Case AcqNomeLayer(1), AcqNomeLayer(3), AcqNomeLayer(4)
                ' The list is cleared only when it holds more than one section, so a layer with a
                ' single section keeps it and the new sections are added after it.
                If QualLaySql.ParamsList.Count > 1 Then QualLaySql.ParamsList.Clear()

                Dim QualPrjSecaoPnt As New TGIS_ParamsSectionVector
                Dim QualPrjSecaoPntOff As New TGIS_ParamsSectionVector

                With QualPrjSecaoPnt
                    ' Section for marked features (Marcado = 1), drawn in green. Layer 1 uses a
                    ' circle marker and layers 3 and 4 use a box.
                    .Query = "Marcado = 1"
                    With .Marker
                        Select Case QualLaySql.Name
                            Case AcqNomeLayer(1)
                                .Style = TGIS_MarkerStyle.Circle
                            Case AcqNomeLayer(3), AcqNomeLayer(4)
                                .Style = TGIS_MarkerStyle.Box
                        End Select
                        .Color = Color.FromArgb(0, 255, 0)
                        ' Size grows more negative as the icon size setting grows; for example,
                        ' AcqIconSize = 3 gives -4 - 6 = -10.
                        .Size = -4 - (2 * AcqTkG.AcqIconSize)
                        .Pattern = TGIS_BrushStyle.Solid
                        .SymbolRotate = 0
                        ' Only layer 4 gets a bitmap symbol, loaded from the install folder. The
                        ' unmarked section loads a different bitmap for the same layer.
                        If QualLaySql.Name = AcqNomeLayer(4) Then
                            Dim ListaSimb As New TGIS_SymbolList
                            .Symbol = ListaSimb.Prepare(AcqDirInst & "ResSolo_Marcado.bmp")
                        End If
                        .OutlineStyle = TGIS_PenStyle.Solid
                        .OutlineWidth = -1
                        .OutlineColor = Color.FromArgb(0, 0, 0)
                        .OutlinePattern = TGIS_BrushStyle.Solid
                        .SmartSize = -2
                        ' The marked section is hidden from the legend, so only the unmarked
                        ' section below appears there.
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
                        .Position = TGIS_LabelPositions.UpCenter
                    End With
                    ' A new section is added to ParamsList and then filled through Params. The
                    ' order of these blocks therefore sets the order of the sections on the layer.
                    QualLaySql.ParamsList.Add()
                    QualLaySql.Params = QualPrjSecaoPnt
                End With

                ' Section for unmarked features (Marcado = 0). Apart from colour, symbol and
                ' legend, it copies every marker and label value from the marked section, so edit
                ' those values only in the first block.
                With QualPrjSecaoPntOff
                    .Query = "Marcado = 0"
                    With .Marker
                        .Style = QualPrjSecaoPnt.Marker.Style
                        Select Case QualLaySql.Name
                            Case AcqNomeLayer(1)
                                ' Unmarked features are red on layer 1 and magenta on layers 3 and
                                ' 4.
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
                ' Layer 2 gets four sections, one for each combination of Marcado and Ener_TemUsi,
                ' all using a left-pointing triangle.
                If QualLaySql.ParamsList.Count > 1 Then QualLaySql.ParamsList.Clear()

                Dim QualPrjSecaoPnt As New TGIS_ParamsSectionVector
                Dim QualPrjSecaoPntOff As New TGIS_ParamsSectionVector
                Dim QualPrjSecaoPntOn As New TGIS_ParamsSectionVector
                Dim QualPrjSecaoPntOnOff As New TGIS_ParamsSectionVector

                With QualPrjSecaoPnt
                    ' Despite its name, this base section holds the unmarked, Ener_TemUsi = 0 case
                    ' in blue. It is the only layer 2 section shown in the legend, and the other
                    ' three copy from it.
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

                ' Marked features with Ener_TemUsi = 0 differ from the base section only in their
                ' green colour and in being hidden from the legend.
                With QualPrjSecaoPntOff
                    .Query = "Marcado = 1 and Ener_TemUsi = 0"
                    With .Marker
                        .Style = QualPrjSecaoPnt.Marker.Style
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

                ' Unmarked features with Ener_TemUsi = 1 keep the base section's blue colour and
                ' use the Usina.bmp symbol.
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

                ' Marked features with Ener_TemUsi = 1 use Usina_Marcado.bmp. The Marcado flag is
                ' shown by swapping the bitmap here, not by changing the colour.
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

            ' Layer 5 holds lines rather than points, so its sections set Line instead of Marker.
            ' One symbol list is shared by both sections.
            Case AcqNomeLayer(5)
                If QualLaySql.ParamsList.Count > 1 Then QualLaySql.ParamsList.Clear()

                Dim QualPrjLinha As New TGIS_ParamsSectionVector
                Dim QualPrjLinhaOff As New TGIS_ParamsSectionVector
                Dim ListaSimb As New TGIS_SymbolList

                With QualPrjLinha
                    .Query = "Marcado = 1"
                    With .Line
                        ' The width is negative, as are the other size values in this method. The
                        ' line carries a font-based symbol repeated along it, with SymbolGap
                        ' setting the spacing.
                        .Width = -10
                        .Style = TGIS_PenStyle.Solid
                        .Color = Color.FromArgb(0, 255, 0)
                        .OutlineColor = Color.FromArgb(255, 255, 255)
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
                        ' Follow alignment places labels along the line's path instead of at a
                        ' fixed position.
                        .Alignment = TGIS_LabelAlignment.Follow
                    End With
                    QualLaySql.ParamsList.Add()
                    QualLaySql.Params = QualPrjLinha
                End With

                ' Unmarked lines are black and are the only layer 5 section shown in the legend.
                ' Width, style, symbol, gap and labels are copied from the marked section.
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
    ''' Removes every edge whose NoFim is 0 or null from both the _FEA and _GEO tables named by
    ''' AcqNomeTabela(5). The UIDs are collected first and deleted afterwards, so the read finishes
    ''' before any row is removed.
    ''' </summary>
    Private Sub AcqApagaLnkSemPtoFim()
        Dim QtosAresta As Integer
        Dim IdAresta() As Integer
        Dim QualReg As OleDbDataReader
        Dim QualConexao As OleDbConnection
        Dim QualComando As OleDbCommand
        Dim QualTrans As OleDbTransaction
        ' Opens the working database file AcqBcoTrab.mdb in the install folder through the Jet OLE
        ' DB provider.
        QualConexao = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
        QualConexao.Open()
        ' Both 0 and null in NoFim count as having no end node.
        QualComando = New OleDbCommand("SELECT UID FROM " & AcqNomeTabela(5) & "_FEA WHERE NoFim = 0 OR ISNULL(NoFim)", QualConexao)
        QualReg = QualComando.ExecuteReader
        Do While QualReg.Read
            QtosAresta += 1
            ' The array grows by one slot for each row read and is filled from index 1, leaving
            ' index 0 unused. For example, three matching rows give IdAresta(0 To 3) with the UIDs
            ' in slots 1 to 3.
            ReDim Preserve IdAresta(QtosAresta)
            IdAresta(QtosAresta) = QualReg(0)
        Loop
        ' The reader is closed before the delete commands run on the same connection. OleDb does
        ' not allow a new command on a connection while a reader on it is still open.
        QualReg.Close()
        QualReg = Nothing
        QualComando.Dispose()
        ' When no edge matched, no transaction is started and the connection is just closed.
        If QtosAresta > 0 Then
            QualComando = New OleDbCommand
            QualComando.Connection = QualConexao
            ' All deletes share one transaction, so the _FEA and _GEO rows for every collected UID
            ' are committed together. If a delete throws, Commit is never reached.
            QualTrans = QualConexao.BeginTransaction(IsolationLevel.ReadCommitted)
            QualComando.Transaction = QualTrans
            For Acont As Integer = 1 To QtosAresta
                ' Each UID is deleted from the feature table and then from the geometry table, one
                ' statement at a time, reusing the same command object.
                QualComando.CommandText = "DELETE * FROM " & AcqNomeTabela(5) & "_FEA WHERE UID = " & IdAresta(Acont)
                QualComando.ExecuteNonQuery()
                QualComando.CommandText = "DELETE * FROM " & AcqNomeTabela(5) & "_GEO WHERE UID = " & IdAresta(Acont)
                QualComando.ExecuteNonQuery()
            Next
            QualTrans.Commit()
            QualComando.Dispose()
        End If
        ' The connection is closed on both paths, whether or not any rows were deleted.
        QualConexao.Close()
    End Sub


#End Region

End Module
