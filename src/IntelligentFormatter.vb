' Declares the document-type enumeration and the property-bag classes that carry an analysis
' result and a formatting scheme. None of these classes holds logic, so filling in and checking
' values is left to the code that creates them. A FormattingScheme combines body-text settings
' with a dictionary of HeadingStyle entries and a PageMarginConfig for the four page margins. The
' OOXML namespace and the points-per-line constant are class-level values for reading markup and
' converting spacing.
Imports System.Xml.Linq

''' <summary>
''' 智能文档格式化引擎 v1.0
''' 功能：自动识别文档类型，生成格式化方案，智能应用格式
''' </summary>
Public Class IntelligentFormatter
  Private _wordApp As Microsoft.Office.Interop.Word.Application
  Private _doc As Microsoft.Office.Interop.Word.Document

  ' OOXML 命名空间
  Private Shared ReadOnly W_NS As XNamespace = "http://schemas.openxmlformats.org/wordprocessingml/2006/main"

  ' Word 默认行高（磅），用于行数与段前段后间距的换算
  Private Const PointsPerLine As Double = 12.0

  ' ========== 枚举定义 ==========
  Public Enum DocumentType
    ''' <summary>
    ''' Members get implicit values from 0 in declaration order, so inserting or reordering members
    ''' renumbers every member after that point.
    ''' </summary>
    AcademicPaper   ' 学术论文
    BusinessReport  ' 商务报告
    TechnicalDoc    ' 技术文档
    Contract        ' 合同/法律文件
    Resumea
    Letter
    MeetingMinutes  ' 会议纪要
    NewsArticle     ' 新闻稿件
    GeneralDocument ' 通用文档
  End Enum

  ' ========== 数据结构定义 ==========
  Public Class DocumentAnalysis
    ''' <summary>
    ''' List properties start as Nothing, so readers must null-check Features and Suggestions unless
    ''' the creator assigned them.
    ''' </summary>
    Public Property DocType As DocumentType
    Public Property TypeName As String
    Public Property Description As String
    Public Property Confidence As Double
    Public Property Features As List(Of String)
    Public Property Suggestions As List(Of String)
    Public Property ParagraphCount As Integer
    Public Property TableCount As Integer
    Public Property ImageCount As Integer
    Public Property HeadingCount As Integer
  End Class

  Public Class FormattingScheme
    Public Property Name As String
    Public Property FontName As String
    Public Property FontSize As Double
    Public Property LineSpacing As Double
    Public Property FirstLineIndent As Double
    Public Property ParagraphSpacing As Double
    Public Property DefaultAlignment As String
    ''' <summary>
    ''' Stays Nothing until assigned, and nothing here limits which integer keys are present.
    ''' </summary>
    Public Property HeadingStyles As Dictionary(Of Integer, HeadingStyle)
    Public Property PageMargin As PageMarginConfig
  End Class

  ''' <summary>
  ''' Color and Alignment are free strings, and this class enforces no format or allowed set for
  ''' them.
  ''' </summary>
  Public Class HeadingStyle
    Public Property FontName As String
    Public Property FontSize As Double
    Public Property Bold As Boolean
    Public Property Color As String
    Public Property SpaceBefore As Double
    Public Property SpaceAfter As Double
    Public Property Alignment As String
  End Class

  Public Class PageMarginConfig
    Public Property Top As Double
    Public Property Bottom As Double
    Public Property Left As Double
    Public Property Right As Double
  End Class

End Class
