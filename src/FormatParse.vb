' Holds parsed margin and spacing values, with every part nullable so a parse can report only what
' it found. MarginMm tells "any side present" apart from "all four present". Spacing is empty only
' when both its value and its rule are absent.
Imports System

Friend NotInheritable Class MarginMm
  Friend Sub New(topMm As Double?, bottomMm As Double?, leftMm As Double?, rightMm As Double?)
    Me.Top = topMm : Me.Bottom = bottomMm : Me.Left = leftMm : Me.Right = rightMm
  End Sub
  Friend ReadOnly Top, Bottom, Left, Right As Double?
  ''' <summary>是否至少解析到一边距。</summary>
  Friend ReadOnly Property HasAny As Boolean
    Get
      Return Top.HasValue OrElse Bottom.HasValue OrElse Left.HasValue OrElse Right.HasValue
    End Get
  End Property
  ''' <summary>四边距均已指定（可安全全数应用页面设置）。</summary>
  Friend ReadOnly Property IsComplete As Boolean
    Get
      ' Example: top, bottom and left given with right missing gives HasAny True but IsComplete
      ' False.
      Return Top.HasValue AndAlso Bottom.HasValue AndAlso Left.HasValue AndAlso Right.HasValue
    End Get
  End Property
End Class

''' <summary>
''' 间距：数值与规则。
''' </summary>
Friend NotInheritable Class Spacing
  Friend Sub New(value As Double?, rule As String)
    Me.Value = value : Me.Rule = rule
  End Sub
  Friend ReadOnly Value As Double?
  Friend ReadOnly Rule As String
  ''' <summary>数值与规则均未指定。</summary>
  Friend ReadOnly Property IsEmpty As Boolean
    Get
      ' A rule without a value, or a value without a rule, is not empty.
      Return Value Is Nothing AndAlso String.IsNullOrEmpty(Rule)
    End Get
  End Property
End Class
