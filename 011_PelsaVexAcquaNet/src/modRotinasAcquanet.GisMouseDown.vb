Option Compare Text

Imports System.Drawing.Printing
Imports LorlaRel.NDK
Imports System.Drawing.Drawing2D
Imports OleDb
Imports FarPoint.Win.Spread.Model
Imports FarPoint.Win.Spread

Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNetComum.modRotinas


Partial Public Module modRotinasAcquanet

    ''' <summary>
    ''' Handles a mouse press on the map viewer. A left click either traces from the clicked point
    ''' (Select mode) or starts geometry editing of a node (Edit mode). A right click looks for a
    ''' node first, then for a link. It opens the data dialog chosen by the element type and by
    ''' AcqModelo, then writes the dialog values into the shape's fields and saves its layer. On
    ''' empty map it either leaves Zoom or Drag mode or shows the tracing context menu. It reads
    ''' AcqFlagDesenha and AcqModelo, and writes AcqPtoClicado, AcqLnkClicado and AcqMudouRede for
    ''' other routines.
    ''' </summary>
    Private Sub AcqTtkVWGis_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AcqTtkVWGis.MouseDown
        ' Runs on every mouse-down, before the mode check, so the language texts are loaded even
        ' when the rest of the handler is skipped.
        Call AcqMontaIdioma(False)

        ' In the default and query modes the handler does nothing beyond loading the language
        ' texts.
        If AcqFlagDesenha <> AcqFlag.Padrao AndAlso AcqFlagDesenha <> AcqFlag.AcqConsulta Then
            ' Holds the map-coordinate version of the click. It is declared inside the mode check,
            ' so it starts fresh on each handled press.
            Dim mvarPoint As TGIS_Point
            ' First holds the node or link found at the click. It is later replaced by the
            ' editable shape that MakeEditable returns, and every SetField call goes to that
            ' replacement.
            Dim mvarShape As TGIS_Shape

            ' The Try covers the lookups, the dialogs, the field conversions and the layer saves.
            ' Any of them failing ends in one error message rather than an unhandled exception
            ' from the viewer event.
            Try
                ' The screen point is converted to map coordinates once and reused for both the
                ' left and right button.
                mvarPoint = AcqTtkVWGis.ScreenToMap(TGIS_Utils.Point(e.X, e.Y))

                ' Only the left and right buttons are handled; any other button does nothing.
                Select Case e.Button
                    ' A left click never opens a data dialog. It only traces or starts geometry
                    ' editing, depending on the viewer mode.
                    Case System.Windows.Forms.MouseButtons.Left
                        ' Only Select and Edit are handled. In any other viewer mode, such as Zoom
                        ' or Drag, a left click does nothing here.
                        Select Case AcqTtkVWGis.Mode
                            Case TGIS_ViewerMode.Select
                                ' The map-coordinate point is passed as is. Any lookup of what
                                ' lies under it is left to AcqTracaRede.
                                Call AcqTracaRede(mvarPoint)
                            ' Edit mode is reached only when AcqFlagDesenha is not Padrao or
                            ' AcqConsulta, because of the outer check.
                            Case TGIS_ViewerMode.Edit
                                ' In Edit mode a left click acts only while point-geometry editing
                                ' is active; other drawing flags ignore the click.
                                If AcqFlagDesenha = AcqFlag.AcqEditarGeometriaPonto Then
                                    ' Only nodes are looked up on a left click, so a left click on
                                    ' a link in this mode starts no editing.
                                    mvarShape = AcqPegaNo(mvarPoint)
                                    ' A click that finds no node changes nothing, and AcqMudouRede
                                    ' keeps its previous value.
                                    If Not mvarShape Is Nothing Then
                                        ' Hands the found node to the viewer's editor. The second
                                        ' argument is passed unchanged as 0.
                                        AcqTtkVWGis.Editor.EditShape(mvarShape, 0)
                                        ' Snapping is tied to the layer of the clicked node.
                                        AcqTtkVWGis.Editor.SnapLayer = mvarShape.Layer

                                        ' Marks the network as changed. Later saves from the data
                                        ' dialogs then disable the results menu item and button.
                                        AcqMudouRede = True
                                    End If
                                End If
                        End Select

                    ' The right button resolves in a fixed order: a node under the click, then a
                    ' link, then empty map.
                    Case System.Windows.Forms.MouseButtons.Right
                        '******************************************
                        '*                                        *
                        '*  Menu de trechos de tubulação/canal    *
                        '*                                        *
                        '******************************************
                        mvarShape = AcqPegaNo(mvarPoint)
                        ' Nodes are looked up first and links only when no node is found, so a
                        ' click near both a node and a link always opens the node dialog.
                        If Not mvarShape Is Nothing Then
                            '   Retorna o número do nó clicado para todos os tipos de elementos
                            AcqPtoClicado = CType(mvarShape.GetField("NumPonto"), Integer)

                            '   Nós
                            Select Case CType(mvarShape.GetField("Tipo"), Integer)
                                'HIDRÁULICA------------------------------------------------------------------
                                Case AcqElemento.Poco
                                    ' Node types or models not listed here open no dialog, though
                                    ' AcqPtoClicado is already updated.
                                    Select Case AcqModelo
                                        ' In these three models a well is edited with the
                                        ' allocation dialog, and only its name is written back.
                                        Case AcqMod.HidSetorial, AcqMod.HidTotal, AcqMod.Completo
                                            ' Using disposes the dialog when the block ends, also
                                            ' when the code inside throws and control jumps to the
                                            ' Catch.
                                            Using vltela As New PelsaVex.AcquaNetAloca.frmDadPas
                                            ' Fields are written only when the dialog returns OK.
                                            ' On Cancel the shape is left as it was, but the
                                            ' viewer update below still runs.
                                            If vltela.ShowDialog() = DialogResult.OK Then
                                                ' SetField is called on the shape returned by
                                                ' MakeEditable, which is why the variable is
                                                ' reassigned before any field is written.
                                                mvarShape = mvarShape.MakeEditable()
                                                ' The text is stored as typed. No number conversion
                                                ' happens, so this path cannot fail on input format.
                                                mvarShape.SetField("Nome", vltela.txtNome.Text)

                                                'Atualização dos dados da rede 
                                                mvarShape.Invalidate()
                                                ' The save is requested through the layer that owns
                                                ' the shape, straight after its fields are set. A
                                                ' failure here also goes to the Catch.
                                                mvarShape.Layer.SaveAll()

                                                ' AcqMudouRede is only read here, never cleared.
                                                ' Once the network has changed, every accepted
                                                ' dialog disables the results menu item and button
                                                ' again. Nothing in this handler enables them.
                                                If AcqMudouRede Then
                                                    tsmnuAcqResul.Enabled = False
                                                    tsbtnAcqResul.Enabled = False
                                                End If
                                            End If
                                            End Using
                                            ' Runs after the Using block, so the dialog has
                                            ' already been disposed when the viewer is updated. It
                                            ' runs whether the dialog was accepted or cancelled.
                                            AcqTtkVWGis.Update()

                                        ' In the quality model a well is edited with the quality
                                        ' demand dialog rather than a well-specific one.
                                        Case AcqMod.Qualidade
                                            ' The same dialog class is used for wells, demands and
                                            ' irrigation, each with a different constructor
                                            ' argument (2, 0 and 1). Keep each argument paired
                                            ' with its element type.
                                            Dim tela As New PelsaVex.AcquaNetQual.frmDadDem(2)


                                            ' As in the other branches, a cancelled dialog writes
                                            ' nothing.
                                            If tela.ShowDialog() = DialogResult.OK Then
                                                ' The shape is made editable before any sheet cell
                                                ' is read, so a conversion error leaves an editable
                                                ' shape with only some fields written.
                                                mvarShape = mvarShape.MakeEditable()

                                                ' Each sheet is read by row, always from column 0 of
                                                ' the control's first sheet.
                                                Dim celltrat As SheetView 
                                                ' Only Sheets(0) is read. Any other sheet in the
                                                ' control is ignored.
                                                celltrat = tela.sprTrat.Sheets(0)

                                                ' Row order in the treatment sheet fixes the field
                                                ' mapping: rows 0 to 3 feed coliforms, phosphorus,
                                                ' BOD and nitrogen. CType of an empty cell (Nothing)
                                                ' gives 0; text that is not a number throws, and the
                                                ' Catch below reports it before SaveAll runs.
                                                mvarShape.SetField("Qual_TratColi", CType(celltrat.Cells(0, 0).Value, Single))
                                                ' Each cell value is converted one at a time, so the
                                                ' first bad cell stops the remaining writes. For
                                                ' example, a text in row 1 leaves coliforms written
                                                ' and phosphorus, BOD and nitrogen unwritten.
                                                mvarShape.SetField("Qual_TratFosf", CType(celltrat.Cells(1, 0).Value, Single))
                                                mvarShape.SetField("Qual_TratDBO", CType(celltrat.Cells(2, 0).Value, Single))
                                                mvarShape.SetField("Qual_TratNitro", CType(celltrat.Cells(3, 0).Value, Single))

                                                ' Clearing the variable only drops the local
                                                ' reference. The sheet itself stays with the dialog.
                                                celltrat = Nothing

                                                'Qualidade
                                                Dim cellcond As SheetView 
                                                ' The same original-condition block follows in the
                                                ' well, demand and irrigation quality branches, so a
                                                ' change to the row order must be made in all of
                                                ' them.
                                                cellcond = tela.sprCondOrig.Sheets(0)

                                                ' The original-condition sheet must keep its 11
                                                ' rows, 0 to 10, in exactly this order. The same
                                                ' mapping is repeated for every element type below.
                                                mvarShape.SetField("Qual_QnatConcColi", CType(cellcond.Cells(0, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcFosf", CType(cellcond.Cells(1, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcDBO", CType(cellcond.Cells(2, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcOD", CType(cellcond.Cells(3, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcTDS", CType(cellcond.Cells(4, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcAlgas", CType(cellcond.Cells(5, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcNitro", CType(cellcond.Cells(6, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcAmonia", CType(cellcond.Cells(7, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcNitri", CType(cellcond.Cells(8, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcNitra", CType(cellcond.Cells(9, 0).Value, Single))
                                                ' Temperature is the last row read. A new quality
                                                ' parameter needs its own row and field added in
                                                ' every branch that copies this block.
                                                mvarShape.SetField("Qual_QnatConcTemp", CType(cellcond.Cells(10, 0).Value, Single))

                                                cellcond = Nothing

                                                'Atualização dos dados do nó das malhas
                                                mvarShape.Invalidate()
                                                ' Reached only when all 15 conversions, 4 treatment
                                                ' and 11 original-condition, have succeeded.
                                                mvarShape.Layer.SaveAll()

                                                ' Tests the same flag as the hydraulic branches and
                                                ' has the same effect on the results controls.
                                                If AcqMudouRede = True Then
                                                    tsmnuAcqResul.Enabled = False
                                                    tsbtnAcqResul.Enabled = False
                                                End If
                                            End If
                                            ' As in the hydraulic branch, this runs after both OK
                                            ' and Cancel.
                                            AcqTtkVWGis.Update()

                                    End Select

                                    'SECÇÃO TRANSVERSAL DE CONTROLE DE ESCOAMENTO----------------------------
                                Case AcqElemento.Secao
                                    ' A flow-control section has a hydraulic dialog with storage
                                    ' volumes and a quality dialog with two concentration sheets.
                                    Select Case AcqModelo
                                        Case AcqMod.HidSetorial, AcqMod.HidTotal, AcqMod.Completo
                                            ' The reservoir dialog is used for sections. It
                                            ' supplies a name and three volume texts.
                                            Dim vltela As New PelsaVex.AcquaNetAloca.frmDadRes
                                            If vltela.ShowDialog() = DialogResult.OK Then
                                                mvarShape = mvarShape.MakeEditable()

                                                With vltela
                                                    mvarShape.SetField("Nome", .txtNome.Text)
                                                    ' An empty or non-numeric text box makes CType
                                                    ' throw. Fields written before the failure stay set
                                                    ' on the shape in memory, but the layer is not
                                                    ' saved.
                                                    mvarShape.SetField("VolMax", CType(.txtVolMax.Text, Single))
                                                    ' Text is turned into Single with the current
                                                    ' culture's number rules, so the same typed value
                                                    ' can be read differently, or rejected, on machines
                                                    ' with different regional settings.
                                                    mvarShape.SetField("VolMin", CType(.txtVolMin.Text, Single))
                                                    ' The three volumes are written as entered. No
                                                    ' relation between them is enforced in this handler.
                                                    mvarShape.SetField("VolIni", CType(.txtVolIni.Text, Single))
                                                End With
                                                
                                                'Atualização dos dados da rede 
                                                mvarShape.Invalidate()
                                                ' The layer is saved only after the name and all
                                                ' three volumes have been written.
                                                mvarShape.Layer.SaveAll()

                                                If AcqMudouRede Then
                                                    tsmnuAcqResul.Enabled = False
                                                    tsbtnAcqResul.Enabled = False
                                                End If
                                            End If
                                            AcqTtkVWGis.Update()

                                        ' Unlike the other nodes, a section in the quality model
                                        ' has no treatment sheet. It has current and natural
                                        ' concentrations instead.
                                        Case AcqMod.Qualidade
                                            ' This is the quality model's reservoir dialog,
                                            ' distinct from the allocation one of the same class
                                            ' name.
                                            Dim tela As New PelsaVex.AcquaNetQual.frmDadRes
                                            ' Nothing is written unless the dialog returns OK.
                                            If tela.ShowDialog() = DialogResult.OK Then
                                                mvarShape = mvarShape.MakeEditable()


                                                'Qualidade
                                                Dim cellcond As SheetView 
                                                ' For a section, the quality model stores both the
                                                ' current concentrations (sprCond) and the natural
                                                ' ones (sprCondOrig), in the same 11-row order.
                                                cellcond = tela.sprCond.Sheets(0)

                                                'Dados de qualidade
                                                mvarShape.SetField("Qual_ConcColi", CType(cellcond.Cells(0, 0).Value, Single))
                                                ' Current-concentration fields use the Qual_Conc
                                                ' prefix. The natural ones below use Qual_QnatConc,
                                                ' with the same parameter suffixes and row numbers.
                                                mvarShape.SetField("Qual_ConcFosf", CType(cellcond.Cells(1, 0).Value, Single))
                                                mvarShape.SetField("Qual_ConcDBO", CType(cellcond.Cells(2, 0).Value, Single))
                                                mvarShape.SetField("Qual_ConcOD", CType(cellcond.Cells(3, 0).Value, Single))
                                                mvarShape.SetField("Qual_ConcTDS", CType(cellcond.Cells(4, 0).Value, Single))
                                                mvarShape.SetField("Qual_ConcAlgas", CType(cellcond.Cells(5, 0).Value, Single))
                                                mvarShape.SetField("Qual_ConcNitro", CType(cellcond.Cells(6, 0).Value, Single))
                                                mvarShape.SetField("Qual_ConcAmonia", CType(cellcond.Cells(7, 0).Value, Single))
                                                mvarShape.SetField("Qual_ConcNitri", CType(cellcond.Cells(8, 0).Value, Single))
                                                mvarShape.SetField("Qual_ConcNitra", CType(cellcond.Cells(9, 0).Value, Single))
                                                mvarShape.SetField("Qual_ConcTemp", CType(cellcond.Cells(10, 0).Value, Single))

                                                cellcond = Nothing

                                                ' The natural-condition sheet is read after the
                                                ' current one. A bad cell here leaves all 11 current
                                                ' fields already written on the shape.
                                                Dim cellcondorig As SheetView 
                                                ' Uses the same first-sheet rule as the
                                                ' current-concentration sheet.
                                                cellcondorig = tela.sprCondOrig.Sheets(0)

                                                mvarShape.SetField("Qual_QnatConcColi", CType(cellcondorig.Cells(0, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcFosf", CType(cellcondorig.Cells(1, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcDBO", CType(cellcondorig.Cells(2, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcOD", CType(cellcondorig.Cells(3, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcTDS", CType(cellcondorig.Cells(4, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcAlgas", CType(cellcondorig.Cells(5, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcNitro", CType(cellcondorig.Cells(6, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcAmonia", CType(cellcondorig.Cells(7, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcNitri", CType(cellcondorig.Cells(8, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcNitra", CType(cellcondorig.Cells(9, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcTemp", CType(cellcondorig.Cells(10, 0).Value, Single))

                                                ' Only the local reference is dropped.
                                                cellcondorig = Nothing

                                                'Atualização dos dados do nó das malhas
                                                mvarShape.Invalidate()
                                                ' After a full success 22 fields have been set, 11
                                                ' current and 11 natural, before this save.
                                                mvarShape.Layer.SaveAll()

                                                If AcqMudouRede = True Then
                                                    tsmnuAcqResul.Enabled = False
                                                    tsbtnAcqResul.Enabled = False
                                                End If
                                            End If
                                            AcqTtkVWGis.Update()
                                    End Select

                                    'DEMANDAS--------------------------------------------------------------------
                                Case AcqElemento.Demanda
                                    ' Demands follow the same model split as wells: a name-only
                                    ' allocation dialog, or the quality demand dialog.
                                    Select Case AcqModelo
                                        ' The three hydraulic and complete models share one branch
                                        ' for demands.
                                        Case AcqMod.HidSetorial, AcqMod.HidTotal, AcqMod.Completo
                                            ' The allocation demand dialog is built with 3 for a
                                            ' demand and 4 for irrigation. Keep each argument with
                                            ' its element type.
                                            Dim vltela As New PelsaVex.AcquaNetAloca.frmDadDem(3)
                                            If vltela.ShowDialog() = DialogResult.OK Then
                                                mvarShape = mvarShape.MakeEditable()

                                                ' Only the name is stored back for a demand in these
                                                ' models.
                                                mvarShape.SetField("Nome", vltela.txtNome.Text)

                                                'Atualização dos dados da rede 
                                                mvarShape.Invalidate()
                                                mvarShape.Layer.SaveAll()

                                                If AcqMudouRede Then
                                                    tsmnuAcqResul.Enabled = False
                                                    tsbtnAcqResul.Enabled = False
                                                End If
                                            End If
                                            ' Runs after both OK and Cancel.
                                            AcqTtkVWGis.Update()

                                        ' A demand in the quality model stores treatment and
                                        ' natural-condition values, like a well.
                                        Case AcqMod.Qualidade
                                            ' Argument 0 is the demand case of the quality demand
                                            ' dialog. The well uses 2 and irrigation uses 1.
                                            Dim tela As New PelsaVex.AcquaNetQual.frmDadDem(0)
                                            If tela.ShowDialog() = DialogResult.OK Then
                                                mvarShape = mvarShape.MakeEditable()


                                                'Qualidade
                                                Dim cellTrat As SheetView 
                                                ' The treatment rows follow the same 4-row order as
                                                ' in the well branch.
                                                cellTrat = tela.sprTrat.Sheets(0)

                                                mvarShape.SetField("Qual_TratColi", CType(cellTrat.Cells(0, 0).Value, Single))
                                                mvarShape.SetField("Qual_TratFosf", CType(cellTrat.Cells(1, 0).Value, Single))
                                                mvarShape.SetField("Qual_TratDBO", CType(cellTrat.Cells(2, 0).Value, Single))
                                                mvarShape.SetField("Qual_TratNitro", CType(cellTrat.Cells(3, 0).Value, Single))

                                                ' Drops only the local reference to the treatment
                                                ' sheet.
                                                cellTrat = Nothing

                                                Dim cellcondorig As SheetView 
                                                cellcondorig = tela.sprCondOrig.Sheets(0)

                                                mvarShape.SetField("Qual_QnatConcColi", CType(cellcondorig.Cells(0, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcFosf", CType(cellcondorig.Cells(1, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcDBO", CType(cellcondorig.Cells(2, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcOD", CType(cellcondorig.Cells(3, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcTDS", CType(cellcondorig.Cells(4, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcAlgas", CType(cellcondorig.Cells(5, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcNitro", CType(cellcondorig.Cells(6, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcAmonia", CType(cellcondorig.Cells(7, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcNitri", CType(cellcondorig.Cells(8, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcNitra", CType(cellcondorig.Cells(9, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcTemp", CType(cellcondorig.Cells(10, 0).Value, Single))

                                                cellcondorig = Nothing

                                                'Atualização dos dados do nó das malhas
                                                mvarShape.Invalidate()
                                                ' After a full success 15 fields have been written,
                                                ' as in the well branch.
                                                mvarShape.Layer.SaveAll()

                                                If AcqMudouRede = True Then
                                                    tsmnuAcqResul.Enabled = False
                                                    tsbtnAcqResul.Enabled = False
                                                End If
                                            End If
                                            ' Runs whether or not the dialog was accepted.
                                            AcqTtkVWGis.Update()

                                    End Select

                                    'IRRIGAÇÃO
                                Case AcqElemento.Irrigacao
                                    ' Irrigation is the only node where the complete model has its
                                    ' own dialog. The two hydraulic models keep the name-only
                                    ' allocation dialog.
                                    Select Case AcqModelo
                                        ' Completo is not in this case list because it has a
                                        ' separate branch just below.
                                        Case AcqMod.HidSetorial, AcqMod.HidTotal
                                            ' Argument 4 is the irrigation case of the allocation
                                            ' demand dialog. Argument 3 is used for demands.
                                            Dim vltela As New PelsaVex.AcquaNetAloca.frmDadDem(4)
                                            If vltela.ShowDialog() = DialogResult.OK Then
                                                '   Altera a classe para poder editar os dados
                                                mvarShape = mvarShape.MakeEditable()

                                                mvarShape.SetField("Nome", vltela.txtNome.Text)

                                                'Atualização dos dados da rede 
                                                mvarShape.Invalidate()
                                                mvarShape.Layer.SaveAll()

                                                If AcqMudouRede Then
                                                    tsmnuAcqResul.Enabled = False
                                                    tsbtnAcqResul.Enabled = False
                                                End If
                                            End If
                                            AcqTtkVWGis.Update()

                                        ' The complete model stores the full irrigation record,
                                        ' with area, crop, soil, climate and irrigation system.
                                        Case AcqMod.Completo
                                            ' This irrigation dialog supplies text boxes for the
                                            ' numeric values and combo boxes for the coded ones.
                                            Dim vltela As New PelsaVex.AcquaNetIrriga.frmDadIrr
                                            If vltela.ShowDialog() = DialogResult.OK Then
                                                '   Altera a classe para poder editar os dados
                                                mvarShape = mvarShape.MakeEditable()

                                                With vltela
                                                    mvarShape.SetField("Nome", .txtNome.Text)
                                                    ' The area comes from txtArea and is stored in the
                                                    ' Ai field. Text boxes and fields are paired by this
                                                    ' code, not by matching names.
                                                    mvarShape.SetField("Ai", CType(.txtArea.Text, Single))
                                                    ' The crop is saved as the position of the displayed
                                                    ' text in the combo's item list. Text not in the
                                                    ' list gives -1. IndexOf is a library call, so
                                                    ' Option Compare Text does not make it ignore case.
                                                    ' Reordering the items changes the meaning of saved
                                                    ' values.
                                                    mvarShape.SetField("Cultura", .cboCultura.Items.IndexOf( .cboCultura.Text))
                                                    ' Zr and GrupoP follow the same culture-dependent
                                                    ' text-to-Single conversion. Empty text throws.
                                                    mvarShape.SetField("Zr", Ctype(.txtZr.Text, Single))
                                                    mvarShape.SetField("GrupoP", Ctype(.txtGrupoP.Text, Single))
                                                    ' Fstart is filled from txtVolIni. A renamed text
                                                    ' box must keep this pairing.
                                                    mvarShape.SetField("Fstart", Ctype(.txtVolIni.Text, Single))
                                                    ' TipoKs and VolPeso are stored as list positions
                                                    ' like Cultura. VolPeso comes from the soil combo
                                                    ' cboSolo.
                                                    mvarShape.SetField("TipoKs", .cboKs.items.IndexOf(.cboKs.text))
                                                    mvarShape.SetField("VolPeso", .cboSolo.items.IndexOf(.cboSolo.text))
                                                    ' Rcap comes from txtCC, Rmin from txtPMP, and DS,
                                                    ' two lines down, from txtDa.
                                                    mvarShape.SetField("Rcap", Ctype(.txtCC.Text, Single))
                                                    mvarShape.SetField("Rmin", Ctype(.txtPMP.Text, Single))
                                                    mvarShape.SetField("DS", Ctype(.txtDa.Text, Single))
                                                    ' The climate combo's position is stored in
                                                    ' EvaptPotencial, and the irrigation system's
                                                    ' position in SisIrr. Both give -1 for text not in
                                                    ' their list.
                                                    mvarShape.SetField("EvaptPotencial", .cboClima.items.IndexOf(.cboClima.text))
                                                    mvarShape.SetField("SisIrr", .cboSisIrr.items.IndexOf(.cboSisIrr.text))
                                                End With

                                                'Atualização dos dados da rede 
                                                mvarShape.Invalidate()
                                                ' After a full success 13 fields have been written
                                                ' before this save.
                                                mvarShape.Layer.SaveAll()

                                                If AcqMudouRede Then
                                                    tsmnuAcqResul.Enabled = False
                                                    tsbtnAcqResul.Enabled = False
                                                End If
                                            End If
                                            AcqTtkVWGis.Update()

                                        ' Irrigation in the quality model uses the quality demand
                                        ' dialog with argument 1.
                                        Case AcqMod.Qualidade
                                            ' The rest of this branch copies the treatment and
                                            ' natural-condition blocks of the well and demand
                                            ' branches row for row.
                                            Dim tela As New PelsaVex.AcquaNetQual.frmDadDem(1)
                                            If tela.ShowDialog() = DialogResult.OK Then
                                                mvarShape = mvarShape.MakeEditable()

                                                'Qualidade
                                                Dim celltrat As SheetView 
                                                celltrat = tela.sprTrat.Sheets(0)

                                                mvarShape.SetField("Qual_TratColi", CType(celltrat.Cells(0, 0).Value, Single))
                                                mvarShape.SetField("Qual_TratFosf", CType(celltrat.Cells(1, 0).Value, Single))
                                                mvarShape.SetField("Qual_TratDBO", CType(celltrat.Cells(2, 0).Value, Single))
                                                mvarShape.SetField("Qual_TratNitro", CType(celltrat.Cells(3, 0).Value, Single))

                                                celltrat = Nothing

                                                Dim cellcondorig As SheetView 
                                                cellcondorig = tela.sprCondOrig.Sheets(0)

                                                mvarShape.SetField("Qual_QnatConcColi", CType(cellcondorig.Cells(0, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcFosf", CType(cellcondorig.Cells(1, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcDBO", CType(cellcondorig.Cells(2, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcOD", CType(cellcondorig.Cells(3, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcTDS", CType(cellcondorig.Cells(4, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcAlgas", CType(cellcondorig.Cells(5, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcNitro", CType(cellcondorig.Cells(6, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcAmonia", CType(cellcondorig.Cells(7, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcNitri", CType(cellcondorig.Cells(8, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcNitra", CType(cellcondorig.Cells(9, 0).Value, Single))
                                                mvarShape.SetField("Qual_QnatConcTemp", CType(cellcondorig.Cells(10, 0).Value, Single))

                                                cellcondorig = Nothing

                                                'Atualização dos dados do nó das malhas
                                                mvarShape.Invalidate()
                                                mvarShape.Layer.SaveAll()

                                                If AcqMudouRede = True Then
                                                    tsmnuAcqResul.Enabled = False
                                                    tsbtnAcqResul.Enabled = False
                                                End If
                                            End If
                                            AcqTtkVWGis.Update()

                                    End Select

                            End Select
                        Else
    
                            '******************************************
                            '*                                        *
                            '*             Elos                       *
                            '*                                        *
                            '******************************************

                            mvarShape = AcqPegaLink(mvarPoint)
                            ' Reached only when no node was found at the click.
                            If Not mvarShape Is Nothing Then
                                '   Retorna o número do Link clicado para todos os tipos de elementos
                                AcqLnkClicado = mvarShape.Uid

                                ' Only the hydraulic, complete and quality models open a link
                                ' dialog; any other model just records the clicked link.
                                Select Case AcqModelo

                                    ' Links share one allocation dialog across these three models,
                                    ' with no split for the complete model.
                                    Case AcqMod.HidSetorial, AcqMod.HidTotal, AcqMod.Completo
                                        ' The link dialog gives a name, cost and coefficient
                                        ' values, a check box and routing values.
                                        Dim vltela As New PelsaVex.AcquaNetAloca.frmDadLnk
                                        If vltela.ShowDialog() = DialogResult.OK Then
                                            '   Altera a classe para poder editar os dados
                                            mvarShape = mvarShape.MakeEditable()

                                            ' Every numeric text is converted in turn. The first
                                            ' empty or non-numeric box stops the writes that
                                            ' follow.
                                            With vltela
                                                mvarShape.SetField("Nome", .txtNome.Text)
                                                ' Cmin, Cost and Coef are written in this order, so
                                                ' a failure on Cost leaves Cmin already set on the
                                                ' shape.
                                                mvarShape.SetField("Cmin", CType(.txtCmin.Text, Single))
                                                mvarShape.SetField("Cost", CType(.txtCost.Text, Single))
                                                mvarShape.SetField("Coef", CType(.txtCoef.Text, Single))
                                                ' The check box is stored as 1 or 0, not as a
                                                ' Boolean.
                                                If .chkAmort.Checked = True Then
                                                    mvarShape.SetField("Amort", 1)
                                                Else
                                                    mvarShape.SetField("Amort", 0)
                                                End If
                                                ' ComprCalc is also written by the quality branch,
                                                ' from row 1 of the characteristics sheet. Both
                                                ' dialogs therefore edit the same stored length.
                                                mvarShape.SetField("ComprCalc", CType(.txtComprCalc.Text, Single))
                                                mvarShape.SetField("K", CType(.txtK.Text, Single))
                                                mvarShape.SetField("X", CType(.txtX.Text, Single))
                                            End With

                                            'Atualização dos dados da rede 
                                            mvarShape.Invalidate()
                                            mvarShape.Layer.SaveAll()

                                            If AcqMudouRede Then
                                                tsmnuAcqResul.Enabled = False
                                                tsbtnAcqResul.Enabled = False
                                            End If
                                        End If
                                        AcqTtkVWGis.Update()


                                    ' In the quality model the link values come from a
                                    ' characteristics sheet rather than text boxes.
                                    Case AcqMod.Qualidade
                                        ' Nothing is written unless the dialog returns OK.
                                        Dim tela As New PelsaVex.AcquaNetQual.frmDadLnk
                                        If tela.ShowDialog() = DialogResult.OK Then
                                            '   Altera a classe para poder editar os dados
                                            mvarShape = mvarShape.MakeEditable()

                                            ' The characteristics are read by row from column 0 of
                                            ' the first sheet.
                                            Dim cellcarac As sheetview 
                                            ' Only Sheets(0) is read.
                                            cellcarac = tela.sprCarac.Sheets(0)

                                            ' Row 0 of the characteristics sheet is not read; the
                                            ' stored rows are 1 to 9.
                                            mvarShape.SetField("ComprCalc", CType(cellcarac.Cells(1, 0).Value, Single))
                                            mvarShape.SetField("Qual_Base", CType(cellcarac.Cells(2, 0).Value, Single))
                                            mvarShape.SetField("Qual_Decliv", CType(cellcarac.Cells(3, 0).Value, Single))
                                            mvarShape.SetField("Qual_Manning", CType(cellcarac.Cells(4, 0).Value, Single))
                                            mvarShape.SetField("Qual_Veloc", CType(cellcarac.Cells(5, 0).Value, Single))

                                            ' The loop index doubles as the value stored for the
                                            ' matched class.
                                            Dim Controle2 As Integer
                                            ' Under Option Compare Text this comparison ignores
                                            ' case; only the first five items are checked, and the
                                            ' loop stops at the first match.
                                            For Controle2 = 0 To 4
                                                ' The class list is the shared
                                                ' AcqCellCmbCaracClasse, not a control of the
                                                ' dialog. For example, a cell text equal to item 2
                                                ' stores 2. The list must hold at least five items
                                                ' unless a match comes earlier; otherwise the index
                                                ' lookup throws and the Catch reports it.
                                                If cellcarac.Cells(6, 0).Text = AcqCellCmbCaracClasse.Items(Controle2) Then
                                                    ' The stored class is the item's position in the
                                                    ' list, so reordering the list changes the meaning
                                                    ' of values already saved. When nothing matches,
                                                    ' Qual_Classe is not written and keeps its previous
                                                    ' value.
                                                    mvarShape.SetField("Qual_Classe", Controle2)
                                                    ' Leaving at the first match means a repeated item
                                                    ' text always resolves to its lowest position.
                                                    Exit For
                                                End If
                                            Next
                                            ' Altitude, T1 and T2 come from rows 7, 8 and 9. These
                                            ' rows are read whether or not a class matched.
                                            mvarShape.SetField("Qual_Altitude", CType(cellcarac.Cells(7, 0).Value, Single))
                                            mvarShape.SetField("Qual_T1", CType(cellcarac.Cells(8, 0).Value, Single))
                                            ' T2 is the last row read. Any row after 9 is ignored.
                                            mvarShape.SetField("Qual_T2", CType(cellcarac.Cells(9, 0).Value, Single))

                                            ' Drops only the local reference to the sheet.
                                            cellcarac = Nothing

                                            'Atualização dos dados do link das malhas
                                            mvarShape.Invalidate()
                                            mvarShape.Layer.SaveAll()

                                            If AcqMudouRede = True Then
                                                tsmnuAcqResul.Enabled = False
                                                tsbtnAcqResul.Enabled = False
                                            End If
                                        End If
                                        AcqTtkVWGis.Update()

                                End Select

                            Else
                                ' A right click on empty map in Zoom or Drag mode switches back to
                                ' Select instead of opening the menu.
                                If AcqTtkVWGis.Mode = TGIS_ViewerMode.Zoom OrElse _
                                   AcqTtkVWGis.Mode = TGIS_ViewerMode.Drag Then
                                    ' Leaving Zoom or Drag here means the next right click on
                                    ' empty map shows the tracing menu.
                                    AcqTtkVWGis.Mode = TGIS_ViewerMode.Select
                                    ' During polyline editing the cross cursor is restored because
                                    ' leaving Zoom or Drag does not reset it.
                                    If AcqFlagDesenha = AcqFlag.AcqEditarGeometriaPolilinha Then
                                        ' In any other drawing state the cursor is left as the
                                        ' viewer sets it.
                                        AcqTtkVWGis.Cursor = System.Windows.Forms.Cursors.Cross
                                    End If
                                Else
                                    ' The menu is attached only for this call and detached again
                                    ' at 479, so the viewer never opens it on its own for later
                                    ' right-clicks over nodes or links.
                                    AcqTtkVWGis.ContextMenuStrip = cmnuAcqTrac

                                    ' The menu is shown relative to the viewer, so the click
                                    ' position in the viewer's client coordinates places it at
                                    ' the cursor.
                                    AcqTtkVWGis.ContextMenuStrip.Show(AcqTtkVWGis, e.X, e.Y)
                                    ' Show does not wait for the menu to close, so the property is
                                    ' cleared while the menu is still open. This does not close
                                    ' the open menu or stop its item handlers.
                                    AcqTtkVWGis.ContextMenuStrip = Nothing
                                End If
                            End If
                        End If
                End Select

            Catch ex As Exception
                ' Any failure in the handler, including a bad number from a dialog, ends here.
                ' Shape fields changed before the failure are not saved to the layer.
                MessageBox.Show(TxtIdioma(0) & " AcqTtkVWGis_OnMouseDown." & Environment.NewLine & ex.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

End Module
