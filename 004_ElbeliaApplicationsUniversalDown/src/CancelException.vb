''' <summary>
''' Exception with a fixed abort-by-user message, caught to break off a running action.
''' </summary>
Public Class CancelException

	Inherits System.Exception

	Public Sub New()
		MyBase.New("Abort by user.")
	End Sub

End Class
