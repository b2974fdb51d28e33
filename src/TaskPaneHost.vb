' The task pane used when the host offers no native one: a WinForms window that holds the pane's
' control and stands beside the Word window on the docked side, or floats where it is.
Imports System.Windows.Forms
Imports Microsoft.Office.Core

''' <summary>
''' 无原生任务窗格时的替代窗格：在 Word 窗口旁显示的 WinForms 容器。
''' </summary>
Friend NotInheritable Class TaskPaneHost
  Private ReadOnly _form As New Form()
  Private ReadOnly _window As Microsoft.Office.Interop.Word.Window
  Private _dock As MsoCTPDockPosition = MsoCTPDockPosition.msoCTPDockPositionRight

  Friend Sub New(control As Control, title As String, window As Microsoft.Office.Interop.Word.Window)
    _window = window
    _form.Text = title
    _form.ShowInTaskbar = False
    _form.StartPosition = FormStartPosition.Manual
    control.Dock = DockStyle.Fill
    _form.Controls.Add(control)
    Place()
  End Sub

  Friend Property Visible As Boolean
    Get
      Return _form.Visible
    End Get
    Set(value As Boolean)
      _form.Visible = value
    End Set
  End Property

  Friend Property Width As Integer
    Get
      Return _form.Width
    End Get
    Set(value As Integer)
      _form.Width = value
      Place()
    End Set
  End Property

  Friend Property DockPosition As MsoCTPDockPosition
    Get
      Return _dock
    End Get
    Set(value As MsoCTPDockPosition)
      _dock = value
      Place()
    End Set
  End Property

  ''' <summary>按停靠位置把窗格贴到 Word 窗口的对应一侧；浮动时不移动。</summary>
  Private Sub Place()
    Dim w = _window
    Select Case _dock
      Case MsoCTPDockPosition.msoCTPDockPositionLeft
        _form.SetBounds(w.Left - _form.Width, w.Top, _form.Width, w.Height)
      Case MsoCTPDockPosition.msoCTPDockPositionRight
        _form.SetBounds(w.Left + w.Width, w.Top, _form.Width, w.Height)
      Case MsoCTPDockPosition.msoCTPDockPositionTop
        _form.SetBounds(w.Left, w.Top - _form.Height, w.Width, _form.Height)
      Case MsoCTPDockPosition.msoCTPDockPositionBottom
        _form.SetBounds(w.Left, w.Top + w.Height, w.Width, _form.Height)
    End Select
  End Sub
End Class
