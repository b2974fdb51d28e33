' Confirmation of destructive edits: a Gate call waits until the user decides or the edit is cancelled.
Public Class DestructiveGateTests
  ''' <summary>
  ''' Polls every 5 ms for up to 10 seconds until a Gate call has published its pending wait, then
  ''' asserts, so a gate that never starts fails here instead of letting a later Decide find nothing
  ''' and return False.
  ''' </summary>
  Private Shared Sub WaitPending()
    Dim until = DateTime.Now.AddSeconds(10)
    While Not DestructiveGate.HasPending AndAlso DateTime.Now < until
      Thread.Sleep(5)
    End While
    Assert.True(DestructiveGate.HasPending)
  End Sub

  <Fact>
  Public Sub GateReturnsDecisionGivenFromAnotherThread()
    ' With nothing pending, Decide finds no completion source and returns False.
    Assert.False(DestructiveGate.Decide("too early"))
    Dim waiting = Task.Run(Function() DestructiveGate.Gate("delete 3 paragraphs"))
    WaitPending()
    Assert.True(DestructiveGate.Decide("confirm"))
    Assert.Equal("confirm", waiting.Result)
    ' GateWait's Finally clears the pending state while its own id still holds it, so nothing
    ' stays pending once the decision is returned.
    Assert.False(DestructiveGate.HasPending)
    Assert.Equal("confirm", DestructiveGate.LastDecision)
  End Sub

  <Fact>
  Public Sub CancellingTheTokenEndsTheWait()
    Using cts As New CancellationTokenSource()
      Dim waiting = Task.Run(Function() DestructiveGate.Gate({1, 2}, Function(i) i, "delete", cts.Token))
      WaitPending()
      cts.Cancel()
      ' Cancel runs the registered callback, which cancels the completion source; the blocked
      ' GetResult throws, and Wait wraps that in an AggregateException.
      Dim ex = Assert.Throws(Of AggregateException)(Sub() waiting.Wait())
      Assert.IsAssignableFrom(Of OperationCanceledException)(ex.InnerException)
      Assert.False(DestructiveGate.HasPending)
    End Using
  End Sub

  <Fact>
  Public Sub PlanKeepsFirstItemPerDistinctNonNegativeIndex()
    ' BuildPlan is non-public, static and generic, so it is reached by reflection and closed over
    ' String.
    Dim build = GetType(DestructiveGate).GetMethod("BuildPlan", Reflection.BindingFlags.NonPublic Or
                                                   Reflection.BindingFlags.Static).MakeGenericMethod(GetType(String))
    ' Indexes are the text after the first letter: 5, -1, 5, 7; the -1 is dropped and "c5" loses
    ' to the earlier "a5", leaving {5, 7}.
    Dim items As IList(Of String) = {"a5", "b-1", "c5", "d7"}
    Dim plan As GatePlan = build.Invoke(Nothing, {items, New Func(Of String, Integer)(Function(s) CInt(s.Substring(1))), "delete"})
    Assert.Equal({5, 7}, plan.Indexes)
    Assert.Equal({"a5", "d7"}, plan.Items.Select(Function(g) CStr(g.Item)))
  End Sub
End Class
