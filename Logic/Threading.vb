Imports System.Collections.Generic
Imports System.Threading

Namespace Logic

	''' <summary>Worker-thread helpers: the task queue, the stop signal and named mutexes.</summary>
	Public Module Threading

		''' <summary>Answers whether a stop has been requested.</summary>
		Public Delegate Function SignalHandler() As Boolean

		''' <summary>A procedure with no arguments.</summary>
		Public Delegate Sub SubDelegate()

		''' <summary>
		''' Runs queued tasks one at a time, in queue order, on a background thread of its own. The
		''' thread starts when a task is queued to an idle queue and ends when the queue is empty.
		''' </summary>
		Public Class TaskQueueingThread

			''' <summary>A unit of work; it should return soon after SenderIsStopRequested answers True.</summary>
			Public Interface ITask
				Sub Task(ByVal SenderIsStopRequested As SignalHandler)
			End Interface

			Private ReadOnly SyncRoot As New Object
			Private ReadOnly Tasks As New Queue(Of ITask)
			Private Worker As Thread = Nothing
			Private IsRunning As Boolean = False
			Private m_IsStopRequested As Boolean = False

			''' <summary>Queues the task and starts the worker thread when it is not running.</summary>
			Public Sub Enqueue(ByVal task As ITask)
				SyncLock SyncRoot
					Tasks.Enqueue(task)
					If Worker Is Nothing Then
						Worker = New Thread(AddressOf Work)
						Worker.IsBackground = True
						Worker.Start()
					End If
				End SyncLock
			End Sub

			''' <summary>True when no task is queued or running.</summary>
			Public ReadOnly Property IsWorkOut As Boolean
				Get
					SyncLock SyncRoot
						Return Tasks.Count = 0 AndAlso Not IsRunning
					End SyncLock
				End Get
			End Property

			''' <summary>
			''' Drops the queued tasks and signals the running one to stop; with isWaitForExit, waits
			''' until the worker thread has ended. Returns True when a task was queued or running.
			''' </summary>
			Public Function StopRequest(Optional ByVal isWaitForExit As Boolean = False) As Boolean
				Dim w As Thread
				Dim hadWork As Boolean
				SyncLock SyncRoot
					hadWork = Tasks.Count > 0 OrElse IsRunning
					Tasks.Clear()
					If IsRunning Then m_IsStopRequested = True
					w = Worker
				End SyncLock
				If isWaitForExit AndAlso w IsNot Nothing Then w.Join()
				Return hadWork
			End Function

			Private Function IsStopRequested() As Boolean
				SyncLock SyncRoot
					Return m_IsStopRequested
				End SyncLock
			End Function

			Private Sub Work()
				Dim signal As New SignalHandler(AddressOf IsStopRequested)
				Do
					Dim task As ITask
					SyncLock SyncRoot
						' The stop request belongs to the task that has just ended.
						IsRunning = False
						m_IsStopRequested = False
						If Tasks.Count = 0 Then
							Worker = Nothing
							Exit Do
						End If
						task = Tasks.Dequeue()
						IsRunning = True
					End SyncLock
					task.Task(signal)
				Loop
			End Sub
		End Class

		''' <summary>
		''' Creates the named mutex owned by the calling thread, or, when it already exists, waits up
		''' to timeout milliseconds (-1: no limit) to own it. Returns Nothing when the wait times out.
		''' </summary>
		Public Function CreateOrWaitMutex(ByVal name As String, Optional ByVal timeout As Integer = -1) As Mutex
			Dim createdNew As Boolean
			Dim m As New Mutex(True, name, createdNew)
			If Not createdNew AndAlso Not m.WaitOne(timeout) Then
				m.Dispose()
				Return Nothing
			End If
			Return m
		End Function

		''' <summary>
		''' Checks every interval milliseconds until a mutex of that name exists and returns it opened
		''' (not owned). Returns Nothing after timeout milliseconds (-1: no limit) or once stop answers
		''' True.
		''' </summary>
		Public Function PallingWaitMutexExist(ByVal name As String, Optional ByVal interval As Integer = 10, Optional ByVal timeout As Integer = -1, Optional ByVal [stop] As SignalHandler = Nothing) As Mutex
			Dim watch As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew()
			Do
				Dim m As Mutex = Nothing
				If Mutex.TryOpenExisting(name, m) Then Return m
				If [stop] IsNot Nothing AndAlso [stop].Invoke() Then Return Nothing
				If 0 <= timeout AndAlso timeout <= watch.ElapsedMilliseconds Then Return Nothing
				Thread.Sleep(interval)
			Loop
		End Function

	End Module

End Namespace
