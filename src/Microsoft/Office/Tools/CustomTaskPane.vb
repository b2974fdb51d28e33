Imports WordPlug
' Lets add-in code create and drive Word task panes through one type, whatever the host offers.
' CustomTaskPane holds either a native Office pane or a WordPlug.TaskPaneHost fallback, and
' forwards Title, Visible, Width and DockPosition to whichever is present.
' CustomTaskPaneCollection keeps the wrappers it created alongside the Word application. The
' choice of backing pane is fixed per instance, because both backing fields are ReadOnly.
Imports Microsoft.Office.Interop.Word
Imports System.Windows.Forms
Imports System.Windows.Controls
Imports System.Windows.Forms.Integration
Imports System.Windows.Threading

''' <summary>
''' Word 自定义任务窗格的兼容代码类
'''
''' 目的：
'''   原 VSTO 方案使用 Microsoft.Office.Tools.CustomTaskPane 创建窗格。
'''   若未安装 VSTO Runtime，该类型不存在，导致 Word 加载项无法启动。
'''
'''   Word 任务窗格的本质是在一个 WinForms Panel 中承载一个 WPF 控件。
'''   因此，最稳的方式是保留原生 WPF UserControl（UserControl1_Web），
'''   通过 ElementHost 将其嵌入 WinForms 容器中显示在 Word 任务窗格里。
'''
'''   这里编写了一个外观兼容层，使代码中引用的 Microsoft.Office.Tools.CustomTaskPane
'''   和 Microsoft.Office.Tools.CustomTaskPaneCollection 依然可用。
'''
'''   若 VSTO Runtime 已安装，将优先使用官方 VSTO 接口；
'''   若未安装，则退化为 ElementHost 承载原 WPF 控件的兼容实现。
'''   因此所有任务窗格代码不需要修改。
''' </summary>
Namespace Global.Microsoft.Office.Tools

    ''' <summary>
    ''' 自定义任务窗格的兼容包装类
    ''' 
    ''' 当 VSTO 可用时，包装官方 Office.CustomTaskPane。
    ''' 当 VSTO 不可用时，使用 WinForms Panel 承载 WPF ElementHost。
    ''' 
    ''' 对外提供统一接口：
    '''   - Control        : WinForms 容器控件
    '''   - Window         : 所附属的 Word 窗口
    '''   - Title          : 任务窗格标题
    '''   - Visible        : 显示或隐藏
    '''   - Width          : 宽度
    '''   - DockPosition   : 停靠位置（左、右、上、下、浮动）
    ''' </summary>
    Public Class CustomTaskPane
        ''' <summary>
        ''' Assigned only in a constructor, so a pane never moves to another container or Word
        ''' window.
        ''' </summary>
        Private ReadOnly _control As System.Windows.Forms.Control
        Private ReadOnly _window As Microsoft.Office.Interop.Word.Window

        ''' <summary>
        ''' Used only when no native pane exists; on the native path, Title reads and writes the
        ''' Office pane directly and this field stays untouched.
        ''' </summary>
        Private _title As String

        ''' <summary>
        ''' IsNative tests only _native, so whenever _native is set, every property goes to it and
        ''' _fallback is ignored.
        ''' </summary>
        Private ReadOnly _native As Core.CustomTaskPane
        Private ReadOnly _fallback As WordPlug.TaskPaneHost

        Friend Sub New(control As System.Windows.Forms.Control, title As String,
                       window As Microsoft.Office.Interop.Word.Window, native As Core.CustomTaskPane)
            _control = control
            _window = window
            _native = native
            If native Is Nothing Then _fallback = New WordPlug.TaskPaneHost(control, title, window)
            Me.Title = title
        End Sub

        Public ReadOnly Property IsNative As Boolean
            Get
                Return _native IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property Control As System.Windows.Forms.Control
            Get
                Return _control
            End Get
        End Property

        Public ReadOnly Property Window As Microsoft.Office.Interop.Word.Window
            Get
                Return _window
            End Get
        End Property

        Public Property Title As String
            Get
                If IsNative Then Return _native.Title
                Return _title
            End Get
            Set(value As String)
                If IsNative Then
                    _native.Title = value
                Else
                    _title = value
                End If
            End Set
        End Property

        Public Property Visible As Boolean
            Get
                If IsNative Then Return _native.Visible
                ' In fallback mode this state lives on the TaskPaneHost itself, so a read returns
                ' what that host reports, not a copy cached in this class.
                Return _fallback.Visible
            End Get
            Set(value As Boolean)
                If IsNative Then
                    _native.Visible = value
                Else
                    _fallback.Visible = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Width is passed through in the units the backing pane uses; no conversion happens here.
        ''' </summary>
        Public Property Width As Integer
            Get
                If IsNative Then Return _native.Width
                Return _fallback.Width
            End Get
            Set(value As Integer)
                If IsNative Then
                    _native.Width = value
                Else
                    _fallback.Width = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Both modes use the Office MsoCTPDockPosition enum, so callers pass the same values
        ''' whichever backing pane is active.
        ''' </summary>
        Public Property DockPosition As Core.MsoCTPDockPosition
            Get
                If IsNative Then Return _native.DockPosition
                Return _fallback.DockPosition
            End Get
            Set(value As Core.MsoCTPDockPosition)
                If IsNative Then
                    _native.DockPosition = value
                Else
                    _fallback.DockPosition = value
                End If
            End Set
        End Property
    End Class

    ''' <summary>
    ''' 任务窗格集合的兼容包装类
    ''' 
    ''' Word 加载项在调用 Globals.ThisAddIn.CustomTaskPanes.Add(...) 时常会立刻返回值，
    ''' 因此必须同步添加到平台的真正任务窗格集合中。
    ''' </summary>
    Public Class CustomTaskPaneCollection
        Private ReadOnly _app As Microsoft.Office.Interop.Word.Application
        ''' <summary>
        ''' Holds the wrappers this collection created; Count reports this list only, not the
        ''' application's own task pane collection.
        ''' </summary>
        Private ReadOnly _items As New List(Of CustomTaskPane)

        Public Sub New(app As Microsoft.Office.Interop.Word.Application)
            _app = app
        End Sub

        ''' <summary>
        ''' Word hands native panes only to a COM add-in's pane factory, which this wrapper is not
        ''' given, so every pane added here is the fallback, beside the active window.
        ''' </summary>
        Public Function Add(control As System.Windows.Forms.UserControl, title As String) As CustomTaskPane
            Dim pane As New CustomTaskPane(control, title, _app.ActiveWindow, Nothing)
            _items.Add(pane)
            Return pane
        End Function

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property
    End Class

End Namespace
