Imports System.Collections.Generic

Namespace Logic

	''' <summary>
	''' A channel that passes each echoed value to every registered handler, in the order they were
	''' added. Handlers run on the thread that echoes.
	''' </summary>
	Public Class Echoes(Of T)

		Public Delegate Sub Handler(ByVal e As T)

		Private ReadOnly Handlers As New List(Of Handler)

		Public Sub Add(ByVal h As Handler)
			SyncLock Handlers
				Handlers.Add(h)
			End SyncLock
		End Sub

		''' <summary>Removes one registration equal to h (same method and target); none is no error.</summary>
		Public Sub Remove(ByVal h As Handler)
			SyncLock Handlers
				Handlers.Remove(h)
			End SyncLock
		End Sub

		''' <summary>Calls every handler with args. Handlers added or removed meanwhile count from the next echo.</summary>
		Public Sub Echo(ByVal args As T)
			Dim snapshot As Handler()
			SyncLock Handlers
				snapshot = Handlers.ToArray()
			End SyncLock
			For Each h In snapshot
				h.Invoke(args)
			Next
		End Sub

	End Class

End Namespace
