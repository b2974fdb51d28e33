' Models format-compliance results. Each ComplianceItem records one checked setting with a verdict
' string, expected and actual text, and a fixable flag. ComplianceReport counts items by verdict,
' and InspectParagraph is a read-only text snapshot with a trimmed view. Verdicts are matched as
' exact, case-sensitive strings: "ok", "bad", "unknown" and "n/a". Any other verdict counts in
' Total but in no category.
Imports System
Imports System.Collections.Generic

''' <summary>
''' 单个排版项的合规判定。
''' </summary>
Friend NotInheritable Class ComplianceItem

  Friend Sub New(key As String, label As String, verdict As String,
                 expected As String, actual As String,
                 Optional note As String = Nothing, Optional fixable As Boolean = False)
    Me.Key = key
    Me.Label = label
    Me.Verdict = verdict
    Me.Expected = expected
    Me.Actual = actual
    Me.Note = note
    Me.Fixable = fixable
  End Sub

  Friend ReadOnly Key As String
  Friend ReadOnly Label As String
  Friend ReadOnly Verdict As String
  Friend ReadOnly Expected As String
  Friend ReadOnly Actual As String
  Friend ReadOnly Note As String
  Friend ReadOnly Fixable As Boolean

  Friend ReadOnly Property IsBad As Boolean
    Get
      ' Case-sensitive, so a verdict of "Bad" is not bad here and is missed by BadCount and
      ' FixableBadCount.
      Return Verdict = Verdicts.Bad
    End Get
  End Property
End Class

''' <summary>
''' 单个段落的只读快照。
''' </summary>
Friend NotInheritable Class InspectParagraph
  Friend Sub New(index As Integer, text As String)
    Me.Index = index
    Me.Text = text
  End Sub
  Friend ReadOnly Index As Integer
  Friend ReadOnly Text As String
  Friend ReadOnly Property Trimmed As String
    Get
      ' Null text gives an empty string rather than Nothing.
      If Text Is Nothing Then Return "" Else Return Text.Trim()
    End Get
  End Property
End Class

''' <summary>
''' 合规判定报告。
''' </summary>
Friend NotInheritable Class ComplianceReport
  Friend Sub New(items As List(Of ComplianceItem))
    ' A null list becomes an empty one, so every counter returns 0 instead of throwing.
    Me.Items = If(items, New List(Of ComplianceItem)())
  End Sub

  Friend ReadOnly Items As List(Of ComplianceItem)

  Friend ReadOnly Property Total As Integer
    Get
      Return Items.Count
    End Get
  End Property
  Friend ReadOnly Property OkCount As Integer
    Get
      Return CountBy(Verdicts.Ok)
    End Get
  End Property
  Friend ReadOnly Property BadCount As Integer
    Get
      Return CountBy(Verdicts.Bad)
    End Get
  End Property
  Friend ReadOnly Property UnknownCount As Integer
    Get
      Return CountBy(Verdicts.Unknown)
    End Get
  End Property
  Friend ReadOnly Property NotApplyCount As Integer
    Get
      Return CountBy(Verdicts.NotApply)
    End Get
  End Property

  Friend ReadOnly Property HasIssues As Boolean
    Get
      Return BadCount > 0
    End Get
  End Property

  ''' <summary>可自动修复的不合规项数。</summary>
  Friend ReadOnly Property FixableBadCount As Integer
    Get
      ' Each counter scans Items again on every read. The list itself is mutable, so counts follow
      ' any later additions.
      Dim n = 0
      For Each it In Items
        If it.IsBad AndAlso it.Fixable Then n += 1
      Next
      Return n
    End Get
  End Property

  ''' <summary>不能自动修复的不合规项数。</summary>
  Friend ReadOnly Property UnfixableBadCount As Integer
    Get
      ' Example: 5 bad items of which 3 are fixable gives 2. Fixable items with any other verdict
      ' count in neither figure.
      Return BadCount - FixableBadCount
    End Get
  End Property

  Private Function CountBy(verdict As String) As Integer
    Dim n = 0
    For Each it In Items
      If it.Verdict = verdict Then n += 1
    Next
    Return n
  End Function
End Class
