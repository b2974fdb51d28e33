' Pairs a keyword with a heading level; no matching logic lives here.
Imports System

''' <summary>
''' 标题识别规则。
''' </summary>
Public Class HeadingRule

    Public Property Keyword As String

    Public Property HeadingLevel As Integer
End Class
