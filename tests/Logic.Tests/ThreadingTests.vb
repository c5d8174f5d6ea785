Imports System.Collections.Generic
Imports System.Threading
Imports Logic.Threading
Imports Xunit

Public Class ThreadingTests

	''' <summary>
	''' Adapts a lambda to the queue's task interface and passes on the stop-check delegate the
	''' queue gives each task.
	''' </summary>
	Private Class CallTask
		Implements TaskQueueingThread.ITask
		Private ReadOnly Body As Action(Of SignalHandler)
		Public Sub New(ByVal body As Action(Of SignalHandler))
			Me.Body = body
		End Sub
		Public Sub Task(ByVal SenderIsStopRequested As SignalHandler) Implements TaskQueueingThread.ITask.Task
			Body(SenderIsStopRequested)
		End Sub
	End Class

	<Fact>
	Public Sub StopReachesRunningTaskDropsQueuedAndLaterTasksRunInOrder()
		Dim q As New TaskQueueingThread
		Dim log As New List(Of String)
		Dim started As New ManualResetEventSlim
		Dim note = Sub(s As String)
					   SyncLock log
						   log.Add(s)
					   End SyncLock
				   End Sub
		' A queue with nothing queued or running reports IsWorkOut as True.
		Assert.True(q.IsWorkOut)
		q.Enqueue(New CallTask(Sub(isStop)
								   started.Set()
								   Dim w = Diagnostics.Stopwatch.StartNew()
								   ' Task A polls the stop signal, with a 5-second cap so that a
								   ' stop that never arrives cannot hang the test.
								   Do Until isStop() OrElse w.ElapsedMilliseconds > 5000 : Thread.Sleep(1) : Loop
								   note("A stopped=" & isStop().ToString())
							   End Sub))
		q.Enqueue(New CallTask(Sub(isStop) note("B")))
		Assert.True(started.Wait(5000))
		Assert.False(q.IsWorkOut)
		' StopRequest(True) must reach the running A, which logs that it was stopped, and must
		' drop the queued B; right after it returns, IsWorkOut is True.
		Assert.True(q.StopRequest(True))
		Assert.True(q.IsWorkOut)

		' Tasks queued after the stop run normally: C sees no stop request, and D follows in
		' order.
		q.Enqueue(New CallTask(Sub(isStop) note("C stopped=" & isStop().ToString())))
		q.Enqueue(New CallTask(Sub(isStop) note("D")))
		Dim wait = Diagnostics.Stopwatch.StartNew()
		' The log is locked in note because the tasks write to it from the queue's thread.
		Do Until q.IsWorkOut OrElse wait.ElapsedMilliseconds > 5000 : Thread.Sleep(1) : Loop
		Assert.Equal({"A stopped=True", "C stopped=False", "D"}, log.ToArray())
	End Sub

	<Fact>
	Public Sub MutexFoundWhileOwnedByCreatorAndNothingOnTimeoutOrStop()
		Dim name = "ThreadingTests_" & Guid.NewGuid().ToString("N")
		Dim created As New ManualResetEventSlim, release As New ManualResetEventSlim
		Dim owner As New Thread(Sub()
									Dim m = CreateOrWaitMutex(name)
									created.Set()
									release.Wait(5000)
									m.ReleaseMutex()
									m.Dispose()
								End Sub)
		owner.Start()
		' While the owner thread holds the mutex, the lookup must find it, the found handle cannot
		' take it at once, and CreateOrWaitMutex with 20 gives Nothing; after release, the handle
		' can take it.
		Dim found = PallingWaitMutexExist(name, 5, 5000)
		Assert.NotNull(found)
		Assert.True(created.Wait(5000))
		Assert.False(found.WaitOne(0))
		Assert.Null(CreateOrWaitMutex(name, 20))
		release.Set()
		Assert.True(found.WaitOne(5000))
		found.ReleaseMutex()
		found.Dispose()
		owner.Join()

		Dim missing = "ThreadingTests_" & Guid.NewGuid().ToString("N")
		' For a name no thread has created, the lookup gives Nothing, both with 50 passed and with
		' -1 when the stop delegate returns True.
		Assert.Null(PallingWaitMutexExist(missing, 5, 50))
		Assert.Null(PallingWaitMutexExist(missing, 5, -1, Function() True))
	End Sub

End Class
