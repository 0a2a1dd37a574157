' Sets up FarPoint Spread grids for display and editing. FormataSpreadGeral configures the whole
' control and sheet: hidden scroll bars, single whole-row selection, Enter moving to the next row,
' and fixed fonts and colours. Each public FormataColuna* routine forwards to the protected
' FormataColuna, filling the arguments its column type does not use with Nothing or 0.
' FormataColuna then picks a cell type from SpreadTipoColuna and sets the data field, header
' label, width and alignment. Passing -1 as the column appends one, so after FormataSpreadGeral
' with zero columns each such call adds the next column in order.
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Public Class FormataSpread

    Enum SpreadTipoColuna
        ComboBox = 1
        TextBox = 2
        Numero = 3
        Data = 4
        CheckBox = 5
    End Enum

    ''' <summary>
    ''' Linhas and Colunas default to 0, which leaves an empty sheet that column calls with Coluna =
    ''' -1 can then grow. With AutoGenerateColumns off, bound data fills only the columns that are
    ''' configured here, through their DataField.
    ''' </summary>
    Public Shared Sub FormataSpreadGeral(ByRef Spread As FarPoint.Win.Spread.FpSpread, ByRef Sheet As FarPoint.Win.Spread.SheetView, Optional ByVal Linhas As Integer = 0,
                                   Optional ByVal Colunas As Integer = 0)
        Spread.HorizontalScrollBarPolicy = ScrollBarPolicy.Never
        Spread.VerticalScrollBarPolicy = ScrollBarPolicy.Never
        Spread.BackColor = Color.AliceBlue
        Spread.BorderStyle = BorderStyle.FixedSingle
        Sheet.ColumnCount = Colunas
        Sheet.RowCount = Linhas
        Sheet.AutoGenerateColumns = False
        Sheet.RowHeader.Visible = False
        Sheet.DataAutoCellTypes = False
        ' Typing into a cell replaces its content instead of appending to it.
        Spread.EditModeReplace = True
        Sheet.SelectionPolicy = Model.SelectionPolicy.Single
        Sheet.SelectionUnit = Model.SelectionUnit.Row
        Sheet.OperationMode = OperationMode.SingleSelect
        ' While the grid has focus, Enter moves to the next row instead of doing the default Enter
        ' action.
        Spread.GetInputMap(InputMapMode.WhenFocused).Put(New Keystroke(System.Windows.Forms.Keys.Return, Keys.None), SpreadActions.MoveToNextRow)
        Sheet.ColumnHeader.DefaultStyle.Font = New Font("Verdana", 9, FontStyle.Bold, GraphicsUnit.Point)
        Sheet.ColumnHeader.DefaultStyle.ForeColor = Color.White
        Sheet.ColumnHeader.DefaultStyle.BackColor = Color.RoyalBlue
        Sheet.DefaultStyle.Font = New Font("Verdana", 8.25, FontStyle.Regular, GraphicsUnit.Point)
        Sheet.DefaultStyle.ForeColor = Color.Gray
        Sheet.DefaultStyle.BackColor = Color.White

    End Sub


    ''' <summary>
    ''' Passes 0 for both bounds, which FormataColuna turns into the default range of -999999999 to
    ''' 99999999.
    ''' </summary>
    Public Shared Sub FormataColunaNumero(ByRef Sheet As SheetView, ByVal Coluna As Integer,
                                          ByVal Largura As Integer, ByVal HeaderTxt As String,
                                          ByVal NomePropriedade As String,
                                          ByVal CasasDecimais As Integer,
                                          ByVal AlinhamentoH As CellHorizontalAlignment, SomenteLeitura As Boolean)

        FormataColuna(SpreadTipoColuna.Numero, Sheet, Coluna, Largura, HeaderTxt, NomePropriedade, Nothing, Nothing, CasasDecimais, AlinhamentoH, 0, 0, SomenteLeitura)

    End Sub


    ''' <summary>
    ''' A bound given as exactly 0 still falls back to the default in FormataColuna. For example,
    ''' ValorMinimo = 0 yields a minimum of -999999999.
    ''' </summary>
    Public Shared Sub FormataColunaNumero(ByRef Sheet As SheetView, ByVal Coluna As Integer,
                                          ByVal Largura As Integer, ByVal HeaderTxt As String,
                                          ByVal NomePropriedade As String,
                                          ByVal CasasDecimais As Integer,
                                          ByVal AlinhamentoH As CellHorizontalAlignment,
                                          ByVal ValorMaximo As Double, ByVal ValorMinimo As Double, SomenteLeitura As Boolean)

        FormataColuna(SpreadTipoColuna.Numero, Sheet, Coluna, Largura, HeaderTxt, NomePropriedade, Nothing, Nothing, CasasDecimais, AlinhamentoH, ValorMaximo, ValorMinimo, SomenteLeitura)

    End Sub
    ''' <summary>
    ''' SomenteAnoMes = True shows only month and year as MM/yyyy; otherwise the short date format
    ''' is used. The Nothing passed for the numeric bounds becomes 0, and those bounds are ignored
    ''' for dates.
    ''' </summary>
    Public Shared Sub FormataColunaData(ByRef Sheet As SheetView, ByVal Coluna As Integer,
                                        ByVal Largura As Integer, ByVal HeaderTxt As String,
                                        ByVal NomePropriedade As String,
                                        ByVal AlinhamentoH As CellHorizontalAlignment, SomenteLeitura As Boolean, Optional ByVal SomenteAnoMes As Boolean = False)

        FormataColuna(SpreadTipoColuna.Data, Sheet, Coluna, Largura, HeaderTxt, NomePropriedade, Nothing, Nothing, Nothing, AlinhamentoH, Nothing, Nothing, SomenteLeitura, SomenteAnoMes)

    End Sub
    ''' <summary>
    ''' Read-only here is applied through the column's Locked flag rather than a ReadOnly property
    ''' on the cell type.
    ''' </summary>
    Public Shared Sub FormataColunaCheckBox(ByRef Sheet As SheetView, ByVal Coluna As Integer,
                                            ByVal Largura As Integer, ByVal HeaderTxt As String,
                                            ByVal NomePropriedade As String,
                                            ByVal AlinhamentoH As CellHorizontalAlignment, SomenteLeitura As Boolean)

        FormataColuna(SpreadTipoColuna.CheckBox, Sheet, Coluna, Largura, HeaderTxt, NomePropriedade, Nothing, Nothing, Nothing, AlinhamentoH, 0, 0, SomenteLeitura)
    End Sub

    Public Shared Sub FormataColunaTexto(ByRef Sheet As SheetView, ByVal Coluna As Integer,
                                        ByVal Largura As Integer, ByVal HeaderTxt As String,
                                        ByVal NomePropriedade As String,
                                        ByVal AlinhamentoH As CellHorizontalAlignment, SomenteLeitura As Boolean)

        FormataColuna(SpreadTipoColuna.TextBox, Sheet, Coluna, Largura, HeaderTxt, NomePropriedade, Nothing, Nothing, Nothing, AlinhamentoH, 0, 0, SomenteLeitura)
    End Sub

    ''' <summary>
    ''' Itens are the texts the user sees, and Valores are the values stored in the cell. The two
    ''' arrays are paired by index, so Valores(i) is stored when Itens(i) is chosen.
    ''' </summary>
    Public Shared Sub FormataColunaCombo(ByRef Sheet As SheetView, ByVal Coluna As Integer,
                                         ByVal Largura As Integer, ByVal HeaderTxt As String,
                                         ByVal NomePropriedade As String, ByVal Itens As String(),
                                         ByVal Valores As String(),
                                         ByVal AlinhamentoH As CellHorizontalAlignment, SomenteLeitura As Boolean)

        FormataColuna(SpreadTipoColuna.ComboBox, Sheet, Coluna, Largura, HeaderTxt, NomePropriedade, Itens, Valores, Nothing, AlinhamentoH, 0, 0, SomenteLeitura)
    End Sub

    ''' <summary>
    ''' Shared worker for all column routines. Arguments that do not apply to the chosen tipo are
    ''' ignored, and the settings after the Select apply to every type.
    ''' </summary>
    Protected Shared Sub FormataColuna(ByVal tipo As SpreadTipoColuna, ByRef Sheet As SheetView, ByVal Coluna As Integer,
                                       ByVal Largura As Integer, ByVal HeaderTxt As String,
                                       ByVal NomePropriedade As String, ByVal Itens As String(),
                                       ByRef Valores As String(), ByVal CasasDecimais As Integer,
                                       ByVal AlinhamentoH As CellHorizontalAlignment, ByVal ValorMaximo As Double, ByVal ValorMinimo As Double, SomenteLeitura As Boolean, Optional ByVal SomenteAnoMes As Boolean = False)

        'Inclui nova coluna
        If Coluna = -1 Then
            ' Appends a column at the end. For example, with ColumnCount = 3, Coluna becomes 3 and
            ' ColumnCount becomes 4.
            Coluna = Sheet.ColumnCount
            Sheet.ColumnCount = Coluna + 1
        End If

        ' CheckBox and ComboBox columns enforce SomenteLeitura through Locked. Text, number and
        ' date columns set ReadOnly on their cell type instead.
        Select Case tipo
            Case SpreadTipoColuna.CheckBox
                'Tipo de Coluna
                Dim Cbt As New CellType.CheckBoxCellType()
                Sheet.Columns.Item(Coluna).CellType = Cbt
                Sheet.Columns.Item(Coluna).Locked = SomenteLeitura
            Case SpreadTipoColuna.ComboBox
                'Tipo de Coluna
                Dim Cbt As New CellType.ComboBoxCellType()
                ' With Editable off, the user can only pick from the list and cannot type free
                ' text.
                Cbt.Editable = False
                Cbt.Items = Itens
                Cbt.ItemData = Valores
                ' The cell's value becomes the ItemData entry at the chosen index, not the
                ' displayed text.
                Cbt.EditorValue = EditorValue.ItemData
                Sheet.Columns.Item(Coluna).CellType = Cbt
                Sheet.Columns.Item(Coluna).Locked = SomenteLeitura
            Case SpreadTipoColuna.TextBox
                'Tipo de Coluna
                Dim Txt As New CellType.TextCellType()
                Txt.ReadOnly = SomenteLeitura
                Sheet.Columns.Item(Coluna).CellType = Txt
            Case SpreadTipoColuna.Numero
                Dim Num As New NumberCellType()
                Num.DecimalPlaces = CasasDecimais
                Num.ReadOnly = SomenteLeitura

                ' A zero maximum means "not given" and is replaced by 99999999.
                If ValorMaximo = 0 Then
                    Num.MaximumValue = 99999999
                Else
                    Num.MaximumValue = ValorMaximo
                End If

                ' A zero minimum means "not given" and is replaced by -999999999.
                If ValorMinimo = 0 Then
                    Num.MinimumValue = -999999999
                Else
                    Num.MinimumValue = ValorMinimo
                End If

                Num.ReadOnly = SomenteLeitura
                Sheet.Columns.Item(Coluna).CellType = Num
            Case SpreadTipoColuna.Data
                Dim dateCellType As New DateTimeCellType()
                If SomenteAnoMes = True Then
                    ' The user-defined format takes effect only when DateTimeFormat is set to
                    ' UserDefined.
                    dateCellType.DateTimeFormat = DateTimeFormat.UserDefined
                    dateCellType.UserDefinedFormat = "MM/yyyy"
                Else
                    dateCellType.DateTimeFormat = DateTimeFormat.ShortDate
                End If

                dateCellType.ReadOnly = SomenteLeitura
                Sheet.Columns.Item(Coluna).CellType = dateCellType

        End Select

        Sheet.Columns.Item(Coluna).DataField = NomePropriedade
        Sheet.Columns.Item(Coluna).Label = HeaderTxt
        Sheet.Columns.Item(Coluna).Width = Largura
        Sheet.Columns.Item(Coluna).HorizontalAlignment = AlinhamentoH

    End Sub
    ''' <summary>
    ''' Builds a SheetSkin named Office2007 from fixed colours, with both grid lines shown.
    ''' </summary>
    Public Shared Sub FormataSpreadOffice2007Skin(ByRef Sheet As SheetView)
        Dim Skin As New SheetSkin("Office2007", Color.AliceBlue, Color.AliceBlue, Color.AntiqueWhite,
                                  Color.AliceBlue, GridLines.Both, Color.AntiqueWhite, Color.Beige, Color.Beige, Color.Aquamarine, Color.Aqua,
                                  Color.AntiqueWhite, False, False, True, True, True)
    End Sub

End Class
