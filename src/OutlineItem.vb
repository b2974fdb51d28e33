' Immutable outline entry that pairs a level and an anchor with the raw text. An entry with level
' 0 and no anchor has no location.
Imports System

''' <summary>
''' 结构化文档大纲的单条目。
''' </summary>
Friend NotInheritable Class OutlineItem
  Friend Sub New(level As Integer, anchor As String, raw As String)
    Me.Level = level
    Me.Anchor = anchor
    Me.Raw = raw
  End Sub
  Friend ReadOnly Level As Integer
  Friend ReadOnly Anchor As String
  Friend ReadOnly Raw As String
  ''' <summary>是否有级别或锚点。</summary>
  Friend ReadOnly Property HasLocation As Boolean
    Get
      Return Level > 0 OrElse Not String.IsNullOrEmpty(Anchor)
    End Get
  End Property
End Class
