' Names the add-in's log file, one per user under the local application data folder.
Imports System
Imports System.IO

''' <summary>
''' 日志文件位置。
''' </summary>
Friend NotInheritable Class Logger
  Friend Shared Function GetLogPath() As String
    Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "WordPlug", "WordPlug.log")
  End Function
End Class
