' Manages the data-acquisition map: it tests whether any of the five acquisition layers is open,
' syncs the language and drawing-tool menus with shared state, removes links attached to a node,
' measures a geographic polyline in metres and shuts the session down. The routines share
' module-level state such as the map viewer AcqTtkVWGis, the layer names AcqNomeLayer(1..5), the
' drawing mode AcqFlagDesenha and the install folder AcqDirInst. The working Jet database
' AcqBcoTrab.mdb in that folder is read by AcqApagaLinks and deleted by AcqEncerra, so link
' removal works only before shutdown. Option Compare Text makes the menu-text matching below
' case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.IO
Imports Microsoft.Win32
Imports FarPoint.Win.Spread
Imports System.Drawing.Printing
Imports System.Threading
Imports System.Data
Imports System.Data.SqlClient
Imports System.Math
Imports LorlaRel.NDK

Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNet.modVariaveisAcquaNet

Partial Public Module modRotinasAcquanet
#Region "Aquisição de Dados"
    ''' <summary>
    ''' Returns True as soon as a vector layer in the viewer has the name of any of the five
    ''' acquisition layers; with no such layer, or an empty viewer, it stays False.
    ''' </summary>
    Public Function AcqAberto() As Boolean
        Dim I As Integer
        Dim TmpAcqCamadaVetorial As TGIS_LayerSqlAbstract

        AcqAberto = False


        With AcqTtkVWGis.Items()
            For I = 0 To .Count - 1
                If AcqTtkVWGis.Get(CType(.Items(I), TGIS_LayerAbstract).Name).SubType = TGIS_LayerSubType.Vector Then
                    ' A vector layer that cannot be taken as TGIS_LayerSqlAbstract throws here;
                    ' the error is swallowed and the loop goes on to the next layer.
                    Try
                        TmpAcqCamadaVetorial = AcqTtkVWGis.Get(CType(.Items(I), TGIS_LayerAbstract).Name)
                        If TmpAcqCamadaVetorial.Name = AcqNomeLayer(1) Or TmpAcqCamadaVetorial.Name = AcqNomeLayer(2) Or TmpAcqCamadaVetorial.Name = AcqNomeLayer(3) Or TmpAcqCamadaVetorial.Name = AcqNomeLayer(4) Or TmpAcqCamadaVetorial.Name = AcqNomeLayer(5) Then
                            AcqAberto = True
                            Exit For
                        End If
                    Catch ex As Exception
                    End Try
                End If
            Next I
        End With
    End Function
    ''' <summary>
    ''' Ticks the language menu item whose index (0, 1 or 2) equals AcqQualIdioma and unticks the
    ''' other two; a value outside 0..2 leaves all three unticked.
    ''' </summary>
    Private Sub AcqAcertaMnuIdioma()
        Dim I As Integer
        Dim AcqTmpMnuIdioma(2) As ToolStripMenuItem

        AcqTmpMnuIdioma(0) = tsmnuAcqIdiomaPrt
        AcqTmpMnuIdioma(1) = tsmnuAcqIdiomaEng
        AcqTmpMnuIdioma(2) = tsmnuAcqIdiomaEsp

        For I = 0 To 2
            AcqTmpMnuIdioma(I).Checked = (I = AcqQualIdioma)
        Next I
    End Sub
    ''' <summary>
    ''' Any edit in progress is closed and the viewer returned to Select mode first, so each tool
    ''' starts from the same state; only the move tool switches back to Edit mode.
    ''' </summary>
    Private Sub AcqAcertaMnuTracado(ByVal QualMnu As ToolStripMenuItem)

        If AcqTtkVWGis.Editor.InEdit = True Then AcqTtkVWGis.Editor.EndEdit()
        AcqTtkVWGis.Mode = TGIS_ViewerMode.Select
        AcqTtkVWGis.Cursor = AcqTtkVWGis.CursorForSelect

        ' Matching is on the menu caption, so the clicked item must carry the same text as its
        ' tsmnu..._mnu counterpart; with case-insensitive comparison, captions differing only in
        ' case would match.
        Select Case QualMnu.Text
            Case tsmnuAcqNo_mnu.Text
                AcqFlagDesenha = AcqFlag.NO
                tsspbtnAcqTrac.Image = My.Resources.Imagens.No
            Case tsmnuAcqRes_mnu.Text
                AcqFlagDesenha = AcqFlag.reservatórios
                tsspbtnAcqTrac.Image = My.Resources.Imagens.Res
            Case tsmnuAcqDem_mnu.Text
                AcqFlagDesenha = AcqFlag.Demandas
                tsspbtnAcqTrac.Image = My.Resources.Imagens.Dem
            Case tsmnuAcqRsl_mnu.Text
                AcqFlagDesenha = AcqFlag.ResSolo
                tsspbtnAcqTrac.Image = My.Resources.Imagens.ResSolo
            Case tsmnuAcqLnk_mnu.Text
                AcqFlagDesenha = AcqFlag.lnk
                tsspbtnAcqTrac.Image = My.Resources.Imagens.Lnk
            Case tsmnuAcqRio_mnu.Text
                AcqFlagDesenha = AcqFlag.rio
                tsspbtnAcqTrac.Image = My.Resources.Imagens.Rio
            Case tsmnuAcqApagar_mnu.Text
                ' Delete mode needs a Yes; on No the flag and button image stay as they were, but
                ' the tooltip and status label below still take the delete caption.
                If MessageBox.Show(TxtIdioma(20), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.Yes Then
                    AcqFlagDesenha = AcqFlag.apagar
                    tsspbtnAcqTrac.Image = My.Resources.Imagens.Apagar
                    AcqTtkVWGis.Cursor = Cursors.Cross
                End If
            Case tsmnuAcqMover_mnu.Text
                AcqFlagDesenha = AcqFlag.mover
                tsspbtnAcqTrac.Image = My.Resources.Imagens.Mover
                AcqTtkVWGis.Mode = TGIS_ViewerMode.Edit
            Case tsmnuAcqMarcar_mnu.Text
                AcqFlagDesenha = AcqFlag.Marcar
                tsspbtnAcqTrac.Image = My.Resources.Imagens.Marcar
        End Select
        tsspbtnAcqTrac.ToolTipText = QualMnu.Text
        If AcqTssLblGIS IsNot Nothing Then AcqTssLblGIS.Text = QualMnu.Text

    End Sub
    ''' <summary>
    ''' Removes every link whose start or end node (NoIni/NoFim) is NPto, both as a shape in layer 5
    ''' and as a row in AcqLnk01; NPto is a whole number, so it can be written straight into the
    ''' SQL.
    ''' </summary>
    Private Sub AcqApagaLinks(ByVal NPto As Integer)
        Dim AcqTmpComando As OleDb.OleDbCommand
        Dim AcqBcoTrab As OleDb.OleDbConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=YOUR_DB_PASSWORD")
        Dim AcqTmpDataReader As OleDb.OleDbDataReader
        Dim AcqTmpTrans As OleDb.OleDbTransaction
        Dim AcqTmpSql As String

        AcqBcoTrab.Open()
        AcqTmpSql = "SELECT UID FROM " & AcqNomeTabela(5) & "_FEA WHERE NoIni = " & NPto.ToString & " OR NoFim = " & NPto.ToString
        AcqTmpComando = New OleDb.OleDbCommand(AcqTmpSql, AcqBcoTrab)
        AcqTmpDataReader = AcqTmpComando.ExecuteReader
        With CType(AcqTtkVWGis.Get(AcqNomeLayer(5)), TGIS_LayerSqlAbstract)
            ' The layer is locked for the whole batch and saved once with SaveAll before
            ' unlocking, rather than once per shape.
            .Lock()
            While AcqTmpDataReader.Read
                .Delete(CInt(AcqTmpDataReader.GetValue(0)))
                Dim AcqTmpComando2 As OleDb.OleDbCommand = New OleDb.OleDbCommand
                AcqTmpComando2.Connection = AcqBcoTrab
                ' Each row delete runs and commits in its own transaction, so links already
                ' removed stay removed if a later one fails.
                AcqTmpTrans = AcqBcoTrab.BeginTransaction(IsolationLevel.ReadCommitted)
                AcqTmpComando2.Transaction = AcqTmpTrans
                AcqTmpComando2.CommandText = "DELETE * FROM AcqLnk01 WHERE NumLnk = " & AcqTmpDataReader.GetValue(0).ToString
                AcqTmpComando2.ExecuteNonQuery()
                AcqTmpTrans.Commit()
                AcqTmpComando2.Dispose()
            End While
            .SaveAll()
            .Unlock()
        End With
        AcqTmpDataReader.Close()
        AcqTmpDataReader = Nothing
        AcqTmpComando.Dispose()
        AcqBcoTrab.Close()
    End Sub
    ''' <summary>
    ''' Sums great-circle distances between consecutive vertices, taking X as longitude and Y as
    ''' latitude in degrees; with fewer than two points the result is 0.
    ''' </summary>
    Private Function AcqComprimentoGeografico(ByVal ShapeGeografico As TGIS_ShapeArc) As Double

        Dim latitude As Double
        Dim longitude As Double
        Dim lat_antes As Double
        Dim long_antes As Double
        Dim lat_depois As Double
        Dim long_depois As Double
        Dim AcqRaioTerra As Double  'Em metros
        Dim AcqDeltaSigma As Double
        Dim AcqDistancia As Double
        Dim l_coords As New List(Of Double())

        ' Points from all parts go into one list, so the step from the last point of one part to
        ' the first of the next is counted as well.
        For I = 0 To ShapeGeografico.GetNumParts - 1
            For J = 0 To ShapeGeografico.GetPartSize(I) - 1
                latitude = ShapeGeografico.GetPoint(I, J).Y
                longitude = ShapeGeografico.GetPoint(I, J).X
                l_coords.Add(New Double() {longitude, latitude})
            Next
        Next

        AcqDistancia = 0
        For N = 0 To l_coords.Count - 2
            long_antes = l_coords.Item(N)(0) * PI / 180
            lat_antes = l_coords.Item(N)(1) * PI / 180
            long_depois = l_coords.Item(N + 1)(0) * PI / 180
            lat_depois = l_coords.Item(N + 1)(1) * PI / 180
            ' Spherical central angle in atan2 form. Example: (0°,0°) to (1°,0°) gives atan2(sin
            ' 1°, cos 1°) = 0.0174533 rad, times 6372795 m ≈ 111,225 m.
            AcqDeltaSigma = Atan2(
                        Sqrt(
                        (Pow((Cos(lat_depois) * Sin(long_depois - long_antes)), 2)) +
                        (Pow((Cos(lat_antes) * Sin(lat_depois) - Sin(lat_antes) * Cos(lat_depois) * Cos(long_depois - long_antes)), 2))),
                        (Sin(lat_antes) * Sin(lat_depois) + Cos(lat_antes) * Cos(lat_depois) * Cos(long_depois - long_antes)))
            AcqRaioTerra = 6372795
            AcqDistancia += AcqRaioTerra * AcqDeltaSigma
        Next
        Return AcqDistancia
    End Function
    ''' <summary>
    ''' Closes the acquisition session: offers to save a changed network, removes the layers from
    ''' both viewers, clears the drawing mode and deletes the working database.
    ''' </summary>
    Public Sub AcqEncerra()
        Dim TmpSender As New Object
        Dim TmpE As New System.EventArgs

        AcqMontaIdioma(False)

        Try
            If AcqMudouRede = True Then
                ' The Save As menu handler is called directly with placeholder sender and event
                ' arguments, so it must not rely on them.
                If MessageBox.Show(TxtIdioma(9), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Yes Then tsmnuAcqSalvarComo_Click(TmpSender, TmpE)
            End If
            AcqMudouRede = False

            ' A layer that is not loaded makes Delete throw; each delete is wrapped on its own so
            ' the remaining layers and the mini viewer are still cleared.
            For N = 1 To 5
                Try
                    AcqTtkVWGis.Delete(AcqNomeLayer(N))
                Catch ex As Exception
                End Try
                Try
                    AcqTtkVWGisMini.Delete(AcqNomeLayer(N))
                Catch ex As Exception
                End Try
            Next
            If AcqIsol = False Then
                AcqFlagDesenha = AcqFlag.nada
            End If
            Try
                ' Deleting the working database fails if the file is in use; the error is ignored
                ' and shutdown goes on.
                System.IO.File.Delete(AcqDirInst & "AcqBcoTrab.mdb")
            Catch ex As Exception
            End Try
            ' Runs only in AcqIsol mode, which also kept the drawing flag unchanged above.
            If AcqIsol = True Then AcqGravaRegistro()
        Catch Ex As Exception
            MessageBox.Show(TxtIdioma(0) & " AcqEncerra." & Environment.NewLine & Ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    Private Sub AcqGravaRegistro()

    End Sub
#End Region
End Module
