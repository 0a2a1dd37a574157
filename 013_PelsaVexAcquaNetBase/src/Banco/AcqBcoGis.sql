-- AcqBcoGis.mdb (AcqDirInst; never copied; must be installed — 13/frmPrincipal.Eventos:394
-- checks File.Exists and ends the program if missing)

-- [PRE] Registry of user GIS layers saved into AcqBcoGis.mdb.
-- Files: 13/frmPrincipal.Eventos (SELECT Nome_Feicao), 13/modRotinasAcquaNetBase (SELECT; INSERT ?,?),
--        14/modRotinasAcquaNetComum.MiniMapaTabelaLayer (SELECT ... WHERE Nome_Table = @A OR Nome_Feicao = @A)
CREATE TABLE Nome_Layer (
    Nome_Table  TEXT(30) NOT NULL,   -- derived table name (AcqAcertaNome); GetString; length?
    Nome_Feicao TEXT(30) NOT NULL,   -- display name, cut to 30 chars when typed by user; GetString
    UNIQUE (Nome_Table)                 -- implied: duplicate INSERT error (-2147467259) is tolerated in 13/modRotinasAcquaNetBase:432
);

-- [GIS] created by TGIS_LayerSqlAdo.ImportLayer (13/modRotinasAcquaNetBase AcqGravaFeicao), one pair
-- per Nome_Layer row, plus the layer catalogue ttkGISLayerSQL (same layout as in AcqBcoTrab):
--   <Nome_Table>_FEA (UID INT -- GetInt32 in 13/frmLocalizar:189, + attribute columns copied from
--                     the imported layer; 13/frmLocalizar selects "UID, <chosen field>")
--   <Nome_Table>_GEO (same layout as Tk_Lnk_GEO above)
-- No fixed table names; not created by VB SQL.

-- The layer catalogue, as in AcqBcoVazio.sql; the imported layers are added to it.
CREATE TABLE ttkGISLayerSQL (
    NAME TEXT(255),
    XMIN DOUBLE, XMAX DOUBLE, YMIN DOUBLE, YMAX DOUBLE
);
