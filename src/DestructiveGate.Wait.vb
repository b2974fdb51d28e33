' The waiting half of DestructiveGate. GateWait publishes a new completion source with its own id,
' blocks until Decide completes it or the token is cancelled, and then clears the pending state
' only if it still belongs to that id.
Imports System
Imports System.Threading
Imports System.Threading.Tasks

''' <summary>
''' 计划中的单个待确认条目。
''' </summary>
Friend NotInheritable Class GateItem
  Friend Sub New(item As Object, detail As String)
    Me.Item = item
    Me.Detail = detail
  End Sub

  Friend ReadOnly Item As Object
  Friend ReadOnly Detail As String
End Class

Partial Friend NotInheritable Class DestructiveGate

  ''' <summary>挂起当前线程，直到用户给出确认结果或操作被取消。</summary>
  ''' <exception cref="Global.System.OperationCanceledException">操作被取消。</exception>
  Private Shared Function GateWait(plan As GatePlan, cancelToken As CancellationToken) As String
    Dim tcs As New TaskCompletionSource(Of String)()
    Dim id As String = Guid.NewGuid().ToString("N")
    SyncLock _lock
      _tcs = tcs
      _pendingId = id
    End SyncLock
    Try
      Using cancelToken.Register(Sub() tcs.TrySetCanceled())
        Dim decision As String = tcs.Task.GetAwaiter().GetResult()
        _lastDecision = decision
        Return decision
      End Using
    Finally
      SyncLock _lock
        If _pendingId = id Then
          _tcs = Nothing
          _pendingId = Nothing
        End If
      End SyncLock
    End Try
  End Function

  ''' <summary>把用户的确认结果交给正在等待的挂闸；没有待确认的操作时返回 False。</summary>
  Friend Shared Function Decide(decision As String) As Boolean
    Dim tcs As TaskCompletionSource(Of String)
    SyncLock _lock
      tcs = _tcs
    End SyncLock
    Return tcs IsNot Nothing AndAlso tcs.TrySetResult(decision)
  End Function
End Class
