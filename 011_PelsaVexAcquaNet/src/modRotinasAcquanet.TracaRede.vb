' Handles one map click in the network editor, with the current drawing mode (AcqFlagDesenha)
' choosing the action: add a point node, trace a link between two nodes, delete a node or link,
' toggle a mark, or reroute a link along another line. Each edit changes the GIS layer first and
' then writes the matching row to the working database in its own connection and transaction.
' After the layer is saved, the view is refreshed. Edits that change the network also set
' AcqMudouRede, clear stored results and disable the result menu and button. Link tracing and link
' adjustment keep their state across calls in AcqTracandoLink, AcqShpLnk and AjustaRio_seq, so
' they only work through repeated calls.
Imports LorlaRel.NDK
Imports OleDb
Imports PelsaVex.AcquaNetComum

Partial Public Module modRotinasAcquanet


    ''' <summary>
    ''' pt is the clicked map point. Every branch reads the mode from AcqFlagDesenha, and any
    ''' exception is handled by the single Catch at the end, which undoes a half-made node or link.
    ''' </summary>
    Private Sub AcqTracaRede(pt As TGIS_Point)
        Dim Conexao As OleDb.OleDbConnection = Nothing
        Dim Trans As OleDb.OleDbTransaction
        ' Set True only between creating a node shape and committing its database row. The point
        ' counter was already incremented and saved by then, so a failed insert does not give the
        ' number back.
        Dim NoPendente As Boolean = False
        ' Name prefixes are indexed by the numeric value of AcqFlagDesenha, so the position of
        ' each prefix must match the enum value of its node mode. The entry at index 0 is a
        ' filler.
        Dim TxtNos() As String = {"xxx", "No_", "Res_", "Dem_", "Rsl_"}
        Dim TtkTmpLayer As LorlaRel.NDK.TGIS_LayerVector = Nothing
        Dim shpEdit As LorlaRel.NDK.TGIS_Shape
        Dim i As Integer
        'carrega idioma
        Call AcqMontaIdioma(False)

        Try
            ' The node modes share one branch. Only the type-specific field block differs between
            ' them.
            Select Case AcqFlagDesenha
                Case AcqFlag.acqNo, AcqFlag.acqReservatorio, AcqFlag.acqRelevo, AcqFlag.acqDemanda
                    TtkTmpLayer = AcqTtkVWGis.Get(AcqNomeLayer(AcqFlagDesenha))
                    shpEdit = TtkTmpLayer.CreateShape(TGIS_ShapeType.Point)
                    ' Marked pending before any field or database work, so the Catch can delete
                    ' this shape if a later step throws.
                    NoPendente = True

                    With shpEdit
                        .Lock(LorlaRel.NDK.TGIS_Lock.Extent)
                        .AddPart()
                        .AddPoint(pt)
                        ' The new NumPonto comes from the shared counter, which is persisted right
                        ' away. For example, with AcqLastNumPto at 41, the node gets 42 and 42 is
                        ' saved before the insert below runs.
                        AcqTkG.AcqLastNumPto += 1
                        Call AcqSalvaTkGerais()

                        ' The name is a prefix plus the layer Uid, not NumPonto. For example,
                        ' prefix "No_" and Uid 17 give "No_17", while NumPonto can be a different
                        ' number.
                        .SetField("Nome", TxtNos(AcqFlagDesenha) & shpEdit.Uid.ToString)
                        .SetField("NumPonto", AcqTkG.AcqLastNumPto)
                        .SetField("Coord_X", pt.X)
                        .SetField("Coord_Y", pt.Y)
                        .SetField("Tipo", AcqFlagDesenha)
                        .SetField("Marcado", 0)
                        ' Default natural-concentration quality values are written for every node
                        ' type. A reservoir gets the same values again in its Qual_Conc* fields.
                        .SetField("Qual_QnatConcColi", 1000)
                        .SetField("Qual_QnatConcFosf", 0.02)
                        .SetField("Qual_QnatConcDBO", 6)
                        .SetField("Qual_QnatConcOD", 5)
                        .SetField("Qual_QnatConcTDS", 120)
                        .SetField("Qual_QnatConcAlgas", 5)
                        .SetField("Qual_QnatConcNitro", 2)
                        .SetField("Qual_QnatConcAmonia", 2)
                        .SetField("Qual_QnatConcNitri", 0)
                        .SetField("Qual_QnatConcNitra", 0)
                        .SetField("Qual_QnatConcTemp", 20)

                        ' Only one of these blocks runs, so each node type gets only its own extra
                        ' attributes on top of the common ones.
                        If AcqFlagDesenha = AcqFlag.acqReservatorio Then
                            .SetField("VolMax", 0)
                            .SetField("VolMin", 0)
                            .SetField("VolIni", 0)
                            .SetField("Subsist", 0)
                            .SetField("Qual_ConcColi", 1000)
                            .SetField("Qual_ConcFosf", 0.02)
                            .SetField("Qual_ConcDBO", 6)
                            .SetField("Qual_ConcOD", 5)
                            .SetField("Qual_ConcTDS", 120)
                            .SetField("Qual_ConcAlgas", 5)
                            .SetField("Qual_ConcNitro", 2)
                            .SetField("Qual_ConcAmonia", 2)
                            .SetField("Qual_ConcNitri", 0)
                            .SetField("Qual_ConcNitra", 0)
                            .SetField("Qual_ConcTemp", 20)
                            .SetField("CAR_Subsist", 0)
                            .SetField("Ener_TemUsi", 0)
                            .SetField("Ener_NoVazTurb", 0)
                            .SetField("Ener_PotInstalada", 0)
                            .SetField("Ener_Rendimento", 0)
                            .SetField("Ener_NumTurbinas", 0)
                            .SetField("Ener_IndDisponi", 0)
                            .SetField("Ener_EngoliMin", 0)

                        ElseIf AcqFlagDesenha = AcqFlag.acqDemanda Or AcqFlagDesenha = AcqFlag.acqNo Then
                            .SetField("Qual_TratColi", 0)
                            .SetField("Qual_TratFosf", 0)
                            .SetField("Qual_TratDBO", 0)
                            .SetField("Qual_TratNitro", 0)

                        ElseIf AcqFlagDesenha = AcqFlag.acqRelevo Then
                            .SetField("Ai", 0)
                            .SetField("Cultura", 0)
                            .SetField("Zr", 0)
                            .SetField("GrupoP", 0)
                            .SetField("Fstart", 0)
                            .SetField("TipoKs", 0)
                            .SetField("VolPeso", 0)
                            .SetField("Rcap", 0)
                            .SetField("Rmin", 0)
                            .SetField("DS", 0)
                            .SetField("EvaptPotencial", 0)
                            .SetField("SisIrr", 0)

                            .SetField("Qual_TratColi", 0)
                            .SetField("Qual_TratFosf", 0)
                            .SetField("Qual_TratDBO", 0)
                            .SetField("Qual_TratNitro", 0)
                        End If

                        ' Unlock must follow the last SetField. It closes the Lock(Extent) taken
                        ' when the shape was created.
                        .Unlock()
                    End With

                    'ATUALIZA O BANCO DE DADOS 
                    Conexao = New _
                        OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                                            AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
                    ' Abrindo a conexão com o banco de dados
                    Conexao.Open()

                    ' Iniciando uma transação
                    Dim myCommand As OleDbCommand = New OleDbCommand
                    myCommand.Connection = Conexao     'Ativando comando e conexão
                    ' Each write opens a fresh connection and a ReadCommitted transaction, then
                    ' commits and closes it. Nothing is shared between calls.
                    Trans = Conexao.BeginTransaction(IsolationLevel.ReadCommitted)
                    myCommand.Transaction = Trans       'Ativando transação
                    ' Only the point number is inserted. The other attributes of the node live in
                    ' the layer, and the row is keyed by the same NumPonto that the shape holds.
                    myCommand.CommandText = "INSERT INTO AcqPto01 (NumPto)" & " VALUES (?)"
                    myCommand.Parameters.AddWithValue("@NumPto", AcqTkG.AcqLastNumPto)
                    myCommand.ExecuteNonQuery()
                    Trans.Commit()
                    ' Cleared right after the commit, so a later failure in saving or refreshing
                    ' no longer removes the node from the layer.
                    NoPendente = False
                    myCommand.Dispose()

                    ' Fechando a conexão com o banco de dados
                    Conexao.Close()

                    ' The layer is saved only after the database row exists, which keeps the layer
                    ' and the AcqPto01 table in step for the usual path.
                    TtkTmpLayer.SaveAll()
                    AcqTtkVWGis.Update()

                    ' Any network change makes earlier simulation results invalid, so they are
                    ' deleted and the result commands are disabled until a new run.
                    AcqMudouRede = True
                    Call AcqApagaResultadosBco()
                    tsmnuAcqResul.Enabled = False
                    tsbtnAcqResul.Enabled = False

                Case AcqFlag.acqLink
                    '1a chamada pontoInicial
                    '2a chamada pontoFinal
                    shpEdit = AcqPegaNo(pt)

                    ' Link tracing is a multi-click sequence. A click on a node starts the link,
                    ' clicks elsewhere add vertices, and a click on a different node finishes it.
                    TtkTmpLayer = AcqTtkVWGis.Get(AcqNomeLayer(AcqFlag.acqLink))
                    If AcqTracandoLink = True Then
                        ' While tracing, a click that hits no node becomes an intermediate vertex.
                        If shpEdit Is Nothing Then
                            AcqShpLnk.AddPoint(pt)
                            AcqTtkVWGis.Update()
                        Else
                            ' 2a chamada acaba de definir shape
                            If CInt(AcqShpLnk.GetField("NoIni")) <> CInt(shpEdit.GetField("Numponto")) Then
                                'se nao eh o msm n de ponto
                                With AcqShpLnk
                                    ' The link ends exactly on the end node's stored point, not on
                                    ' the clicked point.
                                    .AddPoint(shpEdit.GetPoint(0, 0))
                                    .SetField("NoFim", shpEdit.GetField("NumPonto"))
                                    .SetField("TipoNoFim", shpEdit.GetField("Tipo"))
                                    .SetField("UidNoFim", shpEdit.Uid)
                                    ' Geometric length is Length() divided by 1000, for example
                                    ' 2500 becomes 2.5. ComprCalc starts with the same value.
                                    .SetField("ComprGeo", AcqShpLnk.Length() / 1000)
                                    .SetField("Cmin", 0)
                                    .SetField("Cost", 0)
                                    .SetField("Coef", 0)
                                    .SetField("ComprCalc", AcqShpLnk.Length() / 1000)
                                    .SetField("Amort", 0)
                                    .SetField("K", 1)
                                    .SetField("X", 0)
                                    .SetField("Qual_Base", 0)
                                    .SetField("Qual_Decliv", 0)
                                    .SetField("Qual_Manning", 0.03)
                                    .SetField("Qual_Classe", 2)
                                    .SetField("Qual_Altitude", 0)
                                    .SetField("Qual_T1", 0)
                                    .SetField("Qual_T2", 0)
                                    .SetField("Qual_Veloc", 0)


                                    'ATUALIZA O BANCO DE DADOS 
                                    Conexao = New _
                                        OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                                                            AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")

                                    ' Abrindo a conexão com o banco de dados
                                    Conexao.Open()
                                    ' Iniciando uma transação
                                    Dim myCommand As OleDbCommand = New OleDbCommand
                                    myCommand.Connection = Conexao     'Ativando comando e conexão
                                    Trans = Conexao.BeginTransaction(IsolationLevel.ReadCommitted)
                                    myCommand.Transaction = Trans       'Ativando transação
                                    myCommand.CommandText = "INSERT INTO AcqLnk01 (NumLnk)" & " VALUES (?)"
                                    ' Link rows are keyed by the link shape's Uid, while node rows
                                    ' are keyed by NumPonto.
                                    myCommand.Parameters.AddWithValue("@NumLnk", .Uid)
                                    myCommand.ExecuteNonQuery()
                                    Trans.Commit()
                                    myCommand.Dispose()

                                    ' Fechando a conexão com o banco de dados
                                    Conexao.Close()


                                End With
                                ' Tracing is cleared before saving, so an exception from here on
                                ' leaves the finished link in the layer. A click on the start node
                                ' itself does nothing, and tracing stays active.
                                AcqTracandoLink = False
                                TtkTmpLayer.SaveAll()
                                AcqTtkVWGis.Update()
                                AcqMudouRede = True
                                Call AcqApagaResultadosBco()
                                tsmnuAcqResul.Enabled = False
                                tsbtnAcqResul.Enabled = False
                            End If
                        End If
                    ElseIf shpEdit IsNot Nothing Then
                        '1a chamada: cria nova shape
                        AcqShpLnk = TtkTmpLayer.CreateShape(TGIS_ShapeType.Arc)
                        ' The start node's number, type and Uid are copied into the link so the
                        ' link can find its end nodes later. The first vertex is placed on the
                        ' node's point.
                        With AcqShpLnk
                            .SetField("Nome", "Link_" & (AcqShpLnk.Uid).ToString)
                            .SetField("NoIni", shpEdit.GetField("NumPonto"))
                            .SetField("TipoNoIni", shpEdit.GetField("Tipo"))
                            .SetField("UidNoIni", shpEdit.Uid)
                            .SetField("Marcado", 0)

                            .AddPart()      'Adicionando uma parte a shape
                            .AddPoint(shpEdit.GetPoint(0, 0))

                            .Params.Line.Color = Color.FromArgb(0, 255, 255)
                            ' Styling for the link while it is still being traced.
                            .Params.Line.Width = -2
                            .Params.Line.Symbol = Nothing

                        End With

                        ' Set only after the shape exists, so the Catch can delete the unfinished
                        ' link by its Uid.
                        AcqTracandoLink = True
                        AcqTtkVWGis.Update()
                    End If
                Case AcqFlag.acqDeletar
                    ' Nodes are tried first, and links only if the click hits no node. LnkArc
                    ' records which kind was found.
                    Dim LnkArc As Boolean = False
                    shpEdit = AcqPegaNo(pt)
                    If shpEdit Is Nothing Then
                        shpEdit = AcqPegaLink(pt)
                        LnkArc = (shpEdit IsNot Nothing)
                    End If
                    If shpEdit IsNot Nothing Then


                        ' The editable copy is used from here on. The highlight is drawn before
                        ' deleting, and any link being traced is abandoned.
                        shpEdit = shpEdit.MakeEditable()
                        shpEdit.IsSelected() = True  'piscar antes de deletar
                        shpEdit.Invalidate()
                        AcqTracandoLink = False
                        TtkTmpLayer = shpEdit.Layer
                        With shpEdit
                            ' Links attached to a node are removed through AcqApagaLinks using its
                            ' NumPonto before the node itself is deleted.
                            If LnkArc = False Then
                                Call AcqApagaLinks(CInt(.GetField("NumPonto")))
                            End If

                            ' The layer is taken from the shape, so the same code deletes from
                            ' either the node layer or the link layer.
                            TtkTmpLayer.Delete(.Uid)

                            If LnkArc = False Then
                                'ATUALIZA O BANCO DE DADOS 
                                Conexao = New _
                                    OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                                                        AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")

                                ' Abrindo a conexão com o banco de dados
                                Conexao.Open()
                                ' Iniciando uma transação
                                Dim myCommand As OleDbCommand = New OleDbCommand
                                myCommand.Connection = Conexao     'Ativando comando e conexão
                                Trans = Conexao.BeginTransaction(IsolationLevel.ReadCommitted)
                                myCommand.Transaction = Trans       'Ativando transação
                                myCommand.CommandText = "DELETE * FROM AcqPto01 WHERE NumPto = ?"
                                ' The parameter stays attached to the command, so the second
                                ' DELETE below reuses the same NumPonto value for NumNoLanc.
                                myCommand.Parameters.AddWithValue("@NumPonto", shpEdit.GetField("NumPonto"))
                                myCommand.ExecuteNonQuery()

                                myCommand.CommandText = "DELETE * FROM AcqDemLanc WHERE NumNoLanc = ?"
                                myCommand.ExecuteNonQuery()

                                Trans.Commit()
                                myCommand.Dispose()

                                ' Fechando a conexão com o banco de dados
                                Conexao.Close()
                            Else

                                'ATUALIZA O BANCO DE DADOS 
                                Conexao = New _
                                    OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & _
                                                        AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")

                                ' Abrindo a conexão com o banco de dados
                                Conexao.Open()
                                ' Iniciando uma transação
                                Dim myCommand As OleDbCommand = New OleDbCommand
                                myCommand.Connection = Conexao     'Ativando comando e conexão
                                Trans = Conexao.BeginTransaction(IsolationLevel.ReadCommitted)
                                myCommand.Transaction = Trans       'Ativando transação
                                myCommand.CommandText = "DELETE * FROM AcqLnk01 WHERE NumLnk = ?"
                                ' Links are deleted by Uid, matching how they were inserted.
                                myCommand.Parameters.AddWithValue("@NumLnk", .Uid)
                                myCommand.ExecuteNonQuery()
                                Trans.Commit()
                                myCommand.Dispose()
                                ' Fechando a conexão com o banco de dados
                                Conexao.Close()
                            End If
                        End With


                        ' Saved after the database change. In this branch the results are
                        ' invalidated only when a node or link was actually found.
                        TtkTmpLayer.SaveAll()
                        AcqTtkVWGis.Update()

                        AcqMudouRede = True
                        Call AcqApagaResultadosBco()
                        tsmnuAcqResul.Enabled = False
                        tsbtnAcqResul.Enabled = False
                    End If

                Case AcqFlag.acqMarcar
                    shpEdit = AcqPegaNo(pt)
                    If shpEdit Is Nothing Then
                        shpEdit = AcqPegaLink(pt)
                    End If

                    If shpEdit IsNot Nothing Then
                        shpEdit = shpEdit.MakeEditable()

                        ' Toggles the mark. Any value other than 0 is reset to 0, and 0 becomes 1.
                        ' Marking does not invalidate results.
                        If CInt(shpEdit.GetField("Marcado")) = 0 Then
                            shpEdit.SetField("Marcado", 1)
                        Else
                            shpEdit.SetField("Marcado", 0)
                        End If

                        shpEdit.Invalidate()

                        ' Saves through the shape's own layer, because the shape may be a node or
                        ' a link.
                        shpEdit.Layer.SaveAll()
                        AcqTtkVWGis.Update()


                    End If

                Case AcqFlag.acqAjustaRio
                    TtkTmpLayer = AcqTtkVWGis.Get(AcqNomeLayer(AcqFlag.acqLink))
                    ' Rerouting is two-step. The first click picks a network link, the second
                    ' picks another line whose vertices the link will follow.
                    If AjustaRio_seq = 1 Then 'selecao de link a ajustar
                        shpEdit = AcqPegaLink(pt)
                        If Not shpEdit Is Nothing Then
                            'selecionado link a ser alterado
                            AcqShpLnk = shpEdit.MakeEditable()
                            AcqShpLnk.Flash()
                            ' Step 2 is entered only after a link was found and kept in AcqShpLnk.
                            AjustaRio_seq = 2
                        Else
                            MessageBox.Show("Selecione um link")
                        End If


                    ElseIf AjustaRio_seq = 2 Then
                        'selecao de novo link para achar ponto de juncao
                        Dim shpEdit2 As TGIS_Shape = DirectCast(AcqTtkVWGis.Locate(pt, 10.0# / AcqTtkVWGis.Zoom), TGIS_Shape)
                        ' The second click must not hit a network link but must hit some Arc
                        ' shape. Locate uses a tolerance of 10 divided by the current zoom, for
                        ' example zoom 2 gives 5 map units.
                        If AcqPegaLink(pt) Is Nothing AndAlso shpEdit2 IsNot Nothing AndAlso shpEdit2.ShapeType = TGIS_ShapeType.Arc Then
                            shpEdit2.Flash()


                            Dim ptmin As TGIS_Point
                            Dim nptlnk As Integer
                            ' The link's current last point is saved before its vertices are
                            ' replaced, and it is added again at the end so the link still
                            ' finishes at the same place.
                            ptmin = AcqShpLnk.GetLastPoint()

                            shpEdit2.MakeEditable()
                            AcqTtkVWGis.Editor.EditShape(shpEdit2, 0)
                            ' The vertex count of the guide line is read through the editor, then
                            ' that edit is ended before the link is opened.
                            nptlnk = AcqTtkVWGis.Editor.PointCount

                            'corrige ponto inicial do link
                            'repondo o ponto inicial para forca do link continuar no msm sentido
                            AcqTtkVWGis.Editor.EndEdit()
                            AcqShpLnk.MakeEditable()
                            AcqTtkVWGis.Editor.EditShape(AcqShpLnk, 0)
                            Dim numtmp As Integer = AcqTtkVWGis.Editor.PointCount
                            Dim j As Integer
                            Dim finallink As Boolean

                            ' Chooses the copy direction by which end of the link lies closer to
                            ' the guide line's first point. If the link's first point is closer,
                            ' the guide's vertices are copied forward, otherwise in reverse.
                            finallink = TGIS_Utils.GisPoint2Point(AcqShpLnk.GetFirstPoint(), shpEdit2.GetFirstPoint()) < TGIS_Utils.GisPoint2Point(AcqShpLnk.GetLastPoint(), shpEdit2.GetFirstPoint())

                            If finallink Then
                                ' Calls DeletePoint(2) once for each existing vertex after the
                                ' first, which is numtmp - 1 calls.
                                For i = 2 To numtmp
                                    AcqTtkVWGis.Editor.DeletePoint(2)
                                Next
                                ' Copies the guide line's vertices from part 0 in forward order,
                                ' from index 0 to nptlnk - 1.
                                For j = 0 To nptlnk - 1
                                    AcqShpLnk.AddPoint(shpEdit2.GetPoint(0, j))
                                Next
                                ' The saved end point is appended last, so the link's final vertex
                                ' is the same as before the reroute.
                                AcqShpLnk.AddPoint(ptmin)
                            Else
                                For i = 2 To numtmp
                                    AcqTtkVWGis.Editor.DeletePoint(2)
                                Next
                                ' Same copy in reverse order, so the guide's last vertex comes
                                ' first.
                                For j = nptlnk - 1 To 0 Step -1
                                    AcqShpLnk.AddPoint(shpEdit2.GetPoint(0, j))
                                Next
                                AcqShpLnk.AddPoint(ptmin)
                            End If
                            AcqTtkVWGis.Editor.EndEdit()

                            TtkTmpLayer.SaveAll()
                            AcqTtkVWGis.Update()

                            ' The overview map is refreshed as well, because the link geometry
                            ' changed. Only the layer is saved here, and no database row or result
                            ' is touched.
                            AcqTtkVWGisMini.Update()

                            ' Returns to step 1, so the next click selects another link to adjust.
                            ' On a bad second click, the mode stays at step 2.
                            AjustaRio_seq = 1

                        Else
                            MessageBox.Show("Selecione um shape tipo linha")
                        End If
                    End If


            End Select

        Catch ex As Exception

            ' One handler covers every mode. It shows the message and then undoes only what the
            ' flags show is unfinished.
            MessageBox.Show(TxtIdioma(0) & " AcqTracaRede." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Disposes a connection that may still be open from a write that failed before Close.
            If Conexao IsNot Nothing Then
                Conexao.Dispose()
            End If
            ' A node created in this call whose table row was not committed is removed from the layer.
            If NoPendente Then
                TtkTmpLayer.Delete(shpEdit.Uid)
                NoPendente = False
            End If
            ' A link still being traced when the error happened is removed from the layer, so no
            ' half-drawn link with no end node remains.
            If AcqTracandoLink = True Then
                TtkTmpLayer.Delete(AcqShpLnk.Uid)
                AcqTracandoLink = False
            End If
        End Try


    End Sub


End Module
