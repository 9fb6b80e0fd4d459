''' <summary>
''' Pairs a save flag with a directory: the display text is the directory's full path only when the
''' flag is set and a directory exists, and is otherwise a placeholder.
''' </summary>
Public Structure SavePermanentInfo
    Public savePermanent As Boolean
    Public location As System.IO.DirectoryInfo
    Private Const NO_FILE_TEXT As String = "no file selected"

    Public Function GetSaveFileText() As String
        If savePermanent AndAlso location IsNot Nothing Then
            Return location.FullName
        Else
            Return NO_FILE_TEXT
        End If
    End Function

    Public Sub SetLocation(ByVal info As IO.DirectoryInfo)
        Me.location = info
    End Sub
End Structure
