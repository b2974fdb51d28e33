' The add-in's start in the Word stand-in, and the fallback task pane beside the Word window.
Imports System.Windows.Forms
Imports Microsoft.Office.Core

Public Class TaskPaneTests
  <Fact>
  Public Sub StartupShowsPaneAndPanePropertiesMoveTheRealWindow()
    ' Startup is called directly here, not from the window's Shown event as the host does, and it
    ' adds one pane shown in its own form titled WordPlug.
    Dim app As New Microsoft.Office.Interop.Word.Application()
    Dim addIn As New ThisAddIn()
    addIn.Startup(app)
    Assert.Equal(1, Globals.ThisAddIn.CustomTaskPanes.Count)
    Assert.Contains(Application.OpenForms.Cast(Of Form)(), Function(f) f.Text = "WordPlug" AndAlso f.Visible)

    Dim pane = addIn.CustomTaskPanes.Add(New UserControl(), "Notes")
    Dim form = pane.Control.FindForm()
    Dim word = app.ActiveWindow
    Assert.Equal("Notes", form.Text)
    Assert.Equal(2, addIn.CustomTaskPanes.Count)

    ' Word's window sits at 320,120 with size 640 by 600, so its Right is 960 and the right-hand
    ' pane's form starts there.
    pane.Visible = True
    pane.Width = 300
    Assert.True(form.Visible)
    Assert.Equal(300, form.Width)
    Assert.Equal(word.Right, form.Left)

    ' Docking left puts the form's Right on Word's Left at 320, so with width 300 its Left is 20.
    pane.DockPosition = MsoCTPDockPosition.msoCTPDockPositionLeft
    Assert.Equal(word.Left, form.Right)
    Assert.Equal(MsoCTPDockPosition.msoCTPDockPositionLeft, pane.DockPosition)

    ' Docking bottom puts the form's Top on Word's Bottom at 720 and widens the pane to Word's
    ' 640.
    pane.DockPosition = MsoCTPDockPosition.msoCTPDockPositionBottom
    Assert.Equal(word.Bottom, form.Top)
    Assert.Equal(word.Width, pane.Width)

    ' Shutdown hides only the WordPlug pane, so the Notes pane is hidden here first.
    pane.Visible = False
    addIn.Shutdown()
    Assert.False(form.Visible)
    Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) f.Text = "WordPlug" AndAlso f.Visible)
  End Sub
End Class
