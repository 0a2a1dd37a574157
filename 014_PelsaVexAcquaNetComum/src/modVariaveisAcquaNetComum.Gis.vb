' The shared variables of modVariaveisAcquaNetComum that hold GIS shapes (LorlaRel.NDK, part 017).
' They stay out of the build until 017 compiles (see README, "Not in the build").
Imports LorlaRel.NDK

Partial Module modVariaveisAcquaNetComum
    Public AcqMiniShp As TGIS_Shape
    Public AcqMiniShpo As TGIS_Shape
End Module
