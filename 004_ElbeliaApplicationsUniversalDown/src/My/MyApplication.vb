' Configures the application to run as a single instance with visual styles. It saves settings on
' exit, shuts down once all forms close, and uses frmUniversalDownload as the main form. Startup
' sets up logging first, then turns command-line switches into the public flags isModeIntern and
' isServiceMode. Shutdown writes a closing log entry. Unhandled exceptions are logged and raise
' cancelCurrentAction instead of ending the application.
Namespace My

    Partial Friend Class MyApplication

        ''' <summary>
        ''' Both flags stay False unless a matching -mode switch was given at startup.
        ''' </summary>
        Public isModeIntern As Boolean = False
        Public isServiceMode As Boolean = False

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Public Sub New()
            MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
            Me.IsSingleInstance = True
            Me.EnableVisualStyles = True
            Me.SaveMySettingsOnExit = True
            Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterAllFormsClose
        End Sub

        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = My.Forms.frmUniversalDownload
        End Sub

        Private Sub MyApplication_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
            modLogging_WriteToLog("********************************* Close Tool. *********************************", TraceEventType.Stop)
        End Sub

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As ApplicationServices.StartupEventArgs) Handles Me.Startup
            ' Must run before the first WriteToLog call so the start entry is recorded.
            modLogging_Init_Logging("UniveralTool", TraceOptions.DateTime, SourceLevels.All)
            modLogging_WriteToLog("********************************* Start Tool. *********************************", TraceEventType.Start)

            If e.CommandLine.Count = 0 Then Return

            For i As Integer = 0 To e.CommandLine.Count - 1
                Dim arg As String = e.CommandLine(i)
                If arg = "-mode" AndAlso i < e.CommandLine.Count - 1 Then
                    ' Consumes the value after -mode so the loop does not test it as a switch;
                    ' a -mode without a value after it is ignored.
                    i += 1
                    Dim mode As String = e.CommandLine(i)
                    ' Matches are exact and case-sensitive. For example, "-mode service" sets
                    ' isServiceMode, and any other value leaves both flags False.
                    If mode = "@runIntern" Then
                        isModeIntern = True
                    ElseIf mode = "service" Then
                        isServiceMode = True
                    End If
                End If
            Next
        End Sub

        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Global.Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            modLogging_WriteToLog(e.Exception)
            ' Keeps the application running after the error. Setting cancelCurrentAction lets the
            ' running action see the flag and stop.
            e.ExitApplication = False
            cancelCurrentAction = True
        End Sub

    End Class

End Namespace
