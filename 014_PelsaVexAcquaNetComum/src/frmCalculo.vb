' Declares the class frmCalculo, which defines no members or behavior here.
Imports System.Windows.Forms

Public Class frmCalculo

End Class
