' Configures application startup: Windows authentication, visual styles, settings saved on exit,
' and frmJC00 as the main form, whose closing ends the program.
Option Strict On
Option Explicit On


Namespace My
    
    Partial Friend Class MyApplication
        
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            ' Multiple copies may start here, so frmJC00's load handler does its own
            ' duplicate-process check.
            Me.IsSingleInstance = false
            Me.EnableVisualStyles = true
            Me.SaveMySettingsOnExit = true
            Me.ShutDownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
        End Sub
        
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()>  _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.JC00.frmJC00
        End Sub
    End Class
End Namespace
