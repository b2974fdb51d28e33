' Holds a verification outcome: the specs that were checked plus lists of failed and unreadable
' entries, with counts computed on each read. Null lists become empty, Ok needs both lists to be
' empty, and IsFailure looks only at failures.
Imports System
Imports System.Collections.Generic

''' <summary>
''' 校验报告：校验项、失败项与无法读取的项。
''' </summary>
Friend NotInheritable Class CheckReport
  Friend Sub New(specs As List(Of CheckSpec), failures As List(Of String), unreadable As List(Of String))
    Me.Specs = If(specs, New List(Of CheckSpec)())
    Me.Failures = If(failures, New List(Of String)())
    Me.Unreadable = If(unreadable, New List(Of String)())
  End Sub

  Friend ReadOnly Specs As List(Of CheckSpec)
  Friend ReadOnly Failures As List(Of String)
  Friend ReadOnly Unreadable As List(Of String)

  Friend ReadOnly Property Total As Integer
    Get
      Return Specs.Count
    End Get
  End Property

  Friend ReadOnly Property Passed As Integer
    Get
      ' Floors at zero. Example: 5 specs with 2 failures and 4 unreadable entries gives 0 rather
      ' than -1.
      Return Math.Max(0, Total - Failures.Count - Unreadable.Count)
    End Get
  End Property

  Friend ReadOnly Property Ok As Boolean
    Get
      Return Failures.Count = 0 AndAlso Unreadable.Count = 0
    End Get
  End Property

  Friend ReadOnly Property IsFailure As Boolean
    Get
      Return Failures.Count > 0
    End Get
  End Property
End Class

''' <summary>
''' 单个校验项。
''' </summary>
Friend NotInheritable Class CheckSpec
End Class
