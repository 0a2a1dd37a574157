Option Strict Off
Option Explicit On

''' <summary>
''' Classe para definir variveis
''' </summary>
Public Class Variaveis

    'Caminho FULL do arquivo de dados, DOS vo ser salvos  os resultados 
    Public Shared ArqProjCaminho As String = ""

    ''' <summary>
    ''' Six factors from 1 down to 0; each equals (1 - i/5)^2 for index i, e.g. i = 2 gives 0.6^2 =
    ''' 0.36.
    ''' </summary>
    Public Shared Fo() As Double = {1, 0.64, 0.36, 0.16, 0.04, 0}

    'Caminho para o diretrio BASE (onde sero calculados os diretrios PROJETO e CALCULO)
    Public Shared DirBase As String = ""

    'Caminho do Projeto onde os arquivos de dados sero salvos apos finalizacao do calculo da otimizacao
    Public Shared DirProj As String = ""

    '************************************ ESTRUTURAS DE DADOS **********************************************
    'Tipo de otimizao
    Public Enum TipoOtm
        PL
        PLAM
        PNLSP
    End Enum

    ''' <summary>
    ''' Step lengths in seconds: Diario = 24 x 3600 and Mensal = 30 x 86400, a fixed 30-day month
    ''' unlike the 28 to 31 days of DiasMes.
    ''' </summary>
    Public Enum enmDT

        ''' <summary>
        ''' Dias
        ''' </summary>
        Diario = 86400

        ''' <summary>
        ''' Horas
        ''' </summary>
        Horario = 3600

        ''' <summary>
        ''' Meses
        ''' </summary>
        Mensal = 2592000
    End Enum

    ''' <summary>
    ''' Ok is 3, so a default ResLeitura of 0 reads as BancoComProlemas, never as Ok.
    ''' </summary>
    Public Enum ResLeitura
        BancoComProlemas
        BancoInvalido
        ErroGeral
        Ok
    End Enum

    ''' <summary>
    ''' Starts at 0, which no enmDT member has, until assigned.
    ''' </summary>
    Public Shared DT As enmDT

    'Define os ponto de DEMANDAS
    Public Structure DemLanc
        Dim NoDestinoI As Integer
        Dim NoDestinoBco As Integer
        Dim Fracao As Double
    End Structure


    'Armazena os dados do PONTO
    Public Structure Ponto
        Dim NumPto As Integer
        Dim NomePto As String
        Dim Tipo As Integer
        Dim Prior As Double
        Dim Vmin As Double
        Dim Vini As Double
        Dim Vmax As Double
        ''' <summary>
        ''' Arrays inside a structure: copying a Ponto copies the array references, so both copies
        ''' share the same array contents. All these arrays are Nothing until ReDim.
        ''' </summary>
        Dim TabAVC() As TabAVC
        Dim TabAVCReta As TabAVCReta
        Dim VMeta() As Double
        Dim Dem() As Double
        Dim QNat() As Double
        Dim Evap() As Double
        Dim PasLanc() As Double
        Dim BalRes As Boolean
        Dim TemLanc As Boolean
        Dim DemLanc() As DemLanc
        Dim VIniMes() As Double
        Dim VFimMes() As Double
        Dim QAflu() As Double
        Dim QEflu() As Double
        Dim TransfDe() As Double
        Dim TransfPara() As Double
        Dim IsInDemRows() As Boolean
        Dim IsInRows() As Boolean
    End Structure

    Public Structure TabAVC
        Dim Cota As Double
        Dim Area As Double
        Dim Volume As Double
    End Structure


    Public Structure TabAVCReta
        Dim CoefA As Double
        Dim CoefB As Double
    End Structure


    'Tipo de Link
    Public Structure Link
        Dim NumLnk As Integer
        Dim PtoIni As Integer
        Dim PtoFim As Integer
        Dim NomeLnk As String
        Dim Prior As Double
        Dim CMin As Double
        Dim Perda As Double
        Dim Comp As Double
        Dim x As Double
        Dim k As Double
        Dim CMax() As Double
        Dim IsInFo() As Boolean
        ''' <summary>
        ''' Sets only the number and name; CMax and IsInFo stay Nothing until sized.
        ''' </summary>
        Sub New(NumLnk As Integer, NomeLnk As String)
            Me.NumLnk = NumLnk
            Me.NomeLnk = NomeLnk
        End Sub
    End Structure

    '****************************** FIM DA DEFINICO DE ESTRUTURA **********************************************
    '*********************************************************************************************************
    Public Structure Column
        Dim NameVar As String
        Dim NameEq As String
        Dim Valor As Double
    End Structure


    Public Structure Rhs
        Dim Valor As Double
        Dim NameEq As String
    End Structure


    ''' <summary>
    ''' Tipo holds the MPS row type letter: N for the objective, E, L or G for constraints.
    ''' </summary>
    Public Structure Row
        Dim Name As String
        Dim Tipo As Char
    End Structure

    Public Structure Bound
        Dim NomeVar As String
        Dim Valor As Double
        Dim TipoBND As String
    End Structure


    Public Structure Mps
        'Estrutura que contem tds as informao do arquivo MPS
        Dim Column() As Column
        Dim Rhs() As Rhs
        Dim Row() As Row
        Dim Bound() As Bound
    End Structure

    ''' <summary>
    ''' Index 0 is January; February is fixed at 28 days, with no leap year.
    ''' </summary>
    Public Shared DiasMes() As Int32 = {31, 28, 31, 30, 31, 30, 31, 31, 30, 31, 30, 31}
End Class
