' Snapshot of a document from one scan. DocumentModel holds the name, content start, text source,
' capture time and lists of paragraphs, tables and images. DocParagraph holds one paragraph's
' index, text, fingerprint and start offset. The cache compares AgeSeconds with its TTL to decide
' whether to reuse a model. Read-only fields fix identity at construction, while InTable,
' StyleName, OutlineLevel and the style-scan fields stay writable so they can be set after the
' lists are built.
Imports System
Imports System.Collections.Generic

''' <summary>
''' 文档中的单个段落快照。
''' </summary>
Friend NotInheritable Class DocParagraph
  Friend Sub New(index As Integer, text As String, fingerprint As String, startOffset As Integer)
    Me.Index = index
    Me.Text = text
    Me.Fingerprint = fingerprint
    Me.StartOffset = startOffset
  End Sub
  Friend ReadOnly Index As Integer
  Friend ReadOnly Text As String
  Friend InTable As Boolean
  Friend ReadOnly Fingerprint As String
  Friend ReadOnly StartOffset As Integer
  Friend StyleName As String
  Friend OutlineLevel As Integer

  Friend ReadOnly Property IsBlank As Boolean
    Get
      ' Null, empty or whitespace-only text counts as blank.
      Return String.IsNullOrWhiteSpace(Text)
    End Get
  End Property
End Class

''' <summary>
''' 文档模型：一次扫描得到的段落、表格与图片快照。
''' </summary>
Friend NotInheritable Class DocumentModel
  Friend Sub New(docName As String, contentStart As Integer, textSource As String)
    Me.DocName = docName
    Me.ContentStart = contentStart
    Me.TextSource = textSource
    Me.Paragraphs = New List(Of DocParagraph)()
    Me.Tables = New List(Of DocTableInfo)()
    Me.Images = New List(Of DocImageAnchor)()
  End Sub
  Friend ReadOnly DocName As String
  ''' <summary>
  ''' Set when the object is constructed, so the age counts from model creation.
  ''' </summary>
  Friend ReadOnly CapturedAt As DateTime = DateTime.Now
  Friend ReadOnly ContentStart As Integer
  Friend ReadOnly TextSource As String
  Friend ReadOnly Paragraphs As List(Of DocParagraph)
  Friend ReadOnly Tables As List(Of DocTableInfo)
  Friend ReadOnly Images As List(Of DocImageAnchor)
  Friend StylesLoaded As Boolean
  Friend StylesComplete As Boolean
  Friend StyleScanCount As Integer

  Friend ReadOnly Property ParagraphCount As Integer
    Get
      Return Paragraphs.Count
    End Get
  End Property

  ''' <summary>各段落文本的字符总数。</summary>
  Friend ReadOnly Property CharCount As Integer
    Get
      Dim n = 0
      For Each pg In Paragraphs
        ' Skips null paragraphs and null texts, so a partly filled list never throws here.
        If pg IsNot Nothing AndAlso pg.Text IsNot Nothing Then n += pg.Text.Length
      Next
      Return n
    End Get
  End Property

  Friend ReadOnly Property AgeSeconds As Double
    Get
      ' Example: a model captured at 10:00:00 and read at 10:00:25 gives 25.0, which exceeds the
      ' default 20-second TTL and triggers a new capture.
      Return (DateTime.Now - CapturedAt).TotalSeconds
    End Get
  End Property
End Class

''' <summary>
''' 文档中的单个表格快照。
''' </summary>
Friend NotInheritable Class DocTableInfo
End Class

''' <summary>
''' 文档中的单个图片锚点。
''' </summary>
Friend NotInheritable Class DocImageAnchor
End Class
