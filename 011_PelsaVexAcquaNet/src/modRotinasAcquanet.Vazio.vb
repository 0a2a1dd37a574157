Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports LorlaRel.NDK
Imports PelsaVex.AcquaNetComum

Partial Public Module modRotinasAcquanet

End Module
