Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports PelsaVex.Uteis
Imports Xunit

''' <summary>002's FormataSpread helpers on a real grid (created under Xvfb).</summary>
Public Class FormataSpreadTests

    ''' <summary>
    ''' Column index -1 appends a new column, while a non-negative index formats the column already
    ''' there. The grid starts with one column, the two -1 calls bring it to three, and the call
    ''' with 0 reuses column 0, so the count stays at 3.
    ''' </summary>
    <Fact>
    Public Sub FormataSpread_MontaPlanilhaEAcrescentaColunasComCabecalhoETipo()
        Using spr As New FpSpread()
            Dim sheet As New SheetView()
            spr.Sheets.Add(sheet)

            ' FormataSpreadGeral sizes the sheet to 3 rows and 1 column, hides the row header and
            ' turns on replace-on-edit for the control.
            FormataSpread.FormataSpreadGeral(spr, sheet, 3, 1)
            Assert.Equal(3, sheet.RowCount)
            Assert.Equal(1, sheet.ColumnCount)
            Assert.False(sheet.RowHeader.Visible)
            Assert.True(spr.EditModeReplace)

            ' The two numbers after the alignment are the maximum (100) and the minimum (0), as
            ' the next test shows with 100 and 10; a minimum of 0 leaves the lower bound at its
            ' default.
            FormataSpread.FormataColunaNumero(sheet, -1, 80, "Vazão", "Vazao", 2, CellHorizontalAlignment.Center, 100, 0, False)
            FormataSpread.FormataColunaCombo(sheet, -1, 90, "Tipo", "Tipo", {"Sim", "Não"}, {"S", "N"}, CellHorizontalAlignment.Center, False)
            FormataSpread.FormataColunaTexto(sheet, 0, 120, "Nome", "Nome", CellHorizontalAlignment.Center, True)

            Assert.Equal(3, sheet.ColumnCount)
            Assert.Equal("Nome", sheet.ColumnHeader.Cells(0, 0).Text)
            Assert.Equal("Vazão", sheet.ColumnHeader.Cells(0, 1).Text)
            Assert.Equal("Tipo", sheet.ColumnHeader.Cells(0, 2).Text)
            Assert.Equal(80, sheet.Columns(1).Width)
            Assert.Equal("Vazao", sheet.Columns(1).DataField)
            ' Only the text column was given True for the last argument, so only it reads as
            ' ReadOnly.
            Assert.True(CType(sheet.Columns(0).CellType, TextCellType).ReadOnly)

            ' The combo column stores the ItemData of the item chosen and shows the item.
            sheet.Cells(0, 2).Text = "Não"
            ' Setting the shown item stores the matching entry of the second array (the ItemData),
            ' so "Não" is kept as "N" while the cell still displays "Não".
            Assert.Equal("N", sheet.Cells(0, 2).Value)
            Assert.Equal("Não", sheet.Cells(0, 2).Text)
        End Using
    End Sub

    ''' <summary>
    ''' Both bounds are inclusive: 10 and 100 pass, 9.9 and 100.1 fail, and an empty value is
    ''' rejected too.
    ''' </summary>
    <Fact>
    Public Sub FormataColunaNumero_RecusaValorForaDoMinimoEMaximo()
        Dim sheet As New SheetView()
        FormataSpread.FormataColunaNumero(sheet, -1, 80, "Volume", "Volume", 1, CellHorizontalAlignment.Center, 100, 10, False)
        Dim num = CType(sheet.Columns(0).CellType, NumberCellType)
        Assert.True(num.IsValid(10))
        Assert.True(num.IsValid(100))
        Assert.False(num.IsValid(9.9))
        Assert.False(num.IsValid(100.1))
        Assert.False(num.IsValid(Nothing))

        ' A limit of 0 means none was given: the default bounds apply.
        FormataSpread.FormataColunaNumero(sheet, -1, 80, "Cota", "Cota", 1, CellHorizontalAlignment.Center, False)
        ' This call passes no limits at all. The defaults accept a negative value such as -5 but
        ' put the upper bound below 100000000.
        Dim semLimite = CType(sheet.Columns(1).CellType, NumberCellType)
        Assert.True(semLimite.IsValid(-5))
        Assert.False(semLimite.IsValid(100000000))
    End Sub

    <Fact>
    Public Sub FormataColunaCheckBox_SomenteLeituraNaoDeixaEditar()
        Using spr As New FpSpread()
            Dim sheet As New SheetView()
            spr.Sheets.Add(sheet)
            ' With zero columns, the -1 in the next call makes the check-box column index 0.
            FormataSpread.FormataSpreadGeral(spr, sheet, 1, 0)
            FormataSpread.FormataColunaCheckBox(sheet, -1, 40, "Ativo", "Ativo", CellHorizontalAlignment.Center, True)
            sheet.Cells(0, 0).Value = True
            ' CreateControl builds the grid's child controls. The grid is drawn by a DataGridView
            ' among them, which Dialogos.Controles finds by walking the control tree, so the
            ' read-only flag is checked on that control's first cell.
            spr.CreateControl()
            Assert.True(Controles(spr).OfType(Of DataGridView)().First()(0, 0).ReadOnly)
        End Using
    End Sub

End Class
