-- AcqBcoDemResum.mdb (empty template in AcqDirInst) -> copied to
-- AcqBcoDemResumTrab.mdb, filled, copied to the user-chosen file (14/frmResumSC, ADODB)

-- [PRE] Files: 14/frmResumSC (ADODB Recordset.Open "AcqDemResum", AddNew(field array, values))
CREATE TABLE AcqDemResum (
    Demanda TEXT(100),   -- sheet column 0; type? (demand name)
    tAbaixo SINGLE, fAbaixo SINGLE, VolDef SINGLE, DemNec SINGLE,
    QmedVaz SINGLE, QmedPor SINGLE, QmedFal SINGLE, QMinFal SINGLE      -- types? (spread cell values)
);
