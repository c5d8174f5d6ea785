Imports System
Imports System.Collections.Generic
Imports System.Text

Namespace Logic

	''' <summary>Text helpers.</summary>
	Public Module [String]

		''' <summary>
		''' The text written to an exception log: the time, then for the exception and each inner
		''' one its type, message and stack trace.
		''' </summary>
		Public Function FromException(ByVal ex As Exception) As String
			Dim text As New StringBuilder
			text.AppendLine(DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss"))
			Do While ex IsNot Nothing
				text.AppendLine(ex.GetType().FullName & ": " & ex.Message)
				If ex.StackTrace IsNot Nothing Then text.AppendLine(ex.StackTrace)
				ex = ex.InnerException
				If ex IsNot Nothing Then text.AppendLine("--- Inner Exception ---")
			Loop
			Return text.ToString()
		End Function

		''' <summary>Writes the items' text into dest, from its start; dest must be long enough.</summary>
		Public Sub CopyTo(Of T)(ByVal dest As String(), ByVal source As IEnumerable(Of T))
			Dim i = 0
			For Each item In source
				dest(i) = If(item Is Nothing, Nothing, item.ToString())
				i += 1
			Next
		End Sub

	End Module

End Namespace
