' Collects error lines in memory and passes them on to optional outputs. Record stamps each line
' with the local time and appends it to a list capped at RingSize under a shared lock. It then
' prints the line to the debug output and calls the registered sink outside the lock. Recent reads
' the newest lines first, and ApplyRetention replaces both the log path and the sink together.
Imports System
Imports System.Collections.Generic
Imports System.Threading

''' <summary>
''' 程序错误集中收集内核。
''' 内存只保留最新的 64 行环形缓冲，不弹任何 MessageBox。
''' </summary>
Friend NotInheritable Class AppErrorLog

  Private Shared ReadOnly _lock As New Object()

  ''' <summary>环形缓冲容量。</summary>
  Friend Const RingSize As Integer = 64

  Private Shared ReadOnly _ring As New List(Of String)()
  Private Shared _total As Integer
  ''' <summary>
  ''' While this is above zero, Record discards entries completely and does not count them in Total.
  ''' </summary>
  Private Shared _suppressDepth As Integer

  ''' <summary>错误日志文件路径。</summary>
  Friend Shared Property DefaultLogPath As String

  ''' <summary>日志输出口：注册后，每条记录都会同步送出。</summary>
  Friend Shared Property Sink As Action(Of String)

  Friend Shared ReadOnly Property Total As Integer
    Get
      SyncLock _lock
        Return _total
      End SyncLock
    End Get
  End Property

  ''' <summary>
  ''' 记入一条错误（不弹任何 MessageBox）。
  ''' </summary>
  Friend Shared Sub Record(tool As String, errorText As String, exceptionInfo As String)
    If Volatile.Read(_suppressDepth) > 0 Then Return
    Dim ts As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
    Dim line As String = ts & " " & tool & " " & errorText & " " & exceptionInfo

    SyncLock _lock
      _total += 1
      _ring.Add(line)
      ' Removes the oldest line once the count exceeds 64, so at most RingSize lines are kept
      ' while Total keeps growing.
      If _ring.Count > RingSize Then _ring.RemoveAt(0)
    End SyncLock

    System.Diagnostics.Debug.Print("[AppErrorLog] " & line)

    ' The sink is copied and then called outside the lock, so a slow sink does not stall other
    ' recorders. Any exception it throws reaches the caller of Record.
    Dim handler = _Sink
    If handler IsNot Nothing Then handler(line)
  End Sub

  ''' <summary>最新的 N 行（默认=环形容量），最新的在前。</summary>
  Friend Shared Function Recent(Optional count As Integer = RingSize) As String
    SyncLock _lock
      Dim sb As New System.Text.StringBuilder()
      Dim start As Integer = Math.Max(0, _ring.Count - count)
      For i As Integer = _ring.Count - 1 To start Step -1
        sb.AppendLine(_ring(i))
      Next
      Return sb.ToString()
    End SyncLock
  End Function

  ''' <summary>设置日志路径与输出口。</summary>
  Friend Shared Sub ApplyRetention(defaultPath As String, Optional sinkAction As Action(Of String) = Nothing)
    AppErrorLog.DefaultLogPath = defaultPath
    ' Passing Nothing here removes any sink registered earlier.
    AppErrorLog.Sink = sinkAction
  End Sub

  ''' <summary>库内遥测串。</summary>
  Friend Shared ReadOnly Property Diagnostics As String
    Get
      SyncLock _lock
        Dim pathPart As String = If(String.IsNullOrEmpty(_DefaultLogPath), "", "源=" & _DefaultLogPath)
        Return "错误情报 总=" & _total.ToString() & " 最新=" & Math.Min(_ring.Count, RingSize).ToString() & If(pathPart = "", "", " " & pathPart)
      End SyncLock
    End Get
  End Property
End Class
