' Routes chat error lines either to a registered pusher or into a bounded pending list. All state
' sits behind one shared lock. The pusher is called after the lock is released.
Imports System
Imports System.Collections.Generic

''' <summary>
''' 聊天错误中心内核（聊天超时等错误）。
''' 未设推送口时暂存，最多 PendingCap 条，超过即丢。
''' </summary>
Friend NotInheritable Class ChatErrorHub

  ''' <summary>待推条数上限，超过即丢。</summary>
  Friend Const PendingCap As Integer = 20

  Private Shared ReadOnly _lock As New Object()

  Private Shared ReadOnly _pending As New List(Of String)()
  ''' <summary>
  ''' Stays Nothing until SetPusher is called, and its value decides whether Enqueue forwards or
  ''' buffers a line.
  ''' </summary>
  Private Shared _pusher As Action(Of String)
  Private Shared _forwarded As Integer

  Friend Shared ReadOnly Property PendingCount As Integer
    Get
      SyncLock _lock
        Return _pending.Count
      End SyncLock
    End Get
  End Property

  Friend Shared ReadOnly Property ForwardedCount As Integer
    Get
      SyncLock _lock
        Return _forwarded
      End SyncLock
    End Get
  End Property

  ''' <summary>设置推送口，之后的错误直接推送。</summary>
  Friend Shared Sub SetPusher(pusher As Action(Of String))
    SyncLock _lock
      _pusher = pusher
    End SyncLock
  End Sub

  ''' <summary>
  ''' 收一条错误：有推送口即推送，否则暂存（最多 PendingCap 条，超过即丢）。
  ''' </summary>
  Friend Shared Sub Enqueue(line As String)
    ' Null or empty lines are ignored: they are neither buffered nor counted.
    If String.IsNullOrEmpty(line) Then Return
    Dim pusher As Action(Of String)
    SyncLock _lock
      pusher = _pusher
      If pusher Is Nothing Then
        ' Example: with 20 lines already held, the 21st line is silently discarded.
        If _pending.Count < PendingCap Then
          _pending.Add(line)
        End If
        Return
      End If
      _forwarded += 1
    End SyncLock
    ' Called outside the lock so the pusher can call back into this class without deadlocking.
    ' _forwarded has already counted the line even if the pusher throws.
    pusher(line)
  End Sub

  Friend Shared ReadOnly Property Diagnostics As String
    Get
      SyncLock _lock
        Return "聊天错误 待推=" & _pending.Count.ToString() & " 赛大=" & PendingCap.ToString() & " 已喷=" & _forwarded.ToString()
      End SyncLock
    End Get
  End Property
End Class
