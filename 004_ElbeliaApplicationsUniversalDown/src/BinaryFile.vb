Imports System
Imports System.IO

''' <summary>
''' This class holds all neccesary informations for a binary or compressed file.
''' </summary>
''' <remarks>Provides  Filename, Filesize, Path, FileExtention </remarks>
Public Class BinaryFile

	Dim info As FileInfo

	Public Sub New(path As String)
		' Fails early so the properties below always describe an existing file.
		If Not File.Exists(path) Then Throw New FileNotFoundException("Binary File doesn't exist.", path)

		info = New FileInfo(path)
	End Sub

	Public ReadOnly Property Filename() As String
		Get
			Return info.Name
		End Get
	End Property

	Public ReadOnly Property Filesize() As Long
		Get
			Return info.Length
		End Get
	End Property

	Public ReadOnly Property Path() As String
		Get
			' Directory only; use FullFilename for the complete path.
			Return info.DirectoryName
		End Get
	End Property

	Public ReadOnly Property FullFilename() As String
		Get
			Return info.FullName
		End Get
	End Property

	''' <summary>
	''' get the file extention (.abs, .hex, .msg, ...
	''' </summary>
	Public ReadOnly Property Extention() As String
		Get
			' Includes the leading dot, e.g. ".hex".
			Return info.Extension
		End Get
	End Property

End Class
