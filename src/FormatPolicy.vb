' Describes a formatting policy without touching the document. PolicyHeading holds optional
' settings for one heading level. FormatPolicy holds optional body settings, a list of headings
' and four margins, where Nothing means "leave unchanged". The constants give value ranges for
' callers to apply; the constructors store values exactly as given.
Imports System
Imports System.Collections.Generic

''' <summary>
''' 单级标题的格式策略。
''' </summary>
Friend NotInheritable Class PolicyHeading
  ''' <summary>
  ''' Every setting is optional. Nothing means the entry says nothing about that setting, which
  ''' HasAny uses to tell an empty heading entry from a real one.
  ''' </summary>
  Friend Sub New(Level As Integer,
                 Optional FontName As String = Nothing,
                 Optional FontSize As Double? = Nothing,
                 Optional Bold As Boolean? = Nothing,
                 Optional SpaceBefore As Double? = Nothing,
                 Optional SpaceAfter As Double? = Nothing,
                 Optional Alignment As String = Nothing)
    Me.Level = Level
    Me.FontName = FontName
    Me.FontSize = FontSize
    Me.Bold = Bold
    Me.SpaceBefore = SpaceBefore
    Me.SpaceAfter = SpaceAfter
    Me.Alignment = Alignment
  End Sub

  Friend ReadOnly Level As Integer
  Friend ReadOnly FontName As String
  Friend ReadOnly FontSize As Double?
  Friend ReadOnly Bold As Boolean?
  Friend ReadOnly SpaceBefore As Double?
  Friend ReadOnly SpaceAfter As Double?
  Friend ReadOnly Alignment As String

  ''' <summary>是否至少指定了一项格式。</summary>
  Friend ReadOnly Property HasAny As Boolean
    Get
      ' Empty strings count as unset, just like Nothing, while a size of 0 or Bold set to False
      ' counts as set.
      Return Not String.IsNullOrEmpty(FontName) OrElse FontSize.HasValue OrElse Bold.HasValue OrElse
             SpaceBefore.HasValue OrElse SpaceAfter.HasValue OrElse Not String.IsNullOrEmpty(Alignment)
    End Get
  End Property
End Class

''' <summary>
''' 格式策略（FormatPolicy）：只描述结构，不修改文档。
''' </summary>
Friend NotInheritable Class FormatPolicy

  ' ====================== 数值护栏
  Friend Const MinFontSize As Double = 1.0          ' 字号下限
  Friend Const MaxFontSize As Double = 200.0       ' 字号上限
  Friend Const MinLineSpacing As Double = 0.5       ' 行距倍数下限
  Friend Const MaxLineSpacing As Double = 10.0      ' 行距倍数上限
  ' 段落缩进（按字符计）与间距（按磅计）的上限。
  Friend Const MaxIndentChars As Double = 20.0
  Friend Const MaxSpacingPoints As Double = 200.0
  ' 页边距（mm）上限
  Friend Const MaxMarginMm As Double = 100.0

  ' ---- 行距规则（LineSpacingRule）：
  '   multiple = 单倍行距的倍数（如 1.5、2）
  '   exact    = 固定值（磅）
  '   atleast  = 最小值（磅）
  Friend Const RuleMultiple As String = "multiple"
  Friend Const RuleExact As String = "exact"
  Friend Const RuleAtLeast As String = "atleast"
  ' 固定值行距的范围（磅）。
  Friend Const MinExactSpacing As Double = 1.0
  ''' <summary>
  ''' This range applies to point values under the exact rule, separate from the 0.5 to 10 multiple
  ''' range. Example: 28 is a valid exact value but out of range as a multiple.
  ''' </summary>
  Friend Const MaxExactSpacing As Double = 500.0

  ''' <summary>
  ''' No value is checked against the limits above, so clamping is up to whoever builds or applies
  ''' the policy.
  ''' </summary>
  Friend Sub New(Name As String,
                 Optional FontName As String = Nothing,
                 Optional FontSize As Double? = Nothing,
                 Optional LineSpacing As Double? = Nothing,
                 Optional LineSpacingRule As String = Nothing,
                 Optional FirstLineIndent As Double? = Nothing,
                 Optional ParagraphSpacing As Double? = Nothing,
                 Optional Alignment As String = Nothing,
                 Optional Headings As List(Of PolicyHeading) = Nothing,
                 Optional MarginTop As Double? = Nothing,
                 Optional MarginBottom As Double? = Nothing,
                 Optional MarginLeft As Double? = Nothing,
                 Optional MarginRight As Double? = Nothing)
    Me.Name = Name
    Me.FontName = FontName
    Me.FontSize = FontSize
    Me.LineSpacing = LineSpacing
    Me.LineSpacingRule = LineSpacingRule
    Me.FirstLineIndent = FirstLineIndent
    Me.ParagraphSpacing = ParagraphSpacing
    Me.Alignment = Alignment
    ' A null heading list becomes an empty one, so callers can enumerate Headings without a null
    ' check. Nothing prevents two entries with the same level.
    Me.Headings = If(Headings, New List(Of PolicyHeading)())
    Me.MarginTop = MarginTop
    Me.MarginBottom = MarginBottom
    Me.MarginLeft = MarginLeft
    Me.MarginRight = MarginRight
  End Sub

  Friend ReadOnly Name As String
  Friend ReadOnly FontName As String
  Friend ReadOnly FontSize As Double?
  Friend ReadOnly LineSpacing As Double?
  Friend ReadOnly LineSpacingRule As String   ' multiple / exact / atleast，未给即不动
  Friend ReadOnly FirstLineIndent As Double?   ' 单位「字符」
  Friend ReadOnly ParagraphSpacing As Double?   ' 单位「磅」
  Friend ReadOnly Alignment As String          ' left / center / right / justify
  Friend ReadOnly Headings As List(Of PolicyHeading)
  Friend ReadOnly MarginTop As Double?           ' 上边距（mm）
  Friend ReadOnly MarginBottom As Double?        ' 下边距（mm）
  Friend ReadOnly MarginLeft As Double?          ' 左边距（mm）
  Friend ReadOnly MarginRight As Double?         ' 右边距（mm）

  ''' <summary>是否指定了任一页边距。</summary>
  Friend ReadOnly Property HasPageMargin As Boolean
    Get
      ' True if even one side is given, for example only MarginTop set to 25. Callers that need
      ' all four sides must check each value.
      Return MarginTop.HasValue OrElse MarginBottom.HasValue OrElse
             MarginLeft.HasValue OrElse MarginRight.HasValue
    End Get
  End Property

End Class
