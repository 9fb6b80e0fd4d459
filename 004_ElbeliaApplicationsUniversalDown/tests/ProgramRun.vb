Imports System.Threading
Imports Elbelia.Applications.UniversalDownload

''' <summary>
''' Runs the program as its Sub Main does (My.Application with the given command line) on a
''' thread of its own, hands the main window to the test once it is shown, and closes it again.
''' Message boxes that come up meanwhile are answered by AnswerDialogs.
''' </summary>
Public Module ProgramRun

    Public Sub RunProgram(ByVal commandLine As String(), ByVal test As Action(Of frmUniversalDownload))
        Dim failure As Exception = Nothing
        Dim thread As New Thread(
            Sub()
                Dim app = Global.Elbelia.Applications.UniversalDownload.My.MyProject.Application
                Dim timer As New Windows.Forms.Timer With {.Interval = 200}
                AddHandler timer.Tick,
                    Sub()
                        ' The main window counts as open once its Load has run and it is shown.
                        Dim main As frmUniversalDownload = Application.OpenForms.OfType(Of frmUniversalDownload).FirstOrDefault()
                        If main Is Nothing OrElse Not main.Visible Then Return
                        timer.Stop()
                        Try
                            test(main)
                        Catch ex As Exception
                            failure = ex
                        Finally
                            main.Close()
                        End Try
                    End Sub
                timer.Start()
                Try
                    app.Run(commandLine)
                Catch ex As Exception
                    failure = ex
                Finally
                    ' One process runs the program many times here: each run lets go of the log file.
                    app.Log.DefaultFileLogWriter.Close()
                End Try
            End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        laterFailure = Nothing
        thread.Start()
        If Not thread.Join(180000) Then Throw New TimeoutException("The program did not end.")
        If failure Is Nothing Then failure = laterFailure
        If failure IsNot Nothing Then Throw New Exception("Program run failed: " & failure.Message, failure)
    End Sub

    Private laterFailure As Exception

    ''' <summary>
    ''' Runs test on the first visible window of type T once it opens (a modal dialog, say);
    ''' a failure in it fails the program run.
    ''' </summary>
    Public Sub WhenShown(Of T As Form)(ByVal test As Action(Of T), Optional ByVal which As Func(Of T, Boolean) = Nothing)
        Dim timer As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                Dim shown As T = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible AndAlso (which Is Nothing OrElse which(f)))
                If shown Is Nothing Then Return
                timer.Stop()
                Try
                    test(shown)
                Catch ex As Exception
                    laterFailure = ex
                    shown.Close()
                End Try
            End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Types file into the next file dialog of the program (modTools_OpenFileDialog, or the given
    ''' dialog) and presses its Open or Save button.
    ''' </summary>
    Public Sub ChooseFileInNextDialog(ByVal file As String, Optional ByVal fileDialog As FileDialog = Nothing)
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim timer As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                Dim dialog As FileDialog = If(fileDialog, CType(GetType(frmUniversalDownload).Assembly.GetType("Elbelia.Applications.UniversalDownload.modTools").GetProperty("file_openFileDlg", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), OpenFileDialog))
                If dialog Is Nothing OrElse Not CType(GetType(FileDialog).GetField("form", flags).GetValue(dialog), Form).Visible Then Return
                timer.Stop()
                CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(dialog), Control).Text = file
                CType(GetType(FileDialog).GetField("openSaveButton", flags).GetValue(dialog), Button).PerformClick()
            End Sub
        timer.Start()
    End Sub

    ''' <summary>
    ''' Clicks into the control and gives the X server the xdotool commands (keys typed as by a
    ''' user), while the window keeps working.
    ''' </summary>
    Public Sub TypeInto(ByVal control As Control, ParamArray commands As String())
        Dim at As Drawing.Point = control.PointToScreen(New Drawing.Point(5, 5))
        For Each command As String In {String.Format("mousemove {0} {1} click 1", at.X, at.Y)}.Concat(commands)
            Dim xdotool As Process = Process.Start("xdotool", command)
            WaitFor(Function() xdotool.HasExited)
            WaitFor(Function() False, 1)
        Next
    End Sub

    ''' <summary>
    ''' Keeps the window working until condition holds, for at most the given seconds.
    ''' </summary>
    Public Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 10) As Boolean
        Dim until As Date = Date.Now.AddSeconds(seconds)
        While Not condition()
            If Date.Now > until Then Return False
            Application.DoEvents()
            Thread.Sleep(20)
        End While
        Return True
    End Function

    ''' <summary>
    ''' While action runs, the message boxes that open are answered in turn with answers (OK once
    ''' they are used up); the titles and texts of the boxes are returned.
    ''' </summary>
    Public Function AnswerDialogs(ByVal action As Action, ParamArray answers As DialogResult()) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    If f.Modal AndAlso f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                        Dim message = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        texts.Add(f.Text & ": " & If(message Is Nothing, "", CStr(message.GetValue(f))))
                        f.DialogResult = If(texts.Count <= answers.Length, answers(texts.Count - 1), DialogResult.OK)
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            timer.Stop()
        End Try
        Return texts
    End Function
End Module
