' Immutable result of template generation that bundles the computed policy, the style mappings,
' notes and an error text. Ok depends only on ErrorText being null or empty. Policy, Mapping and
' Notes are stored as given and may be Nothing, so check them even on success.
Imports System
Imports System.Collections.Generic

''' <summary>
''' 排版模板生成结果：
'''   · Mapping：AI 给出的「源 → 目标」样式映射；
'''   · Policy ：由 Mapping 算出的格式策略。
''' </summary>
Friend NotInheritable Class TemplatePlan
  Friend Sub New(policy As FormatPolicy,
                 mapping As List(Of StyleMapItem),
                 notes As List(Of String),
                 Optional errorText As String = Nothing)
    Me.Policy = policy
    Me.Mapping = mapping
    Me.Notes = notes
    Me.ErrorText = errorText
  End Sub
  Friend ReadOnly Policy As FormatPolicy
  Friend ReadOnly Mapping As List(Of StyleMapItem)
  Friend ReadOnly Notes As List(Of String)
  ''' <summary>用户可读的错误文案；为空表示成功。</summary>
  Friend ReadOnly ErrorText As String

  Friend ReadOnly Property Ok As Boolean
    Get
      Return String.IsNullOrEmpty(ErrorText)
    End Get
  End Property
End Class
