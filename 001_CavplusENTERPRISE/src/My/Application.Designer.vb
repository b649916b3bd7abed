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
            'Every setting is given its own value once: Mono saves a setting that still holds its default as empty.
            For Each Setting As Global.System.Configuration.SettingsProperty In My.Settings.Properties
                My.Settings(Setting.Name) = My.Settings(Setting.Name)
            Next
            Me.MainForm = Global.CavplusENTERPRISE.CavplusLogin
        End Sub
    End Class
End Namespace
