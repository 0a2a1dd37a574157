' Handles the network editor's node drags on the map and its commands to open, batch-process,
' merge and export network project databases. Every open path follows the same sequence: it copies
' the chosen project over AcqBcoTrab.mdb in AcqDirInst, upgrades that working copy and writes it
' back over the project, and only then loads the layers. The node-drag handler later queries that
' working copy. The handlers share module state such as AcqDirPrj, AcqNomePrj, AcqFlagDesenha and
' AcqIsol. Option Compare Text makes the string comparisons case-insensitive, so a reserved file
' name is rejected whatever its case.
Option Compare Text

Imports PelsaVex.AcquaNet.modVariaveisAcquaNet
Imports PelsaVex.AcquaNetComum
Imports PelsaVex.AcquaNetQual
Imports PelsaVex.AcquaNetCAR
Imports LorlaRel.NDK
Imports LorlaRel.NDK.TGIS_Utils

Partial Public Module modRotinasAcquanet

#Region "Tratamento de eventos"

    ''' <summary>
    ''' Acts only in move-node mode on a left-button release. It finds the node under the release
    ''' point, moves the matching end of each segment whose NoIni or NoFim equals that node's
    ''' number, recomputes those segments' lengths and stores the node's coordinates. Language
    ''' labels are rebuilt first so the error text taken from TxtIdioma is current.
    ''' </summary>
    Private Sub AcqTtkVWGis_MouseUp(ByVal sender As Object, _
      ByVal e As System.Windows.Forms.MouseEventArgs) _
      Handles AcqTtkVWGis.MouseUp

        Call AcqMontaIdioma(False)

        ' A drawing flag of -1 returns before any connection is made and also skips the final
        ' viewer refresh.
        If AcqFlagDesenha = -1 Then
            Exit Sub
        End If

        Dim Comando As OleDb.OleDbCommand = Nothing
        Dim conexao As OleDb.OleDbConnection = Nothing
        Dim res As OleDb.OleDbDataReader = Nothing

        Try
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                Exit Sub
            End If
            If e.Button = System.Windows.Forms.MouseButtons.Middle Then
                Exit Sub
            End If

            Dim QueryExeca As String
            Dim No As Integer

            Dim Puto As TGIS_Point

            If AcqFlagDesenha = AcqFlag.AcqFlagMoveNo Then
                ' Converts the pixel position to map coordinates. When AcqPegaNo returns Nothing,
                ' no field is written, but an open edit is still ended below.
                Puto = AcqTtkVWGis.ScreenToMap(TGIS_Utils.Point(e.X, e.Y))
                Dim Numb As TGIS_ShapePoint = AcqPegaNo(Puto)
                Dim shpAlAr As TGIS_ShapeArc
                If IsNothing(Numb) = False Then
                    ' NumPonto is the value matched against the segments table's NoIni and NoFim
                    ' columns in the two queries below.
                    No = Numb.GetField("NumPonto")
                    'Atualiza coordenadas geográficas de todos os trechos contíguos ao nó.............
                    Dim lyTrA As TGIS_LayerSqlAbstract = AcqTtkVWGis.Get(AcqNomeLayer(5))
                    conexao = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & _
                                                        "Data source=" & AcqDirInst & "AcqBcoTrab.mdb;" & _
                                                        "Jet OLEDB:Database Password=<DB_PASSWORD>")
                    conexao.Open()
                    Dim shpAreAr As TGIS_Shape
                    ' Segments that start at the node get their start point moved, with True
                    ' passed to AcqSetPoint. The second query does the same for segments ending at
                    ' the node, passing False. A segment whose two ends are both this node is
                    ' visited by both queries.
                    QueryExeca = "SELECT UID FROM " & AcqNomeTabela(5) & "_FEA WHERE NoIni = ?"
                    Comando = New OleDb.OleDbCommand(QueryExeca, conexao)
                    Comando.Parameters.AddWithValue("@NoIni", No)
                    res = Comando.ExecuteReader
                    Do While res.Read
                        shpAreAr = lyTrA.GetShape(res.GetValue(0))
                        shpAreAr = shpAreAr.MakeEditable
                        AcqSetPoint(shpAreAr, True, Puto)
                        shpAreAr = Nothing

                        'Atualiza comprimentos geograficos.............................
                        shpAlAr = lyTrA.GetShape(res.GetValue(0))
                        ' The shape is fetched again by the same UID after AcqSetPoint. Its length
                        ' divided by 1000 goes into both ComprGeo and ComprCalc, so a length of
                        ' 2500 becomes 2.5.
                        shpAlAr.SetField("ComprGeo", shpAlAr.Length() / 1000)
                        shpAlAr.SetField("ComprCalc", shpAlAr.Length() / 1000)
                    Loop
                    res.Close()
                    Comando.Dispose()

                    QueryExeca = "SELECT UID FROM " & AcqNomeTabela(5) & "_FEA WHERE NoFim = ?"
                    Comando = New OleDb.OleDbCommand(QueryExeca, conexao)
                    Comando.Parameters.AddWithValue("@NoFim", No)
                    res = Comando.ExecuteReader
                    Do While res.Read
                        shpAreAr = lyTrA.GetShape(res.GetValue(0))
                        shpAreAr = shpAreAr.MakeEditable
                        AcqSetPoint(shpAreAr, False, Puto)
                        shpAreAr = Nothing

                        'Atualiza comprimentos geograficos.............................
                        shpAlAr = lyTrA.GetShape(res.GetValue(0))
                        shpAlAr.SetField("ComprGeo", shpAlAr.Length() / 1000)
                        shpAlAr.SetField("ComprCalc", shpAlAr.Length() / 1000)
                    Loop

                    'Atualiza coordenadas geográficas do nó...........................
                    With Numb
                        ' The node fields take their values from the node's own geometry (part
                        ' 0, index 0), not from the mouse point.
                        .SetField("Coord_X", .GetPoint(0, 0).X)
                        .SetField("Coord_Y", .GetPoint(0, 0).Y)
                    End With

                    ' Segment changes are saved to their layer first. When AcqIsol is set, the
                    ' whole viewer is saved as well, which also covers the node's fields.
                    lyTrA.SaveAll()
                    If AcqIsol = True Then
                        AcqTtkVWGis.SaveAll()
                    End If

                    res.Close()
                    res = Nothing
                    Comando.Dispose()
                    conexao.Close()
                End If

                ' This check sits outside the node test, so the edit is ended whether or not a
                ' node was found under the pointer.
                If AcqTtkVWGis.Editor.InEdit = True Then
                    AcqTtkVWGis.Editor.EndEdit()
                End If
            End If
        Catch erro As Exception
            ' A failure is reported with the handler name appended, and the reader, command and
            ' connection are then released in Finally.
            MessageBox.Show(TxtIdioma(0) & " AcqTtkVWGis_OnMouseUp." & System.Environment.NewLine & erro.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If res IsNot Nothing Then res.Close()
            If Comando IsNot Nothing Then Comando.Dispose()
            If conexao IsNot Nothing Then conexao.Close()
        End Try

        ' The refresh sits outside the Try, so it also runs after an error.
        If AcqTtkVWGis.Mode = TGIS_ViewerMode.Edit Then
            AcqTtkVWGis.Update()
        End If

    End Sub

    ''' <summary>
    ''' Shared by the menu item and the toolbar button. It opens a project database chosen by the
    ''' user, or falls back to the New handler when the dialog is cancelled.
    ''' </summary>
    Private Sub tsmnuAcqAbrir_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles tsmnuAcqAbrir.Click, tsbtnAcqAbrir.Click

        Dim Executa As Boolean
        Dim openFileDialog1 As New OpenFileDialog()

        Call AcqMontaIdioma(False)

        ' The current network is closed before the dialog appears, even if the user then cancels.
        If AcqAberto() = True Then AcqEncerra()

        Try

            With openFileDialog1
                .Filter = TxtIdioma(7) & " (*.mdb)|*.mdb"
                .Title = TxtIdioma(10)
                .DefaultExt = "mdb"
                .CheckFileExists = True
                .ValidateNames = True

                Dim DirPrj As String
                Dim NomePrj As String

                ' The dialog reopens while the user keeps choosing one of the five reserved
                ' database names. Cancelling calls the New handler instead and ends the loop.
                Do
                    If .ShowDialog() = DialogResult.OK Then
                        NomePrj = AcqNomeArq_Rota(.FileName, "Nome")
                        DirPrj = AcqNomeArq_Rota(.FileName, "Rota")
                        If NomePrj <> "AcqBcoTrab.mdb" And _
                           NomePrj <> "AcqBcoVazio.mdb" And _
                           NomePrj <> "AcqBcoGis.mdb" And _
                           NomePrj <> "AcqBcoDemResumTrab.mdb" And _
                           NomePrj <> "AcqBcoDemResum.mdb" Then

                            AcqDirPrj = DirPrj
                            AcqNomePrj = NomePrj
                            ' The project overwrites the working database, and
                            ' AcqAtualizaVersaoBcoAcquaNet upgrades that copy. Only when the
                            ' upgrade succeeds is the copy written back over the project. On
                            ' failure the working copy is deleted and the method returns, skipping
                            ' the mini-map loop below.
                            System.IO.File.Copy(AcqDirPrj & AcqNomePrj, AcqDirInst & "AcqBcoTrab.mdb", True)
                            If AcqAtualizaVersaoBcoAcquaNet(AcqDirInst, "AcqBcoTrab.mdb") Then
                                System.IO.File.Copy(AcqDirInst & "AcqBcoTrab.mdb", AcqDirPrj & AcqNomePrj, True)
                            Else
                                System.IO.File.Delete(AcqDirInst & "AcqBcoTrab.mdb")
                                Exit Sub
                            End If

                            AcqCarregaLayAcquaNet(AcqTtkVWGis, AcqTtkVWGisMini, AcqIsol)
                            ' After loading, the segments layer is removed from the mini-map, so
                            ' the mini-map shows only the other layers.
                            AcqTtkVWGisMini.Delete(AcqNomeLayer(5))
                            If AcqIsol = True Then
                                AcqTtkVWGisMini.VisibleExtent = GisExtent(AcqTtkVWGis.Extent.XMin, AcqTtkVWGis.Extent.YMin, AcqTtkVWGis.Extent.XMax, AcqTtkVWGis.Extent.YMax)
                            End If

                            Executa = True
                            tsmnuAcqSalvar.Enabled = True
                            tsbtnAcqSalvar.Enabled = True
                            ' The results entries are enabled only when AcqLeTabTkGeraisResul
                            ' returns True for the working database.
                            tsmnuAcqResul.Enabled = AcqLeTabTkGeraisResul(AcqDirInst, "AcqBcoTrab.mdb")
                            tsbtnAcqResul.Enabled = tsmnuAcqResul.Enabled
                            tsmnuAcqArqAtual.Text = TxtIdioma(17) & " " & AcqDirPrj & AcqNomePrj
                            ' Switching the drawing flag to complete marks a successful open.
                            AcqFlagDesenha = AcqFlag.AcqFlagCompleto
                        Else
                            MessageBox.Show(TxtIdioma(8))
                        End If
                    Else
                        Executa = True
                        tsmnuAcqNovo_Click(sender, e)
                    End If
                Loop Until Executa = True

                ' Runs once after the loop, including when the New handler was taken, and passes
                ' False for each of the five layers.
                For i As Integer = 1 To 5
                    AcqIncluiExcluiMiniMapa(AcqTtkVWGis, AcqTtkVWGisMini, AcqNomeLayer(i), False)
                Next

            End With

        Catch erro As Exception
            MessageBox.Show(TxtIdioma(0) & " tsmnuAcqAbrir." & System.Environment.NewLine & erro.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Opens each scenario chosen in frmLote in turn, the same way the Open handler does, and then
    ''' runs the calculation that matches AcqModelo. The last scenario processed stays loaded.
    ''' </summary>
    Public Sub tsmnuAcLote_Click(ByVal sender As Object, _
        ByVal e As System.EventArgs) Handles tsmnuAcqLote.Click

        Dim openFileDialog1 As New frmLote
        Dim arquivo As String

        openFileDialog1.ShowDialog()
        If openFileDialog1.DialogResult = Windows.Forms.DialogResult.OK Then
            Try
                For Each arquivo In openFileDialog1._cenarios
                    If AcqAberto() = True Then AcqEncerra()

                    Dim DirPrj As String
                    Dim NomePrj As String

                    NomePrj = AcqNomeArq_Rota(arquivo, "Nome")
                    DirPrj = AcqNomeArq_Rota(arquivo, "Rota")
                    ' A reserved name shows a message and moves on to the next scenario without
                    ' calculating.
                    If NomePrj <> "AcqBcoTrab.mdb" And _
                       NomePrj <> "AcqBcoVazio.mdb" And _
                       NomePrj <> "AcqBcoGis.mdb" And _
                       NomePrj <> "AcqBcoDemResumTrab.mdb" And _
                       NomePrj <> "AcqBcoDemResum.mdb" Then

                        AcqDirPrj = DirPrj
                        AcqNomePrj = NomePrj
                        System.IO.File.Copy(arquivo, AcqDirInst & "AcqBcoTrab.mdb", True)
                        If AcqAtualizaVersaoBcoAcquaNet(AcqDirInst, "AcqBcoTrab.mdb") Then
                            System.IO.File.Copy(AcqDirInst & "AcqBcoTrab.mdb", AcqDirPrj & AcqNomePrj, True)
                        Else
                            ' A failed version upgrade ends the whole batch, not just this
                            ' scenario. Any exception does the same through the Catch.
                            System.IO.File.Delete(AcqDirInst & "AcqBcoTrab.mdb")
                            Exit Sub
                        End If

                        AcqCarregaLayAcquaNet(AcqTtkVWGis, AcqTtkVWGisMini, AcqIsol)
                        AcqTtkVWGisMini.Delete(AcqNomeLayer(5))
                        If AcqIsol = True Then
                            AcqTtkVWGisMini.VisibleExtent = GisExtent(AcqTtkVWGis.Extent.XMin, AcqTtkVWGis.Extent.YMin, AcqTtkVWGis.Extent.XMax, AcqTtkVWGis.Extent.YMax)
                        End If

                        tsmnuAcqSalvar.Enabled = True
                        tsbtnAcqSalvar.Enabled = True
                        tsmnuAcqResul.Enabled = AcqLeTabTkGeraisResul(AcqDirInst, "AcqBcoTrab.mdb")
                        tsbtnAcqResul.Enabled = tsmnuAcqResul.Enabled
                        tsmnuAcqArqAtual.Text = TxtIdioma(17) & " " & AcqDirPrj & AcqNomePrj
                        AcqFlagDesenha = AcqFlag.AcqFlagCompleto
                    Else
                        MessageBox.Show(TxtIdioma(8))
                        Continue For
                    End If

                    ' Epanet and negative-flow models use AcqCalculaOOKAlgVbNET when
                    ' AcqTkG.AcqAlgOti is 0 and AcqCalculaPCX otherwise. Water quality and CAR
                    ' each have their own routine. A True result enables the results entries, and
                    ' any other model value runs no calculation.
                    Select Case AcqModelo

                        Case AcqMod.AcqModEpanet, AcqMod.AcqModVazaoNeg

                            If AcqTkG.AcqAlgOti = 0 Then
                                If AcqCalculaOOKAlgVbNET(AcqTtkVWGis, AcqTtkVWGisMini, AcqIsol, False) Then
                                    tsmnuAcqResul.Enabled = True
                                    tsbtnAcqResul.Enabled = True
                                End If

                            Else
                                If AcqCalculaPCX(AcqTtkVWGis, AcqTtkVWGisMini, AcqIsol) Then
                                    tsmnuAcqResul.Enabled = True
                                    tsbtnAcqResul.Enabled = True
                                End If
                            End If

                        Case AcqMod.AcqModQualAgua
                            If AcqCalculaQual(AcqTtkVWGis, AcqTtkVWGisMini, AcqIsol) Then
                                tsmnuAcqResul.Enabled = True
                                tsbtnAcqResul.Enabled = True
                            End If
                        Case AcqMod.AcqModCAR
                            If AcqCalculaCAR(AcqTtkVWGis, AcqTtkVWGisMini, AcqIsol) Then
                                tsmnuAcqResul.Enabled = True
                                tsbtnAcqResul.Enabled = True
                            End If
                    End Select
                Next
                ' The batch form is shown again after all scenarios finish, and its result is not
                ' read.
                openFileDialog1.ShowDialog()
            Catch erro As Exception
                MessageBox.Show(TxtIdioma(0) & " tsmnuAcqLote." & System.Environment.NewLine & erro.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' If no project name is set, Save As is offered first. If the name is still empty afterwards,
    ''' an error is shown instead of the export form.
    ''' </summary>
    Public Sub tsbtnAcqJson_Click(ByVal sender As Object, e As EventArgs) Handles tsbtnAcqJson.Click
        Dim fExportJSON As Form

        If AcqNomePrj = "" Then
            Call AcqRedeAcquaNetSalvaComo()
        End If

        If AcqNomePrj <> "" Then
            fExportJSON = New frmJson()
            Call fExportJSON.ShowDialog()
            If fExportJSON.DialogResult = DialogResult.OK Then
                ' A confirmed export enables the results button.
                tsbtnAcqResul.Enabled = True
            End If
        Else
            MessageBox.Show("Nenhuma rede aberta", "Erro", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' After a confirmed merge, asks whether to open the file named in txt_RedeC. If the user
    ''' agrees, it opens that file the same way the Open handler does and then fits the work area to
    ''' the segments.
    ''' </summary>
    Private Sub tsmnuAcqMerge_Click(ByVal sender As Object, _
    ByVal e As System.EventArgs) Handles tsmnuAcqMerge.Click

        Try

            Dim fMerge As New frmMerge()
            fMerge.ShowDialog()

            If fMerge.DialogResult = Windows.Forms.DialogResult.OK Then

                If MessageBox.Show("Abrir o arquivo gerado?", "Abrir", MessageBoxButtons.YesNo) = DialogResult.Yes Then

                    Call AcqMontaIdioma(False)

                    If AcqAberto() = True Then AcqEncerra()

                    Dim NomePrj As String
                    Dim DirPrj As String

                    NomePrj = AcqNomeArq_Rota(fMerge.txt_RedeC, "Nome")
                    DirPrj = AcqNomeArq_Rota(fMerge.txt_RedeC, "Rota")
                    If NomePrj <> "AcqBcoTrab.mdb" And _
                       NomePrj <> "AcqBcoVazio.mdb" And _
                       NomePrj <> "AcqBcoGis.mdb" And _
                       NomePrj <> "AcqBcoDemResumTrab.mdb" And _
                       NomePrj <> "AcqBcoDemResum.mdb" Then

                        AcqDirPrj = DirPrj
                        AcqNomePrj = NomePrj
                        ' Follows the same copy, upgrade and write-back sequence. A failed upgrade
                        ' deletes the working copy and returns before the work area is fitted.
                        System.IO.File.Copy(AcqDirPrj & AcqNomePrj, AcqDirInst & "AcqBcoTrab.mdb", True)
                        If AcqAtualizaVersaoBcoAcquaNet(AcqDirInst, "AcqBcoTrab.mdb") Then
                            System.IO.File.Copy(AcqDirInst & "AcqBcoTrab.mdb", AcqDirPrj & AcqNomePrj, True)
                        Else
                            System.IO.File.Delete(AcqDirInst & "AcqBcoTrab.mdb")
                            Exit Sub
                        End If

                        AcqCarregaLayAcquaNet(AcqTtkVWGis, AcqTtkVWGisMini, AcqIsol)
                        AcqTtkVWGisMini.Delete(AcqNomeLayer(5))
                        If AcqIsol = True Then
                            AcqTtkVWGisMini.VisibleExtent = GisExtent(AcqTtkVWGis.Extent.XMin, AcqTtkVWGis.Extent.YMin, AcqTtkVWGis.Extent.XMax, AcqTtkVWGis.Extent.YMax)
                        End If

                        tsmnuAcqSalvar.Enabled = True
                        tsbtnAcqSalvar.Enabled = True
                        tsmnuAcqResul.Enabled = AcqLeTabTkGeraisResul(AcqDirInst, "AcqBcoTrab.mdb")
                        tsbtnAcqResul.Enabled = tsmnuAcqResul.Enabled
                        tsmnuAcqArqAtual.Text = TxtIdioma(17) & " " & AcqDirPrj & AcqNomePrj
                        AcqFlagDesenha = AcqFlag.AcqFlagCompleto
                    Else
                        ' With a reserved name only a message is shown, but the mini-map loop and
                        ' AjustaAreaTrabalho still run on whatever is loaded.
                        MessageBox.Show(TxtIdioma(8))
                    End If

                    For i As Integer = 1 To 5
                        AcqIncluiExcluiMiniMapa(AcqTtkVWGis, AcqTtkVWGisMini, AcqNomeLayer(i), False)
                    Next

                    ' Runs after the layers are loaded, because it reads the segments layer from
                    ' the viewer.
                    Call AjustaAreaTrabalho()

                End If

            End If

        Catch erro As Exception
            MessageBox.Show(TxtIdioma(0) & " tsmnuAcqMerge." & System.Environment.NewLine & erro.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Builds a square work area around the points of the segments layer and applies it to all five
    ''' layers, the main viewer and the mini-map.
    ''' </summary>
    Public Sub AjustaAreaTrabalho()

        Dim xMax As Double
        Dim xMin As Double
        Dim yMax As Double
        Dim yMin As Double

        With AcqTtkVWGis.Extent

            xMax = .XMax
            xMin = .XMin
            yMax = .YMax
            yMin = .YMin

            Dim shpAreAr As TGIS_Shape
            Dim puto As TGIS_Point
            Dim DX As Double
            Dim DY As Double
            Dim Raio As Double
            Dim xMed As Double
            Dim yMed As Double

            ' The bounds start at opposite extremes so that the first point read sets all four of
            ' them.
            xMax = Double.MinValue
            yMax = Double.MinValue
            xMin = Double.MaxValue
            yMin = Double.MaxValue

            'Usa layer Trechos como referencia, para dimensionar a area de trabalho.......
            Dim lyTrA As TGIS_LayerVector
            lyTrA = AcqTtkVWGis.Get(AcqNomeLayer(5))

            ' FindFirst over the layer's own extent, followed by FindNext, walks the layer's
            ' shapes. Each point read from part 0 can widen the bounds.
            shpAreAr = lyTrA.FindFirst(lyTrA.Extent)
            Do While Not shpAreAr Is Nothing

                For j As Integer = 0 To shpAreAr.GetNumPoints - 1

                    puto = shpAreAr.GetPoint(0, j)
                    If puto.X > xMax Then xMax = puto.X
                    If puto.X < xMin Then xMin = puto.X
                    If puto.Y > yMax Then yMax = puto.Y
                    If puto.Y < yMin Then yMin = puto.Y

                Next

                shpAreAr = lyTrA.FindNext()
            Loop

            DX = xMax - xMin
            DY = yMax - yMin
            xMed = (xMax + xMin) / 2
            yMed = (yMax + yMin) / 2
            ' The larger span sets the half-side, which makes the area square around the centre.
            ' For example, x from 0 to 100 and y from 0 to 40 give centre (50, 20) and Raio 50, so
            ' the extent becomes x 0..100 and y -30..70.
            If DX > DY Then
                Raio = DX / 2
            Else
                Raio = DY / 2
            End If
            xMin = xMed - Raio
            xMax = xMed + Raio
            yMin = yMed - Raio
            yMax = yMed + Raio

            ' All five layers get the same extent so that RecalcExtent on the viewer produces that
            ' square. The mini-map is then set to the viewer's extent and redrawn.
            For i As Integer = 1 To 5
                lyTrA = AcqTtkVWGis.Get(AcqNomeLayer(i))
                lyTrA.Extent = GisExtent(xMin, yMin, xMax, yMax)
            Next

            AcqTtkVWGis.RecalcExtent()
            AcqTtkVWGisMini.VisibleExtent = GisExtent(AcqTtkVWGis.Extent.XMin, AcqTtkVWGis.Extent.YMin, AcqTtkVWGis.Extent.XMax, AcqTtkVWGis.Extent.YMax)
            AcqTtkVWGisMini.Update()

        End With

        ' FullExtent zooms the main viewer to the recalculated extent.
        AcqTtkVWGis.FullExtent()
    End Sub

#End Region

End Module
