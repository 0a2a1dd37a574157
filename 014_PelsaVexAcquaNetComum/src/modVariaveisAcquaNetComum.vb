Option Strict Off
Option Explicit On

Imports FarPoint.Win.Spread.CellType
Imports LorlaRel.NDK
''' <summary>
''' Shared state for the whole program: module members are global, so every form and routine reads
''' and writes the same project data.
''' </summary>
Module modVariaveisAcquaNetComum

    'Constantes de Colunas no grid de Variveis Ambientais
    Public Const AcqColAmortDadGlo As Integer = 7

    'Constantes para o numero de colunas, linhas e horizontes das tabelas no caso do AcquaNet
    Public Const AcqNumMaxColResTabCAV As Integer = 3
    Public Const AcqNumMaxDemLanc As Integer = 3
    Public Const AcqNumMaxEH As Integer = 20
    Public Const AcqNumMaxHoriz As Integer = 5
    ''' <summary>
    ''' With AcqNumMaxColResTabCAV = 3, one column per field of AcqDadosNPtoNCAV (Area, Cota,
    ''' Volume), a table holds at most 20 x 3 = 60 cells.
    ''' </summary>
    Public Const AcqNumMaxRowResTabCAV As Integer = 20
    ''' <summary>
    ''' AcqNumMinEH and AcqNumMaxEH give a count range of 2 to 20; keep the minimum not above the
    ''' maximum.
    ''' </summary>
    Public Const AcqNumMinEH As Integer = 2

    'Constante para o tamanho maximo do nome do arquivo do AcquaNet
    Public Const AcqTamNome As Integer = 100

    Public Const AcqPlanLargCol As Single = 80

    'Constantes de versao de diversos arquivos
    Public Const AcqVersaoBcoVazio As Single = 1.14
    ''' <summary>
    ''' These versions are Single, and 1.14 and 1.64 have no exact binary form. Compare them only
    ''' with Single values, since a Single 1.64 widened to Double differs from the Double literal
    ''' 1.64.
    ''' </summary>
    Public Const AcqVersaoRecHidrLS As Single = 1.64

    'Constantes do nome do banco de dados do projeto do AcquaNet
    Public Const AcqBcoDemResumTrab As String = "AcqBcoDemResumTrab.mdb"
    Public Const AcqBcoDemResumVazio As String = "AcqBcoDemResum.mdb"
    Public Const AcqBcoGis As String = "AcqBcoGis.mdb"
    Public Const AcqBcoTrab As String = "AcqBcoTrab.mdb"
    Public Const AcqBcoVazio As String = "AcqBcoVazio.mdb"

    'Constantes para strings de conexao
    Public Const AcqCnxString1 As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data source="
    ''' <summary>
    ''' Joined after AcqCnxString1 and the database path; the Jet provider takes the text following
    ''' this key as the database password.
    ''' </summary>
    Public Const AcqCnxString2 As String = ";Jet OLEDB:Database Password="

    Public Const AcqCnxString3 As String = "AcquaNet.NET"

    'Constantes de ArqExtDados
    Public Const ArqExtDados As String = ".mls"

    'Constantes de ArqExtResul
    Public Const ArqExtResul As String = ".out"

    'Constante para o Zoom do AcquaNet quando esta no Planimetrico
    Public AcqZoomBase As Double

    'Constantes do MiniMapa
    Public Const AcqGisMini_O_NAME As String = "minimap_rect_outline"
    Public Const AcqGisMini_R_NAME As String = "minimap_rect"

    'Constantes para o nome do layer do GIS para cada tipo de rede
    Public AcqNomeLayer() As String = {"xxx", "Acq_Pas", "Acq_Res", "Acq_Dem", _
                                        "Acq_Rsl", "Acq_Lnk"}

    'Constantes para o nome da tabela do GIS para cada tipo de rede
    Public AcqNomeTabela() As String = {"xxx", "Tk_Pas", "Tk_Res", "Tk_Dem", _
                                        "Tk_Rsl", "Tk_Lnk"}

    'Constante para o Driver de BD que sera usado pelo Adovb com o LorlaRel
    Public Const AcqStrDIALECT As String = "MSJET"

    'Constante para o Nome Fantasia do AcquaNet
    Public Const AcqNomeFantasia As String = "PelsaVex-AcquaNet"

    'Constante para o ID do LayerInfo do AcquaNet no Gis
    Public Const AcqNomeLay As String = "Acq"

    'Constante para o nome do executavel do AcquaNet.
    Public Const AcqNomeExeOOK As String = "NetFlowV5.exe"

    'Variaveis para armazenar o ultimo arquivo do LorlaRel
    Public AcqTkG As New AcqTkGerais

    'Flag que indica o que esta habilitado para ser desenhado na rede
    Public AcqFlagDesenha As AcqFlag = AcqFlag.AcqNaoDesenha

    'Variaveis para Habilitar Automacao do Spread
    Public AcqCellBot01 As New FarPoint.Win.Spread.CellType.ButtonCellType
    ''' <summary>
    ''' Each cell type is one object created when the module loads. Every grid cell given one of
    ''' them follows later changes to its settings.
    ''' </summary>
    Public AcqCellBot02 As New FarPoint.Win.Spread.CellType.ButtonCellType
    Public AcqCellChkSubsist As New FarPoint.Win.Spread.CellType.CheckBoxCellType
    Public AcqCellCmbCaracClasse As New FarPoint.Win.Spread.CellType.ComboBoxCellType
    Public AcqCellCmbDboOdFormulaK2 As New FarPoint.Win.Spread.CellType.ComboBoxCellType
    Public AcqCellCmbDemLanc As New FarPoint.Win.Spread.CellType.ComboBoxCellType
    Public AcqCellNum01 As New FarPoint.Win.Spread.CellType.NumberCellType
    Public AcqCellNum02 As New FarPoint.Win.Spread.CellType.NumberCellType
    Public AcqCellNum03 As New FarPoint.Win.Spread.CellType.NumberCellType
    Public AcqCellNum04 As New FarPoint.Win.Spread.CellType.NumberCellType
    Public AcqCellNum05 As New FarPoint.Win.Spread.CellType.NumberCellType
    Public AcqCellNum06 As New FarPoint.Win.Spread.CellType.NumberCellType
    Public AcqCellNum07 As New FarPoint.Win.Spread.CellType.NumberCellType
    Public AcqCellNum08 As New FarPoint.Win.Spread.CellType.NumberCellType
    Public AcqCellNum09 As New FarPoint.Win.Spread.CellType.NumberCellType
    Public AcqCellTxt01 As New FarPoint.Win.Spread.CellType.TextCellType

    'Variaveis para os dados de um projeto do AcquaNet
    Public AcqConcQual As AcqConc
    ''' <summary>
    ''' AcqConcQual and AcqModelo start at 0, which no member of AcqConc or AcqMod has, so they
    ''' match nothing until assigned. AcqDados and AcqQualIdioma start at their 0 members,
    ''' AcqResVolCarac and AcqPrt.
    ''' </summary>
    Public AcqDados As AcqDad
    Public AcqModelo As AcqMod
    Public AcqQualIdioma As AcqIdioma
    Public AcqDirBcoDemResum As String
    Public AcqDirInst As String
    Public AcqDirPrj As String
    Public AcqDirPrjSIG As String
    Public AcqMiniShp As TGIS_Shape
    Public AcqMiniShpo As TGIS_Shape
    Public AcqNomeBcoDemResum As String
    Public AcqNomeMeses As String
    Public AcqNomePrj As String

    'Variaveis para totalizar as variaveis de resultados de PontoTipo
    Public AcqResultadoPT As AcqResulPT
    Public AcqTotAnaComp As Integer

    'Variavies para o total das redes de um projeto do AcquaNet
    Public AcqTotDados As Integer
    Public AcqTotResulPT As Integer
    Public AcqTotResulPTsist As Integer
    Public AcqTotResulSC As Integer

    'Variavies para o total dos sistemas no resumo dos resultados do AcquaNet
    Public AcqTotResulSCsist As Integer
    Public AcqTotResumSC As Integer
    Public AcqTotResumSCsist As Integer

    Public AcqAmortece As Boolean
    Public AcqMudouGis As Boolean
    Public AcqMudouRede As Boolean
    Public AcqResulSist As Boolean
    Public AcqExisteResulVaz As Boolean
    Public AcqExisteResulVol As Boolean
    Public AcqCAR_DemNoRetVaz As Single
    Public AcqCAR_DemNoRet As Integer

    'Matriz com os dados de ANALISE COMPARATIVA
    Public AcqVarAnaComp() As AcqVariavelAnaComp
    Public AcqEstaComparando As Boolean
    Public AcqfMiniMove As Boolean

    'Matriz com os dados de CAR
    Public AcqDadCAR() As AcqDadosCAR

    'Matriz com os dados de Energia
    Public AcqDadNEh() As AcqDadosNEh

    Public AcqLnkClicado As Integer
    ''' <summary>
    ''' These arrays stay Nothing until ReDim sizes them; UBound or indexing before that throws.
    ''' </summary>
    Public AcqDadNPto() As AcqDadosNPto
    Public AcqDadNLnk() As AcqDadosNLnk
    Public AcqDadNPtoDur(,) As AcqDadosNPtoDur
    Public AcqDadNPtoDurHoriz(,) As AcqDadosNPtoDurHoriz
    Public AcqDadNPtoDur12(,) As AcqDadosNPtoDur12
    Public AcqDadNPtoNCAV(,) As AcqDadosNPtoNCAV
    Public AcqDadNPtoNEh(,) As AcqDadosNPtoNEh
    Public AcqDadNPtoNEhDurHoriz(,,) As AcqDadosNPtoNEhDurHoriz
    Public AcqDadNPtoNLanc(,) As AcqDadosNPtoNLanc
    Public AcqDadNLnkNEhDurHoriz(,,) As AcqDadosNLnkNEhDurHoriz

    'Variaveis para os resultados de um projeto do AcquaNet
    Public AcqNumLnkArqDados() As Integer
    Public AcqNumPtoArqDados() As Integer
    Public AcqPtoClicado As Integer
    Public AcqQualTipoResulSC As Integer
    Public AcqResNEh(,) As Integer
    Public AcqResNLnk(,,) As AcqResulNLnk
    Public AcqResNPto(,,) As AcqResulNPto

    'Variavel para criar um armazenamento temporario para as variaveis de um banco de dados
    'no LorlaRel
    Public AcqVarDados() As AcqVariavelDados
    Public AcqVarResul() As AcqVariavelResul
    Public AcqVarResum() As AcqVariavelResum

    ''' <summary>
    ''' Fixed file names, so every run working in the same directory reuses and overwrites the same
    ''' four files.
    ''' </summary>
    Public Const ArqTmpDados As String = "TesteMls.mls"
    Public Const ArqTmpErro As String = "ExecErro.xxx"
    Public Const ArqTmpFimCalc As String = "FimCalc.out"
    Public Const ArqTmpResul As String = "TesteOut.out"

    ''' <summary>
    ''' Members run 1 to 11 in the same order as the AcqQual_Dem and AcqQual_Pas blocks of AcqDad,
    ''' so AcqQual_DemColi + (value - 1) gives the matching member. For example, AcqOD = 4 gives 15
    ''' + 3 = 18, AcqQual_DemOD, and AcqQual_PasColi 27 + 3 = 30 gives AcqQual_PasOD.
    ''' </summary>
    Public Enum AcqConc
        AcqColi = 1
        AcqFosf = 2
        AcqDBO = 3
        AcqOD = 4
        AcqTDS = 5
        AcqAlgas = 6
        AcqNitro = 7
        AcqAmonia = 8
        AcqNitri = 9
        AcqNitra = 10
        AcqTemp = 11
    End Enum

    'Enumerador para as redes dos projetos do AcquaNet
    Public Enum AcqDad
        ''' <summary>
        ''' No explicit values: members count from 0 in order, so AcqQual_ResCini is 14 and
        ''' AcqQual_PasCorigQnat is 46. Inserting a member anywhere but the end shifts every later
        ''' value.
        ''' </summary>
        AcqResVolCarac
        AcqResTabCAV
        AcqResPriorVolMeta
        AcqResVolMeta
        AcqResQnat
        AcqResEvap
        AcqDemDem
        AcqDemPriorDem
        AcqDemLanc
        AcqDemQnat
        AcqPasQnat
        AcqLnkCarac
        AcqLnkCmax
        AcqPasLanc
        AcqQual_ResCini 'AcquaNet 1.1
        AcqQual_DemColi
        AcqQual_DemFosf
        AcqQual_DemDBO
        AcqQual_DemOD
        AcqQual_DemTDS
        AcqQual_DemAlgas
        AcqQual_DemNitro
        AcqQual_DemAmonia
        AcqQual_DemNitri
        AcqQual_DemNitra
        AcqQual_DemTemp
        AcqQual_DemTrat
        AcqQual_PasColi
        AcqQual_PasFosf
        AcqQual_PasDBO
        AcqQual_PasOD
        AcqQual_PasTDS
        AcqQual_PasAlgas
        AcqQual_PasNitro
        AcqQual_PasAmonia
        AcqQual_PasNitri
        AcqQual_PasNitra
        AcqQual_PasTemp
        AcqQual_PasTrat
        AcqQual_LnkCarac
        AcqQual_LnkColiFosf
        AcqQual_LnkDBOOD
        AcqQual_LnkAlgas
        AcqQual_LnkNitro
        AcqQual_ResCorigQnat 'AcquaNet 1.2
        AcqQual_DemCorigQnat
        AcqQual_PasCorigQnat
        ' The same data kinds under the names the forms of 012 and 016 give them.
        AcqVolu = AcqResVolCarac : ResCar = AcqResVolCarac : AcqDadVolCar = AcqResVolCarac
        AcqCaAV = AcqResTabCAV : ResVolAreaCota = AcqResTabCAV : AcqDadTabCAV = AcqResTabCAV
        AcqPrVM = AcqResPriorVolMeta : ResPriVolMeta = AcqResPriorVolMeta : AcqDadPriMet = AcqResPriorVolMeta
        AcqVoMe = AcqResVolMeta : ResVolMeta = AcqResVolMeta : AcqDadVolMet = AcqResVolMeta
        AcqQNat = AcqResQnat : ResVazNat = AcqResQnat : AcqDadVazNat = AcqResQnat
        AcqTxEs = AcqResEvap : ResTaxEva = AcqResEvap : AcqDadTaxEva = AcqResEvap
        AcqDema = AcqDemDem : PasValMes = AcqDemDem : AcqDadDem = AcqDemDem
        AcqPrDm = AcqDemPriorDem : PasPriVazNatMed = AcqDemPriorDem : AcqDadPri = AcqDemPriorDem
        AcqLanc = AcqDemLanc : PasVazMed = AcqDemLanc : AcqDadDemVa = AcqDemLanc
        AcqQNDm = AcqDemQnat : PasVazNatMed = AcqDemQnat : AcqDadVazNatDem = AcqDemQnat
        AcqQNPs = AcqPasQnat : NodPassVazNatMed = AcqPasQnat : AcqDadVazNatPas = AcqPasQnat
        AcqLcPs = AcqPasLanc : NodPassVazMed = AcqPasLanc : AcqDadLanc = AcqPasLanc
        AcqCara = AcqLnkCarac : LnkCar = AcqLnkCarac : AcqDadCarLnk = AcqLnkCarac
        AcqCapa = AcqLnkCmax : LnkValMax = AcqLnkCmax : AcqDadCapMax = AcqLnkCmax
        AcqQualReservatorio = AcqQual_ResCini : AcqCondInicialResCondOriginal = AcqQual_ResCorigQnat
        AcqColiformeDem = AcqQual_DemColi : AcqFosforoDem = AcqQual_DemFosf : AcqDBODem = AcqQual_DemDBO : AcqODDem = AcqQual_DemOD
        AcqTDSDem = AcqQual_DemTDS : AcqAlgasDem = AcqQual_DemAlgas : AcqNitrogenioDem = AcqQual_DemNitro : AcqAmoniaDem = AcqQual_DemAmonia
        AcqNitritoDem = AcqQual_DemNitri : AcqNitratoDem = AcqQual_DemNitra : AcqTemperaturaDem = AcqQual_DemTemp : AcqTratamentoDem = AcqQual_DemTrat
        AcqCondInicialDemCondOriginal = AcqQual_DemCorigQnat
        AcqColiformePas = AcqQual_PasColi : AcqFosforoPas = AcqQual_PasFosf : AcqDBOPas = AcqQual_PasDBO : AcqODPas = AcqQual_PasOD
        AcqTDSPas = AcqQual_PasTDS : AcqAlgasPas = AcqQual_PasAlgas : AcqNitrogenioPas = AcqQual_PasNitro : AcqAmoniaPas = AcqQual_PasAmonia
        AcqNitritoPas = AcqQual_PasNitri : AcqNitratoPas = AcqQual_PasNitra : AcqTemperaturaPas = AcqQual_PasTemp : AcqTratamentoPas = AcqQual_PasTrat
        AcqCondInicialPasCondOriginal = AcqQual_PasCorigQnat
        AcqCaractLnk = AcqQual_LnkCarac : AcqColiformeFosforoLnk = AcqQual_LnkColiFosf : AcqDBOODLnk = AcqQual_LnkDBOOD
        AcqAlgasLnk = AcqQual_LnkAlgas : AcqNitrogenioLnk = AcqQual_LnkNitro
    End Enum

    'Enumeradores para os modelos e para o idioma do sistema
    Public Enum AcqMod
        ''' <summary>
        ''' Starts at 1, so 0 is not a valid model.
        ''' </summary>
        AcqModAloca = 1
        AcqModQual = 2
        AcqModIrriga = 3
        AcqModCAR = 4
        AcqModEner = 5
        ' The same models under the names that 011 and 012 give them.
        Aloca = AcqModAloca : Mod_AcquaNet = AcqModAloca : AcqModEpanet = AcqModAloca : HidSetorial = AcqModAloca : dois = AcqModAloca
        Qual = AcqModQual : Qualidade = AcqModQual : AcqModQualAgua = AcqModQual
        Irriga = AcqModIrriga : AcqModVazaoNeg = AcqModIrriga : HidTotal = AcqModIrriga
        CAR = AcqModCAR : Completo = AcqModCAR
        Ener = AcqModEner : AQUALIBRIUM = AcqModEner
    End Enum

    ''' <summary>
    ''' AcqPas to AcqLnk (1 to 5) line up with AcqNomeLayer and AcqNomeTabela, whose slot 0 is
    ''' filler, so their order must match those arrays. 0 is no member, hence AcqNaoDesenha = -1 as
    ''' the default of AcqFlagDesenha.
    ''' </summary>
    Public Enum AcqFlag
        AcqNaoDesenha = -1
        AcqPas = 1
        AcqRes = 2
        AcqDem = 3
        AcqRsl = 4
        AcqLnk = 5
        AcqApaga = 6
        AcqMov = 7
        AcqMarca = 8
        AcqEntEditDados = 9
        AcqFerramentasGis = 10
        AcqRio = 11
        ' The same tools under the names that 011 and 013 give them.
        nada = AcqNaoDesenha : Padrao = AcqNaoDesenha : NoTjn = AcqNaoDesenha : AcqLimpa = AcqNaoDesenha : AcqFlagCompleto = AcqNaoDesenha
        NO = AcqPas : acqNo = AcqPas : reservatórios = AcqRes : acqReservatorio = AcqRes : Demandas = AcqDem : acqDemanda = AcqDem
        ResSolo = AcqRsl : acqRelevo = AcqRsl : lnk = AcqLnk : acqLink = AcqLnk : apagar = AcqApaga : acqDeletar = AcqApaga
        mover = AcqMov : AcqFlagMoveNo = AcqMov : AcqEditarGeometriaPonto = AcqMov : AcqEditarGeometriaPolilinha = AcqMov
        Marcar = AcqMarca : acqMarcar = AcqMarca : AcqEsqPri = AcqMarca : SelecaoLivre = AcqMarca
        AcqConsulta = AcqFerramentasGis : rio = AcqRio : acqAjustaRio = AcqRio
    End Enum
    ' The node kinds under the names of 011's right-click dialogs: a node's shape field Tipo holds
    ' the AcqFlag of the tool that drew it.
    Public Enum AcqElemento
        Poco = AcqFlag.AcqPas : Secao = AcqFlag.AcqRes : Demanda = AcqFlag.AcqDem : Irrigacao = AcqFlag.AcqRsl
    End Enum

    'Enumerador para o tipo dos resultados dos pontos
    Public Enum AcqResulPT
        ''' <summary>
        ''' Counted from 0 in four blocks: Res members 0 to 10, Dem 11 to 23, Pas 24 to 28 and Lnk
        ''' 29 to 33. A new member anywhere but the end shifts later values.
        ''' </summary>
        AcqResGarVfim
        AcqResProbVfim
        AcqResVini
        AcqResVfim
        AcqResVmeta
        AcqResVvert
        AcqResQnat
        AcqResQafl
        AcqResQefl
        AcqResEvap
        AcqResTrDe
        AcqDemProbFmes
        AcqDemProbFconsec
        AcqDemProbDef
        AcqDemGarQfmes
        AcqDemGarQfano
        AcqDemDem
        AcqDemDef
        AcqDemQnat
        AcqDemQafl
        AcqDemQefl
        AcqDemQfornec
        AcqDemTrDe
        AcqDemTrPara
        AcqPasQnat
        AcqPasQafl
        AcqPasQefl
        AcqPasTrDe
        AcqPasLanc
        AcqLnkGarQotm
        AcqLnkQmin
        AcqLnkQmax
        AcqLnkQotm
        AcqLnkPerd
        ' The same results under the names of 012 frmDefResulPT, and AcqResProbMIN of the chart.
        AcqResProbMIN = AcqResProbVfim : AcqResulResPT_Defic = AcqResGarVfim : AcqResulResPT_ProbVolFim = AcqResProbVfim
        AcqResulResPT_VolIni = AcqResVini : AcqResulResPT_VolFim = AcqResVfim : AcqResulResPT_VolMeta = AcqResVmeta : AcqResulResPT_VolVertido = AcqResVvert
        AcqResulResPT_VazNat = AcqResQnat : AcqResulResPT_VazAflu = AcqResQafl : AcqResulResPT_VazEflu = AcqResQefl : AcqResulResPT_Evap = AcqResEvap : AcqResulResPT_TransfDe = AcqResTrDe
        AcqResulDem_DefMes = AcqDemProbFmes : AcqResulDem_DefConse = AcqDemProbFconsec : AcqResulDem_DemDefic = AcqDemProbDef
        AcqResulDem_DemFornMES = AcqDemGarQfmes : AcqResulDem_DemFornMED = AcqDemGarQfano : AcqResulDem_DemNec = AcqDemDem : AcqResulDem_DemFornCons = AcqDemDef
        AcqResulDem_VazNat = AcqDemQnat : AcqResulDem_VazAflu = AcqDemQafl : AcqResulDem_VazEflu = AcqDemQefl : AcqResulDem_DemForm = AcqDemQfornec
        AcqResulDem_TransfDe = AcqDemTrDe : AcqResulDem_TransfPara = AcqDemTrPara
        AcqResulPas_VazNat = AcqPasQnat : AcqResulPas_VazAflu = AcqPasQafl : AcqResulPas_VazEflu = AcqPasQefl : AcqResulPas_Transfpara = AcqPasTrDe : AcqResulPas_Lanc = AcqPasLanc
        AcqResulLnk_VazOtimaM3 = AcqLnkGarQotm : AcqResulLnk_VazMin = AcqLnkQmin : AcqResulLnk_VazMax = AcqLnkQmax : AcqResulLnk_VazOtima = AcqLnkQotm : AcqResulLnk_VazPerda = AcqLnkPerd
    End Enum

    ''' <summary>
    ''' AcqPrt is 0, so an unassigned language value reads as AcqPrt.
    ''' </summary>
    Public Enum AcqIdioma
        AcqPrt
        AcqEng
        AcqEsp
        ' The same languages under the names that 006 and 011-016 give them.
        AcqPort = AcqPrt : AcqPortug = AcqPrt : AcqPortugues = AcqPrt : AcqIdiPort = AcqPrt : AcqIdiomaPortugues = AcqPrt : AcqIdiomaPadrao = AcqPrt
        Port = AcqPrt : Portugues = AcqPrt : Português = AcqPrt
        AcqIng = AcqEng : AcqIngl = AcqEng : AcqIngles = AcqEng : AcqIdiIngl = AcqEng : AcqIdiomaIng = AcqEng : AcqIdiomaInglês = AcqEng
        Eng = AcqEng : Engl = AcqEng : English = AcqEng : Ing = AcqEng : Ingl = AcqEng : Ingles = AcqEng : Inglês = AcqEng
        AcqSpa = AcqEsp : AcqSpan = AcqEsp : AcqEspanhol = AcqEsp : AcqIdiEspa = AcqEsp : AcqIdiEspn = AcqEsp : AcqIdiomaEsp = AcqEsp : AcqIdiomaEspanhol = AcqEsp
        Esp = AcqEsp : Span = AcqEsp : Espanhol = AcqEsp : Espanol = AcqEsp : Español = AcqEsp
    End Enum

    ''' <summary>
    ''' The calculation interval AcqTkG.AcqIntervalo holds: the index of the interval combo in
    ''' frmDG, 0 monthly, 1 daily, 2 hourly. Monthly runs count Horizonte * 12 steps.
    ''' </summary>
    Public Enum IntervaloCalc
        Mes = 0
        Dia = 1
        Hora = 2
    End Enum

    ' The same intervals under the names of the summary and the tactical-planning grids.
    Public Enum enumAcqIntervCalcResumo
        AcqHora = IntervaloCalc.Mes : AcqMinObject = IntervaloCalc.Dia : Acq05Min = IntervaloCalc.Hora
    End Enum
    ' The same intervals under the names of 012's and 016's data forms.
    Public Enum AcqTipoIntervalo
        TI_Mensal = IntervaloCalc.Mes : TI_Diario = IntervaloCalc.Dia : TI_Horario = IntervaloCalc.Hora
    End Enum
    Public Enum AcqIntervalo
        AcqInterv_Mensal = IntervaloCalc.Mes : AcqInterv_Diario = IntervaloCalc.Dia : AcqInterv_Horario = IntervaloCalc.Hora
    End Enum
    Public Enum AcqIntervBal
        Mes = IntervaloCalc.Mes : Dia = IntervaloCalc.Dia : hora = IntervaloCalc.Hora
    End Enum
    Public Const AcqIntervHoraTrabalho As Integer = IntervaloCalc.Mes
    Public Const AcqIntervDiasTrabalho As Integer = IntervaloCalc.Dia
    Public Const AcqIntervLivre As Integer = IntervaloCalc.Hora

    ''' <summary>
    ''' Point types as the Tipo field of Tk_*_FEA and AcqDadNPto().AcqTipo hold them; they are
    ''' the AcqFlag numbers of the element layers.
    ''' </summary>
    Public Enum AcqTipoNo
        No = AcqFlag.AcqPas : Res = AcqFlag.AcqRes : Dem = AcqFlag.AcqDem : Res_Liq = AcqFlag.AcqRsl
    End Enum
    Public Enum AcqTipPto
        AcqPtoConsumoHid = AcqTipoNo.No : AcqPtoReservotio = AcqTipoNo.Res : AcqPtoDemandaAbast = AcqTipoNo.Dem
    End Enum
    ' The element kinds of 012 frmDefDados, as AcqNomeToNumPonto takes them (Link has its own lookup).
    Public Enum rot
        Pass = AcqFlag.AcqPas : Resr = AcqFlag.AcqRes : Dema = AcqFlag.AcqDem : Link = AcqFlag.AcqLnk
    End Enum
    ' The character sets of AcqObjKeyPress: 1 real numbers, 2 names.
    Public Enum AcqCaract
        Num = 1 : Alfa = 2
    End Enum

    ' The summary kinds frmResumSC is opened with: the AcqFlag number of the element type.
    Public Const AcqResumVazAfluSC As Integer = AcqFlag.AcqPas
    Public Const AcqResumVolResSub As Integer = AcqFlag.AcqRes
    Public Const AcqResumTxDefDem As Integer = AcqFlag.AcqDem
    Public Const AcqResumVolResLnkSC As Integer = AcqFlag.AcqRsl
    Public Const AcqResumVazOtimaLnkSC As Integer = AcqFlag.AcqLnk

    ''' <summary>
    ''' AcqTkG.AcqTipoSimul: 0 is the continuous (sequential) simulation; any other value is
    ''' tactical planning.
    ''' </summary>
    Public Enum AcqTipoSimulacao
        AcqSimulEstudo = 0 : TS_SeqCont = AcqSimulEstudo
    End Enum
    ' The same under the name of 016 frmDadDem.
    Public Enum AcqTipoSim
        [Me] = AcqTipoSimulacao.AcqSimulEstudo
    End Enum

    ''' <summary>
    ''' AcqQualTipoResulSC sums 32 (temperature), 64 (coliforms) and 128 (concentrations); 224,
    ''' all three kinds at once, can only be shown as a grid.
    ''' </summary>
    Public Enum AcqQualResulSC
        AcqQualResulSCcp = 224
    End Enum

    'Estrutura com as variaveis ANALISE COMPARATIVA
    Public Structure AcqVariavelAnaComp
        Dim AcqCte_DemDem As Boolean
        Dim AcqCte_DemQnat As Boolean
        Dim AcqCte_LnkCmax As Boolean
        Dim AcqCte_PasLanc As Boolean
        Dim AcqCte_PasQnat As Boolean
        Dim AcqCte_ResQnat As Boolean
        Dim AcqCte_ResVmeta As Boolean
        Dim AcqDataHoraIni As Date
        Dim AcqDirNomeRede As String
        Dim AcqAlgOti As Integer
        Dim AcqDuracao As Integer
        Dim AcqHorizonte As Integer
        Dim AcqIntervalo As Integer
        Dim AcqNumEH As Integer
        Dim AcqOptCalc As Integer
        Dim AcqTipoSimul As Integer
        Dim AcqTotDem As Integer
        Dim AcqTotLnk As Integer
        Dim AcqTotPas As Integer
        Dim AcqTotPto As Integer
        Dim AcqTotRes As Integer
        Dim AcqTotRsl As Integer
        ''' <summary>
        ''' A reference type inside a structure: copying an AcqVariavelAnaComp copies only the
        ''' reference, so both copies use one connection object.
        ''' </summary>
        Dim CnxTrab As OleDb.OleDbConnection
    End Structure

    'Estrutura com o LS-PR das redes de um projeto do AcquaNet
    Public Structure AcqVariavelDados
        Dim AcqCorB As Integer
        Dim AcqCorG As Integer
        Dim AcqCorR As Integer
        Dim AcqNumElemento As Integer
        Dim AcqTipoElemento As Integer
        Dim AcqNumRede As Integer
        Dim AcqNomeElemento As String
        Dim AcqNomeRede As String
    End Structure

    'Estrutura com as variaveis dos resultados dos projetos do AcquaNet
    Public Structure AcqVariavelResul
        Dim AcqCorB As Integer
        Dim AcqCorG As Integer
        Dim AcqCorR As Integer
        Dim AcqNumElemento As Integer
        Dim AcqNumRede As Integer
        Dim AcqOrdemResul As Integer
        Dim AcqQualResulExiste As Integer
        Dim AcqLegenda As String
        Dim AcqNomeElemento As String
        Dim AcqNomeRede As String
        Dim AcqNomeResul As String
        Dim AcqNomeTab As String
        Dim AcqTipoResul As String
    End Structure

    'Estrutura com as variaveis com o total dos resultados dos projetos do AcquaNet
    Public Structure AcqVariavelResum
        Dim AcqCorB As Integer
        Dim AcqCorG As Integer
        Dim AcqCorR As Integer
        Dim AcqNumElemento As Integer
        Dim AcqNumRede As Integer
        Dim AcqOrdemResul As Integer
        Dim AcqNomeElemento As String
        Dim AcqNomeRede As String
    End Structure

    'Variavel que totaliza as variaveis que podem existir em um projeto do AcquaNet
    Public Class AcqTkGerais
        ''' <summary>
        ''' A class, not a structure: AcqTkG is one instance, and assigning it elsewhere passes the
        ''' same object, so a change shows through every reference.
        ''' </summary>
        Public AcqComLabel As Boolean
        Public AcqCte_DemDem As Boolean
        Public AcqCte_DemQnat As Boolean
        Public AcqCte_LnkCmax As Boolean
        Public AcqCte_PasLanc As Boolean
        Public AcqCte_PasQnat As Boolean
        Public AcqCte_ResQnat As Boolean
        Public AcqCte_ResVmeta As Boolean
        Public AcqDataHoraIni As Date
        Public AcqAlgOti As Integer
        Public AcqCAR_AnoIni As Integer
        Public AcqCAR_Horizonte As Integer
        Public AcqCAR_NoDem As Integer
        Public AcqCAR_TemResul As Integer
        Public AcqDuracao As Integer
        Public AcqFuncObj As Integer
        Public AcqHorizonte As Integer
        Public AcqIconSize As Integer
        Public AcqIntervalo As Integer
        Public AcqLastNumPto As Integer
        Public AcqNumEH As Integer
        Public AcqOptCalc As Integer
        Public AcqQual_CalcAlgas As Integer
        Public AcqQual_CalcColi As Integer
        Public AcqQual_CalcDBO As Integer
        Public AcqQual_CalcFosf As Integer
        Public AcqQual_CalcNitro As Integer
        Public AcqQual_CalcOD As Integer
        Public AcqQual_CalcTDS As Integer
        Public AcqQual_CalcVeloc As Integer
        Public AcqTipoSimul As Integer
        Public AcqTolerVaz As Integer
        Public AcqTolerVol As Integer
        Public AcqCAR_Qmax As Single
        Public AcqCAR_Qmin As Single
        Public AcqCAR_Qpasso As Single
        Public AcqCAR_VminHoriz As Single
        Public AcqCAR_Reserva As Single
        Public AcqVersao As Single
    End Class

    'Estrutura com os dados de CAR
    Public Structure AcqDadosCAR
        Dim AcqResSE As Boolean
        Dim AcqResSEVini As Single
        Dim AcqResVmax As Single
        Dim AcqResVmin As Single
    End Structure

    'Estrutura com os dados das Pessoas Envolvidas
    Public Structure AcqDadosNEh
        Dim AcqFrontEH As Single
    End Structure

    'Estrutura com os dados dos links
    Public Structure AcqDadosNLnk
        Dim AcqPtoFim As Integer
        Dim AcqPtoIni As Integer
        Dim AcqCmin As Single
        Dim AcqCoef As Single
        Dim AcqCost As Single
        Dim AcqNome As String
    End Structure

    Public Structure AcqDadosNLnkNEhDurHoriz
        Dim AcqCmax As Single
    End Structure

    'Estrutura com os dados dos os pontos
    Public Structure AcqDadosNPto
        Dim AcqNRowCAV As Integer   'Acqua 1.4
        Dim AcqSubsist As Integer
        Dim AcqTipo As Integer
        ''' <summary>
        ''' Volumes here are Single, about 7 significant digits, while Variaveis.Ponto keeps them as
        ''' Double; storing a Double into these fields rounds it.
        ''' </summary>
        Dim AcqVolIni As Single
        Dim AcqVolMax As Single
        Dim AcqVolMin As Single
        Dim AcqNome As String
    End Structure

    Public Structure AcqDadosNPtoDur
        Dim AcqVazNat As Single
    End Structure

    Public Structure AcqDadosNPtoDur12
        Dim AcqEvap As Single
    End Structure

    Public Structure AcqDadosNPtoDurHoriz
        Dim AcqPasLanc As Single
    End Structure

    ' Estrutura com os dados das Tabela Cota - Area - Volume
    Public Structure AcqDadosNPtoNCAV
        Dim AcqArea As Single
        Dim AcqCota As Single
        Dim AcqVolume As Single
    End Structure

    Public Structure AcqDadosNPtoNEh
        Dim AcqPriorDem As Single
        Dim AcqPriorVmeta As Single
    End Structure

    Public Structure AcqDadosNPtoNEhDurHoriz
        Dim AcqDem As Single
        Dim AcqVmeta As Single
    End Structure

    Public Structure AcqDadosNPtoNLanc
        Dim AcqNumNoLanc As Integer
        Dim AcqFracLanc As Single
    End Structure

    'Estrutura com os resultados de Link
    Public Structure AcqResulNLnk
        Dim AcqCusto As Single
        Dim AcqVazMax As Single
        Dim AcqVazMin As Single
        Dim AcqVazOtima As Single
        Dim AcqVazPerda As Single
    End Structure

    'Estrutura com os resultados de PontoTipo
    Public Structure AcqResulNPto
        Dim AcqCusto As Single
        Dim AcqDeficit As Single
        Dim AcqDemanda As Single
        Dim AcqEvap As Single
        Dim AcqPasLanc As Single
        Dim AcqTransfDe As Single
        Dim AcqTransfPara As Single
        Dim AcqVazAflu As Single
        Dim AcqVazEflu As Single
        Dim AcqVazNat As Single
        Dim AcqVolFim As Single
        Dim AcqVolIni As Single
        Dim AcqVolMeta As Single
        Dim AcqVolVert As Single
    End Structure

End Module
