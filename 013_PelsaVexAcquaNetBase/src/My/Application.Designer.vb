Option Strict On
Option Explicit On

Namespace My

    ' The start of the program (VB application framework): the default instance of frmPrincipal
    ' is the main form, the one My.Forms.frmPrincipal and `With frmPrincipal` reach.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.PelsaVex.AcquaNetBase.frmPrincipal
        End Sub
    End Class
End Namespace
