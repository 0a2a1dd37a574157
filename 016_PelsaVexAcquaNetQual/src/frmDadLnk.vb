' Edits the water-quality parameters of the link numbered AcqLnkClicado across five spreadsheet
' tabs. Load sets the language texts and prepares each sheet. It then fills the characteristics
' sheet from Tk_Lnk_FEA and the other four sheets from AcqQualLnkParam, placing each stored period
' number on a sheet row. Edits count in Mudou only after Carregou is set, and the OK button sets
' ClicouBotOk. Closing after OK with changes checks the cells in tab order and cancels the close
' at the first bad cell, pointing the user to it. Otherwise it replaces the link's AcqQualLnkParam
' rows with one row per period and raises AcqMudouRede.
Imports System.Windows.Forms.MessageBox
Imports System.Environment
Imports System.Type
Imports System.Math
Imports ADODB
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum
Imports PelsaVex.Uteis.FuncoesComuns
Imports PelsaVex.AcquaNetQual.modRotinasAcquaNetQual
Imports OleDb

''' <summary>
''' The handlers below share three flags, and these flags decide whether closing the dialog
''' validates and saves. Carregou comes from Load, ClicouBotOk from the OK button, and Mudou from
''' sheet edits.
''' </summary>
Public Class frmDadLnk

    ''' <summary>
    ''' Set to True only at the very end of a successful load. Until then, Spr_Change ignores the
    ''' change events raised while the sheets are being filled, and tabLnk_Click does nothing.
    ''' </summary>
    Private Carregou As Boolean
    ''' <summary>
    ''' Set by the OK button and cleared as soon as FormClosing starts validating. A close that
    ''' validation cancels therefore needs another OK click before a later close will save.
    ''' </summary>
    Private ClicouBotOk As Boolean
    ''' <summary>
    ''' True once a sheet has been edited after loading, or changed through AcqCopiaPlan. While it
    ''' is False, closing after OK writes nothing to the database.
    ''' </summary>
    Private Mudou As Boolean

    ''' <summary>
    ''' Messages in the current language, filled by AcqMontaIdioma. Index 0 prefixes error reports,
    ''' 1 is the generic invalid-value message, and 2 to 26 are the specific range messages that
    ''' FormClosing picks by fixed index.
    ''' </summary>
    Private TxtIdioma() As String

    ''' <summary>
    ''' Sets the button captions, group and tab titles, the window title and TxtIdioma for the
    ''' language in AcqQualIdioma. If the language is none of the three cases, the designer captions
    ''' stay and every TxtIdioma entry remains Nothing.
    ''' </summary>
    Private Sub AcqMontaIdioma()
        ' Indices 0 to 26 give 27 messages. Each language case fills all of them, because
        ' FormClosing reads them by number.
        ReDim TxtIdioma(26)

        Select Case AcqQualIdioma
            Case AcqIdioma.Portugues
                botCanc.Text = "Cancelar"
                botOk.Text = "Ok"

                grpAlgas.Text = "Valores"
                grpCarac.Text = "Valores"
                grpColiFosf.Text = "Valores"
                grpDboOd.Text = "Valores"
                grpNitro.Text = "Valores"

                TabPage1.Text = "Características"
                TabPage2.Text = "Coliformes e Fósforo"
                TabPage3.Text = "DBO e OD"
                TabPage4.Text = "Algas"
                TabPage5.Text = "Nitrogênio"

                TxtIdioma(0) = "Erro na rotina"
                TxtIdioma(1) = "O valor não é valido."
                TxtIdioma(2) = "O comprimento de cálculo deve ser maior que zero."
                TxtIdioma(3) = "A base menor deve ser maior que zero."
                TxtIdioma(4) = "A declividade do canal deve ser maior que zero."
                TxtIdioma(5) = "O valor do n de Manning deve ser maior que zero."
                TxtIdioma(6) = "O coeficiente de decaimento de coliformes deve ser menor ou igual a 10."
                TxtIdioma(7) = "O coeficiente de decaimento do fósforo deve ser menor ou igual a 10."
                TxtIdioma(8) = "A taxa de decaimento da DBO deve ser menor ou igual a 10."
                TxtIdioma(9) = "A taxa de sedimentação da DBO deve ser menor ou igual a 10."
                TxtIdioma(10) = "O coeficiente de reaeração deve ser menor ou igual a 100."
                TxtIdioma(11) = "A demanda de oxigênio do sedimento deve ser menor ou igual a 1."
                TxtIdioma(12) = "A taxa de crescimento máximo das algas deve ser maior ou igual a 1 e menor ou igual a 3."
                TxtIdioma(13) = "A taxa de respiração das algas deve ser maior ou igual a 0.05 e menor ou igual a 0.5."
                TxtIdioma(14) = "A produção de oxigênio pelo crescimento das algas deve ser maior ou igual a 1.4 e menor ou igual a 1.8."
                TxtIdioma(15) = "O consumo de oxigênio pela respiração das algas deve ser maior ou igual a 1.6 e menor ou igual a 2.3."
                TxtIdioma(16) = "A presença de nitrogênio deve ser menor ou igual a 0.09."
                TxtIdioma(17) = "A presença de fósforo deve ser maior ou igual a 0.012 e menor ou igual a 0.015."
                TxtIdioma(18) = "O fator da luz disponível para fotossíntese deve ser maior ou igual a 0.4 e menor ou igual a 0.5."
                TxtIdioma(19) = "A intensidade média da luz do dia deve ser menor ou igual a 400."
                TxtIdioma(20) = "A intensidade da luz para o desenvolvimento ótimo das algas deve ser maior ou igual a 250 e menor ou igual a 500."
                TxtIdioma(21) = "A taxa de reação do nitrogênio orgânico deve ser menor ou igual a 10."
                TxtIdioma(22) = "A taxa de reação da amônia deve ser menor ou igual a 10."
                TxtIdioma(23) = "A taxa de reação do nitrito deve ser menor ou igual a 10."
                TxtIdioma(24) = "O coeficiente de meia saturação do nitrogênio deve ser maior ou igual a 0.02 e menor ou igual a 0.4."
                TxtIdioma(25) = "O coeficiente de meia saturação do fósforo deve ser maior ou igual a 0.02 e menor ou igual a 0.1."
                TxtIdioma(26) = "A velocidade deve ser maior que zero."

                ' The window title is set here, and Load later appends the link name to it. That
                ' is why Load calls this routine first.
                Me.Text = "Dados do link"

            Case AcqIdioma.Ingles
                botCanc.Text = "Cancel"
                botOk.Text = "Ok"

                grpAlgas.Text = "Values"
                grpCarac.Text = "Values"
                grpColiFosf.Text = "Values"
                grpDboOd.Text = "Values"
                grpNitro.Text = "Values"

                TabPage1.Text = "Characteristics"
                TabPage2.Text = "Coliforms and Phosphorus"
                TabPage3.Text = "BOD and DO"
                TabPage4.Text = "Algae"
                TabPage5.Text = "Nitrogen"

                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "The value is not valid."
                TxtIdioma(2) = "The calculation length must be greater than zero."
                TxtIdioma(3) = "The smaller base must be greater than zero."
                TxtIdioma(4) = "The channel slope must be greater than zero."
                TxtIdioma(5) = "The Manning's n value must be greater than zero."
                TxtIdioma(6) = "The coliform decay coefficient must be less than or equal to 10."
                TxtIdioma(7) = "The phosphorus decay coefficient must be less than or equal to 10."
                TxtIdioma(8) = "The BOD decay rate must be less than or equal to 10."
                TxtIdioma(9) = "The BOD settling rate must be less than or equal to 10."
                TxtIdioma(10) = "The reaeration coefficient must be less than or equal to 100."
                TxtIdioma(11) = "The sediment oxygen demand must be less than or equal to 1."
                TxtIdioma(12) = "The maximum algal growth rate must be greater than or equal to 1 and less than or equal to 3."
                TxtIdioma(13) = "The algal respiration rate must be greater than or equal to 0.05 and less than or equal to 0.5."
                TxtIdioma(14) = "The oxygen production by algal growth must be greater than or equal to 1.4 and less than or equal to 1.8."
                TxtIdioma(15) = "The oxygen uptake by algal respiration must be greater than or equal to 1.6 and less than or equal to 2.3."
                TxtIdioma(16) = "The nitrogen content must be less than or equal to 0.09."
                TxtIdioma(17) = "The phosphorus content must be greater than or equal to 0.012 and less than or equal to 0.015."
                TxtIdioma(18) = "The light factor available for photosynthesis must be greater than or equal to 0.4 and less than or equal to 0.5."
                TxtIdioma(19) = "The mean daylight intensity must be less than or equal to 400."
                TxtIdioma(20) = "The light intensity for optimal algal growth must be greater than or equal to 250 and less than or equal to 500."
                TxtIdioma(21) = "The organic nitrogen reaction rate must be less than or equal to 10."
                TxtIdioma(22) = "The ammonia reaction rate must be less than or equal to 10."
                TxtIdioma(23) = "The nitrite reaction rate must be less than or equal to 10."
                TxtIdioma(24) = "The nitrogen half-saturation coefficient must be greater than or equal to 0.02 and less than or equal to 0.4."
                TxtIdioma(25) = "The phosphorus half-saturation coefficient must be greater than or equal to 0.02 and less than or equal to 0.1."
                TxtIdioma(26) = "The velocity must be greater than zero."

                Me.Text = "Link properties"

            Case AcqIdioma.Espanhol
                botCanc.Text = "Cancelar"
                botOk.Text = "Ok"

                grpAlgas.Text = "Valores"
                grpCarac.Text = "Valores"
                grpColiFosf.Text = "Valores"
                grpDboOd.Text = "Valores"
                grpNitro.Text = "Valores"

                TabPage1.Text = "Características"
                TabPage2.Text = "Coliformes y Fósforo"
                TabPage3.Text = "DBO y OD"
                TabPage4.Text = "Algas"
                TabPage5.Text = "Nitrógeno"

                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "El valor no es válido."
                TxtIdioma(2) = "La longitud de cálculo debe ser mayor que cero."
                TxtIdioma(3) = "La base menor debe ser mayor que cero."
                TxtIdioma(4) = "La pendiente del canal debe ser mayor que cero."
                TxtIdioma(5) = "El valor del n de Manning debe ser mayor que cero."
                TxtIdioma(6) = "El coeficiente de decaimiento de coliformes debe ser menor o igual a 10."
                TxtIdioma(7) = "El coeficiente de decaimiento del fósforo debe ser menor o igual a 10."
                TxtIdioma(8) = "La tasa de decaimiento de la DBO debe ser menor o igual a 10."
                TxtIdioma(9) = "La tasa de sedimentación de la DBO debe ser menor o igual a 10."
                TxtIdioma(10) = "El coeficiente de reaireación debe ser menor o igual a 100."
                TxtIdioma(11) = "La demanda de oxígeno del sedimento debe ser menor o igual a 1."
                TxtIdioma(12) = "La tasa de crecimiento máximo de las algas debe ser mayor o igual a 1 y menor o igual a 3."
                TxtIdioma(13) = "La tasa de respiración de las algas debe ser mayor o igual a 0.05 y menor o igual a 0.5."
                TxtIdioma(14) = "La producción de oxígeno por el crecimiento de las algas debe ser mayor o igual a 1.4 y menor o igual a 1.8."
                TxtIdioma(15) = "El consumo de oxígeno por la respiración de las algas debe ser mayor o igual a 1.6 y menor o igual a 2.3."
                TxtIdioma(16) = "La presencia de nitrógeno debe ser menor o igual a 0.09."
                TxtIdioma(17) = "La presencia de fósforo debe ser mayor o igual a 0.012 y menor o igual a 0.015."
                TxtIdioma(18) = "El factor de la luz disponible para la fotosíntesis debe ser mayor o igual a 0.4 y menor o igual a 0.5."
                TxtIdioma(19) = "La intensidad media de la luz del día debe ser menor o igual a 400."
                TxtIdioma(20) = "La intensidad de la luz para el desarrollo óptimo de las algas debe ser mayor o igual a 250 y menor o igual a 500."
                TxtIdioma(21) = "La tasa de reacción del nitrógeno orgánico debe ser menor o igual a 10."
                TxtIdioma(22) = "La tasa de reacción del amoníaco debe ser menor o igual a 10."
                TxtIdioma(23) = "La tasa de reacción del nitrito debe ser menor o igual a 10."
                TxtIdioma(24) = "El coeficiente de media saturación del nitrógeno debe ser mayor o igual a 0.02 y menor o igual a 0.4."
                TxtIdioma(25) = "El coeficiente de media saturación del fósforo debe ser mayor o igual a 0.02 y menor o igual a 0.1."
                TxtIdioma(26) = "La velocidad debe ser mayor que cero."

                Me.Text = "Datos del vínculo"

        End Select
    End Sub

    ''' <summary>
    ''' Only records that OK was chosen. Validation and saving take place in FormClosing.
    ''' </summary>
    Private Sub botOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles botOk.Click
        ClicouBotOk = True
    End Sub

    ''' <summary>
    ''' Runs on every close but acts only when OK was clicked and something changed. Validation
    ''' walks the sheets in tab order, row by row and column by column, and stops at the first bad
    ''' cell: AcqMostraMensagem receives the message, the tab index, the sheet and the cell
    ''' position, and the close is cancelled. Only when all checked cells pass are the link's
    ''' parameter rows rewritten.
    ''' </summary>
    Private Sub frmDadLnk_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Never reset inside the loops. This works because the first time it becomes True the
        ' routine leaves through Exit Sub.
        Dim Cancela As Boolean

        Dim AcqBcoTrab As New ADODB.Connection
        Dim Rst As ADODB.Recordset
        Dim Cmd As ADODB.Command

        ' Parallel arrays handed to Recordset.AddNew: entry i of ValoresIncl goes into the field
        ' named in CampoIncl(i).
        Dim CampoIncl() As Object
        Dim ValoresIncl() As Object

        Dim Mes As Integer

        Dim Linha As Integer
        Dim Coluna As Integer

        Dim Msg As String = ""

        Dim CellNum01 As NumberCellType
        Dim CellNum08 As NumberCellType

        Try
            ' Closing with Cancel, with the window button, or after OK with no edits skips all
            ' checks and saving, and lets the form close.
            If ClicouBotOk = True And Mudou = True Then
                ClicouBotOk = False

                '   Testa a validade dos valores digitados
                With sprCarac.Sheets(0)

                    ' Each characteristics row has a single value in column 0. Each row first gets
                    ' the numeric check and then, if it passes, a row-specific rule.
                    For Linha = 0 To .RowCount - 1
                        ' Row 6 holds the class combo, which has no numeric value to check.
                        If Linha <> 6 Then

                            ' The text must be numeric and accepted by the shared number cell
                            ' type. Row 3 is checked with AcqCellNum08, and the other rows with
                            ' AcqCellNum01.
                            Select Case Linha
                                Case 0, 1, 2, 4, 5, 7, 8, 9 : CellNum01 = AcqCellNum01

                                    If IsNumeric(.Cells(Linha, 0).Text) = False Or _
                                       CellNum01.IsValid(.Cells(Linha, 0).Value) = False Then
                                        Cancela = True
                                        Msg = TxtIdioma(1)
                                    End If

                                Case 3 : CellNum08 = AcqCellNum08

                                    If IsNumeric(.Cells(Linha, 0).Text) = False Or _
                                       CellNum08.IsValid(.Cells(Linha, 0).Value) = False Then
                                        Cancela = True
                                        Msg = TxtIdioma(1)
                                    End If
                            End Select

                            ' Lengths and the base must be nonzero. Slope and Manning's n must be
                            ' nonzero only when AcqQual_CalcVeloc is 0, and velocity only when it
                            ' is 1, matching the cells Load leaves editable in each mode. Example:
                            ' with AcqQual_CalcVeloc 0 and a slope of 0, message 4 is shown and
                            ' the close is cancelled.
                            If Cancela = False Then
                                Select Case Linha

                                    Case 1
                                        If CSng(.Cells(Linha, 0).Value) = 0 Then
                                            Cancela = True
                                            Msg = TxtIdioma(2)
                                        End If

                                    Case 2
                                        If CSng(.Cells(Linha, 0).Value) = 0 Then
                                            Cancela = True
                                            Msg = TxtIdioma(3)
                                        End If

                                    Case 3
                                        If CSng(.Cells(Linha, 0).Value) = 0 And AcqTkG.AcqQual_CalcVeloc = 0 Then
                                            Cancela = True
                                            Msg = TxtIdioma(4)
                                        End If

                                    Case 4
                                        If CSng(.Cells(Linha, 0).Value) = 0 And AcqTkG.AcqQual_CalcVeloc = 0 Then
                                            Cancela = True
                                            Msg = TxtIdioma(5)
                                        End If

                                    Case 5
                                        If CSng(.Cells(Linha, 0).Value) = 0 And AcqTkG.AcqQual_CalcVeloc = 1 Then
                                            Cancela = True
                                            Msg = TxtIdioma(26)
                                        End If
                                End Select
                            End If

                            If Cancela = True Then
                                ' Switches to tab 0 and points at the offending cell. Cancelling
                                ' keeps the dialog open with the user's entries intact.
                                AcqMostraMensagem(Msg, tabLnk, 0, sprCarac, 0, Linha, 0)
                                e.Cancel = True
                                Exit Sub
                            End If
                        End If
                    Next Linha

                End With

                ' Every row and both columns are checked. Each value must be numeric, valid for
                ' AcqCellNum01 and at most 10; column 0 uses message 6 and column 1 uses message
                ' 7.
                With sprColiFosf.Sheets(0)
                    CellNum01 = AcqCellNum01

                    For Linha = 0 To .RowCount - 1
                        For Coluna = 0 To .ColumnCount - 1
                            If IsNumeric(.Cells(Linha, Coluna).Text) = False Or _
                               CellNum01.IsValid(.Cells(Linha, Coluna).Value) = False Then
                                Cancela = True
                                Msg = TxtIdioma(1)
                            End If

                            If Cancela = False Then
                                Select Case Coluna
                                    Case 0
                                        If CSng(.Cells(Linha, Coluna).Value) > 10 Then
                                            Cancela = True
                                            Msg = TxtIdioma(6)
                                        End If

                                    Case 1
                                        If CSng(.Cells(Linha, Coluna).Value) > 10 Then
                                            Cancela = True
                                            Msg = TxtIdioma(7)
                                        End If
                                End Select
                            End If

                            If Cancela = True Then
                                AcqMostraMensagem(Msg, tabLnk, 1, sprColiFosf, 0, Linha, Coluna)
                                e.Cancel = True
                                Exit Sub
                            End If
                        Next Coluna
                    Next Linha

                End With

                ' Column 2 is the K2 formula combo and is skipped. Columns 0 and 1 are limited to
                ' 10, column 3 to 100 and column 4 to 1; any error is reported on tab 2.
                With sprDboOd.Sheets(0)

                    For Linha = 0 To .RowCount - 1
                        For Coluna = 0 To .ColumnCount - 1
                            If Coluna <> 2 Then
                                CellNum01 = AcqCellNum01

                                If IsNumeric(.Cells(Linha, Coluna).Text) = False Or _
                                   CellNum01.IsValid(.Cells(Linha, Coluna).Value) = False Then
                                    Cancela = True
                                    Msg = TxtIdioma(1)
                                End If

                                If Cancela = False Then
                                    Select Case Coluna
                                        Case 0
                                            If CSng(.Cells(Linha, Coluna).Value) > 10 Then
                                                Cancela = True
                                                Msg = TxtIdioma(8)
                                            End If

                                        Case 1
                                            If CSng(.Cells(Linha, Coluna).Value) > 10 Then
                                                Cancela = True
                                                Msg = TxtIdioma(9)
                                            End If

                                        Case 3
                                            If CSng(.Cells(Linha, Coluna).Value) > 100 Then
                                                Cancela = True
                                                Msg = TxtIdioma(10)
                                            End If

                                        Case 4
                                            If CSng(.Cells(Linha, Coluna).Value) > 1 Then
                                                Cancela = True
                                                Msg = TxtIdioma(11)
                                            End If
                                    End Select
                                End If

                                If Cancela = True Then
                                    AcqMostraMensagem(Msg, tabLnk, 2, sprDboOd, 0, Linha, Coluna)
                                    e.Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next Coluna
                    Next Linha

                End With

                ' Columns 2 and 8 get only the numeric check. The others have the ranges named in
                ' messages 12 to 20, and errors are reported on tab 3.
                With sprAlgas.Sheets(0)
                    CellNum01 = AcqCellNum01

                    For Linha = 0 To .RowCount - 1
                        For Coluna = 0 To .ColumnCount - 1
                            If IsNumeric(.Cells(Linha, Coluna).Text) = False Or _
                               CellNum01.IsValid(.Cells(Linha, Coluna).Value) = False Then
                                Cancela = True
                                Msg = TxtIdioma(1)
                            End If

                            If Cancela = False Then
                                Select Case Coluna
                                    Case 0
                                        If CSng(.Cells(Linha, Coluna).Value) < 1 Or _
                                           CSng(.Cells(Linha, Coluna).Value) > 3 Then
                                            Cancela = True
                                            Msg = TxtIdioma(12)
                                        End If

                                    Case 1
                                        If CSng(.Cells(Linha, Coluna).Value) < 0.05 Or _
                                           CSng(.Cells(Linha, Coluna).Value) > 0.5 Then
                                            Cancela = True
                                            Msg = TxtIdioma(13)
                                        End If

                                    ' Values are read as Single but compared with Double literals.
                                    ' A typed 1.4 becomes about 1.39999998 when widened, just
                                    ' below the Double 1.4, so anything within 0.0001 of the bound
                                    ' is accepted. And binds tighter than Or, so the test reads
                                    ' (below 1.4 and not near it) or above 1.8.
                                    Case 3
                                        If CSng(.Cells(Linha, Coluna).Value) < 1.4 And _
                                           Abs(CSng(.Cells(Linha, Coluna).Value) - 1.4) > 0.0001 Or _
                                           CSng(.Cells(Linha, Coluna).Value) > 1.8 Then
                                            Cancela = True
                                            Msg = TxtIdioma(14)
                                        End If

                                    Case 4
                                        If CSng(.Cells(Linha, Coluna).Value) < 1.6 Or _
                                          CSng(.Cells(Linha, Coluna).Value) > 2.3 Then
                                            Cancela = True
                                            Msg = TxtIdioma(15)
                                        End If

                                    ' Same tolerance for the upper bound. A typed 0.09 held as a
                                    ' Single is about 0.0900000036, just above the Double 0.09,
                                    ' and it passes because it lies within 0.0001 of the bound.
                                    Case 5
                                        If CSng(.Cells(Linha, Coluna).Value) > 0.09 And _
                                           Abs(CSng(.Cells(Linha, Coluna).Value) - 0.09) > 0.0001 Then
                                            Cancela = True
                                            Msg = TxtIdioma(16)
                                        End If

                                    Case 6
                                        If CSng(.Cells(Linha, Coluna).Value) < 0.012 Or _
                                           CSng(.Cells(Linha, Coluna).Value) > 0.015 Then
                                            Cancela = True
                                            Msg = TxtIdioma(17)
                                        End If

                                    Case 7
                                        If CSng(.Cells(Linha, Coluna).Value) < 0.4 Or _
                                           CSng(.Cells(Linha, Coluna).Value) > 0.5 Then
                                            Cancela = True
                                            Msg = TxtIdioma(18)
                                        End If

                                    ' Column 9 has only an upper bound of 400, while column 10
                                    ' must lie from 250 to 500.
                                    Case 9
                                        If CSng(.Cells(Linha, Coluna).Value) > 400 Then
                                            Cancela = True
                                            Msg = TxtIdioma(19)
                                        End If

                                    Case 10
                                        If CSng(.Cells(Linha, Coluna).Value) < 250 Or _
                                           CSng(.Cells(Linha, Coluna).Value) > 500 Then
                                            Cancela = True
                                            Msg = TxtIdioma(20)
                                        End If
                                End Select
                            End If

                            If Cancela = True Then
                                AcqMostraMensagem(Msg, tabLnk, 3, sprAlgas, 0, Linha, Coluna)
                                e.Cancel = True
                                Exit Sub
                            End If
                        Next Coluna
                    Next Linha

                End With

                ' Errors on the nitrogen sheet are reported on tab 4. Columns 0 to 2 share the
                ' upper bound of 10, each with its own message.
                With sprNitro.Sheets(0)

                    For Linha = 0 To .RowCount - 1
                        For Coluna = 0 To .ColumnCount - 1
                            ' Columns 0 to 4 are checked against AcqCellNum01 and column 5 against
                            ' AcqCellNum08. Column 3 gets no range rule after that check.
                            Select Case Coluna
                                Case 0, 1, 2, 3, 4
                                    CellNum01 = AcqCellNum01

                                    If IsNumeric(.Cells(Linha, Coluna).Text) = False Or _
                                       CellNum01.IsValid(.Cells(Linha, Coluna).Value) = False Then
                                        Cancela = True
                                        Msg = TxtIdioma(1)
                                    End If

                                Case 5
                                    CellNum08 = AcqCellNum08

                                    If IsNumeric(.Cells(Linha, Coluna).Text) = False Or _
                                       CellNum08.IsValid(.Cells(Linha, Coluna).Value) = False Then
                                        Cancela = True
                                        Msg = TxtIdioma(1)
                                    End If
                            End Select

                            If Cancela = False Then
                                Select Case Coluna
                                    Case 0
                                        If CSng(.Cells(Linha, Coluna).Value) > 10 Then
                                            Cancela = True
                                            Msg = TxtIdioma(21)
                                        End If

                                    Case 1
                                        If CSng(.Cells(Linha, Coluna).Value) > 10 Then
                                            Cancela = True
                                            Msg = TxtIdioma(22)
                                        End If

                                    Case 2
                                        If CSng(.Cells(Linha, Coluna).Value) > 10 Then
                                            Cancela = True
                                            Msg = TxtIdioma(23)
                                        End If

                                    ' Both bounds allow 0.0001 of slack, so a typed 0.02 or 0.4 is
                                    ' accepted despite Single rounding. A value such as 0.41
                                    ' exceeds 0.4 by more than the slack and is rejected.
                                    Case 4
                                        If CSng(.Cells(Linha, Coluna).Value) < 0.02 And _
                                           Abs(CSng(.Cells(Linha, Coluna).Value) - 0.02) > 0.0001 Or _
                                           CSng(.Cells(Linha, Coluna).Value) > 0.4 And _
                                           Abs(CSng(.Cells(Linha, Coluna).Value) - 0.4) > 0.0001 Then
                                            Cancela = True
                                            Msg = TxtIdioma(24)
                                        End If

                                    ' Same pattern for the bounds 0.02 and 0.1, with a tighter
                                    ' tolerance of 0.00001.
                                    Case 5
                                        If CSng(.Cells(Linha, Coluna).Value) < 0.02 And _
                                           Abs(CSng(.Cells(Linha, Coluna).Value) - 0.02) > 0.00001 Or _
                                           CSng(.Cells(Linha, Coluna).Value) > 0.1 And _
                                           Abs(CSng(.Cells(Linha, Coluna).Value) - 0.1) > 0.00001 Then
                                            Cancela = True
                                            Msg = TxtIdioma(25)
                                        End If
                                End Select
                            End If

                            If Cancela = True Then
                                AcqMostraMensagem(Msg, tabLnk, 4, sprNitro, 0, Linha, Coluna)
                                e.Cancel = True
                                Exit Sub
                            End If
                        Next Coluna
                    Next Linha

                End With

                ' Reached only when all five sheets passed. The save goes through ADO to the
                ' working database in AcqDirInst, while Load reads the same file through OleDb.
                With AcqBcoTrab
                    .ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER"
                    .Open()
                End With

                ' All existing parameter rows of the link are deleted first. The rows added below
                ' then replace them entirely instead of piling up duplicate periods.
                Cmd = New ADODB.Command

                With Cmd
                    .ActiveConnection = AcqBcoTrab
                    .CommandText = "DELETE * FROM AcqQualLnkParam WHERE NumLnk = ?"
                    .Parameters.Append(.CreateParameter("NumLnk", DataTypeEnum.adInteger, ParameterDirectionEnum.adParamInput, , AcqLnkClicado))
                    .Execute()
                End With

                ' Opened on the whole table with a keyset cursor and optimistic locking, so new
                ' rows can be appended with AddNew and Update.
                Rst = New ADODB.Recordset

                With Rst
                    .Open("AcqQualLnkParam", AcqBcoTrab, CursorTypeEnum.adOpenKeyset, LockTypeEnum.adLockOptimistic)

                    ' 26 field names, indices 0 to 25, in the same order as the values gathered
                    ' for each row below.
                    ReDim CampoIncl(25)
                    ReDim ValoresIncl(25)

                    CampoIncl(0) = "NumLnk"
                    CampoIncl(1) = "NumValor"

                    CampoIncl(2) = "Qual_CoefColi"
                    CampoIncl(3) = "Qual_CoefFosf"

                    CampoIncl(4) = "Qual_CoefKd"
                    CampoIncl(5) = "Qual_CoefKs"
                    CampoIncl(6) = "Qual_FormulaK2"
                    CampoIncl(7) = "Qual_CoefK2"
                    CampoIncl(8) = "Qual_CoefSOD"

                    CampoIncl(9) = "Qual_Gmax"
                    CampoIncl(10) = "Qual_Kra"
                    CampoIncl(11) = "Qual_Va"
                    CampoIncl(12) = "Qual_RoA"
                    CampoIncl(13) = "Qual_RoRA"
                    CampoIncl(14) = "Qual_N"
                    CampoIncl(15) = "Qual_P"
                    CampoIncl(16) = "Qual_FatorF"
                    CampoIncl(17) = "Qual_SD"
                    CampoIncl(18) = "Qual_Ia"
                    CampoIncl(19) = "Qual_Il"

                    CampoIncl(20) = "Qual_CoefNitrogenio"
                    CampoIncl(21) = "Qual_CoefAmonia"
                    CampoIncl(22) = "Qual_CoefNitrito"
                    CampoIncl(23) = "Qual_Fnit"
                    CampoIncl(24) = "Qual_Ksn"
                    CampoIncl(25) = "Qual_Ksp"

                    Mes = 0

                    ' Writes one record per row of the coliform and phosphorus sheet. The other
                    ' three sheets are read at the same row index, so they are expected to have at
                    ' least as many rows.
                    For Linha = 0 To sprColiFosf.Sheets(0).RowCount - 1
                        ValoresIncl(0) = AcqLnkClicado

                        ' With AcqIntervalo 0, the first sheet row is the month of AcqDataHoraIni
                        ' and later rows count on from it, wrapping after December. For example,
                        ' start month 10 and row 4 give 14, stored as 2. Otherwise NumValor is the
                        ' row plus one. Load applies the inverse mapping.
                        If AcqTkG.AcqIntervalo = 0 Then
                            Mes = Linha + AcqTkG.AcqDataHoraIni.Month
                            If Mes > 12 Then Mes = Mes - 12
                        Else
                            Mes = Linha + 1
                        End If

                        ValoresIncl(1) = Mes

                        With sprColiFosf.Sheets(0)
                            ' Values are taken from cell Text rather than Value, and are written
                            ' as these strings.
                            ValoresIncl(2) = .Cells(Linha, 0).Text
                            ValoresIncl(3) = .Cells(Linha, 1).Text
                        End With

                        With sprDboOd.Sheets(0)
                            ValoresIncl(4) = .Cells(Linha, 0).Text
                            ValoresIncl(5) = .Cells(Linha, 1).Text

                            ' The formula is stored, as a string, as its position among the first
                            ' five items of AcqCellCmbDboOdFormulaK2. Load turns that position
                            ' back into the item text. If no item matches, slot 6 keeps whatever
                            ' the previous row left in it.
                            For I As Integer = 0 To 4
                                If .Cells(Linha, 2).Text = AcqCellCmbDboOdFormulaK2.Items(I) Then
                                    ValoresIncl(6) = CStr(I)
                                    Exit For
                                End If
                            Next I

                            ' Fields 7 and 8 take the K2 coefficient and the sediment demand from
                            ' columns 3 and 4.
                            ValoresIncl(7) = .Cells(Linha, 3).Text
                            ValoresIncl(8) = .Cells(Linha, 4).Text
                        End With

                        With sprAlgas.Sheets(0)
                            ValoresIncl(9) = .Cells(Linha, 0).Text
                            ValoresIncl(10) = .Cells(Linha, 1).Text
                            ValoresIncl(11) = .Cells(Linha, 2).Text
                            ValoresIncl(12) = .Cells(Linha, 3).Text
                            ValoresIncl(13) = .Cells(Linha, 4).Text
                            ValoresIncl(14) = .Cells(Linha, 5).Text
                            ValoresIncl(15) = .Cells(Linha, 6).Text
                            ValoresIncl(16) = .Cells(Linha, 7).Text
                            ValoresIncl(17) = .Cells(Linha, 8).Text
                            ValoresIncl(18) = .Cells(Linha, 9).Text
                            ValoresIncl(19) = .Cells(Linha, 10).Text
                        End With

                        With sprNitro.Sheets(0)
                            ValoresIncl(20) = .Cells(Linha, 0).Text
                            ValoresIncl(21) = .Cells(Linha, 1).Text
                            ValoresIncl(22) = .Cells(Linha, 2).Text
                            ValoresIncl(23) = .Cells(Linha, 3).Text
                            ValoresIncl(24) = .Cells(Linha, 4).Text
                            ValoresIncl(25) = .Cells(Linha, 5).Text
                        End With

                        ' Creates the record from the two arrays, and Update writes it before the
                        ' next row is built.
                        .AddNew(CampoIncl, ValoresIncl)
                        .Update()
                    Next Linha

                End With

                ' Closed here only on the success path; the Catch below handles the error path.
                AcqBcoTrab.Close()

                ' Reached only after all rows were written. AcqApagaResultadosBco is called and
                ' AcqMudouRede is set only when a save has completed.
                AcqApagaResultadosBco()

                AcqMudouRede = True
            End If

        Catch ex As Exception
            ' Any error while validating or saving closes the ADO connection if it is still open.
            ' It then reports the routine name and keeps the dialog open by cancelling the close.
            If AcqBcoTrab.State = ObjectStateEnum.adStateOpen Then AcqBcoTrab.Close()

            MessageBox.Show(TxtIdioma(0) & " frmDadLnk_FormClosing." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)

            e.Cancel = True
        End Try
    End Sub

    ''' <summary>
    ''' Builds the language texts and prepares the five sheets. It then reads the link record and
    ''' its parameter rows through one OleDb connection. Carregou is set only if all of this
    ''' succeeds; otherwise the form reports the error and closes itself.
    ''' </summary>
    Private Sub frmDadLnk_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim AcqBcoTrab As OleDbConnection = Nothing
        Dim Comando As OleDbCommand
        Dim Reader As OleDbDataReader = Nothing

        Dim Mes As Integer

        ' Called outside the Try so that TxtIdioma(0) exists when the Catch needs it. This also
        ' sets the title before the link name is appended.
        AcqMontaIdioma()

        Try
            ' Each sheet is set up by AcqMontaPlanDadLnk, numbered 1 to 5 in tab order, before any
            ' value is written into it.
            AcqMontaPlanDadLnk(sprCarac.Sheets(0), 1)
            AcqMontaPlanDadLnk(sprColiFosf.Sheets(0), 2)
            AcqMontaPlanDadLnk(sprDboOd.Sheets(0), 3)
            AcqMontaPlanDadLnk(sprAlgas.Sheets(0), 4)
            AcqMontaPlanDadLnk(sprNitro.Sheets(0), 5)

            ' Opens the same working database file that FormClosing writes to.
            AcqBcoTrab = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data source=" & AcqDirInst & "AcqBcoTrab.mdb;Jet OLEDB:Database Password=DB_PASSWORD_PLACEHOLDER")
            AcqBcoTrab.Open()

            ' Looks up the link by its number in AcqLnkClicado. Only the first matching row is
            ' read; if none matches, the characteristics sheet keeps its prepared contents.
            Comando = New OleDbCommand("SELECT Nome, ComprGeo, ComprCalc, Qual_Base, Qual_Decliv, Qual_Manning, Qual_Veloc, Qual_Classe, Qual_Altitude, Qual_T1, Qual_T2 " & _
                                       "FROM Tk_Lnk_FEA WHERE UID = ?", AcqBcoTrab)
            Comando.Parameters.AddWithValue("UID", AcqLnkClicado)
            Reader = Comando.ExecuteReader

            If Reader.Read Then
                ' Appends the link's name to the language-specific title set by AcqMontaIdioma.
                Me.Text &= " " & Reader.GetString(Reader.GetOrdinal("Nome"))

                ' The geometric length is shown but locked and tinted light yellow, so the user
                ' cannot edit it.
                sprCarac.Sheets(0).Cells(0, 0).Value = Reader.GetValue(Reader.GetOrdinal("ComprGeo"))
                With sprCarac.Sheets(0).Cells(0, 0)
                    .Locked = True
                    .BackColor = Color.FromArgb(255, 255, 204)
                End With

                sprCarac.Sheets(0).Cells(1, 0).Value = Reader.GetValue(Reader.GetOrdinal("ComprCalc"))
                sprCarac.Sheets(0).Cells(2, 0).Value = Reader.GetValue(Reader.GetOrdinal("Qual_Base"))
                sprCarac.Sheets(0).Cells(3, 0).Value = Reader.GetValue(Reader.GetOrdinal("Qual_Decliv"))
                sprCarac.Sheets(0).Cells(4, 0).Value = Reader.GetValue(Reader.GetOrdinal("Qual_Manning"))
                sprCarac.Sheets(0).Cells(5, 0).Value = Reader.GetValue(Reader.GetOrdinal("Qual_Veloc"))
                ' Qual_Classe is used as an index into the class combo's items to get the text
                ' shown in row 6.
                sprCarac.Sheets(0).Cells(6, 0).Text = AcqCellCmbCaracClasse.Items(Reader.GetValue(Reader.GetOrdinal("Qual_Classe")))
                sprCarac.Sheets(0).Cells(7, 0).Value = Reader.GetValue(Reader.GetOrdinal("Qual_Altitude"))
                sprCarac.Sheets(0).Cells(8, 0).Value = Reader.GetValue(Reader.GetOrdinal("Qual_T1"))
                sprCarac.Sheets(0).Cells(9, 0).Value = Reader.GetValue(Reader.GetOrdinal("Qual_T2"))

                ' When AcqQual_CalcVeloc is 0, the velocity is locked and slope and Manning's n
                ' stay editable. Otherwise rows 3 and 4 are locked instead. FormClosing's zero
                ' checks follow the same split.
                If AcqTkG.AcqQual_CalcVeloc = 0 Then
                    With sprCarac.Sheets(0).Cells(5, 0)
                        .Locked = True
                        .BackColor = Color.FromArgb(255, 255, 204)
                    End With
                Else
                    With sprCarac.Sheets(0).Cells(3, 0, 4, 0)
                        .Locked = True
                        .BackColor = Color.FromArgb(255, 255, 204)
                    End With
                End If
            End If

            ' Each reader is closed and each command disposed before the next query runs on the
            ' same connection.
            Reader.Close()
            Reader = Nothing
            Comando.Dispose()

            ' The four parameter queries read the same AcqQualLnkParam rows of the link, each
            ' taking the columns of one sheet. Placement does not depend on the ORDER BY, because
            ' each record goes to the row computed from its own NumValor.
            Comando = New OleDbCommand("SELECT NumValor, Qual_CoefColi, Qual_CoefFosf " & _
                                       "FROM AcqQualLnkParam " & _
                                       "WHERE NumLnk = ? " & _
                                       "ORDER BY NumValor", AcqBcoTrab)
            Comando.Parameters.AddWithValue("NumLnk", AcqLnkClicado)
            Reader = Comando.ExecuteReader

            While Reader.Read
                ' Inverse of the numbering used when saving. With AcqIntervalo 0, NumValor minus
                ' the start month, wrapped by adding 12, gives the sheet row: start month 10 and
                ' NumValor 2 give -8 + 12 = 4. With 1 or 2, the row is NumValor minus one.
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        Dim Pos As Integer = CInt(Reader.GetValue(Reader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month
                        If Pos < 0 Then Pos += 12
                        Mes = Pos

                    Case 1, 2
                        Mes = CInt(Reader.GetValue(Reader.GetOrdinal("NumValor"))) - 1
                End Select

                ' Columns 0 and 1 correspond to fields 2 and 3 that FormClosing writes.
                sprColiFosf.Sheets(0).Cells(Mes, 0).Value = Reader.GetValue(Reader.GetOrdinal("Qual_CoefColi"))
                sprColiFosf.Sheets(0).Cells(Mes, 1).Value = Reader.GetValue(Reader.GetOrdinal("Qual_CoefFosf"))
            End While

            Reader.Close()
            Reader = Nothing
            Comando.Dispose()

            Comando = New OleDbCommand("SELECT NumValor, Qual_CoefKd, Qual_CoefKs, Qual_FormulaK2, Qual_CoefK2, Qual_CoefSOD " & _
                                       "FROM AcqQualLnkParam " & _
                                       "WHERE NumLnk = ? " & _
                                       "ORDER BY NumValor", AcqBcoTrab)
            Comando.Parameters.AddWithValue("NumLnk", AcqLnkClicado)
            Reader = Comando.ExecuteReader

            While Reader.Read
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        Dim Pos As Integer = CInt(Reader.GetValue(Reader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month
                        If Pos < 0 Then Pos += 12
                        Mes = Pos

                    Case 1, 2
                        Mes = CInt(Reader.GetValue(Reader.GetOrdinal("NumValor"))) - 1
                End Select

                sprDboOd.Sheets(0).Cells(Mes, 0).Value = Reader.GetValue(Reader.GetOrdinal("Qual_CoefKd"))
                sprDboOd.Sheets(0).Cells(Mes, 1).Value = Reader.GetValue(Reader.GetOrdinal("Qual_CoefKs"))
                ' The stored formula position is turned back into the combo item text.
                ' AcqAcertaFormulaK2 then receives the row, the K2 column 3 and that text, the
                ' same call made when the user closes the combo.
                sprDboOd.Sheets(0).Cells(Mes, 2).Value = AcqCellCmbDboOdFormulaK2.Items(Reader.GetValue(Reader.GetOrdinal("Qual_FormulaK2")))
                sprDboOd.Sheets(0).Cells(Mes, 3).Value = Reader.GetValue(Reader.GetOrdinal("Qual_CoefK2"))
                sprDboOd.Sheets(0).Cells(Mes, 4).Value = Reader.GetValue(Reader.GetOrdinal("Qual_CoefSOD"))

                AcqAcertaFormulaK2(sprDboOd.Sheets(0), Mes, 3, sprDboOd.Sheets(0).Cells(Mes, 2).Text)
            End While

            Reader.Close()
            Reader = Nothing
            Comando.Dispose()

            Comando = New OleDbCommand("SELECT NumValor, Qual_Gmax, Qual_Kra, Qual_Va, Qual_RoA, Qual_RoRA, Qual_N, Qual_P, Qual_FatorF, Qual_SD, Qual_Ia, Qual_Il " & _
                                       "FROM AcqQualLnkParam " & _
                                       "WHERE NumLnk = ? " & _
                                       "ORDER BY NumValor", AcqBcoTrab)
            Comando.Parameters.AddWithValue("NumLnk", AcqLnkClicado)
            Reader = Comando.ExecuteReader

            ' Same period-to-row mapping as for the other sheets.
            While Reader.Read
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        Dim Pos As Integer = CInt(Reader.GetValue(Reader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month
                        If Pos < 0 Then Pos += 12
                        Mes = Pos

                    Case 1, 2
                        Mes = CInt(Reader.GetValue(Reader.GetOrdinal("NumValor"))) - 1
                End Select

                ' Columns 0 to 10 follow the order of fields 9 to 19 in FormClosing, so saving and
                ' loading stay aligned.
                sprAlgas.Sheets(0).Cells(Mes, 0).Value = Reader.GetValue(Reader.GetOrdinal("Qual_Gmax"))
                sprAlgas.Sheets(0).Cells(Mes, 1).Value = Reader.GetValue(Reader.GetOrdinal("Qual_Kra"))
                sprAlgas.Sheets(0).Cells(Mes, 2).Value = Reader.GetValue(Reader.GetOrdinal("Qual_Va"))
                sprAlgas.Sheets(0).Cells(Mes, 3).Value = Reader.GetValue(Reader.GetOrdinal("Qual_RoA"))
                sprAlgas.Sheets(0).Cells(Mes, 4).Value = Reader.GetValue(Reader.GetOrdinal("Qual_RoRA"))
                sprAlgas.Sheets(0).Cells(Mes, 5).Value = Reader.GetValue(Reader.GetOrdinal("Qual_N"))
                sprAlgas.Sheets(0).Cells(Mes, 6).Value = Reader.GetValue(Reader.GetOrdinal("Qual_P"))
                sprAlgas.Sheets(0).Cells(Mes, 7).Value = Reader.GetValue(Reader.GetOrdinal("Qual_FatorF"))
                sprAlgas.Sheets(0).Cells(Mes, 8).Value = Reader.GetValue(Reader.GetOrdinal("Qual_SD"))
                sprAlgas.Sheets(0).Cells(Mes, 9).Value = Reader.GetValue(Reader.GetOrdinal("Qual_Ia"))
                sprAlgas.Sheets(0).Cells(Mes, 10).Value = Reader.GetValue(Reader.GetOrdinal("Qual_Il"))
            End While

            Reader.Close()
            Reader = Nothing
            Comando.Dispose()

            Comando = New OleDbCommand("SELECT NumValor, Qual_CoefNitrogenio, Qual_CoefAmonia, Qual_CoefNitrito, Qual_Fnit, Qual_Ksn, Qual_Ksp " & _
                                       "FROM AcqQualLnkParam " & _
                                       "WHERE NumLnk = ? " & _
                                       "ORDER BY NumValor", AcqBcoTrab)
            Comando.Parameters.AddWithValue("NumLnk", AcqLnkClicado)
            Reader = Comando.ExecuteReader

            ' Same period-to-row mapping as for the other sheets.
            While Reader.Read
                Select Case AcqTkG.AcqIntervalo
                    Case 0
                        Dim Pos As Integer = CInt(Reader.GetValue(Reader.GetOrdinal("NumValor"))) - AcqTkG.AcqDataHoraIni.Month
                        If Pos < 0 Then Pos += 12
                        Mes = Pos

                    Case 1, 2
                        Mes = CInt(Reader.GetValue(Reader.GetOrdinal("NumValor"))) - 1
                End Select

                ' Columns 0 to 5 match fields 20 to 25 written in FormClosing.
                sprNitro.Sheets(0).Cells(Mes, 0).Value = Reader.GetValue(Reader.GetOrdinal("Qual_CoefNitrogenio"))
                sprNitro.Sheets(0).Cells(Mes, 1).Value = Reader.GetValue(Reader.GetOrdinal("Qual_CoefAmonia"))
                sprNitro.Sheets(0).Cells(Mes, 2).Value = Reader.GetValue(Reader.GetOrdinal("Qual_CoefNitrito"))
                sprNitro.Sheets(0).Cells(Mes, 3).Value = Reader.GetValue(Reader.GetOrdinal("Qual_Fnit"))
                sprNitro.Sheets(0).Cells(Mes, 4).Value = Reader.GetValue(Reader.GetOrdinal("Qual_Ksn"))
                sprNitro.Sheets(0).Cells(Mes, 5).Value = Reader.GetValue(Reader.GetOrdinal("Qual_Ksp"))
            End While

            Reader.Close()
            Reader = Nothing
            Comando.Dispose()

            AcqBcoTrab.Close()

            ' Only from here on do sheet edits count as changes. Every cell written above was set
            ' while Carregou was False.
            Carregou = True

        Catch ex As Exception
            ' Closes the reader and connection if they were created, reports the routine name and
            ' closes the dialog. Carregou, Mudou and ClicouBotOk stay False, so the closing
            ' handler saves nothing.
            If Reader IsNot Nothing Then Reader.Close()
            If AcqBcoTrab IsNot Nothing Then AcqBcoTrab.Close()

            MessageBox.Show(TxtIdioma(0) & " frmDadLnk_Load." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Shared by all five sheets. Changes raised while Load fills the cells are ignored because
    ''' Carregou is still False.
    ''' </summary>
    Private Sub Spr_Change(ByVal sender As Object, ByVal e As FarPoint.Win.Spread.ChangeEventArgs) Handles sprCarac.Change, sprColiFosf.Change, sprDboOd.Change, sprAlgas.Change, sprNitro.Change
        If Carregou Then Mudou = True
    End Sub

    ''' <summary>
    ''' Runs when the user picks a formula in the BOD and DO combo. AcqAcertaFormulaK2 receives the
    ''' row, the column to the right of the combo (column 3 for the combo in column 2) and the
    ''' chosen text.
    ''' </summary>
    Private Sub Spr_ComboCloseUp(ByVal sender As Object, ByVal e As EditorNotifyEventArgs) Handles sprDboOd.ComboCloseUp
        AcqAcertaFormulaK2(sprDboOd.Sheets(0), e.Row, e.Column + 1, sprDboOd.Sheets(0).Cells(e.Row, e.Column).Text)
    End Sub

    ''' <summary>
    ''' AcqCopiaPlan receives the active sheet of the control that raised the key, together with the
    ''' key event. When it returns True the form counts as changed, whatever the value of Carregou.
    ''' </summary>
    Private Sub Spr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles sprCarac.KeyDown, sprColiFosf.KeyDown, sprDboOd.KeyDown, sprAlgas.KeyDown, sprNitro.KeyDown
        If AcqCopiaPlan(CType(sender, FarPoint.Win.Spread.FpSpread).ActiveSheet, e) Then
            Mudou = True
        End If
    End Sub

    ''' <summary>
    ''' Moves focus to the spreadsheet on the selected tab, matched by page name. Ignored until
    ''' loading has finished.
    ''' </summary>
    Private Sub tabLnk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabLnk.Click
        If Carregou Then
            With tabLnk.SelectedTab
                Select Case .Name
                    Case TabPage1.Name : sprCarac.Focus()
                    Case TabPage2.Name : sprColiFosf.Focus()
                    Case TabPage3.Name : sprDboOd.Focus()
                    Case TabPage4.Name : sprAlgas.Focus()
                    Case TabPage5.Name : sprNitro.Focus()
                End Select
            End With
        End If
    End Sub
End Class
