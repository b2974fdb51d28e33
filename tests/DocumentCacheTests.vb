' The document model cache that read tools share.
Public Class DocumentCacheTests
  <Fact>
  Public Sub FreshModelIsReusedUntilInvalidated()
    Dim cache As New ModelCacheCore()
    Dim built = 0
    Dim capture As Func(Of DocumentModel) = Function()
                                              built += 1
                                              Return New DocumentModel("a.docx", 0, "Title" & vbCr & "Body")
                                            End Function
    ' The first call runs capture (built 1, Captures 1); the second returns the same model and
    ' counts one hit without capturing.
    Dim first = cache.GetCurrent(capture)
    Assert.Same(first, cache.GetCurrent(capture))
    Assert.Equal(1, cache.Hits)
    Assert.Equal(1, cache.Captures)

    ' After Invalidate the cache reports stale and the next GetCurrent captures a new model, so
    ' built reaches 2.
    cache.Invalidate("delete paragraph")
    Assert.True(cache.IsStale())
    Assert.NotSame(first, cache.GetCurrent(capture))
    Assert.Equal(2, built)

    ' EnsureFresh on a model just captured neither captures nor counts a hit, so Captures stays 2
    ' and Hits stays 1.
    cache.EnsureFresh(capture)
    Assert.Equal(1, cache.Hits)
    Assert.Equal(2, cache.Captures)
    Assert.Equal(1, cache.Invalidations)
  End Sub

  <Fact>
  Public Sub ModelOlderThanMaxAgeIsCapturedAgain()
    Dim cache As New ModelCacheCore()
    Dim first = cache.GetCurrent(Function() New DocumentModel("a.docx", 0, "x"))
    ' After the 30 ms sleep, the max age of 0.01 passed next makes the first model too old, so it
    ' is captured again and no hit is counted.
    Thread.Sleep(30)
    Assert.NotSame(first, cache.GetCurrent(Function() New DocumentModel("a.docx", 0, "x"), 0.01))
    Assert.Equal(0, cache.Hits)
  End Sub

  <Fact>
  Public Sub InvalidateDuringCaptureKeepsTheSnapshotStale()
    Dim cache As New ModelCacheCore()
    Dim first = cache.GetCurrent(Function()
                                   ' Invalidate runs while capture is still building the model,
                                   ' and the cache stays stale afterwards, so the model returned
                                   ' here is not reused on the next call.
                                   cache.Invalidate("write tool ran")
                                   Return New DocumentModel("a.docx", 0, "x")
                                 End Function)
    Assert.True(cache.IsStale())
    Assert.NotSame(first, cache.GetCurrent(Function() New DocumentModel("a.docx", 0, "x")))
  End Sub
End Class
