-- AcqBcoVazio.mdb: the empty network (version 1.14) that the program copies to AcqBcoTrab.mdb
-- for a new project (014 modRotinasAcquaNetComum.CalculaPCXCriaBco AcqCriaBcoTrab). The build makes the .mdb
-- file (SQLite) from this file with stubs/OleDb (Banco.targets). Every table and column that the
-- code reads or writes; Jet type names (SHORT = Int16, LONG = Int32, BYTE, SINGLE, DOUBLE,
-- YESNO = Boolean, DATETIME, TEXT(n)). Rows of NumPto/NumLnk tables go with their AcqPto01 /
-- AcqLnk01 row (ON DELETE CASCADE), as the program expects when it deletes a point or a link.

-- [PRE] General settings, exactly one row expected.
-- Files: 6/modRotinasAcquaNetCAR 14/modRotinasAcquaNetComum.ApagaResultados .AtualizaVersaoBco .CalcResulPT .CalculaOOK .CalculaPCXCriaBco .Leitura .MontaPlanResumSC .NomesNumerosResumos .SalvaResulBco
--        14/frmMerge 14/AcquaNetWS 16/modRotinasAcquaNetQual.CalculaQual
CREATE TABLE Tk_Gerais (
    Versao          SINGLE,       -- Single in code; written as text (.ToString / '1.14') 14/.SalvaResulBco:667, .AtualizaVersaoBco:697
    LastNumPto      SHORT,   -- type? Integer in code
    ComLabel        YESNO,        -- GetBoolean
    IconSize        BYTE,    -- GetByte
    Intervalo       SHORT,   -- 0 monthly, 1 daily, 2 hourly
    DataHoraIni     DATETIME,   -- written as Date.ToString text (14/.SalvaResulBco), '{yyyy-MM-dd}' (14/frmMerge)
    Duracao         SHORT,   -- years (frmMerge AddYears)
    Horizonte       SHORT,
    TipoSimul       SHORT,   -- 0 = extended period (SC), else PT
    OptCalc         SHORT,
    NumEH           SHORT,
    AlgOti          SHORT,
    TolerVol        SHORT,   -- Integer in AcqTkGerais
    TolerVaz        SHORT,   -- Integer in AcqTkGerais
    FuncObj         SHORT,
    TemResulAloca   SHORT,   -- 0/1 flags
    TemResulQual    SHORT,
    TemResulIrriga  SHORT,
    Qual_CalcColi   SHORT,
    Qual_CalcFosf   SHORT,
    Qual_CalcDBO    SHORT,
    Qual_CalcOD     SHORT,
    Qual_CalcTDS    SHORT,
    Qual_CalcAlgas  SHORT,
    Qual_CalcNitro  SHORT,
    Qual_CalcVeloc  SHORT,   -- [DDL] ALTER ADD COLUMN ... SHORT (14/.AtualizaVersaoBco:137)
    Cte_ResVmeta    YESNO,        -- [DDL] ALTER ADD COLUMN ... YESNO (14/.AtualizaVersaoBco:264); GetBoolean
    Cte_ResQnat     YESNO,
    Cte_PasLanc     YESNO,
    Cte_PasQnat     YESNO,
    Cte_DemDem      YESNO,
    Cte_DemQnat     YESNO,
    Cte_LnkCmax     YESNO,
    CAR_TemResul    SHORT,   -- [DDL] ALTER ADD COLUMN (14/.AtualizaVersaoBco:335): SHORT
    CAR_Horizonte   SHORT,
    CAR_AnoIni      SHORT,
    CAR_Reserva     SINGLE,       -- SINGLE
    CAR_Qmin        SINGLE,
    CAR_Qmax        SINGLE,
    CAR_Qpasso      SINGLE,
    CAR_NoDem       SHORT,
    CAR_VminHoriz   SINGLE
    -- Qual_ConcColi..Qual_ConcTemp (11 x SINGLE) are added at v1.05 and dropped again at v1.13
);

-- [PRE] Node registry; target of the cascading foreign keys.
-- Files: 11/modRotinasAcquanet.TracaRede 14/frmMerge 14/modRotinasAcquaNetComum.AtualizaVersaoBco 14/ClasseCalculo
CREATE TABLE AcqPto01 (
    NumPto SHORT NOT NULL PRIMARY KEY
);

-- [PRE] Link registry. Files: 11/modRotinasAcquanet.TracaRede 11/modRotinasAcquanet.AcertaMenusEncerra 14/frmMerge 14/.AtualizaVersaoBco
CREATE TABLE AcqLnk01 (
    NumLnk SHORT NOT NULL PRIMARY KEY
);

-- ---------------- GIS layer tables in AcqBcoTrab (layers LAYER=Tk_Pas/Tk_Res/Tk_Dem/Tk_Rsl/Tk_Lnk,
-- ---------------- opened by AcqLeDoWorkBco 14/modRotinasAcquaNetComum.Leitura:244) -------------------

-- [PRE][GIS] Layer catalogue of the GIS kernel SQL layers. Columns seen in VB only:
-- Files: 14/frmMerge (SELECT NAME, XMIN, XMAX, YMIN, YMAX; UPDATE), 14/modRotinasAcquaNetComum:584 (UPDATE, values passed as culture strings)
CREATE TABLE ttkGISLayerSQL (
    NAME TEXT(255),          -- layer name (Tk_Pas ...)
    XMIN DOUBLE, XMAX DOUBLE, YMIN DOUBLE, YMAX DOUBLE
    -- further columns owned by the GIS library are unknown (base class TGIS_LayerSqlAbstract absent)
);

-- [PRE][GIS] Feature (attribute) tables: one per node layer. Union of columns written through
-- TGIS_Shape.SetField (11/modRotinasAcquanet.TracaRede:45-109, 11/modRotinasAcquanet.GisMouseDown, 11/modRotinasAcquanet_VB)
-- and read/updated by SQL. Column sets per layer per that code:
--   all nodes : UID, Nome, NumPonto, Coord_X, Coord_Y, Tipo, Marcado, Qual_QnatConc* (11)
--   Tk_Res    : + VolMax, VolMin, VolIni, Subsist, CAR_Subsist, Qual_Conc* (11), Ener_* (7)
--   Tk_Dem    : + Qual_Trat* (4)
--   Tk_Pas    : + Qual_Trat* (4)   (ALTER ADD COLUMN at v1.02, 14/.AtualizaVersaoBco:103)
--   Tk_Rsl    : + Ai, Cultura, Zr, GrupoP, Fstart, TipoKs, VolPeso, Rcap, Rmin, DS, EvaptPotencial, SisIrr, Qual_Trat* (4)
-- Nome: ALTER COLUMN Nome TEXT(30) then TEXT(100) (14/.AtualizaVersaoBco:224-256).

-- Files: 6/frmDG 6/modRotinasAcquaNetCAR 12/frmDadRes 12/frmDG 12/frmSubsist 14/frmDados.ValidaGrava .LeDados 14/frmLote
--        14/AcquaNetWS 14/ClasseCalculo 14/modRotinasAcquaNetComum.AtualizaVersaoBco .MontaPlanResulPTprob .MontaPlanResumSC .MontaPlanSubsist .MontaVarArqDadosOOK 16/frmDadRes 16/modRotinasAcquaNetQual.CalculaQual
--        + all loops over AcqNomeTabela(i) & "_FEA" (11/.AcertaMenusEncerra .Menus _VB, 12/frmDefResul*, frmDefAnaComp*, frmEsqPrior,
--        14/.AjustaParametros .CalculaOOK .MontaPlanCteDemDur .MontaPlanEsqPriorHoriz .MontaPlanResulSC .MontaVarArqDadosOOK .NomesNumerosResumos .SalvaResulBco, frmDefAnaComp, 15/frmDefResulSC, 16/frmDefDados, frmDefResulSC, modRotinasAcquaNetQual.CalculaQual)
CREATE TABLE Tk_Res_FEA (
    UID LONG PRIMARY KEY,        -- GIS feature id
    Nome TEXT(100),
    NumPonto SHORT,          -- = AcqPto01.NumPto
    Coord_X DOUBLE, Coord_Y DOUBLE,   -- type?
    Tipo SHORT,              -- Convert.ToInt16
    Marcado SHORT,           -- 0/1 (CInt)
    VolMax SINGLE, VolMin SINGLE, VolIni SINGLE,   -- GetFloat
    Subsist SHORT,           -- 0/1
    CAR_Subsist SHORT,       -- [DDL] ALTER ADD COLUMN SHORT (14/.AtualizaVersaoBco:326)
    Qual_ConcColi SINGLE, Qual_ConcFosf SINGLE, Qual_ConcDBO SINGLE, Qual_ConcOD SINGLE, Qual_ConcTDS SINGLE,
    Qual_ConcAlgas SINGLE, Qual_ConcNitro SINGLE, Qual_ConcAmonia SINGLE, Qual_ConcNitri SINGLE,
    Qual_ConcNitra SINGLE, Qual_ConcTemp SINGLE,                      -- type? (updated as quoted text)
    Qual_QnatConcColi SINGLE, Qual_QnatConcFosf SINGLE, Qual_QnatConcDBO SINGLE, Qual_QnatConcOD SINGLE,
    Qual_QnatConcTDS SINGLE, Qual_QnatConcAlgas SINGLE, Qual_QnatConcNitro SINGLE, Qual_QnatConcAmonia SINGLE,
    Qual_QnatConcNitri SINGLE, Qual_QnatConcNitra SINGLE, Qual_QnatConcTemp SINGLE,   -- [DDL] SINGLE (14/.AtualizaVersaoBco:565)
    Ener_TemUsi SHORT, Ener_NoVazTurb SHORT, Ener_PotInstalada SINGLE, Ener_Rendimento SINGLE,
    Ener_NumTurbinas SHORT, Ener_IndDisponi SINGLE, Ener_EngoliMin SINGLE         -- [DDL] (14/.AtualizaVersaoBco:375)
);

-- Files: 6/frmDG 12/frmDadDem 14/frmDados.ValidaGrava .LeDados 14/frmLote 14/AcquaNetWS 14/ClasseCalculo 14/.AtualizaVersaoBco 16/frmDadDem 16/modRotinasAcquaNetQual.CalculaQual (+ AcqNomeTabela loops)
CREATE TABLE Tk_Dem_FEA (
    UID LONG PRIMARY KEY, Nome TEXT(100), NumPonto SHORT, Coord_X DOUBLE, Coord_Y DOUBLE, Tipo SHORT, Marcado SHORT,
    Qual_TratColi SINGLE, Qual_TratFosf SINGLE, Qual_TratDBO SINGLE, Qual_TratNitro SINGLE,   -- type?
    Qual_QnatConcColi SINGLE, Qual_QnatConcFosf SINGLE, Qual_QnatConcDBO SINGLE, Qual_QnatConcOD SINGLE,
    Qual_QnatConcTDS SINGLE, Qual_QnatConcAlgas SINGLE, Qual_QnatConcNitro SINGLE, Qual_QnatConcAmonia SINGLE,
    Qual_QnatConcNitri SINGLE, Qual_QnatConcNitra SINGLE, Qual_QnatConcTemp SINGLE          -- [DDL] (14/.AtualizaVersaoBco:521)
);

-- Files: 12/frmDadPas 14/frmDados.ValidaGrava .LeDados 14/frmLote 14/AcquaNetWS 14/ClasseCalculo 14/.AtualizaVersaoBco 16/frmDadDem 16/modRotinasAcquaNetQual.CalculaQual (+ loops)
CREATE TABLE Tk_Pas_FEA (
    UID LONG PRIMARY KEY, Nome TEXT(100), NumPonto SHORT, Coord_X DOUBLE, Coord_Y DOUBLE, Tipo SHORT, Marcado SHORT,
    Qual_TratColi SINGLE, Qual_TratFosf SINGLE, Qual_TratDBO SINGLE, Qual_TratNitro SINGLE,   -- [DDL] SINGLE (14/.AtualizaVersaoBco:103)
    Qual_QnatConcColi SINGLE, Qual_QnatConcFosf SINGLE, Qual_QnatConcDBO SINGLE, Qual_QnatConcOD SINGLE,
    Qual_QnatConcTDS SINGLE, Qual_QnatConcAlgas SINGLE, Qual_QnatConcNitro SINGLE, Qual_QnatConcAmonia SINGLE,
    Qual_QnatConcNitri SINGLE, Qual_QnatConcNitra SINGLE, Qual_QnatConcTemp SINGLE          -- [DDL] (14/.AtualizaVersaoBco:543)
);

-- Files: 12/frmDadDem 14/frmDados.ValidaGrava .LeDados 14/ClasseCalculo 14/.AtualizaVersaoBco 14/.MontaVarArqDadosOOK 15/frmDadIrr 15/frmDefResulSC 16/frmDadDem (+ loops)
CREATE TABLE Tk_Rsl_FEA (
    UID LONG PRIMARY KEY, Nome TEXT(100), NumPonto SHORT, Coord_X DOUBLE, Coord_Y DOUBLE, Tipo SHORT, Marcado SHORT,
    Ai SINGLE, Zr SINGLE, GrupoP SINGLE, Fstart SINGLE, Rcap SINGLE, Rmin SINGLE, DS SINGLE,   -- GetFloat
    Cultura SHORT,           -- index into crop list (CInt), NOT the crop name
    TipoKs SHORT, VolPeso SHORT, EvaptPotencial SHORT, SisIrr SHORT,  -- combo indexes (CInt); type?
    Qual_TratColi SINGLE, Qual_TratFosf SINGLE, Qual_TratDBO SINGLE, Qual_TratNitro SINGLE,
    Qual_QnatConcColi SINGLE, Qual_QnatConcFosf SINGLE, Qual_QnatConcDBO SINGLE, Qual_QnatConcOD SINGLE,
    Qual_QnatConcTDS SINGLE, Qual_QnatConcAlgas SINGLE, Qual_QnatConcNitro SINGLE, Qual_QnatConcAmonia SINGLE,
    Qual_QnatConcNitri SINGLE, Qual_QnatConcNitra SINGLE, Qual_QnatConcTemp SINGLE          -- [DDL] (14/.AtualizaVersaoBco:587)
);

-- Files: 6/modRotinasAcquaNetCAR 11/modRotinasAcquanet.TracaRede 11/modRotinasAcquanet.AcertaMenusEncerra _VB 12/frmDadLnk 14/frmDados.ValidaGrava .LeDados
--        14/frmLote 14/AcquaNetWS 14/ClasseCalculo 14/modRotinasAcquaNetComum.AjustaParametros .AtualizaVersaoBco .CalculaOOK .CalculaPCXCriaBco .MontaVarArqDadosOOK .NomesNumerosResumos 15/frmDadIrr 16/frmDadLnk 16/modRotinasAcquaNetQual.CalculaQual
CREATE TABLE Tk_Lnk_FEA (
    UID LONG PRIMARY KEY,        -- = AcqLnk01.NumLnk (code uses UID as NumLnk)
    Nome TEXT(100),
    NoIni SHORT, NoFim SHORT,         -- GetInt16; = NumPonto of end nodes
    TipoNoIni SHORT, TipoNoFim SHORT, UidNoIni LONG, UidNoFim LONG,   -- SetField only; type?
    Marcado SHORT,
    ComprGeo DOUBLE,            -- GetDouble
    ComprCalc SINGLE, Cmin SINGLE, Cost SINGLE, Coef SINGLE, K SINGLE, X SINGLE,     -- GetFloat
    Amort SHORT,             -- 0/1 (CInt)
    Qual_Base SINGLE, Qual_Decliv SINGLE, Qual_Manning SINGLE, Qual_Classe SHORT,
    Qual_Altitude SINGLE, Qual_T1 SINGLE, Qual_T2 SINGLE,                       -- type?
    Qual_Veloc SINGLE             -- [DDL] ALTER ADD COLUMN SINGLE (14/.AtualizaVersaoBco:145)
    -- Qual_Coef*/Kd/Ks/FormulaK2/... (24 cols) dropped at v1.14 (14/.AtualizaVersaoBco:653), moved to AcqQualLnkParam
);

-- [PRE][GIS] Geometry tables of the same layers: Tk_Pas_GEO, Tk_Res_GEO, Tk_Dem_GEO, Tk_Rsl_GEO, Tk_Lnk_GEO.
-- VB only shows "DELETE * FROM Tk_Lnk_GEO WHERE UID = n" (14/modRotinasAcquaNetComum.AjustaParametros:342).
-- Column ROLES from TGIS_LayerSqlAdo field members (FFieldGEOUID, FFieldSHAPETYPE, FFieldXMIN,
-- FFieldYMIN, FFieldGEOMETRY; geometry read with Field.GetChunk/ActualSize, written with
-- AppendChunk of a byte array = parts + points buffers). Actual names: not decoded.
CREATE TABLE Tk_Lnk_GEO (
    UID LONG PRIMARY KEY,        -- GEOUID role
    SHAPETYPE LONG,              -- role name; type?
    XMIN DOUBLE, YMIN DOUBLE, XMAX DOUBLE, YMAX DOUBLE,   -- XMIN/YMIN roles seen; XMAX/YMAX assumed
    GEOMETRY LONGBINARY               -- role name
);
CREATE TABLE Tk_Pas_GEO (
    UID LONG PRIMARY KEY,        -- GEOUID role
    SHAPETYPE LONG,              -- role name; type?
    XMIN DOUBLE, YMIN DOUBLE, XMAX DOUBLE, YMAX DOUBLE,   -- XMIN/YMIN roles seen; XMAX/YMAX assumed
    GEOMETRY LONGBINARY               -- role name
);
CREATE TABLE Tk_Res_GEO (
    UID LONG PRIMARY KEY,        -- GEOUID role
    SHAPETYPE LONG,              -- role name; type?
    XMIN DOUBLE, YMIN DOUBLE, XMAX DOUBLE, YMAX DOUBLE,   -- XMIN/YMIN roles seen; XMAX/YMAX assumed
    GEOMETRY LONGBINARY               -- role name
);
CREATE TABLE Tk_Dem_GEO (
    UID LONG PRIMARY KEY,        -- GEOUID role
    SHAPETYPE LONG,              -- role name; type?
    XMIN DOUBLE, YMIN DOUBLE, XMAX DOUBLE, YMAX DOUBLE,   -- XMIN/YMIN roles seen; XMAX/YMAX assumed
    GEOMETRY LONGBINARY               -- role name
);
CREATE TABLE Tk_Rsl_GEO (
    UID LONG PRIMARY KEY,        -- GEOUID role
    SHAPETYPE LONG,              -- role name; type?
    XMIN DOUBLE, YMIN DOUBLE, XMAX DOUBLE, YMAX DOUBLE,   -- XMIN/YMIN roles seen; XMAX/YMAX assumed
    GEOMETRY LONGBINARY               -- role name
);

-- ---------------- Time series / parameter tables (all [PRE] unless marked) ----------------
-- SC = "série contínua" (dated rows, Data DATETIME); PT = "por período" (NumValor 1..12 etc.)

-- Natural inflow. Files: 6/frmDG 12/frmDadRes 12/frmDadPas 12/frmDadDem 14/frmDados.ValidaGrava .LeDados 14/AcquaNetWS
--   14/ClasseCalculo 14/modRotinasAcquaNetComum .MontaPlanCteDemDur .MontaPlanEsqPriorHoriz .MontaVarArqDadosOOK
CREATE TABLE AcqVazNat (
    NumPto SHORT REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE,
    Data DATETIME, Valor SINGLE,
    PRIMARY KEY (NumPto, Data)          -- by analogy with AcqPasLancSC DDL
);

-- Reservoir level-area-volume curve. Files: 12/frmDadRes 14/frmDados.ValidaGrava .LeDados 14/AcquaNetWS 14/ClasseCalculo 14/.MontaPlanPriorResResulPT .MontaVarArqDadosOOK
CREATE TABLE AcqResCAV (
    NumPto SHORT REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE,
    Cota SINGLE, Area SINGLE, Volume SINGLE,  -- GetFloat
    PRIMARY KEY (NumPto, Cota)          -- by analogy (ORDER BY NumPto, Cota)
);

-- Reservoir evaporation per period. Files: 12/frmDadRes 14/frmDados.ValidaGrava .LeDados 14/AcquaNetWS 14/ClasseCalculo 14/modRotinasAcquaNetComum .MontaPlanPriorResResulPT .MontaVarArqDadosOOK
CREATE TABLE AcqResEvap (
    NumPto SHORT REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE,
    NumValor SHORT, Valor SINGLE,
    PRIMARY KEY (NumPto, NumValor)
);

-- Reservoir priority per hydrological state. Files: 12/frmDadRes 14/frmDados.ValidaGrava .LeDados 14/frmLote 14/AcquaNetWS 14/ClasseCalculo 14/modRotinasAcquaNetComum .MontaPlanEsqPriorHoriz .MontaPlanPriorResResulPT .MontaVarArqDadosOOK
CREATE TABLE AcqResPrior (
    NumPto SHORT REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE,
    EstHidr SHORT, Valor SINGLE,
    PRIMARY KEY (NumPto, EstHidr)       -- as AcqEnerResPrior DDL
);

-- Reservoir target volume. Files: 12/frmDadRes 12/frmDG 14/frmDados.ValidaGrava .LeDados 14/AcquaNetWS 14/ClasseCalculo 14/modRotinasAcquaNetComum .MontaPlanCteDemDur .MontaPlanEsqPriorHoriz .MontaVarArqDadosOOK
CREATE TABLE AcqResVmetaSC (
    NumPto SHORT REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE,
    EstHidr SHORT, Data DATETIME, Valor SINGLE,
    PRIMARY KEY (NumPto, EstHidr, Data)
);
CREATE TABLE AcqResVmetaPT (            -- Files: 12/frmDadRes 12/frmDG 14/frmDados.ValidaGrava .LeDados 14/modRotinasAcquaNetComum .MontaPlanEsqPriorHoriz .MontaVarArqDadosOOK
    NumPto SHORT REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE,
    EstHidr SHORT, NumValor SHORT, Valor SINGLE,
    PRIMARY KEY (NumPto, EstHidr, NumValor)
);

-- Demand series. Files: 12/frmDG 12/frmDadDem 14/frmDados.ValidaGrava .LeDados 14/frmLote 14/AcquaNetWS 14/ClasseCalculo 14/modRotinasAcquaNetComum .MontaPlanCteDemDur .MontaPlanEsqPriorHoriz .MontaVarArqDadosOOK
CREATE TABLE AcqDemDemSC (
    NumPto SHORT REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE,
    EstHidr SHORT, Data DATETIME, Valor SINGLE,
    PRIMARY KEY (NumPto, EstHidr, Data)
);
CREATE TABLE AcqDemDemPT (              -- Files: 12/frmDG 12/frmDadDem 14/frmDados.ValidaGrava .LeDados 14/modRotinasAcquaNetComum .MontaPlanEsqPriorHoriz .MontaVarArqDadosOOK
    NumPto SHORT REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE,
    EstHidr SHORT, NumValor SHORT, Valor SINGLE,
    PRIMARY KEY (NumPto, EstHidr, NumValor)
);
CREATE TABLE AcqDemPrior (              -- Files: 12/frmDadDem 14/frmDados.ValidaGrava .LeDados 14/frmLote 14/AcquaNetWS 14/ClasseCalculo 14/.MontaPlanEsqPriorHoriz .MontaPlanPriorResResulPT .MontaVarArqDadosOOK
    NumPto SHORT REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE,
    EstHidr SHORT, Valor SINGLE,
    PRIMARY KEY (NumPto, EstHidr)
);
-- Return flow ("lançamento") from demand NumPto to node NumNoLanc.
-- Files: 11/modRotinasAcquanet.TracaRede 12/frmDadDem 14/frmDados.ValidaGrava .LeDados 14/AcquaNetWS 14/ClasseCalculo 14/.MontaPlanCteDemDur .MontaVarArqDadosOOK 16/modRotinasAcquaNetQual.CalculaQual
CREATE TABLE AcqDemLanc (
    NumPto SHORT REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE,
    NumNoLanc SHORT,                 -- GetInt16; deleted explicitly when that node is deleted
    FracLanc SINGLE,                      -- GetFloat
    PRIMARY KEY (NumPto, NumNoLanc)
);

-- [DDL] created at v1.01 (14/modRotinasAcquaNetComum.AtualizaVersaoBco:81,90) with these exact definitions.
-- Files: 12/frmDG 12/frmDadPas 14/frmDados.ValidaGrava .LeDados 14/AcquaNetWS 14/ClasseCalculo 14/modRotinasAcquaNetComum .AtualizaVersaoBco .MontaPlanCteDemDur .MontaPlanEsqPriorHoriz .MontaVarArqDadosOOK
CREATE TABLE AcqPasLancSC (
    NumPto SHORT, Data DATETIME, Valor SINGLE,
    CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, Data),
    CONSTRAINT RelAcqPasLancSC FOREIGN KEY (NumPto) REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE
);
CREATE TABLE AcqPasLancPT (
    NumPto SHORT, NumValor SHORT, Valor SINGLE,
    CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, NumValor),
    CONSTRAINT RelAcqPasLancPT FOREIGN KEY (NumPto) REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE
);

-- Link max capacity. Files: 12/frmDG 12/frmDadLnk 14/frmDados.ValidaGrava .LeDados 14/frmLote 14/AcquaNetWS 14/ClasseCalculo 14/.MontaPlanCteDemDur .MontaPlanEsqPriorHoriz .MontaVarArqDadosOOK
CREATE TABLE AcqLnkCmaxSC (
    NumLnk SHORT REFERENCES AcqLnk01 (NumLnk) ON DELETE CASCADE,
    EstHidr SHORT, Data DATETIME, Valor SINGLE,
    PRIMARY KEY (NumLnk, EstHidr, Data)
);
CREATE TABLE AcqLnkCmaxPT (             -- Files: 12/frmDG 12/frmDadLnk 14/frmDados.ValidaGrava .LeDados 14/.MontaPlanEsqPriorHoriz .MontaVarArqDadosOOK
    NumLnk SHORT REFERENCES AcqLnk01 (NumLnk) ON DELETE CASCADE,
    EstHidr SHORT, NumValor SHORT, Valor SINGLE,
    PRIMARY KEY (NumLnk, EstHidr, NumValor)
);

-- Hydrological-state boundaries. Files: 12/frmSubsist 14/modRotinasAcquaNetComum .MontaPlanEsqPriorHoriz .MontaVarArqDadosOOK
CREATE TABLE AcqFrontEH (
    NumFront SHORT PRIMARY KEY,      -- type?
    Valor SINGLE
);

-- ---------------- Irrigation (part 015 + 014) ----------------
-- Files: 14/ClasseCalculo 14/.MontaVarArqDadosOOK 15/frmDadIrr
CREATE TABLE AcqIrrRslCAV (
    NumPto SHORT REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE,
    Cota SINGLE, Area SINGLE, Volume SINGLE,
    PRIMARY KEY (NumPto, Cota)
);
-- Files: 14/modRotinasAcquaNetComum 14/.MontaVarArqDadosOOK 14/ClasseCalculo 15/frmDadIrr 15/modRotinasAcquaNetIrriga
CREATE TABLE AcqIrrRslKVEP (
    NumPto SHORT REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE,
    NumValor SHORT,
    Kc SINGLE, Vmeta SINGLE, Evapt SINGLE, PP SINGLE, Pe SINGLE, Asub SINGLE,   -- GetFloat on Vmeta/Evapt
    PRIMARY KEY (NumPto, NumValor)
);
-- Files: 14/modRotinasAcquaNetComum 14/.MontaPlanPriorResResulPT .MontaVarArqDadosOOK 14/ClasseCalculo 15/frmDadIrr
CREATE TABLE AcqIrrRslPrior (
    NumPto SHORT REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE,
    EstHidr SHORT, Valor SINGLE,
    PRIMARY KEY (NumPto, EstHidr)
);
-- Crop table (reference data, shipped in AcqBcoVazio; frmMerge keeps A's copy). Files: 15/frmDadIrr 14/frmMerge
CREATE TABLE AcqIrrTabCul (
    Cultura TEXT(50),                -- GetString; length?
    Mes SHORT,
    Kc SINGLE, Zr SINGLE, Grupo_P SINGLE,     -- GetFloat on Zr, Grupo_P
    Permanente YESNO,                     -- GetBoolean
    PRIMARY KEY (Cultura, Mes)          -- assumed
);

-- ---------------- Water quality (part 016 + 014) ----------------
-- [DDL rename] AcqQualConc -> AcqQualConcSC at v1.06 via ADOX (14/.AtualizaVersaoBco:191). Files: 14/frmDados.ValidaGrava .LeDados 14/modRotinasAcquaNetComum 14/.AtualizaVersaoBco 16/frmDadDem 16/modRotinasAcquaNetQual.CalculaQual .MontaIdiomaPlanConc
CREATE TABLE AcqQualConcSC (
    NumPto SHORT REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE,
    Data DATETIME,
    Qual_ConcColi SINGLE, Qual_ConcFosf SINGLE, Qual_ConcDBO SINGLE, Qual_ConcOD SINGLE, Qual_ConcTDS SINGLE,
    Qual_ConcAlgas SINGLE, Qual_ConcNitro SINGLE, Qual_ConcAmonia SINGLE, Qual_ConcNitri SINGLE,
    Qual_ConcNitra SINGLE, Qual_ConcTemp SINGLE,
    PRIMARY KEY (NumPto, Data)
);
-- [DDL] v1.06 (14/.AtualizaVersaoBco:204,213). Files: 14/frmDados.ValidaGrava .LeDados 14/modRotinasAcquaNetComum 14/.AtualizaVersaoBco 16/frmDadDem 16/modRotinasAcquaNetQual.CalculaQual .MontaPlanLnkTrat
CREATE TABLE AcqQualConcPT (
    NumPto SHORT, NumValor SHORT,
    Qual_ConcColi SINGLE, Qual_ConcFosf SINGLE, Qual_ConcDBO SINGLE, Qual_ConcOD SINGLE, Qual_ConcTDS SINGLE,
    Qual_ConcAlgas SINGLE, Qual_ConcNitro SINGLE, Qual_ConcAmonia SINGLE, Qual_ConcNitri SINGLE,
    Qual_ConcNitra SINGLE, Qual_ConcTemp SINGLE,
    CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, NumValor),
    CONSTRAINT RelAcqQualConcPT FOREIGN KEY (NumPto) REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE
);
-- [DDL] v1.14 (14/.AtualizaVersaoBco:615,647). Files: 14/frmDados.ValidaGrava .LeDados 14/.AtualizaVersaoBco 16/frmDadLnk (ADODB AddNew) 16/modRotinasAcquaNetQual.CalculaQual
CREATE TABLE AcqQualLnkParam (
    NumLnk SHORT, NumValor SHORT,
    Qual_CoefColi SINGLE, Qual_CoefFosf SINGLE, Qual_CoefKd SINGLE, Qual_CoefKs SINGLE,
    Qual_FormulaK2 SHORT, Qual_CoefK2 SINGLE, Qual_CoefSOD SINGLE,
    Qual_Gmax SINGLE, Qual_Kra SINGLE, Qual_Va SINGLE, Qual_RoA SINGLE, Qual_RoRA SINGLE, Qual_N SINGLE, Qual_P SINGLE,
    Qual_FatorF SINGLE, Qual_SD SINGLE, Qual_Ia SINGLE, Qual_Il SINGLE,
    Qual_CoefNitrogenio SINGLE, Qual_CoefAmonia SINGLE, Qual_CoefNitrito SINGLE, Qual_Fnit SINGLE,
    Qual_Ksn SINGLE, Qual_Ksp SINGLE,
    CONSTRAINT PrimaryKey PRIMARY KEY (NumLnk, NumValor),
    CONSTRAINT RelAcqQualLnkParam FOREIGN KEY (NumLnk) REFERENCES AcqLnk01 (NumLnk) ON DELETE CASCADE
);
-- [DDL rename] AcqQualResulPto -> AcqQualResulPtoSC at v1.10 (14/.AtualizaVersaoBco:280). Written via ADODB AddNew (16/modRotinasAcquaNetQual.CalculaQual:1816); deleted 14/.ApagaResultados
CREATE TABLE AcqQualResulPtoSC (
    NumPto SHORT, Data DATETIME, VazLanc SINGLE,
    ConcColi SINGLE, ConcFosf SINGLE, ConcDBO SINGLE, ConcOD SINGLE, ConcTDS SINGLE, ConcAlgas SINGLE,
    ConcNitro SINGLE, ConcAmonia SINGLE, ConcNitri SINGLE, ConcNitra SINGLE, ConcTemp SINGLE,
    Qnat SINGLE, QnatColi SINGLE, QnatFosf SINGLE, QnatDBO SINGLE, QnatOD SINGLE, QnatTDS SINGLE, QnatAlgas SINGLE,
    QnatNitro SINGLE, QnatAmonia SINGLE, QnatNitri SINGLE, QnatNitra SINGLE, QnatTemp SINGLE   -- types by analogy with PT DDL
);
-- [DDL] v1.10 (14/.AtualizaVersaoBco:293) exact. Files: 14/.ApagaResultados .AtualizaVersaoBco 16/modRotinasAcquaNetQual.CalculaQual
CREATE TABLE AcqQualResulPtoPT (
    NumPto SHORT, Rodada SHORT, NumValor SHORT, VazLanc SINGLE,
    ConcColi SINGLE, ConcFosf SINGLE, ConcDBO SINGLE, ConcOD SINGLE, ConcTDS SINGLE, ConcAlgas SINGLE,
    ConcNitro SINGLE, ConcAmonia SINGLE, ConcNitri SINGLE, ConcNitra SINGLE, ConcTemp SINGLE,
    Qnat SINGLE, QnatColi SINGLE, QnatFosf SINGLE, QnatDBO SINGLE, QnatOD SINGLE, QnatTDS SINGLE, QnatAlgas SINGLE,
    QnatNitro SINGLE, QnatAmonia SINGLE, QnatNitri SINGLE, QnatNitra SINGLE, QnatTemp SINGLE,
    CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, Rodada, NumValor)
);
-- [DDL rename] AcqQualResulLnk -> AcqQualResulLnkSC at v1.10 (14/.AtualizaVersaoBco:282). ADODB AddNew 16/modRotinasAcquaNetQual.CalculaQual:1920
CREATE TABLE AcqQualResulLnkSC (
    NumLnk SHORT, Data DATETIME,
    ConcColiIni SINGLE, ConcColiFim SINGLE, ConcFosfIni SINGLE, ConcFosfFim SINGLE, ConcDBOIni SINGLE, ConcDBOFim SINGLE,
    ConcODIni SINGLE, ConcODFim SINGLE, ConcODOS SINGLE, ConcTDSIni SINGLE, ConcTDSFim SINGLE,
    ConcAlgasIni SINGLE, ConcAlgasFim SINGLE, ConcNitroIni SINGLE, ConcNitroFim SINGLE,
    ConcAmoniaIni SINGLE, ConcAmoniaFim SINGLE, ConcNitriIni SINGLE, ConcNitriFim SINGLE,
    ConcNitraIni SINGLE, ConcNitraFim SINGLE, ConcTempIni SINGLE, ConcTempFim SINGLE
);
-- [DDL] v1.10 (14/.AtualizaVersaoBco:305) exact. Files: 14/.ApagaResultados .AtualizaVersaoBco 16/modRotinasAcquaNetQual.CalculaQual
CREATE TABLE AcqQualResulLnkPT (
    NumLnk SHORT, Rodada SHORT, NumValor SHORT,
    ConcColiIni SINGLE, ConcColiFim SINGLE, ConcFosfIni SINGLE, ConcFosfFim SINGLE, ConcDBOIni SINGLE, ConcDBOFim SINGLE,
    ConcODIni SINGLE, ConcODFim SINGLE, ConcODOS SINGLE, ConcTDSIni SINGLE, ConcTDSFim SINGLE,
    ConcAlgasIni SINGLE, ConcAlgasFim SINGLE, ConcNitroIni SINGLE, ConcNitroFim SINGLE,
    ConcAmoniaIni SINGLE, ConcAmoniaFim SINGLE, ConcNitriIni SINGLE, ConcNitriFim SINGLE,
    ConcNitraIni SINGLE, ConcNitraFim SINGLE, ConcTempIni SINGLE, ConcTempFim SINGLE,
    CONSTRAINT PrimaryKey PRIMARY KEY (NumLnk, Rodada, NumValor)
);
-- (AcqQualCondOrig: only ever DROPped at v1.05, 14/.AtualizaVersaoBco:159; columns unknown)

-- ---------------- Allocation results (written by 14/modRotinasAcquaNetComum.SalvaResulBco via ADODB AddNew,
-- ---------------- by 14/ClasseCalculo and 14/AcquaNetWS via INSERT; emptied by 14/.ApagaResultados, 14/frmLote,
-- ---------------- frmMerge (any table whose name contains "Resul")) ----------------
-- Files (SC): 12/frmDefResulSC 12/frmDefAnaCompSC 14/.ApagaResultados .MontaPlanResumSC .SalvaResulBco 14/frmLote 14/AcquaNetWS 14/ClasseCalculo 15/frmDefResulSC 16/modRotinasAcquaNetQual.CalculaQual
CREATE TABLE AcqResulResSC (
    NumPto SHORT, Data DATETIME,
    VolIni SINGLE, VolFim SINGLE, VolMeta SINGLE, VolVert SINGLE, VazNat SINGLE, VazAflu SINGLE,
    TransfDe SINGLE, Evap SINGLE, VazEflu SINGLE, Custo SINGLE          -- GetFloat on VolFim/VolMeta/VolVert
);
CREATE TABLE AcqResulDemSC (
    NumPto SHORT, Data DATETIME,
    Demanda SINGLE, Deficit SINGLE, VazNat SINGLE, VazAflu SINGLE, TransfDe SINGLE, TransfPara SINGLE,
    VazEflu SINGLE, Custo SINGLE
);
CREATE TABLE AcqResulPasSC (
    NumPto SHORT, Data DATETIME,
    VazNat SINGLE, VazAflu SINGLE, TransfDe SINGLE, VazEflu SINGLE,
    Lanc SINGLE                           -- [DDL] ALTER ADD COLUMN SINGLE (14/.AtualizaVersaoBco:125)
);
CREATE TABLE AcqResulLnkSC (
    NumLnk SHORT, Data DATETIME,
    VazMin SINGLE, VazMax SINGLE, VazOtima SINGLE, VazPerda SINGLE, Custo SINGLE
);
CREATE TABLE AcqResulEstHidrSC (
    Data DATETIME, EstHidr SHORT
);
-- Files (PT): 12/frmDefResulPT 12/frmDefAnaCompPT 14/.ApagaResultados .SalvaResulBco 14/frmLote 16/modRotinasAcquaNetQual.CalculaQual
CREATE TABLE AcqResulResPT (
    NumPto SHORT, Rodada SHORT, NumValor SHORT,
    VolIni SINGLE, VolFim SINGLE, VolMeta SINGLE, VolVert SINGLE, VazNat SINGLE, VazAflu SINGLE,
    TransfDe SINGLE, Evap SINGLE, VazEflu SINGLE, Custo SINGLE
);
CREATE TABLE AcqResulDemPT (
    NumPto SHORT, Rodada SHORT, NumValor SHORT,
    Demanda SINGLE, Deficit SINGLE, VazNat SINGLE, VazAflu SINGLE, TransfDe SINGLE, TransfPara SINGLE,
    VazEflu SINGLE, Custo SINGLE
);
CREATE TABLE AcqResulPasPT (
    NumPto SHORT, Rodada SHORT, NumValor SHORT,
    VazNat SINGLE, VazAflu SINGLE, TransfDe SINGLE, VazEflu SINGLE,
    Lanc SINGLE                           -- [DDL] ALTER ADD COLUMN SINGLE (14/.AtualizaVersaoBco:117)
);
CREATE TABLE AcqResulLnkPT (
    NumLnk SHORT, Rodada SHORT, NumValor SHORT,
    VazMin SINGLE, VazMax SINGLE, VazOtima SINGLE, VazPerda SINGLE, Custo SINGLE
);
CREATE TABLE AcqResulEstHidrPT (
    Rodada SHORT, NumValor SHORT, EstHidr SHORT
);

-- [DDL] v1.11 (14/.AtualizaVersaoBco:360) exact. Files: 6/modRotinasAcquaNetCAR (INSERT @A,@B,@C; SELECT) 14/.ApagaResultados (DELETE)
CREATE TABLE AcqResulCAR (
    Qret SINGLE, NumValor SHORT, VolIni SINGLE,
    CONSTRAINT PrimaryKey PRIMARY KEY (Qret, NumValor)
);

-- ---------------- Energy tables: [DDL] only, v1.12 (14/modRotinasAcquaNetComum.AtualizaVersaoBco:397-500); no other
-- ---------------- code in parts 002-016 reads or writes them ----------------
CREATE TABLE AcqEnerResPrior (
    NumPto SHORT, EstHidr SHORT, Valor SINGLE,
    CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, EstHidr),
    CONSTRAINT RelAcqEnerResPrior FOREIGN KEY (NumPto) REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE
);
CREATE TABLE AcqEnerResCurEng (
    NumPto SHORT, Queda SINGLE, EngoliMax SINGLE,
    CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, Queda),
    CONSTRAINT RelAcqEnerResCurEng FOREIGN KEY (NumPto) REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE
);
CREATE TABLE AcqEnerResCurCha (
    NumPto SHORT, CotJus SINGLE, VazJus SINGLE,
    CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, CotJus),
    CONSTRAINT RelAcqEnerResCurCha FOREIGN KEY (NumPto) REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE
);
CREATE TABLE AcqEnerResPotSC (
    NumPto SHORT, EstHidr SHORT, Data DATETIME, Valor SINGLE,
    CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, EstHidr, Data),
    CONSTRAINT RelAcqEnerResPotSC FOREIGN KEY (NumPto) REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE
);
CREATE TABLE AcqEnerResPotPT (
    NumPto SHORT, EstHidr SHORT, NumValor SHORT, Valor SINGLE,
    CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, EstHidr, NumValor),
    CONSTRAINT RelAcqEnerResPotPT FOREIGN KEY (NumPto) REFERENCES AcqPto01 (NumPto) ON DELETE CASCADE
);
CREATE TABLE AcqEnerResulResSC (
    NumPto SHORT, Data DATETIME,
    CotaIni SINGLE, CotaFim SINGLE, CotaJus SINGLE, QuedaMedia SINGLE, VazTurb SINGLE, VazTurbMin SINGLE,
    VazTurbMax SINGLE, PotGer SINGLE, PotMeta SINGLE, PotGerMax SINGLE, DefEner SINGLE, Custo SINGLE,
    CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, Data)
);
CREATE TABLE AcqEnerResulResPT (
    NumPto SHORT, Rodada SHORT, NumValor SHORT,
    CotaIni SINGLE, CotaFim SINGLE, CotaJus SINGLE, QuedaMedia SINGLE, VazTurb SINGLE, VazTurbMin SINGLE,
    VazTurbMax SINGLE, PotGer SINGLE, PotMeta SINGLE, PotGerMax SINGLE, DefEner SINGLE, Custo SINGLE,
    CONSTRAINT PrimaryKey PRIMARY KEY (NumPto, Rodada, NumValor)
);

-- The one Tk_Gerais row: version 1.14 (AcqAtualizaVersaoBcoAcquaNet) and neutral settings, read
-- when a new network is loaded (014 modRotinasAcquaNetComum.Leitura AcqLeGeraisDoWorkBco).
INSERT INTO Tk_Gerais (Versao, LastNumPto, ComLabel, IconSize, Intervalo, DataHoraIni, Duracao,
    Horizonte, TipoSimul, OptCalc, NumEH, AlgOti, TolerVol, TolerVaz, FuncObj,
    TemResulAloca, TemResulQual, TemResulIrriga, Qual_CalcColi, Qual_CalcFosf, Qual_CalcDBO,
    Qual_CalcOD, Qual_CalcTDS, Qual_CalcAlgas, Qual_CalcNitro, Qual_CalcVeloc,
    Cte_ResVmeta, Cte_ResQnat, Cte_PasLanc, Cte_PasQnat, Cte_DemDem, Cte_DemQnat, Cte_LnkCmax,
    CAR_TemResul, CAR_Horizonte, CAR_AnoIni, CAR_Reserva, CAR_Qmin, CAR_Qmax, CAR_Qpasso,
    CAR_NoDem, CAR_VminHoriz)
VALUES (1.14, 0, 0, 0, 0, #1/1/2000#, 1,
    1, 0, 0, 1, 0, 0, 0, 0,
    0, 0, 0, 0, 0, 0,
    0, 0, 0, 0, 0,
    0, 0, 0, 0, 0, 0, 0,
    0, 0, 0, 0, 0, 0, 0,
    0, 0);

-- The catalogue rows of the five network layers, whose extents the program updates.
INSERT INTO ttkGISLayerSQL (NAME, XMIN, XMAX, YMIN, YMAX) VALUES ('Tk_Pas', 0, 0, 0, 0);
INSERT INTO ttkGISLayerSQL (NAME, XMIN, XMAX, YMIN, YMAX) VALUES ('Tk_Res', 0, 0, 0, 0);
INSERT INTO ttkGISLayerSQL (NAME, XMIN, XMAX, YMIN, YMAX) VALUES ('Tk_Dem', 0, 0, 0, 0);
INSERT INTO ttkGISLayerSQL (NAME, XMIN, XMAX, YMIN, YMAX) VALUES ('Tk_Rsl', 0, 0, 0, 0);
INSERT INTO ttkGISLayerSQL (NAME, XMIN, XMAX, YMIN, YMAX) VALUES ('Tk_Lnk', 0, 0, 0, 0);
