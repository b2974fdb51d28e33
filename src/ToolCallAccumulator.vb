' Holds the slots of one streamed response. A dictionary maps each stream index to its slot, and a
' list records first-appearance order for output. A set of indexes and the highest index seen
' complete the state; the highest index starts at -1 before any fragment arrives.
Imports System
Imports System.Collections.Generic
Imports System.Linq

''' <summary>
''' 流式组装器：按 index 合并碎片，最终输出完整可调用的 ToolCallRecord 列表。
''' </summary>
Friend NotInheritable Class ToolCallAccumulator

  ''' <summary>索引到槽映射：key = 流式 index，value = 对应槽</summary>
  Private ReadOnly _byIndex As New Dictionary(Of Integer, ToolCallSlot)()

  ''' <summary>按 index 首现顺序，最终输出时需要还原。</summary>
  Private ReadOnly _order As New List(Of Integer)()

  Private ReadOnly _taken As New HashSet(Of Integer)()

  ''' <summary>出现过的最大 index。</summary>
  Private _maxSeenIndex As Integer = -1

  ''' <summary>当前槽数。</summary>
  Friend ReadOnly Property Count As Integer
    Get
      ' Count and IsEmpty reflect only the dictionary, not the order list or the set.
      Return _byIndex.Count
    End Get
  End Property

  Friend ReadOnly Property IsEmpty As Boolean
    Get
      Return _byIndex.Count = 0
    End Get
  End Property

End Class
