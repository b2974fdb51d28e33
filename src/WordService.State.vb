' Shared state and constants for WordService: Word XML namespaces, a style scan cap, sample
' limits, a sentinel value and a map from symbol variants to replacement text.
Imports System.Windows
Imports System.Xml.Linq
Imports Newtonsoft.Json.Linq

Imports WordPlug.BasicEvents
Imports WordPlug.MarkdownFormatter

Partial Public Class WordService
    Private _optimizeDepth As Integer
    Private Shared _xmlInjectUnusable As Boolean
    Private Shared ReadOnly W_NS As XNamespace
    Private Shared ReadOnly R_NS As XNamespace

    Friend Const StyleScanCap As Integer = 8000
    Private Const OfficialFontPoints As Single = 16.0F

    ''' <summary>
    ''' Maps full-width and small percent signs to ASCII % and other unit symbols to Chinese words;
    ''' lookup is case-sensitive, so both mg/L and mg/l need their own entries.
    ''' </summary>
    Private Shared ReadOnly SymbolNameMap As New Dictionary(Of String, String) From {
        {"％", "%"}, {"﹪", "%"}, {"‰", "千分之"}, {"°", "度"}, {"℃", "摄氏度"},
        {"°C", "摄氏度"}, {"µg", "微克"}, {"mg/L", "毫克每升"}, {"mg/l", "毫克每升"},
        {"Ω", "欧姆"}, {"μ", "微"}
    }


    Private Const MaxBodySamples As Integer = 6
    Private Const MaxHeadingSamples As Integer = 3
    Private Const UndefinedSentinel As Integer = 9999999
End Class
