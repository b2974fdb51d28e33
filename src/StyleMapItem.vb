' Immutable style mapping entry whose sort key puts "body" targets first, "head" targets second
' and every other target last.
Imports System

''' <summary>
''' 模板排版——单条样式映射。
''' </summary>
Friend NotInheritable Class StyleMapItem
  Friend Sub New(sourceName As String, target As String, why As String)
    Me.SourceName = sourceName
    Me.Target = target
    Me.Why = why
  End Sub
  ''' <summary>源样式名称。</summary>
  Friend ReadOnly SourceName As String
  ''' <summary>映射目标——"body"/"head" 或 Word 内置样式名（"Normal"/"Heading 1"等）。</summary>
  Friend ReadOnly Target As String
  ''' <summary>映射理由。</summary>
  Friend ReadOnly Why As String

  ''' <summary>排序键：body 在前，head 其次，其余在后。</summary>
  Friend ReadOnly Property SortKey As Integer
    Get
      ' Exact, case-sensitive match: "Body", "Normal" and "Heading 1" all fall to key 2.
      Select Case Target
        Case "body"
          Return 0
        Case "head"
          Return 1
        Case Else
          Return 2
      End Select
    End Get
  End Property
End Class
