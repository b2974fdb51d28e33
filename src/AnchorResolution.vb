' Carries paragraph anchors and the results of resolving them. AnchorToken keeps the raw text, an
' index and an optional hint. AnchorResolution reports success, the resolved index, a kind, a note
' and a list of candidate indexes, and a null candidate list becomes an empty one.
Imports System
Imports System.Collections.Generic

' ======================================================================
' DocAccess · 锚点
' ======================================================================
''' <summary>
''' 锚点：原始文本、解析出的段落序号与提示。
''' </summary>
Friend NotInheritable Class AnchorToken

  Friend Sub New(raw As String, index As Integer, hint As String)
    Me.Raw = raw
    Me.Index = index
    Me.Hint = hint
  End Sub

  ''' <summary>原始锚点文本。</summary>
  Friend ReadOnly Raw As String
  ''' <summary>段落序号；小于 0 表示无效。</summary>
  Friend ReadOnly Index As Integer
  ''' <summary>提示文本。</summary>
  Friend ReadOnly Hint As String

  Friend ReadOnly Property HasHint As Boolean
    Get
      Return Not String.IsNullOrEmpty(Hint)
    End Get
  End Property

  Friend ReadOnly Property IsValid As Boolean
    Get
      ' Index 0 is valid; only negative values such as -1 mark the token invalid.
      Return Index >= 0
    End Get
  End Property
End Class

''' <summary>
''' 锚点解析结果。
''' </summary>
Friend NotInheritable Class AnchorResolution

  Friend Sub New(ok As Boolean, index As Integer, kind As String, note As String,
                 Optional candidates As List(Of Integer) = Nothing)
    ' Ok and Index are stored separately, so a failed result still carries whatever index it was
    ' given.
    Me.Ok = ok
    Me.Index = index
    Me.Kind = kind
    Me.Note = note
    Me.Candidates = If(candidates, New List(Of Integer)())
  End Sub

  ''' <summary>是否定位成功。</summary>
  Friend ReadOnly Ok As Boolean
  ''' <summary>定位到的段落序号。</summary>
  Friend ReadOnly Index As Integer
  ''' <summary>结果类别。</summary>
  Friend ReadOnly Kind As String
  ''' <summary>说明。</summary>
  Friend ReadOnly Note As String
  ''' <summary>候选段落序号。</summary>
  Friend ReadOnly Candidates As List(Of Integer)

  Friend ReadOnly Property Name As String
    Get
      ' Gives "paragraph" on success whatever Kind holds, and Kind on failure. Example: a failed
      ' result with Kind "missing" is named "missing".
      If Ok Then Return "paragraph"
      Return Kind
    End Get
  End Property
End Class
