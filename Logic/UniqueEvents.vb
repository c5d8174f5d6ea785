Imports System.Collections.Generic

Namespace Logic

	''' <summary>
	''' An event handler list that holds each handler at most once, so adding it again has no
	''' effect. Handlers are called in the order they were added.
	''' </summary>
	Public Class UniqueEvents(Of TArgs)

		Private ReadOnly Handlers As New List(Of EventHandler(Of TArgs))

		Public Sub Add(ByVal handler As EventHandler(Of TArgs))
			SyncLock Handlers
				If Not Handlers.Contains(handler) Then Handlers.Add(handler)
			End SyncLock
		End Sub

		Public Sub Remove(ByVal handler As EventHandler(Of TArgs))
			SyncLock Handlers
				Handlers.Remove(handler)
			End SyncLock
		End Sub

		Public Sub Clear()
			SyncLock Handlers
				Handlers.Clear()
			End SyncLock
		End Sub

		''' <summary>Calls every handler held when the call starts.</summary>
		Public Sub Invoke(ByVal sender As Object, ByVal e As TArgs)
			Dim snapshot As EventHandler(Of TArgs)()
			SyncLock Handlers
				snapshot = Handlers.ToArray()
			End SyncLock
			For Each h In snapshot
				h.Invoke(sender, e)
			Next
		End Sub

	End Class

End Namespace
