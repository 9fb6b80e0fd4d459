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
                End Try
            End Sub)
        thread.SetApartmentState(ApartmentState.STA)
        thread.Start()
        If Not thread.Join(120000) Then Throw New TimeoutException("The program did not end.")
        If failure IsNot Nothing Then Throw New Exception("Program run failed: " & failure.Message, failure)
    End Sub

    ''' <summary>
    ''' While action runs, every message box that opens is answered with the first of answers that
    ''' it offers (OK where none fits); the texts of the boxes are returned.
    ''' </summary>
    Public Function AnswerDialogs(ByVal action As Action, ParamArray answers As DialogResult()) As List(Of String)
        Dim texts As New List(Of String)
        Dim timer As New Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                    If f.Modal AndAlso f.GetType().Name = "MessageBoxForm" AndAlso f.Visible Then
                        Dim message = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                        texts.Add(f.Text & ": " & If(message Is Nothing, "", CStr(message.GetValue(f))))
                        Dim answer As DialogResult = DialogResult.OK
                        Dim offered = f.Controls.OfType(Of Button).Select(Function(b) b.DialogResult).ToList()
                        For Each a As DialogResult In answers
                            If offered.Contains(a) Then answer = a : Exit For
                        Next
                        f.DialogResult = answer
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
