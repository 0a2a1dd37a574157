' Sets up web spread grids in two steps. FormataSpreadWebJallazaGeral gives the control and its
' first sheet a fixed look and a size taken from its arguments: Verdana, steel-blue headers, no
' row header and no command bar. The typed column routines forward to FormataColuna and fill the
' arguments their kind does not read with Nothing or 0. FormataColuna builds that column's cell
' type and binds the column to a data field. The general routine sets ColumnCount outright, so it
' belongs before any column is appended with index -1.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Web.UI.WebControls.WebControl
Imports System.Globalization
Imports FarPoint.Web.Spread
Imports System.Web.UI.WebControls

Public Class FormataSpreadWeb

    ''' <summary>
    ''' Chooses which cell type FormataColuna builds for a column.
    ''' </summary>
    Enum SpreadTipoColuna
        ComboBox = 1
        TextBox = 2
        Numero = 3
        Data = 4
    End Enum

    ''' <summary>
    ''' Every member is Shared, so an instance holds no state.
    ''' </summary>
    Sub New()
    End Sub


    ''' <summary>
    ''' Sizes sheet 0 to linhas rows by colunas columns with LinhasCabecalho header rows.
    ''' rootWebEditor is prefixed as it stands to every image path, so it needs its own trailing
    ''' separator: "~/" gives "~/imagens/bg.bmp".
    ''' </summary>
    Public Shared Sub FormataSpreadWebJallazaGeral(ByRef spwPlan As FarPoint.Web.Spread.FpSpread, ByVal rootWebEditor As String, ByVal LinhasCabecalho As Integer, ByVal linhas As Integer, ByVal colunas As Integer)
        With spwPlan
            .EnableViewState = False
            .EncodeValue = True
            .CommandBar.Visible = False
            .EditModeReplace = True
            .EnableClientScript = True
            .RowHeader.Visible = False
            .ScrollBarBaseColor = Color.LightSteelBlue
            .ScrollBar3DLightColor = Color.CornflowerBlue
            .EnableAjaxCall = False
            .ClientAutoCalculation = False
            .Sheets(0).HeaderGrayAreaColor = Color.LightSteelBlue
            .Width = 300
            .Height = 300
            .Sheets(0).AllowPage = False
            ' Column 0 shows its text as a label over a background image; the same cell type is
            ' set on the control's columns here and again on sheet 0 below.
            Dim cellTypeTexto As New LabelCellType
            cellTypeTexto.BackgroundImageUrl = rootWebEditor & "imagens/bg.bmp"
            .Columns(0).CellType = cellTypeTexto
            ' Columns that FormataColuna later gives a width override this 66.
            .Columns.Default.Width = 66

            With .Sheets(0)
                ' Setting these counts after columns were appended with FormataColuna(-1) would
                ' cut the sheet back to colunas.
                .ColumnCount = colunas
                .RowCount = linhas

                .DefaultStyle.Font.Name = "Verdana"
                .DefaultStyle.Font.Size = FontUnit.XXSmall
                .PageSize = 100
                .RowHeaderVisible = False
                .ColumnHeader.RowCount = LinhasCabecalho
                .ColumnHeaderVisible = True
                .DefaultStyle.HorizontalAlign = HorizontalAlign.Center
                .Columns(0).CellType = cellTypeTexto
                With .ColumnHeader.DefaultStyle
                    .Font.Name = "Verdana"
                    .Font.Size = FontUnit.XXSmall
                    .Font.Bold = True
                    .VerticalAlign = VerticalAlign.Middle
                    .HorizontalAlign = HorizontalAlign.Center
                    .BackColor = Color.LightSteelBlue
                    Dim cellType As New LabelCellType
                    ' Any header row count other than 1, including 0, takes the second background
                    ' image.
                    If LinhasCabecalho = 1 Then
                        cellType.BackgroundImageUrl = rootWebEditor & "imagens/toolbar.Horizontal.background.gif"
                    Else
                        cellType.BackgroundImageUrl = rootWebEditor & "imagens/toolbar.Horizontal.background2.gif"
                    End If
                    .CellType = cellType
                End With
            End With
        End With
    End Sub

    ''' <summary>
    ''' Passing 0 for both bounds makes FormataColuna fall back to its default range of -999999999
    ''' to 99999999.
    ''' </summary>
    Public Shared Sub FormataColunaNumero(ByRef Sheet As FarPoint.Web.Spread.SheetView, ByVal Coluna As Integer, ByVal Largura As Integer, ByVal HeaderTxt As String, ByVal NomePropriedade As String, ByVal CasasDecimais As Integer, ByVal AlinhamentoH As System.Web.UI.WebControls.HorizontalAlign, ByVal SomenteLeitura As Boolean)
        FormataColuna(SpreadTipoColuna.Numero, Sheet, Coluna, Largura, HeaderTxt, NomePropriedade, Nothing, Nothing, CasasDecimais, AlinhamentoH, 0, 0, SomenteLeitura)
    End Sub

    ''' <summary>
    ''' A bound of 0 is read as "no bound given", so this overload cannot cap a column at exactly 0:
    ''' ValorMaximo 0 still yields 99999999.
    ''' </summary>
    Public Shared Sub FormataColunaNumero(ByRef Sheet As FarPoint.Web.Spread.SheetView, ByVal Coluna As Integer, ByVal Largura As Integer, ByVal HeaderTxt As String, ByVal NomePropriedade As String, ByVal CasasDecimais As Integer, ByVal AlinhamentoH As System.Web.UI.WebControls.HorizontalAlign, ByVal ValorMaximo As Double, ByVal ValorMinimo As Double, ByVal SomenteLeitura As Boolean)
        FormataColuna(SpreadTipoColuna.Numero, Sheet, Coluna, Largura, HeaderTxt, NomePropriedade, Nothing, Nothing, CasasDecimais, AlinhamentoH, ValorMaximo, ValorMinimo, SomenteLeitura)
    End Sub

    ''' <summary>
    ''' SomenteAnoMes switches the display pattern from dd/MM/yyyy to MM/yyyy.
    ''' </summary>
    Public Shared Sub FormataColunaData(ByRef Sheet As FarPoint.Web.Spread.SheetView, ByVal Coluna As Integer, ByVal Largura As Integer, ByVal HeaderTxt As String, ByVal NomePropriedade As String, ByVal AlinhamentoH As System.Web.UI.WebControls.HorizontalAlign, ByVal SomenteLeitura As Boolean, Optional ByVal SomenteAnoMes As Boolean = False)
        FormataColuna(SpreadTipoColuna.Data, Sheet, Coluna, Largura, HeaderTxt, NomePropriedade, Nothing, Nothing, 0, AlinhamentoH, 0, 0, SomenteLeitura, SomenteAnoMes)
    End Sub

    Public Shared Sub FormataColunaTexto(ByRef Sheet As FarPoint.Web.Spread.SheetView, ByVal Coluna As Integer, ByVal Largura As Integer, ByVal HeaderTxt As String, ByVal NomePropriedade As String, ByVal AlinhamentoH As System.Web.UI.WebControls.HorizontalAlign, ByVal SomenteLeitura As Boolean)
        FormataColuna(SpreadTipoColuna.TextBox, Sheet, Coluna, Largura, HeaderTxt, NomePropriedade, Nothing, Nothing, 0, AlinhamentoH, 0, 0, SomenteLeitura)
    End Sub

    ''' <summary>
    ''' Itens become the combo's shown texts and Valores its stored values, paired by position.
    ''' </summary>
    Public Shared Sub FormataColunaCombo(ByRef Sheet As FarPoint.Web.Spread.SheetView, ByVal Coluna As Integer, ByVal Largura As Integer, ByVal HeaderTxt As String, ByVal NomePropriedade As String, ByVal Itens As String(), ByVal Valores As String(), ByVal AlinhamentoH As System.Web.UI.WebControls.HorizontalAlign, ByVal SomenteLeitura As Boolean)
        FormataColuna(SpreadTipoColuna.ComboBox, Sheet, Coluna, Largura, HeaderTxt, NomePropriedade, Itens, Valores, 0, AlinhamentoH, 0, 0, SomenteLeitura)
    End Sub

    ''' <summary>
    ''' Builds the cell type for tipo, then binds the same column and sets its header text, width,
    ''' alignment and lock, whatever the kind. Itens, Valores, CasasDecimais and the two bounds
    ''' matter only to the kinds that read them.
    ''' </summary>
    Public Shared Sub FormataColuna(ByVal tipo As SpreadTipoColuna, ByRef Sheet As FarPoint.Web.Spread.SheetView, ByVal Coluna As Integer, ByVal Largura As Integer, ByVal HeaderTxt As String, ByVal NomePropriedade As String, ByVal Itens As String(), ByRef Valores As String(), ByVal CasasDecimais As Integer, ByVal AlinhamentoH As System.Web.UI.WebControls.HorizontalAlign, ByVal ValorMaximo As Double, ByVal ValorMinimo As Double, ByVal SomenteLeitura As Boolean, Optional ByVal SomenteAnoMes As Boolean = False)
        ' -1 appends a column: with ColumnCount 5 the new column gets index 5 and the count
        ' becomes 6.
        If Coluna = -1 Then
            Coluna = Sheet.ColumnCount
            Sheet.ColumnCount = Coluna + 1
        End If
        Select Case tipo
            Case SpreadTipoColuna.ComboBox
                Dim cbx As New FarPoint.Web.Spread.ComboBoxCellType
                cbx.Items = Itens ' Colocar o texto aqui.. no Caso, Nome, e Valor, ID.. 
                cbx.Values = Valores
                Sheet.Columns(Coluna).CellType = cbx
            Case SpreadTipoColuna.TextBox
                Dim cbt As New FarPoint.Web.Spread.TextCellType
                Sheet.Columns(Coluna).CellType = cbt
            Case SpreadTipoColuna.Numero
                Dim numC As New DoubleCellType
                ' A new NumberFormatInfo carries invariant separators, so only the number of
                ' decimal places comes from the caller.
                Dim nfi As New NumberFormatInfo
                nfi.NumberDecimalDigits = CasasDecimais
                numC.NumberFormat = nfi
                ' Zero stands for the default here. With ValorMaximo 0 and ValorMinimo 0 the
                ' allowed range is -999999999 to 99999999.
                If ValorMaximo = 0 Then
                    numC.MaximumValue = 99999999.0
                Else
                    numC.MaximumValue = ValorMaximo
                End If
                If ValorMinimo = 0 Then
                    numC.MinimumValue = -999999999.0
                Else
                    numC.MinimumValue = ValorMinimo
                End If
                Sheet.Columns(Coluna).CellType = numC
            Case SpreadTipoColuna.Data
                Dim dtm As New DateTimeCellType
                ' A new DateTimeFormatInfo starts from invariant settings, so only the two
                ' patterns set below differ.
                Dim dtmf As New DateTimeFormatInfo
                ' Both patterns are set, so short and long date display both come out as
                ' day/month/year, or month/year when only year and month are requested.
                Dim padraoData As String = "dd/MM/yyyy"
                If SomenteAnoMes Then padraoData = "MM/yyyy"
                dtmf.ShortDatePattern = padraoData
                dtmf.LongDatePattern = padraoData
                dtm.DateTimeFormat = dtmf
                Sheet.Columns(Coluna).CellType = dtm
        End Select

        ' NomePropriedade names the source field this column binds to. SomenteLeitura True locks
        ' the column's cells against editing.
        Sheet.Columns(Coluna).DataField = NomePropriedade
        Sheet.Columns(Coluna).Label = HeaderTxt
        Sheet.Columns(Coluna).Width = Largura
        Sheet.Columns(Coluna).HorizontalAlign = AlinhamentoH
        Sheet.Columns(Coluna).Locked = SomenteLeitura
    End Sub

   
End Class
