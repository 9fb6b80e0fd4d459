Imports System.IO

''' <summary>
''' The balance stand-in (stubs/BalanceStandIn) on a pseudo-terminal whose program end is
''' /dev/ttyUSB0; the test host runs with the pty shim preloaded (see README). Received holds
''' every line the stand-in got.
''' </summary>
Public Class BalanceOnPty
    Implements IDisposable

    Public Const PORT As String = "/dev/ttyUSB0"
    Private ReadOnly balance As Process
    Public ReadOnly Received As New List(Of String)
    Private ReadOnly link As String

    ''' <summary>
    ''' Starts BalanceStandIn.exe under mono with "--link" and the link path ahead of the caller's
    ''' arguments, and redirects only stderr, which is where received lines are read from.
    ''' </summary>
    Public Sub New(ByVal standInArguments As String, Optional ByVal link As String = PORT)
        Me.link = link
        Dim exe As String = Path.Combine(AppContext.BaseDirectory, "BalanceStandIn.exe")
        balance = New Process With {.StartInfo = New ProcessStartInfo("mono", exe & " --link " & link & " " & standInArguments) With {.UseShellExecute = False, .RedirectStandardError = True}}
        AddHandler balance.ErrorDataReceived, Sub(s, e)
                                                  ' Only stderr lines that start with "< " are
                                                  ' recorded, with those two characters cut off, so "<
                                                  ' BID" is stored as "BID"; the Nothing that ends the
                                                  ' stream is skipped.
                                                  If e.Data IsNot Nothing AndAlso e.Data.StartsWith("< ") Then SyncLock Received : Received.Add(e.Data.Substring(2)) : End SyncLock
                                              End Sub
        balance.Start()
        balance.BeginErrorReadLine()
        ' Polls every 50 ms for up to 10 seconds until the link path exists, and returns without
        ' an error if it never appears.
        Dim until As Date = Date.Now.AddSeconds(10)
        While Not File.Exists(link) AndAlso Date.Now < until
            Threading.Thread.Sleep(50)
        End While
    End Sub

    ''' <summary>
    ''' Needs an exact whole-line match, so Got("") is true only if an empty line arrived.
    ''' </summary>
    Public Function Got(ByVal command As String) As Boolean
        SyncLock Received
            Return Received.Contains(command)
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            balance.Kill()
            balance.WaitForExit(5000)
        Catch ex As InvalidOperationException
        End Try
        ' Runs even when Kill threw because the process had already exited.
        File.Delete(link)
    End Sub
End Class
