' Shared fields cache the Pandoc path and version once for every caller.
Namespace MarkdownFormatter
Public Class PandocHelper
    Private Shared _pandocPath As String ' 缓存 Pandoc 路径
    Private Shared _pandocPathChecked As Boolean = False ' 标记是否已检查
    Private Shared _pandocVersion As Version ' 缓存 Pandoc 版本对象


End Class
End Namespace
