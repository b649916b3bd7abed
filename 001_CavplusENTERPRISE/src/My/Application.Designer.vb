Option Strict On
Option Explicit On

Namespace My

    'The program's start: the login form opens first; it shows CavplusE and closes itself,
    'so the program ends only when the last form closes.
    Partial Friend Class MyApplication

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = False
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterAllFormsClose
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>
        Protected Overrides Sub OnCreateMainForm()
            Global.CavplusENTERPRISE.PdfFontResolver.Register()
            Me.MainForm = Global.CavplusENTERPRISE.CavplusLogin
        End Sub
    End Class
End Namespace
