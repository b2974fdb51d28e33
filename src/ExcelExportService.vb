' Data shapes for the Excel export. ExcelSheet describes one worksheet: its name, a header row,
' rows of string cells and per-column widths. ExportResult carries back whether the export worked,
' a message and the file path.
Imports Microsoft.Office.Core
Imports Microsoft.Office.Interop.Word
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.CustomProperties
Imports DocumentFormat.OpenXml.ExtendedProperties
Imports DocumentFormat.OpenXml.Office2021.DocumentTasks
Imports DocumentFormat.OpenXml.Packaging
Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Windows

Public Class ExcelExportService

    Public Class ExcelSheet
        Public Property SheetName As String
        Public Property Headers As List(Of String)
        Public Property Rows As List(Of List(Of String))
        ''' <summary>
        ''' Keys are column indexes and values are widths, both plain integers.
        ''' </summary>
        Public Property ColumnWidths As Dictionary(Of Integer, Integer)
    End Class

    Public Class ExportResult
        Public Property Success As Boolean
        Public Property Message As String
        Public Property FilePath As String
    End Class

End Class
