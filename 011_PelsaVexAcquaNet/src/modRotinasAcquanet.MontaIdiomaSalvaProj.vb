' Builds the user-interface texts for the chosen language, picks network links and nodes on the
' GIS map near a clicked point, saves the GIS project without the AcquaNet layers, and moves one
' end of a link. AcqMontaIdioma fills the shared TxtIdioma array and the menu and toolbar
' captions. The picking and saving routines call it with False before doing any work, so
' TxtIdioma(0) and the dialog texts are in the current language when a message box is shown. Those
' routines share the AcqTtkVWGis viewer and the AcqNomeLayer names: indices 1 to 4 are searched as
' node layers and index 5 as the link layer. AcqSetPoint edits a shape handed to it, such as one
' returned by AcqPegaLink. Option Compare Text makes the string comparisons here, such as the
' empty-name tests, ignore case.
Option Compare Text

Imports LorlaRel.NDK
Imports PelsaVex.AcquaNetAloca.modRotinasAcquaNetAloca
Imports PelsaVex.AcquaNet.FrmCalculadora
Imports PelsaVex.AcquaNet.modUtilitarios
Imports PelsaVex.AcquaNetComum.modVariaveisAcquaNetComum
Imports PelsaVex.AcquaNetComum.modRotinasAcquaNetComum
Imports PelsaVex.AcquaNetIrriga.modRotinasAcquaNetIrriga
Imports PelsaVex.AcquaNetQual.modRotinasAcquaNetQual

Partial Module modRotinasAcquanet

#Region "Variáveis e Inicialização"

#Region "def_Elementos Globais"
#End Region

#Region "def_AcqMontaIdioma"
    ''' <summary>
    ''' Rebuilds TxtIdioma and the captions on every call, so calling it again after AcqQualIdioma
    ''' changes relabels the interface. Inicializando True adds three labels that are set only in
    ''' that mode; with False, as the routines below pass, those labels keep their current text.
    ''' </summary>
    Private Sub AcqMontaIdioma(ByVal Inicializando As Boolean)
        '********************************************************************************************
        '*                                   AcquaNet                                               *
        '*--------------------------------------------------------------------------------------------*
        '* Função: Monta os idiomas disponíveis                                                       *
        '* Parâmetros de entrada:                                                                     * 
        '* Parâmetros de saída:                                                                       *
        '*--------------------------------------------------------------------------------------------*
        '* <<< Observações >>>                                                                        *
        '********************************************************************************************

        ReDim TxtIdioma(20)

        ' ReDim without Preserve discards the previous array, so each of the 21 slots (0 to 20)
        ' starts as Nothing and is refilled by the branch below. For an AcqQualIdioma value other
        ' than 0, 1 or 2, no branch runs: every slot stays Nothing and the captions keep their
        ' earlier text.
        Select Case AcqQualIdioma
            'case 0 => português: textos elaborados no código
            Case 0
                ' Slot 0 is the prefix the error handlers join to a routine name, e.g. "Erro na
                ' rotina AcqPegaLink." followed by a line break and the exception message.
                TxtIdioma(0) = "Erro na rotina"
                ' Slots 1, 2 and 15 report missing installation files and say the run will end.
                ' Callers pick texts only by slot number, so each slot must carry the same meaning
                ' in every language branch.
                TxtIdioma(1) = "Um dos arquivos executáveis (NetFlowV5.exe) não foi encontrado. " & _
                               "Esta execução do PelsaVex-AcquaNet será encerrada. É necessário " & _
                               "instalar novamente o PelsaVex-AcquaNet."
                TxtIdioma(2) = "O Banco de Dados modelo (AcqBcoVazio.mdb) não foi encontrado. " & _
                               "Esta execução do PelsaVex-AcquaNet será encerrada. É necessário " & _
                               "instalar novamente o PelsaVex-AcquaNet."
                ' AcqDirInst is concatenated when this line runs, so the message shows the
                ' installation folder as it is at the time of the call. It has to be set before
                ' AcqMontaIdioma runs for the path to appear.
                TxtIdioma(3) = "Não é possível iniciar o PelsaVex-AcquaNet porque o Banco de Dados de " & _
                               "trabalho (AcqBcoTrab.mdb) já existe e está aberto no diretório de " & _
                               "instalação. Isso ocorre porque já existe uma instância do PelsaVex-" & _
                               "AcquaNet em execução ou ocorreu algum problema no término da " & _
                               "execução anterior. Esta execução do PelsaVex-AcquaNet será encerrada. " & _
                               "Se não existe outra instância do PelsaVex-AcquaNet em execução é " & _
                               "necessário fechar e apagar o Banco de Dados de trabalho (" & _
                               AcqDirInst & "AcqBcoTrab.mdb)."
                ' Slots 4 and 5 are short phrases and slot 6 is a deletion question; the wording
                ' may differ between languages as long as the slot meaning stays the same.
                TxtIdioma(4) = "Mostra informações"
                TxtIdioma(5) = "Seleciona componentes"
                TxtIdioma(6) = "Apaga elemento selecionado?"
                ' Slots 7 and 11 name file types; slot 11 is joined to a file pattern in
                ' AcqSalvaProjGIS to build the save dialog filter.
                TxtIdioma(7) = "Arquivos da rede do AcquaNet"
                TxtIdioma(8) = "O nome escolhido para o arquivo da rede do AcquaNet é inválido porque " & _
                               "pertence ao PelsaVex-AcquaNet."
                ' Slot 9 is the Yes/No question AcqSalvaProjGIS asks when AcqMudouRede is set;
                ' slots 12 and 13 are that routine's dialog title and success message.
                TxtIdioma(9) = "Salva a rede do AcquaNet que está na tela?"
                TxtIdioma(10) = "Abre arquivo da rede do AcquaNet"
                TxtIdioma(11) = "Arquivos de projeto SIG"
                TxtIdioma(12) = "Salva o projeto SIG atual"
                TxtIdioma(13) = "Projeto SIG salvo com sucesso."
                TxtIdioma(14) = "Cálculo concluído com sucesso."
                TxtIdioma(15) = "O arquivo de registro do PelsaVex-AcquaNet não foi encontrado. " & _
                               "Esta execução do PelsaVex-AcquaNet será encerrada. É necessário " & _
                               "instalar novamente o PelsaVex-AcquaNet."
                ' Slot 18 begins with a space so it can follow a number directly, e.g. 12.5 joined
                ' with " metros" reads "12.5 metros".
                TxtIdioma(16) = "pertence"
                ' Slot 17 becomes the current-file menu label during the startup call.
                TxtIdioma(17) = "Rede AcquaNet:"
                TxtIdioma(18) = " metros"
                TxtIdioma(19) = "Para visualizar a ordem de prioridades é necessário que " & _
                               "exista pelo menos um reservatório e/ou uma demanda."
                ' Slot 20 is the confirmation for the mode in which a single click deletes an
                ' element.
                TxtIdioma(20) = "Com esta opção ativada, basta UM CLIQUE em um elemento da rede " & _
                               "para APAGÁ-LO definitivamente. Confirma?"

                'Barra de atalho
                tsbtnAcqAbrir.ToolTipText = "Abrir projeto"
                tsbtnAcqCalc.ToolTipText = "Calcular"
                tsbtnAcqJson.ToolTipText = "Gerar código JSON"
                tsbtnAcqDados.ToolTipText = "Dados Globais"
                tsbtnAcqDG.ToolTipText = "Definições Gerais"
                tsbtnAcqEsqPrior.ToolTipText = "Ordem de Prioridades"
                tsbtnAcqNovo.ToolTipText = "Iniciar projeto novo"
                tsbtnAcqResul.ToolTipText = "Resultados"
                tsbtnAcqSalvar.ToolTipText = "Salvar projeto"

                'Menu principal
                tsmnuAcqAbrir.Text = "Abrir..."
                ' The Portuguese branch sets every caption this routine touches, so switching back
                ' to it from English or Spanish restores all of them.
                tsmnuAcqMerge.Text = "Unir dois projetos..."
                tsmnuAcqLote.Text = "Rodar em lote..."
                tsmnuAcqAjuda.Text = "Ajuda"
                tsmnuAcqAnaComp.Text = "Análise/Comparação..."
                tsmnuAcqApagar_mnu.Text = "Apagar elementos"
                tsmnuAcqArquivo.Text = "Arquivo"
                tsmnuAcqCalcAlgVbNET.Text = "Calcular - AlgVbNET"
                tsmnuAcqDados.Text = "Dados Globais..."
                tsmnuAcqDem_mnu.Text = "Criar Demanda"
                tsmnuAcqDesmarca.Text = "Desmarcar elementos da rede do AcquaNet"
                tsmnuAcqDG.Text = "Definições Gerais..."
                tsmnuAcqEncerrar.Text = "Encerrar"
                ' The _mnu captions set here are copied to the matching context-menu items after
                ' the Select, so the main menu text decides the context menu text.
                tsmnuAcqEncerraTracDad_mnu.Text = "Encerrar traçado e entrada/edição de dados"
                tsmnuAcqEsqPrior.Text = "Ordem de Prioridades..."
                tsmnuAcqFerramentas.Text = "Ferramentas"
                tsmnuAcqIdioma.Text = "Idioma"
                tsmnuAcqLnk_mnu.Text = "Criar Link"
                tsmnuAcqRio_mnu.Text = "Ajustar link ao rio"
                tsmnuAcqMarcar_mnu.Text = "Marcar/Desmarcar elementos"
                tsmnuAcqModAloca.Text = "Alocação de Água"
                tsmnuAcqModCAR.Text = "Curvas de Aversão a Risco"
                tsmnuAcqModEner.Text = "Geração de Energia"
                tsmnuAcqModIrriga.Text = "Irrigação"
                tsmnuAcqModQual.Text = "Qualidade da Água"
                tsmnuAcqMover_mnu.Text = "Mover elementos"
                tsmnuAcqNo_mnu.Text = "Criar Nó de passagem"
                tsmnuAcqNovo.Text = "Novo"
                tsmnuAcqOpcoes.Text = "Opções"
                tsmnuAcqRes_mnu.Text = "Criar Reservatório"
                tsmnuAcqResul.Text = "Resultados..."
                tsmnuAcqResumRedeAcquaNet.Text = "Resumo da rede do AcquaNet..."
                tsmnuAcqRsl_mnu.Text = "Criar Reservatório do solo"
                tsmnuAcqSalvar.Text = "Salvar"
                tsmnuAcqSalvarComo.Text = "Salvar como..."
                tsmnuAcqSimbolos.Text = "Símbolos da rede do AcquaNet..."
                tsmnuAcqSobre.Text = "Sobre..."
                tsmnuAcqVerificaAlgoritmo.Text = "Verificar algoritmo"

                'case 1 => inglês: textos elaborados no Assistente de Tradução do Visual Studio
            Case 1
                ' Items not assigned here keep whatever text they already had, such as
                ' tsmnuAcqModCAR, tsmnuAcqModEner, tsmnuAcqSobre and tsmnuAcqEncerraTracDad_mnu.
                TxtIdioma(0) = "Error in the routine"
                TxtIdioma(1) = "One of the executable files (NetFlowV5.exe) was not found. " & _
                               "This execution of PelsaVex-AcquaNet will be closed. It is necessary " & _
                               "to install PelsaVex-AcquaNet again."
                TxtIdioma(2) = "The template Database (AcqBcoVazio.mdb) was not found. " & _
                               "This execution of PelsaVex-AcquaNet will be closed. It is necessary " & _
                               "to install PelsaVex-AcquaNet again."
                TxtIdioma(3) = "PelsaVex-AcquaNet cannot start because the working Database " & _
                               "(AcqBcoTrab.mdb) already exists and is open in the installation " & _
                               "directory. This happens because another instance of PelsaVex-" & _
                               "AcquaNet is running or a problem occurred when the previous " & _
                               "execution ended. This execution of PelsaVex-AcquaNet will be closed. " & _
                               "If no other instance of PelsaVex-AcquaNet is running it is " & _
                               "necessary to close and delete the working Database (" & _
                               AcqDirInst & "AcqBcoTrab.mdb)."
                TxtIdioma(4) = "Shows information"
                TxtIdioma(5) = "Selects components"
                TxtIdioma(6) = "Delete the selected element?"
                TxtIdioma(7) = "AcquaNet network files"
                TxtIdioma(8) = "The name chosen for the AcquaNet network file is invalid because " & _
                               "it belongs to PelsaVex-AcquaNet."
                TxtIdioma(9) = "Save the AcquaNet network that is on the screen?"
                TxtIdioma(10) = "Opens AcquaNet network file"
                TxtIdioma(11) = "GIS project files"
                TxtIdioma(12) = "Saves the current GIS project"
                TxtIdioma(13) = "GIS project saved successfully."
                TxtIdioma(14) = "Calculation completed successfully."
                TxtIdioma(15) = "The PelsaVex-AcquaNet registry file was not found. " & _
                               "This execution of PelsaVex-AcquaNet will be closed. It is necessary " & _
                               "to install PelsaVex-AcquaNet again."
                TxtIdioma(16) = "belongs"
                TxtIdioma(17) = "AcquaNet network:"
                TxtIdioma(18) = " meters"
                TxtIdioma(19) = "To view the priority order there must be " & _
                               "at least one reservoir and/or one demand."
                TxtIdioma(20) = "With this option on, ONE CLICK on a network element " & _
                               "DELETES IT permanently. Confirm?"

                tsbtnAcqAbrir.ToolTipText = "Opens a project"
                tsbtnAcqCalc.ToolTipText = "Calculate"
                tsbtnAcqJson.ToolTipText = "Get JSON"
                tsbtnAcqDados.ToolTipText = "Global Data"
                tsbtnAcqDG.ToolTipText = "General definitions"
                tsbtnAcqEsqPrior.ToolTipText = "Priorities/Benefits Order"
                tsbtnAcqNovo.ToolTipText = "Starts a new project"
                tsbtnAcqResul.ToolTipText = "Results"
                tsbtnAcqSalvar.ToolTipText = "Saves the project"

                tsmnuAcqAbrir.Text = "Open..."
                tsmnuAcqMerge.Text = "Merge two projects..."
                tsmnuAcqLote.Text = "Run batch..."
                tsmnuAcqAnaComp.Text = "Analysis/Matching..."
                tsmnuAcqApagar_mnu.Text = "Erases elements"
                tsmnuAcqArquivo.Text = "File"
                tsmnuAcqCalcAlgVbNET.Text = "Calculate - AlgVbNET"
                tsmnuAcqDados.Text = "Global Data..."
                tsmnuAcqDem_mnu.Text = "Creates a Demand"
                tsmnuAcqDG.Text = "General Definitions..."
                tsmnuAcqEncerrar.Text = "Exit"
                tsmnuAcqEsqPrior.Text = "Priorities/Benefits Order..."
                tsmnuAcqFerramentas.Text = "Tools"
                tsmnuAcqIdioma.Text = "Language"
                tsmnuAcqLnk_mnu.Text = "Creates a Link"
                tsmnuAcqRio_mnu.Text = "Set link to river"
                tsmnuAcqMarcar_mnu.Text = "Marks/Unmarks elements"
                tsmnuAcqModAloca.Text = "Water Allocation"
                tsmnuAcqModIrriga.Text = "Irrigation"
                tsmnuAcqModQual.Text = "Water Quality"
                tsmnuAcqMover_mnu.Text = "Moves elements"
                tsmnuAcqNo_mnu.Text = "Creates a Node"
                tsmnuAcqNovo.Text = "New"
                tsmnuAcqOpcoes.Text = "Options"
                tsmnuAcqRes_mnu.Text = "Creates a Reservoir"
                tsmnuAcqResul.Text = "Results..."
                tsmnuAcqResumRedeAcquaNet.Text = "AcquaNet Network Resume..."
                tsmnuAcqRsl_mnu.Text = "Creates Soil Reservoir"
                tsmnuAcqSalvar.Text = "Save"
                ' English and Spanish also leave tsmnuAcqAjuda, tsmnuAcqDesmarca, tsmnuAcqSimbolos
                ' and tsmnuAcqVerificaAlgoritmo unset, so after a switch from Portuguese these
                ' keep the Portuguese text.
                tsmnuAcqSalvarComo.Text = "Save as..."

                'case 2 => espanhol: textos elaborados no Assistente de Tradução do Visual Studio
            Case 2
                ' As in English, unlisted items keep their earlier text.
                TxtIdioma(0) = "Error en la rutina"
                TxtIdioma(1) = "Uno de los archivos ejecutables (NetFlowV5.exe) no fue encontrado. " & _
                               "Esta ejecución de PelsaVex-AcquaNet será cerrada. Es necesario " & _
                               "instalar nuevamente PelsaVex-AcquaNet."
                TxtIdioma(2) = "La Base de Datos modelo (AcqBcoVazio.mdb) no fue encontrada. " & _
                               "Esta ejecución de PelsaVex-AcquaNet será cerrada. Es necesario " & _
                               "instalar nuevamente PelsaVex-AcquaNet."
                TxtIdioma(3) = "No es posible iniciar PelsaVex-AcquaNet porque la Base de Datos de " & _
                               "trabajo (AcqBcoTrab.mdb) ya existe y está abierta en el directorio de " & _
                               "instalación. Esto ocurre porque ya existe una instancia de PelsaVex-" & _
                               "AcquaNet en ejecución u ocurrió algún problema al término de la " & _
                               "ejecución anterior. Esta ejecución de PelsaVex-AcquaNet será cerrada. " & _
                               "Si no existe otra instancia de PelsaVex-AcquaNet en ejecución es " & _
                               "necesario cerrar y borrar la Base de Datos de trabajo (" & _
                               AcqDirInst & "AcqBcoTrab.mdb)."
                TxtIdioma(4) = "Muestra información"
                TxtIdioma(5) = "Selecciona componentes"
                TxtIdioma(6) = "¿Borra el elemento seleccionado?"
                TxtIdioma(7) = "Archivos de la red de AcquaNet"
                TxtIdioma(8) = "El nombre elegido para el archivo de la red de AcquaNet es inválido porque " & _
                               "pertenece a PelsaVex-AcquaNet."
                TxtIdioma(9) = "¿Guarda la red de AcquaNet que está en la pantalla?"
                TxtIdioma(10) = "Abre archivo de la red de AcquaNet"
                TxtIdioma(11) = "Archivos de proyecto SIG"
                TxtIdioma(12) = "Guarda el proyecto SIG actual"
                TxtIdioma(13) = "Proyecto SIG guardado con éxito."
                TxtIdioma(14) = "Cálculo concluido con éxito."
                TxtIdioma(15) = "El archivo de registro de PelsaVex-AcquaNet no fue encontrado. " & _
                               "Esta ejecución de PelsaVex-AcquaNet será cerrada. Es necesario " & _
                               "instalar nuevamente PelsaVex-AcquaNet."
                TxtIdioma(16) = "pertenece"
                TxtIdioma(17) = "Red AcquaNet:"
                TxtIdioma(18) = " metros"
                TxtIdioma(19) = "Para visualizar el orden de prioridades es necesario que " & _
                               "exista por lo menos un almacenamiento y/o una demanda."
                TxtIdioma(20) = "Con esta opción activada, basta UN CLIC en un elemento de la red " & _
                               "para BORRARLO definitivamente. ¿Confirma?"

                tsbtnAcqAbrir.ToolTipText = "Abrir Proyecto"
                tsbtnAcqCalc.ToolTipText = "Calcular"
                tsbtnAcqJson.ToolTipText = "JSON"
                tsbtnAcqDados.ToolTipText = "Datos Globales"
                tsbtnAcqDG.ToolTipText = "Definiciones Generales"
                tsbtnAcqEsqPrior.ToolTipText = "Orden de Prioridades/Beneficios"
                tsbtnAcqNovo.ToolTipText = "Iniciar Proyecto nuevo"
                tsbtnAcqResul.ToolTipText = "Resultados"
                tsbtnAcqSalvar.ToolTipText = "Guardar Proyecto"

                tsmnuAcqAbrir.Text = "Abrir..."
                tsmnuAcqMerge.Text = "Unir dos proyectos..."
                tsmnuAcqLote.Text = "lotes de gestión..."
                tsmnuAcqAnaComp.Text = "Análisis/Comparación..."
                tsmnuAcqApagar_mnu.Text = "Borrar elementos"
                tsmnuAcqArquivo.Text = "Archivo"
                tsmnuAcqCalcAlgVbNET.Text = "Calcular - AlgVbNET"
                tsmnuAcqDados.Text = "Datos Globales..."
                tsmnuAcqDem_mnu.Text = "Crear Demanda"
                tsmnuAcqDG.Text = "Definiciones Generales..."
                tsmnuAcqEncerrar.Text = "Cerrar"
                tsmnuAcqEsqPrior.Text = "Orden de Prioridades/Beneficios..."
                tsmnuAcqFerramentas.Text = "Herramientas"
                tsmnuAcqIdioma.Text = "Idioma"
                tsmnuAcqLnk_mnu.Text = "Crear Vínculo"
                tsmnuAcqRio_mnu.Text = "Establecer vinculo el río"
                tsmnuAcqMarcar_mnu.Text = "Marcar/Desmarcar elementos"
                tsmnuAcqModAloca.Text = "Asignación de Agua"
                tsmnuAcqModIrriga.Text = "Irrigación"
                tsmnuAcqModQual.Text = "Calidad del Agua"
                tsmnuAcqMover_mnu.Text = "Mover elementos"
                tsmnuAcqNo_mnu.Text = "Crear Nudo"
                tsmnuAcqNovo.Text = "Nuevo"
                tsmnuAcqOpcoes.Text = "Opciones"
                tsmnuAcqRes_mnu.Text = "Crear Almacenamiento de agua"
                tsmnuAcqResul.Text = "Resultados..."
                tsmnuAcqResumRedeAcquaNet.Text = "Resumen del rede AcquaNet..."
                tsmnuAcqRsl_mnu.Text = "Crear Almacenamiento del Suelo"
                tsmnuAcqSalvar.Text = "Guardar"
                tsmnuAcqSalvarComo.Text = "Guardar como..."
        End Select

        'Menu contextual
        tsmnuAcqApagar_cmnu.Text = tsmnuAcqApagar_mnu.Text
        ' These copies run after the Select for any AcqQualIdioma value, so the context menu
        ' mirrors the main menu; for an unknown value they copy whatever the main menu already
        ' shows.
        tsmnuAcqDem_cmnu.Text = tsmnuAcqDem_mnu.Text
        ' tsmnuAcqEncerraTracDad_mnu is set only in the Portuguese branch, so under English or
        ' Spanish this copies its earlier text.
        tsmnuAcqEncerraTracDad_cmnu.Text = tsmnuAcqEncerraTracDad_mnu.Text
        tsmnuAcqLnk_cmnu.Text = tsmnuAcqLnk_mnu.Text
        tsmnuAcqRio_cmnu.Text = tsmnuAcqRio_mnu.Text
        tsmnuAcqMarcar_cmnu.Text = tsmnuAcqMarcar_mnu.Text
        tsmnuAcqMover_cmnu.Text = tsmnuAcqMover_mnu.Text
        tsmnuAcqNo_cmnu.Text = tsmnuAcqNo_mnu.Text
        tsmnuAcqRes_cmnu.Text = tsmnuAcqRes_mnu.Text
        tsmnuAcqRsl_cmnu.Text = tsmnuAcqRsl_mnu.Text
        ' Pan and Zoom Area are the same in every language and are set whatever AcqQualIdioma
        ' holds.
        cmnuAcqPan.Text = "Pan"
        cmnuAcqZoomArea.Text = "Zoom Area"

        ' These three labels are derived from captions assigned above, so they must stay after the
        ' Select; the tooltips take the allocation-module and node-creation captions, and the file
        ' label takes slot 17.
        If Inicializando Then
            '60-Inicialização do Idioma
            tsddbtnAcqMod.ToolTipText = tsmnuAcqModAloca.Text
            tsmnuAcqArqAtual.Text = TxtIdioma(17)
            tsspbtnAcqTrac.ToolTipText = tsmnuAcqNo_mnu.Text
        End If
    End Sub
#End Region

#End Region

#Region "Apaga/Move/Altera Elementos"

#Region "def_AcqPegaLink"
    ''' <summary>
    ''' Returns the link shape within 10 screen pixels of Pnt on layer AcqNomeLayer(5), or Nothing
    ''' when there is none or when an error occurs. Errors are shown in a message box instead of
    ''' being thrown, so callers only need to test for Nothing.
    ''' </summary>
    Private Function AcqPegaLink(ByVal Pnt As TGIS_Point) As TGIS_Shape
        '********************************************************************************************
        '*                                   AcquaNet                                               *
        '*--------------------------------------------------------------------------------------------*
        '* Função: Pega Linkss ao clicar no mouse                                                     *
        '* Parâmetros de entrada: Clique anterior                                                     * 
        '* Parâmetros de saída: AcqPegaLink                                                           *
        '*--------------------------------------------------------------------------------------------*
        '* <<< Observações >>>                                                                        *
        '********************************************************************************************

        AcqMontaIdioma(False)

        ' The search radius is divided by AcqTtkVWGis.Zoom: with Zoom = 2 the radius passed to
        ' Locate is 10 / 2 = 5, and with Zoom = 0.5 it is 20. A located shape that is not a
        ' TGIS_ShapeArc makes CType throw, which ends in the Catch below with a Nothing result.
        Try
            'Busca se achou Link
            'O tamanho 10 é 10 pixeis
            Dim Shape As TGIS_ShapeArc = CType(CType(AcqTtkVWGis.Get(AcqNomeLayer(5)), TGIS_LayerVector).Locate(Pnt, (10 / AcqTtkVWGis.Zoom)), TGIS_ShapeArc)

            If Shape IsNot Nothing Then
                ' Flash shows which link was picked, but it is skipped while AcqFlagDesenha equals
                ' AcqFlag.AcqEsqPri; in that mode the link is returned without flashing.
                If AcqFlagDesenha <> AcqFlag.AcqEsqPri Then
                    Shape.Flash(1, 50)
                End If
            End If

            Return Shape

        Catch Excecao As Exception
            MessageBox.Show(TxtIdioma(0) & " AcqPegaLink." & Environment.NewLine & _
                Excecao.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Function
#End Region

#Region "def_AcqPegaNo"
    ''' <summary>
    ''' Searches the node layers AcqNomeLayer(1) to (4) in that order, using the same radius as
    ''' AcqPegaLink, and returns the first point shape found. It returns Nothing when no point is
    ''' near or an error occurs.
    ''' </summary>
    Private Function AcqPegaNo(ByVal Pnt As TGIS_Point) As TGIS_Shape
        '********************************************************************************************
        '*                                   AcquaNet                                               *
        '*--------------------------------------------------------------------------------------------*
        '* Função: Pega No ao clicar no mouse                                                         *
        '* Parâmetros de entrada: Clique anterior                                                     * 
        '* Parâmetros de saída: Shape                                                                 *
        '*--------------------------------------------------------------------------------------------*
        '* <<< Observações >>>                                                                        *
        '********************************************************************************************

        AcqMontaIdioma(False)

        Try
            'Busca se achou um Ponto
            'O tamanho 10 é 10 pixeis
            Dim Shape As TGIS_ShapePoint = CType(CType(AcqTtkVWGis.Get(AcqNomeLayer(1)), _
            TGIS_LayerVector).Locate(Pnt, (10 / AcqTtkVWGis.Zoom)), TGIS_ShapePoint)
            ' Each later layer is queried only while Shape is still Nothing. For example, a click
            ' near points on layers 2 and 3 returns the layer 2 point, and layers 3 and 4 are
            ' never searched; the lower index wins.
            If Shape Is Nothing Then
                Shape = CType(CType(AcqTtkVWGis.Get(AcqNomeLayer(2)), _
                TGIS_LayerVector).Locate(Pnt, (10 / AcqTtkVWGis.Zoom)), TGIS_ShapePoint)
            End If
            If Shape Is Nothing Then
                Shape = CType(CType(AcqTtkVWGis.Get(AcqNomeLayer(3)), _
                TGIS_LayerVector).Locate(Pnt, (10 / AcqTtkVWGis.Zoom)), TGIS_ShapePoint)
            End If
            If Shape Is Nothing Then
                Shape = CType(CType(AcqTtkVWGis.Get(AcqNomeLayer(4)), _
                TGIS_LayerVector).Locate(Pnt, (10 / AcqTtkVWGis.Zoom)), TGIS_ShapePoint)
            End If

            ' Unlike AcqPegaLink, a found node flashes whatever AcqFlagDesenha holds.
            If Shape IsNot Nothing Then
                Shape.Flash(1, 50)
            End If

            Return Shape

        Catch Excecao As Exception
            MessageBox.Show(TxtIdioma(0) & " AcqPegaNo." & Environment.NewLine & _
                Excecao.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try

    End Function
#End Region

#End Region

#Region "def_AcqSalvaProjGIS"
    ''' <summary>
    ''' Saves the GIS project to a .ttkgp file the user picks, with the AcquaNet layers removed, and
    ''' then loads those layers back into both viewers. The order matters: the network is offered
    ''' for saving first, the layers are removed, the project is saved, and the reload runs whether
    ''' or not a file was chosen.
    ''' </summary>
    Public Sub AcqSalvaProjGIS()
        '********************************************************************************************
        '*                                   AcquaNet                                               *
        '*--------------------------------------------------------------------------------------------*
        '* Função: Salva o Projeto GIS                                                                *
        '* Parâmetros de entrada:                                                                     * 
        '* Parâmetros de saída:                                                                       *
        '*--------------------------------------------------------------------------------------------*
        '* <<< Observações >>>                                                                        *
        '********************************************************************************************

        'A_Criação_e_Inicialização_de_variáveis_auxiliares

        Dim Cont As Integer
        ' Confirma and e exist only to fill the sender and event-argument parameters of
        ' tsmnuAcqSalvarComo_Click, which is called directly rather than through a menu click.
        Dim Confirma As New Object
        Dim Grava As New SaveFileDialog
        Dim e As New System.EventArgs

        AcqMontaIdioma(False)

        Try
            'B_Grava_a_rede_do_AcquaNet
            If AcqMudouRede Then
                ' Button1 makes Yes the default. Answering No skips only the network save, and the
                ' GIS project save still follows.
                If MessageBox.Show(TxtIdioma(9), "PelsaVex-AcquaNet", MessageBoxButtons.YesNo, _
                   MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                    tsmnuAcqSalvarComo_Click(Confirma, e)
                End If
            End If

            'C_Delete_Layers_get
            For Cont = 1 To 5
                ' Each Delete has its own empty Try. A layer missing from one viewer therefore
                ' does not stop the loop from removing the other layers from both viewers. Indices
                ' 1 to 5 are the node and link layers used by the picking routines.
                Try
                    AcqTtkVWGis.Delete(AcqNomeLayer(Cont))
                Catch ex As Exception

                End Try
                Try
                    AcqTtkVWGisMini.Delete(AcqNomeLayer(Cont))
                Catch ex As Exception

                End Try
            Next

            ' Redraws the main viewer without the removed layers before the dialog opens.
            AcqTtkVWGis.Update()

            'D_Salva_o_Projeto_GIS
            If AcqDirPrjSIG = "" Then
                ' An empty AcqDirPrjSIG falls back to the installation folder as the dialog's
                ' start folder.
                AcqDirPrjSIG = AcqDirInst
            End If

            ' With English selected, the filter reads "GIS project files (*.ttkgp)|*.ttkgp": the
            ' text before the bar is shown to the user, and the pattern after it limits the listed
            ' files.
            Grava.Filter = TxtIdioma(11) & " (*.ttkgp)|*.ttkgp"
            Grava.Title = TxtIdioma(12)
            Grava.DefaultExt = "ttkgp"
            Grava.InitialDirectory = AcqDirPrjSIG
            Grava.CheckFileExists = False
            ' Clearing FileName on Cancel leaves the test below as the only place where saving is
            ' decided. A cancelled dialog skips the save but still reaches the reload.
            If Grava.ShowDialog = DialogResult.Cancel Then
                Grava.FileName = ""
            End If
            If Grava.FileName <> "" Then
                ' AcqDirPrjSIG, the start folder of the next dialog, is replaced with the value
                ' AcqNomeArq_Rota returns for the chosen name.
                AcqDirPrjSIG = AcqNomeArq_Rota(Grava.FileName, "Rota")
                ' The project is written while the AcquaNet layers are absent, so those layers are
                ' not in the saved file. AcqMudouGis is cleared only on this path; a cancel leaves
                ' it unchanged.
                AcqTtkVWGis.SaveProjectAs(Grava.FileName, True)
                MessageBox.Show(TxtIdioma(13), "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Information)
                AcqMudouGis = False
            End If

            ' Runs for both a saved and a cancelled dialog, restoring the layers deleted above in
            ' both viewers.
            AcqCarregaLayAcquaNet(AcqTtkVWGis, AcqTtkVWGisMini, AcqIsol)
            ' The link layer is taken out of the mini viewer again after the reload, so the mini
            ' viewer ends without it.
            AcqTtkVWGisMini.Delete(AcqNomeLayer(5))

            ' When AcqIsol is set, the mini viewer's visible area is set to a new extent built
            ' from the four bounds of the main viewer's Extent, so both show the same region.
            If AcqIsol Then
                AcqTtkVWGisMini.VisibleExtent = TGIS_Utils.GisExtent(AcqTtkVWGis.Extent.XMin, _
                    AcqTtkVWGis.Extent.YMin, AcqTtkVWGis.Extent.XMax, AcqTtkVWGis.Extent.YMax)
            End If

        Catch Excecao As Exception
            MessageBox.Show(TxtIdioma(0) & " AcqSalvaProjGIS." & Environment.NewLine & _
                Excecao.Message, "PelsaVex-AcquaNet", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
#End Region

#Region "def_AcqSetPoint"
    ''' <summary>
    ''' Moves one end of a line shape to Pt: Ini True replaces the first vertex, False the last, and
    ''' every middle vertex is kept. For example, a link with vertices A, B, C and Ini False becomes
    ''' A, B, Pt. The shape is edited in place, and with no Try here any exception reaches the
    ''' caller.
    ''' </summary>
    Private Sub AcqSetPoint(ByRef Lk As TGIS_Shape, ByVal Ini As Boolean, ByVal Pt As TGIS_Point)
        '********************************************************************************************
        '*                                   AcquaNet                                               *
        '*--------------------------------------------------------------------------------------------*
        '* Função:                                                                                    *
        '* Parâmetros de entrada:                                                                     * 
        '* Parâmetros de saída:                                                                       *
        '*--------------------------------------------------------------------------------------------*
        '* <<< Observações >>>                                                                        *
        '********************************************************************************************

        Dim ListaPnt As New ArrayList
        Dim Cont As Integer

        ' Vertices are read from part 0 for indices 0 to GetNumPoints - 1 and copied into the list
        ' before the shape is reset below, because the reset discards the original points.
        For Cont = 0 To Lk.GetNumPoints - 1
            ListaPnt.Add(Lk.GetPoint(0, Cont))
        Next Cont

        ' With no points, Ini False gives Cont = -1 and Ini True gives 0. Either way, the
        ' assignment below fails because the list is empty.
        If Ini Then
            Cont = 0
        Else
            Cont = ListaPnt.Count - 1
        End If

        ListaPnt.Item(Cont) = Pt

        ' Reset empties the shape, then one new part is added and the edited list is written back
        ' in its original order. A shape that had several parts therefore comes back with a single
        ' part. The point additions happen between Lock and Unlock.
        With Lk
            .Reset()
            .Lock(TGIS_Lock.Extent)
            .AddPart()
            For Cont = 0 To ListaPnt.Count - 1
                .AddPoint(CType(ListaPnt.Item(Cont), TGIS_Point))
            Next Cont
            .Unlock()
        End With

    End Sub

#End Region

End Module
