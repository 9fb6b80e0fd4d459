' Wraps an XML language file. The constructor reads only the version from the start of the file,
' and loads the full table set into a DataSet only when asked. LoadLanguageData builds the
' language-name list from the "Position" table, which languagesAvailable and the indexer read, so
' a load must have succeeded before either is used. A failed load leaves ds_Language Nothing,
' which dataLoad reports as False.
Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Xml


Public Class LanguageFile

	Private info As FileInfo

	Private languages As List(Of String)

	Private languageVersion As TLanguageVersion
	Public ds_Language As DataSet

	''' <summary>
	''' The file's info and version; its data only when load is True.
	''' </summary>
	Public Sub New(ByVal path As String, ByVal load As Boolean)
		info = New FileInfo(path)
		languageVersion = New TLanguageVersion(GetVersion(path))
		If load Then LoadLanguageData()
	End Sub

	Public ReadOnly Property Path As String
		Get
			Return info.FullName
		End Get
	End Property

	Public ReadOnly Property Version As TLanguageVersion
		Get
			Return languageVersion
		End Get
	End Property

	Public ReadOnly Property dataLoad As Boolean
		Get
			Return ds_Language IsNot Nothing
		End Get
	End Property

	Public ReadOnly Property fileName As String
		Get
			Return info.Name
		End Get
	End Property

	Public ReadOnly Property languagesAvailable() As String()
		Get
			Return languages.ToArray()
		End Get
	End Property

	''' <summary>
	''' Gives a 1-based position and 0 for an unknown name. With the list {"English", "German", ""},
	''' "German" gives 2 and String.Empty gives 3.
	''' </summary>
	Default Public ReadOnly Property languagePosition(name As String) As Integer
		Get
			Return (languages.IndexOf(name) + 1)
		End Get
	End Property

	''' <summary>
	''' Returns String.Empty for a missing file or any XML error. Otherwise it reads the two element
	''' strings after the "Version" element as major and two-digit minor, so "2" and "5" give
	''' "2.05".
	''' </summary>
	Public Shared Function GetVersion(ByVal file As String) As String
		If Not IO.File.Exists(file) Then Return String.Empty

		Dim _version As String = String.Empty
		Dim reader As XmlReader = XmlReader.Create(file)
		Try
			reader.ReadStartElement()

			If reader.ReadToNextSibling("Version") Then
				reader.ReadToDescendant("Version")
				_version = String.Format("{0}.{1:00}", reader.ReadElementString(), Val(reader.ReadElementString()))
			End If

		Catch ex As Exception

		Finally
			reader.Close()
		End Try

		Return _version
	End Function

	Public Sub LoadLanguageData()
		Try
			ds_Language = New DataSet()
			ds_Language.ReadXmlSchema(info.FullName)
			ds_Language.ReadXml(info.FullName)
		Catch ex As Exception
			' Throws away the partly filled DataSet so dataLoad turns False, and returns before
			' the language list is rebuilt.
			ds_Language.Dispose()
			ds_Language = Nothing
			Return
		End Try

		languages = New List(Of String)()
		Dim count As Integer, col As String, i As Integer

		With ds_Language
			' Columns 0 and 1 are not language columns. Row 0 holds the name and row 1 a code,
			' where code "4" means the name goes through Convert_FromCyrillic.
			count = (.Tables("Position").Columns.Count - 2)
			For i = 2 To 2 + count - 1

				col = CStr(.Tables("Position").Rows(0)(i))
				If col = String.Empty Then
					Continue For
				End If

				If CStr(.Tables("Position").Rows(1)(i)) = "4" Then
					languages.Add(Convert_FromCyrillic(col))
				Else
					languages.Add(col)
				End If

			Next
		End With

		' Adds one empty entry after the names. Empty column names were skipped, so this is the
		' list's only empty entry.
		languages.Add(String.Empty)
	End Sub

End Class
