' The add-in's start. The host creates ThisAddIn and calls Startup with its Word application,
' which adds the task pane and shows it, then Shutdown when Word closes.
Imports Microsoft.Office.Tools

Public Class ThisAddIn
  Friend CustomTaskPanes As CustomTaskPaneCollection
  Private _pane As CustomTaskPane

  Public Sub Startup(app As Microsoft.Office.Interop.Word.Application)
    CustomTaskPanes = New CustomTaskPaneCollection(app)
    Globals.ThisAddIn = Me
    _pane = Globals.ThisAddIn.CustomTaskPanes.Add(New WpfCtpBaseForm(), "WordPlug")
    _pane.Visible = True
  End Sub

  Public Sub Shutdown()
    _pane.Visible = False
  End Sub
End Class

''' <summary>加载项的全局入口。</summary>
Friend NotInheritable Class Globals
  Friend Shared ThisAddIn As ThisAddIn
End Class
