' Describes destructive edits that wait for user confirmation. A GatePlan holds the affected
' items, their paragraph indexes and a description. Both Gate overloads build a plan and pass it
' to GateWait together with the cancellation token. The text-only overload builds a plan with no
' items, while the generic one keeps one item per distinct non-negative index. The pending
' completion source, the pending id and the last decision are shared static state.
Imports System
Imports System.Collections.Generic
Imports System.Threading
Imports System.Threading.Tasks

''' <summary>
''' 待确认的破坏性操作计划。
''' </summary>
Friend NotInheritable Class GatePlan
  ''' <summary>
  ''' Null lists become empty lists, so Count and enumeration never meet Nothing. BuildPlan fills
  ''' Items and Indexes in parallel, one index per item.
  ''' </summary>
  Friend Sub New(items As List(Of GateItem), indexes As List(Of Integer), description As String)
    Me.Items = If(items, New List(Of GateItem)())
    Me.Indexes = If(indexes, New List(Of Integer)())
    Me.Description = description
  End Sub

  Friend ReadOnly Items As List(Of GateItem)
  Friend ReadOnly Indexes As List(Of Integer)
  Friend ReadOnly Description As String

  Friend ReadOnly Property Count As Integer
    Get
      Return Items.Count
    End Get
  End Property
End Class

''' <summary>
''' 破坏性操作挂闸内核：破坏性写操作须经用户确认后方可执行。
''' </summary>
Partial Friend NotInheritable Class DestructiveGate

  Private Shared ReadOnly _lock As New Object()

  ''' <summary>
  ''' Set only while a confirmation is outstanding, which is exactly what HasPending reports.
  ''' </summary>
  Private Shared _tcs As TaskCompletionSource(Of String)
  Private Shared _pendingId As String
  Private Shared _lastDecision As String = ""

  ''' <summary>现在是否有待确认的操作。</summary>
  Friend Shared ReadOnly Property HasPending As Boolean
    Get
      SyncLock _lock
        Return _tcs IsNot Nothing
      End SyncLock
    End Get
  End Property

  ''' <summary>最近一次的确认结果。</summary>
  Friend Shared ReadOnly Property LastDecision As String
    Get
      ' Read without taking the lock.
      Return _lastDecision
    End Get
  End Property

  ''' <summary>
  ''' 挂闸，等待用户确认。
  ''' </summary>
  Friend Shared Function Gate(detail As String, Optional cancelToken As CancellationToken = Nothing) As String
    Return GateWait(BuildPlanCore(detail), cancelToken)
  End Function

  ''' <summary>按条目挂闸，等待用户确认。</summary>
  ''' <param name="items">待处理的条目。</param>
  ''' <param name="indexSelector">取条目段落序号的函数。</param>
  ''' <param name="detail">可读的操作说明。</param>
  ''' <param name="cancelToken">可选。</param>
  ''' <exception cref="Global.System.OperationCanceledException">操作被取消。</exception>
  Friend Shared Function Gate(Of T)(items As IList(Of T),
                                    indexSelector As Func(Of T, Integer),
                                    detail As String,
                                    Optional cancelToken As CancellationToken = Nothing) As String
    Return GateWait(BuildPlan(items, indexSelector, detail), cancelToken)
  End Function

  Private Shared Function BuildPlanCore(detail As String) As GatePlan
    Return New GatePlan(New List(Of GateItem)(), New List(Of Integer)(), detail)
  End Function

  ' 私有帮手。
  Private Shared Function BuildPlan(Of T)(items As IList(Of T),
                                        indexSelector As Func(Of T, Integer),
                                        detail As String) As GatePlan
    Dim live As New List(Of GateItem)()
    Dim idxs As New List(Of Integer)()

    ' A null item list or selector produces an empty plan rather than an error.
    If items IsNot Nothing AndAlso indexSelector IsNot Nothing Then
      ' Example: indexes 5, -1, 5, 7 keep only the items for 5 and 7. The first item for each
      ' index wins, and input order is preserved.
      Dim seen As New HashSet(Of Integer)()
      For Each it In items
        Dim ix = indexSelector(it)
        ' 去重，跳过无效序号
        If ix < 0 OrElse Not seen.Add(ix) Then Continue For
        live.Add(New GateItem(it, detail))
        idxs.Add(ix)
      Next
    End If

    Return New GatePlan(live, idxs, detail)
  End Function

End Class
