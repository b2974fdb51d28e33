' Error log ring and chat error hub: the paths every tool error takes.
Public Class LogTests
  <Fact>
  Public Sub RecentGivesNewestFirstAndRingKeepsRingSize()
    ' The log is shared by all tests, so Total is checked against its value before this test's
    ' records.
    Dim before = AppErrorLog.Total
    ' Writing RingSize + 6 entries overflows the ring by six, so e1 to e6 are gone and e7 is the
    ' oldest left; the trailing semicolon keeps "e7;" from matching inside "e70;".
    For i = 1 To AppErrorLog.RingSize + 6
      AppErrorLog.Record("tool", "e" & i & ";", "")
    Next
    Dim lines = AppErrorLog.Recent().Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
    Assert.Equal(AppErrorLog.RingSize, lines.Length)
    Assert.Contains("e" & (AppErrorLog.RingSize + 6) & ";", lines(0))
    Assert.Contains("e7;", lines.Last())
    Assert.Equal(before + AppErrorLog.RingSize + 6, AppErrorLog.Total)
    ' Recent(2) gives the two newest entries, so these literal checks pass only when RingSize + 6
    ' is 70, a RingSize of 64.
    Assert.Contains("e69;", AppErrorLog.Recent(2))
    Assert.DoesNotContain("e68;", AppErrorLog.Recent(2))
  End Sub

  <Fact>
  Public Sub HubHoldsUpToPendingCapThenForwardsAfterSetPusher()
    ' With no pusher set, messages are held only up to PendingCap; the five extra and the empty
    ' one are not added.
    For i = 1 To ChatErrorHub.PendingCap + 5
      ChatErrorHub.Enqueue("timeout " & i)
    Next
    ChatErrorHub.Enqueue("")
    Assert.Equal(ChatErrorHub.PendingCap, ChatErrorHub.PendingCount)
    Assert.Equal(0, ChatErrorHub.ForwardedCount)

    Dim pushed As New List(Of String)()
    ' Once a pusher is set, a new non-empty message goes straight to it and Nothing is skipped,
    ' while the held messages stay pending.
    ChatErrorHub.SetPusher(AddressOf pushed.Add)
    ChatErrorHub.Enqueue("timeout late")
    ChatErrorHub.Enqueue(Nothing)
    Assert.Equal({"timeout late"}, pushed)
    Assert.Equal(1, ChatErrorHub.ForwardedCount)
    Assert.Equal(ChatErrorHub.PendingCap, ChatErrorHub.PendingCount)
  End Sub
End Class
