' Assembles one streamed tool call. The index is fixed at creation, the id and name are set as
' they arrive, and argument fragments are appended to a StringBuilder in arrival order.
Imports System
Imports System.Linq
Imports System.Text

''' <summary>
''' 流式 ToolCall 片段的单个组装槽（不依赖任何 UI 或 Word 引用）。
''' </summary>
Friend NotInheritable Class ToolCallSlot
  Friend Sub New(index As Integer)
    Me.Index = index
  End Sub

  ''' <summary>流式 index。</summary>
  Friend ReadOnly Index As Integer

  ''' <summary>模型端分配的调用 id。</summary>
  Friend Property Id As String

  ''' <summary>模型端给出的工具名称。</summary>
  Friend Property Name As String

  ''' <summary>JSON 参数片段累加器。</summary>
  Private ReadOnly _args As New StringBuilder()

  ''' <summary>已累加的参数文本。</summary>
  Friend ReadOnly Property Arguments As String
    Get
      Return _args.ToString()
    End Get
  End Property

  ''' <summary>工具名称是否已确定。</summary>
  Friend ReadOnly Property HasName As Boolean
    Get
      Return Not String.IsNullOrEmpty(Name)
    End Get
  End Property

  ''' <summary>参数是否能解析为 JSON 对象。</summary>
  Friend ReadOnly Property ArgumentsParseable As Boolean
    Get
      ' Parses the whole buffer again on every read. Partial JSON such as {"a":1 gives False until
      ' the closing brace arrives, and a complete array or string also gives False because only an
      ' object counts.
      If String.IsNullOrEmpty(_args.ToString()) Then Return False
      Try
        Dim n = Newtonsoft.Json.Linq.JToken.Parse(_args.ToString())
        Return n.Type = Newtonsoft.Json.Linq.JTokenType.Object
      Catch
        Return False
      End Try
    End Get
  End Property

  ''' <summary>追加一段参数片段。</summary>
  ''' <param name="fragment">由某次 SSE Chunk 解码得到的参数文本片段。</param>
  Friend Sub AppendArguments(fragment As String)
    ' Empty fragments are skipped. Nothing else is trimmed or checked, so fragments must be
    ' appended in stream order.
    If String.IsNullOrEmpty(fragment) Then Return
    _args.Append(fragment)
  End Sub

End Class
