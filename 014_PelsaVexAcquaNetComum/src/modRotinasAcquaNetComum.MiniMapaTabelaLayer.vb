' Keeps a mini-map viewer in step with the main viewer: a named layer is removed from the mini-map
' or loaded into it again, and the main view's rectangle is redrawn on it. Five layers listed in
' AcqNomeLayer load through AcqLeDoWorkBco and get fixed marker styles here. Any other layer is
' looked up in the Nome_Layer table of the Jet database in AcqDirInst, opened as an SQL ADO layer
' with a .ttkls file written for it, and copies the style sections of the same layer in the main
' viewer. Errors are shown in message boxes and are not passed on to callers.
Imports LorlaRel.NDK
Imports System.IO
Imports System.Data
Imports OleDb

Imports System.Windows.Forms
Imports System.Drawing

Imports FarPoint.Win
Imports FarPoint.Win.Spread

Imports System.Text

Imports Microsoft.VisualBasic

Imports Newtonsoft
Imports Newtonsoft.Json


Partial Public Module modRotinasAcquaNetComum

#Region "Variaveis"
#End Region

#Region "Rotinas Inclui Exclui Layer do Mini Mapa"
  ''' <summary>
  ''' The layer is removed only when it is already on the mini-map and Exclui is set. With Exclui
  ''' clear, a layer that is present is deleted and then loaded again. A layer that is absent is
  ''' loaded whatever Exclui says.
  ''' </summary>
  Public Sub AcqIncluiExcluiMiniMapa(ByRef Gis As TGIS_ViewerWnd, ByRef GisMini As TGIS_ViewerWnd, ByVal Nomelayer As String, ByVal Exclui As Boolean)
    Dim Achei As Boolean = False
    Dim LayerRef, LayerNovo As TGIS_LayerAbstract

    Try
      With GisMini
      'primeira tenta achar no Mini pra poder tirar
      For i As Integer = 0 To .Items.Count - 1
        If Nomelayer = CType(.Items.Items(i), TGIS_LayerAbstract).Name Then
          .Delete(Nomelayer)
          .Refresh()
          .Zoom = .Zoom
          If Exclui Then
            Exit Sub
          Else
            ' The loop ends right after Delete because the item list it counts over has just
            ' changed.
            Exit For
          End If
        End If
      Next

      'Bairro, Logr, Poligonal Mun, Setor e Lote
      For i As Integer = 1 To 5
        ' Indexes 1 to 5 of AcqNomeLayer and AcqNomeTabela are read as pairs. A match here sets
        ' Achei, so the generic lookup below is skipped.
        If Nomelayer = AcqNomeLayer(i) Then
          Dim ParamsSec As New TGIS_ParamsSectionVector
          AcqLeDoWorkBco(AcqNomeTabela(i), AcqNomeLayer(i), GisMini)
            LayerNovo = CType(GisMini.Get(Nomelayer), TGIS_LayerVector)

            With ParamsSec
              With .Marker
                ' Only indexes 1 to 4 get a style and a colour here. A layer at index 5 keeps the
                ' marker defaults and gets only the common settings below.
                Select Case LayerNovo.Name
                  Case AcqNomeLayer(1)
                    .Style = TGIS_MarkerStyle.Circle
                    .Color = Color.FromArgb(255, 0, 0)
                  Case AcqNomeLayer(2)
                    .Style = TGIS_MarkerStyle.TriangleLeft
                    .Color = Color.FromArgb(0, 0, 255)
                  Case AcqNomeLayer(3), AcqNomeLayer(4)
                    .Style = TGIS_MarkerStyle.Box
                    .Color = Color.FromArgb(255, 0, 255)
                End Select

                .Size = -6
                .Pattern = TGIS_BrushStyle.Solid
                .SymbolRotate = 0

                If LayerNovo.Name = AcqNomeLayer(4) Then
                  Dim AcqXXSymbolList As New TGIS_SymbolList
                  .Symbol = AcqXXSymbolList.Prepare(AcqDirInst & "ResSolo_Marcado.bmp")
                End If

                .OutlineStyle = TGIS_PenStyle.Solid
                .OutlineWidth = -1
                .OutlineColor = Color.FromArgb(0, 0, 0)
                .OutlinePattern = TGIS_BrushStyle.Solid
                .SmartSize = -2
                .ShowLegend = False
              End With

              With .Line
                .Style = TGIS_PenStyle.Solid
                .Symbol = Nothing
              End With
            End With

            With LayerNovo
            ' A new section is added first, and the assignment to Params then fills it with the
            ' settings built above.
            .ParamsList.Add()
            .Params = ParamsSec
            End With

          Achei = True
          Exit For
        End If
      Next

      'se não for um desses tipos
      If Achei = False Then
        ' AcqGetNomesTabLayer matches either a table name or a feature name. For example, with a
        ' row ("T1", "F1") and Nomelayer "F1", this call yields "T1", and AcqLeDoBancoTTKLS looks
        ' that up again to name the new layer "F1". The main viewer must already hold a layer of
        ' that name, or the error box is shown.
        AcqLeDoBancoTTKLS(AcqGetNomesTabLayer(Nomelayer).AcqNomeTable, GisMini, True)
        LayerRef = Gis.Get(Nomelayer)
        LayerNovo = GisMini.Get(Nomelayer)

        ' Each source section gets its own new section, in order, so the mini-map draws the layer
        ' the same way as the main viewer.
        For i As Integer = 0 To LayerRef.ParamsList.Count - 1
          LayerNovo.ParamsList.Add()
          LayerNovo.Params = LayerRef.ParamsList.Items(i)
        Next
      End If

      ' Any failure in this block is ignored without a message, for example when a minimap_rect
      ' layer is missing. The layer stays added even if the rectangle is not redrawn.
      Try
          .Get("minimap_rect").ZOrder = 0
          .Get("minimap_rect_outline").ZOrder = 0

        .Update()

        AcqGisMiniRefresh(Gis, GisMini)
      Catch ex As Exception
      End Try
      End With

    Catch ex As Exception

      MessageBox.Show("Erro na rotina de inclusão/exclusão de layer no mini-mapa: " & ex.Message, "Aviso", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

  End Sub
#End Region

#Region "TabelaLayer do Aplicativo"
  Public Class AcqTabelaLayer
    Public AcqNomeFeicao As String
    Public AcqNomeTable As String
  End Class

  ''' <summary>
  ''' Returns both names from the first Nome_Layer row whose Nome_Table or Nome_Feicao equals Nome.
  ''' If no row matches or the read fails, both fields stay empty strings, and AcqLeDoBancoTTKLS
  ''' treats that as not found.
  ''' </summary>
  Public Function AcqGetNomesTabLayer(ByVal Nome As String) As AcqTabelaLayer
    Dim Con As OleDbConnection = Nothing
    Dim cmd As OleDbCommand
    Dim TabLayer As AcqTabelaLayer = New AcqTabelaLayer
    Dim Dr As OleDbDataReader = Nothing
    Dim Sql As String

    AcqMontaIdioma()

    Try
      TabLayer.AcqNomeFeicao = ""
      TabLayer.AcqNomeTable = ""

      Con = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoGis.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>")
      Con.Open()

      Sql = "SELECT Nome_Table, Nome_Feicao FROM Nome_Layer WHERE Nome_Table = @A OR Nome_Feicao = @A"
      cmd = New OleDbCommand(Sql, Con)
      cmd.Parameters.AddWithValue("@A", Nome)

      Dr = cmd.ExecuteReader

      If Dr.Read() Then
        TabLayer.AcqNomeTable = Dr.GetString(0)
        TabLayer.AcqNomeFeicao = Dr.GetString(1)
      End If

      Dr.Close()
      cmd.Dispose()
      Con.Close()

    Catch ex As Exception
      MessageBox.Show(TxtIdioma(5) & " AcqGetNomesTabLayer." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
    Finally
      If Dr IsNot Nothing Then Dr.Close()
      If Con IsNot Nothing Then Con.Close()
    End Try

    Return TabLayer

  End Function

  ''' <summary>
  ''' Writes the file as &lt;install folder&gt;&lt;LAYER&gt;.ttkls and replaces any existing file.
  ''' Its ADO string names AcqBcoGis.mdb by file name only, with no folder and no password.
  ''' </summary>
  Public Sub AcqGravaTTKLS(ByVal ll As TGIS_LayerSqlAdo)
    Dim NomeLayer As String

    Try
      NomeLayer = ll.SQLParameter("LAYER")
      Dim f As StreamWriter = New StreamWriter(AcqDirInst & NomeLayer & ".ttkls")
      f.WriteLine("[LorlaRel Layer]")
      f.WriteLine("LAYER=" & NomeLayer)
      f.WriteLine("DIALECT=MSJET")
      f.WriteLine("ADO=" & "Provider=Microsoft.Jet.OLEDB.4.0;Data source=AcqBcoGis.mdb")
      f.Close()
    Catch ex As Exception
      MessageBox.Show(TxtIdioma(5) & " AcqGravaTTKLS." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try

  End Sub

  ''' <summary>
  ''' Returns Nothing when Tabela is empty, when it has no Nome_Layer row, or on any error other
  ''' than a name clash. The layer is added to the viewer before its .ttkls file is written and Path
  ''' is set. If Add fails because the name already exists, the layer already in the viewer is
  ''' returned with only Active set.
  ''' </summary>
  Public Function AcqLeDoBancoTTKLS(ByVal Tabela As String, ByRef GisViewer As TGIS_ViewerWnd, ByVal Ativa As Boolean) As TGIS_LayerSqlAdo
    Dim l As New TGIS_LayerSqlAdo
    Dim NomeFeicao As String

    If Tabela = "" Then
      Return Nothing
    End If
    NomeFeicao = ""

    Try
      NomeFeicao = AcqGetNomesTabLayer(Tabela).AcqNomeFeicao

      If NomeFeicao = "" Then
        Return Nothing
      End If

      l.Name = NomeFeicao

      l.SQLParameter("LAYER") = NomeFeicao
      l.SQLParameter("ADO") = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoGis.mdb" & ";Jet OLEDB:Database Password=<DB_PASSWORD>"
      l.SQLParameter("DIALECT") = "MSJET"

      GisViewer.Add(l)

      AcqGravaTTKLS(l)

      l.Path = AcqDirInst & Tabela & ".ttkls"
      l.Active = Ativa

      Return l

    Catch ex As Exception
      If Not ex.Message.Contains("already exist") Then
        MessageBox.Show(TxtIdioma(5) & " AcqLeDoBancoTTKLS." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
      Else
        Try
          l = CType(GisViewer.Get(NomeFeicao), TGIS_LayerSqlAdo)
          l.Active = Ativa

          Return l

        Catch ex1 As Exception
          MessageBox.Show(TxtIdioma(5) & " AcqLeDoBancoTTKLS." & Environment.NewLine & ex1.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
      End If

    End Try

    Return Nothing

  End Function
#End Region

#Region "Gis Mini Refresh"
  ''' <summary>
  ''' Does nothing while the main viewer is empty. The corners run lower-left, lower-right,
  ''' upper-right, upper-left. For a visible extent of X 100–200 and Y 50–80, that gives (100,50),
  ''' (200,50), (200,80), (100,80).
  ''' </summary>
  Public Sub AcqGisMiniRefresh(ByRef Gis As TGIS_ViewerWnd, ByRef GisMini As TGIS_ViewerWnd)
    Dim eExt As TGIS_Extent

    If Not Gis.IsEmpty Then
      eExt = Gis.VisibleExtent

      Dim pt1 As TGIS_Point = TGIS_Utils.GisPoint(eExt.XMin, eExt.YMin)
      Dim pt2 As TGIS_Point = TGIS_Utils.GisPoint(eExt.XMax, eExt.YMin)
      Dim pt3 As TGIS_Point = TGIS_Utils.GisPoint(eExt.XMax, eExt.YMax)
      Dim pt4 As TGIS_Point = TGIS_Utils.GisPoint(eExt.XMin, eExt.YMax)
      Dim MiniShp As TGIS_Shape = AcqMiniShp

      MiniShp.Reset()
      MiniShp.Lock(TGIS_Lock.Extent)
      MiniShp.AddPart()
      MiniShp.AddPoint(pt1)
      MiniShp.AddPoint(pt2)
      MiniShp.AddPoint(pt3)
      MiniShp.AddPoint(pt4)
      MiniShp.Unlock()

      Dim MiniSho As TGIS_Shape = AcqMiniShpo

      MiniSho.Reset()
      MiniSho.Lock(TGIS_Lock.Extent)
      MiniSho.AddPart()
      MiniSho.AddPoint(pt1)
      MiniSho.AddPoint(pt2)
      MiniSho.AddPoint(pt3)
      MiniSho.AddPoint(pt4)
      ' The outline shape repeats the first corner as a fifth point so its line closes back to the
      ' start. The fill shape above gets only four points.
      MiniSho.AddPoint(pt1)
      MiniSho.Unlock()

      ' The mini-map is set to the main map's full extent rather than its visible part, so the
      ' rectangle shows where the current view lies.
      GisMini.VisibleExtent = TGIS_Utils.GisExtent(Gis.Extent.XMin, Gis.Extent.YMin, Gis.Extent.XMax, Gis.Extent.YMax)
      GisMini.Update()
    End If

  End Sub
#End Region

#Region "Rotinas Diversas"
  ''' <summary>
  ''' Splits at the last backslash or slash. "C:\dados\mapa.ttkls" gives "mapa.ttkls", or "C:\dados\"
  ''' when SohNome is False. A separator at index 0 counts as no folder.
  ''' </summary>
  Public Function NomeArq_Rota(ByVal RotaCompleta As String, ByVal SohNome As Boolean) As String
    ' Mono's file dialogs and paths give "/" as the separator.
    Dim Cont As Integer = RotaCompleta.LastIndexOfAny({"\"c, "/"c})

    ' A leading separator is kept: "/mapa.ttkls" comes back unchanged as the name, and as an empty
    ' string for the folder.
    If SohNome Then
      If Cont > 0 Then
        Return RotaCompleta.Substring(Cont + 1)
      Else
        Return RotaCompleta
      End If
    Else
      If Cont > 0 Then
        Return RotaCompleta.Substring(0, Cont + 1)
      Else
        Return ""
      End If
    End If
  End Function

#End Region

End Module
