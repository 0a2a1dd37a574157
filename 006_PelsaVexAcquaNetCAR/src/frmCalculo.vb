''' <summary>
''' The progress form of the CAR calculation: 014's frmCalculo (lblCalculo) with a bar and a
''' label for the withdrawal flow and for the attempt, which AcqCalculaCAR sets.
''' </summary>
Public Class frmCalculo
    Inherits PelsaVex.AcquaNetComum.frmCalculo

End Class
