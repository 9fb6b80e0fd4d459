' Shows a small busy window centred over a parent control and disables that control while the
' caller works on the UI thread. Show does the full setup only on its first call. Later calls made
' while the window is open only swap the status text and the cancel button's visibility. A 100 ms
' timer pumps Application.DoEvents so the window repaints and a cancel click gets through while
' the caller blocks. FormClosing enables the parent again.
Imports System.Windows.Forms

Public NotInheritable Class frmWorkInProgress

    Private Const WM_NCACTIVATE As Integer = &H86
    Private Const WM_ACTIVATEAPP As Integer = &H1C

    Private preventLeave As Boolean = False
    Private parentControl As Control = Nothing
    Private isShowed As Boolean = False


    Public Overloads Sub Show(ByVal formOwner As IWin32Window, ByVal parent As Control, ByVal text As String, Optional ByVal showCancel As Boolean = False)
        If Not isShowed Then
            isShowed = True

            ' The shared cancel flag is cleared only when a cancel button is offered, so a True
            ' left from an earlier cancel survives a Show without one.
            If showCancel Then cancelCurrentAction = False

            Me.Label_Status.Text = text
            ProgressBar_Status.Style = ProgressBarStyle.Marquee
            Me.Button_Cancel.Visible = showCancel

            parentControl = parent
            With parentControl
                ' Centres on the parent's screen position: a parent at screen (100,200) sized
                ' 400x300 and a 200x100 form give the location (200,300).
                Me.Location = New Point(.PointToScreen(Point.Empty).X + (.Width - Me.Width) / 2, .PointToScreen(Point.Empty).Y + (.Height - Me.Height) / 2)
                parentControl.Enabled = False
            End With

            MyBase.Show(formOwner)
            preventLeave = True

            refreshTimer.Interval = 100
            refreshTimer.Start()

            delay_ms(100)
        Else
            Label_Status.Text = text
            Button_Cancel.Visible = showCancel
        End If
    End Sub

    Private Sub frmWorkInProgress_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        isShowed = False

        refreshTimer.Stop()
    End Sub

    Private Sub frmWorkInProgress_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        preventLeave = False
        parentControl.Enabled = True
        Owner.Activate()
    End Sub

    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Cancel.Click
        ' Disabling the whole form blocks a second click, and the flag is only read by the code
        ' the window is waiting on.
        Me.Enabled = False
        Label_Status.Text = "Cancel Currrent Action..."
        cancelCurrentAction = True
    End Sub


    Private WithEvents refreshTimer As New Timer
    Private Sub refreshTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles refreshTimer.Tick
        Application.DoEvents()
    End Sub
End Class
