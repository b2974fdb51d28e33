' Private container in WordService for a delimited table: header, rows of strings, delimiter,
' encoding name and any error text.
Imports System.IO.Compression

Partial Public Class WordService

    Private Class DataTableLite
        Public Header As List(Of String)
        Public Rows As List(Of List(Of String))
        Public Delimiter As Char
        Public EncodingName As String
        Public ErrorText As String
    End Class

End Class
