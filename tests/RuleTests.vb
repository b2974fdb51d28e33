' Rules that streaming tool calls and the formatting checks rest on.
Public Class RuleTests
  <Fact>
  Public Sub ToolCallSlotJoinsFragmentsAndParsesOnlyWholeObjects()
    ' Fragments are joined in order; empty and Nothing fragments add nothing, and the text becomes
    ' parseable only once it forms a whole JSON object.
    Dim slot As New ToolCallSlot(0)
    slot.AppendArguments("{""level"":")
    slot.AppendArguments("")
    slot.AppendArguments(Nothing)
    Assert.False(slot.ArgumentsParseable)
    slot.AppendArguments("2}")
    Assert.Equal("{""level"":2}", slot.Arguments)
    Assert.True(slot.ArgumentsParseable)

    ' A JSON array is complete but not an object, and a slot with no arguments is not parseable
    ' either.
    Dim arr As New ToolCallSlot(1)
    arr.AppendArguments("[1,2]")
    Assert.False(arr.ArgumentsParseable)
    Assert.False(New ToolCallSlot(2).ArgumentsParseable)
  End Sub

  <Fact>
  Public Sub ReportsCountByVerdictAndCheckReportFloorsPassed()
    ' The margin item gives its verdict as the string "Bad" and lands in none of the four verdict
    ' counts, so Total is 6 while the counts add up to 5, and only the font item counts as fixable
    ' bad.
    Dim report As New ComplianceReport(New List(Of ComplianceItem) From {
      New ComplianceItem("font", "Font", Verdicts.Bad, "SimSun", "Arial", fixable:=True),
      New ComplianceItem("size", "Size", Verdicts.Bad, "12", "10"),
      New ComplianceItem("margin", "Margin", "Bad", "25", "20", fixable:=True),
      New ComplianceItem("indent", "Indent", Verdicts.Ok, "2", "2", fixable:=True),
      New ComplianceItem("color", "Color", Verdicts.Unknown, "", ""),
      New ComplianceItem("tab", "Tab", Verdicts.NotApply, "", "")})
    Assert.Equal({6, 1, 2, 1, 1}, {report.Total, report.OkCount, report.BadCount, report.UnknownCount, report.NotApplyCount})
    Assert.Equal(1, report.FixableBadCount)
    Assert.Equal(1, report.UnfixableBadCount)
    Assert.True(report.HasIssues)
    Assert.Equal(0, New ComplianceReport(Nothing).BadCount)

    ' Passed is the spec count minus both lists, floored at zero: 5 - 2 - 4 = -1 becomes 0, while
    ' 5 - 0 - 1 = 4.
    Dim specs = Enumerable.Repeat(New CheckSpec(), 5).ToList()
    Dim floored As New CheckReport(specs, New List(Of String) From {"a", "b"}, New List(Of String) From {"c", "d", "e", "f"})
    Assert.Equal(0, floored.Passed)
    ' Entries only in the third list leave Ok false without making the report a failure; entries
    ' in the second list make it one.
    Dim unreadableOnly As New CheckReport(specs, Nothing, New List(Of String) From {"c"})
    Assert.Equal(4, unreadableOnly.Passed)
    Assert.False(unreadableOnly.Ok)
    Assert.False(unreadableOnly.IsFailure)
    Assert.True(floored.IsFailure)
    Assert.True(New CheckReport(specs, Nothing, Nothing).Ok)
  End Sub

  <Fact>
  Public Sub PolicyPartsTellSetFromUnset()
    ' Empty strings count as unset, but False and 0 count as set, so set means given rather than
    ' non-default.
    Assert.False(New PolicyHeading(1, FontName:="", Alignment:="").HasAny)
    Assert.True(New PolicyHeading(1, Bold:=False).HasAny)
    Assert.True(New PolicyHeading(2, FontSize:=0).HasAny)

    ' One page margin is enough for HasPageMargin; MarginMm needs all four sides for IsComplete
    ' and any one side for HasAny.
    Assert.False(New FormatPolicy("plain").HasPageMargin)
    Assert.True(New FormatPolicy("top", MarginTop:=25).HasPageMargin)
    Assert.True(New FormatPolicy("right", MarginRight:=25).HasPageMargin)

    Dim three As New MarginMm(25, 25, 30, Nothing)
    Assert.True(three.HasAny)
    Assert.False(three.IsComplete)
    Assert.True(New MarginMm(25, 25, 30, 30).IsComplete)
    Assert.False(New MarginMm(Nothing, Nothing, Nothing, Nothing).HasAny)

    ' Spacing is empty only when both parts are missing or empty; a line rule or a value alone
    ' makes it non-empty.
    Assert.True(New Spacing(Nothing, "").IsEmpty)
    Assert.False(New Spacing(Nothing, FormatPolicy.RuleExact).IsEmpty)
    Assert.False(New Spacing(1.5, Nothing).IsEmpty)
  End Sub

  <Fact>
  Public Sub MappingOrderPlanOkAnchorAndOutlineRules()
    Dim items = {New StyleMapItem("Heading 1", "Heading 1", ""), New StyleMapItem("Body", "Body", ""),
                 New StyleMapItem("Title", "head", ""), New StyleMapItem("Normal", "body", "")}
    ' Sorting by SortKey puts Normal and Title ahead of Heading 1 and Body, whatever order they
    ' are listed in.
    Assert.Equal({"Normal", "Title", "Heading 1", "Body"},
                 items.OrderBy(Function(m) m.SortKey).Select(Function(m) m.SourceName))

    ' A plan with no parts, or with an empty fourth argument, is Ok; a policy with "no styles" as
    ' fourth argument is not.
    Assert.True(New TemplatePlan(Nothing, Nothing, Nothing).Ok)
    Assert.True(New TemplatePlan(Nothing, Nothing, Nothing, "").Ok)
    Assert.False(New TemplatePlan(New FormatPolicy("p"), Nothing, Nothing, "no styles").Ok)

    ' Name follows the first argument: True gives "paragraph" even when the third says "heading",
    ' and False gives "missing".
    Assert.Equal("paragraph", New AnchorResolution(True, 3, "heading", "").Name)
    Assert.Equal("missing", New AnchorResolution(False, 3, "missing", "").Name)

    ' An item has a location when the first argument is nonzero or the second is non-empty; 0 with
    ' "" has none.
    Assert.False(New OutlineItem(0, "", "text").HasLocation)
    Assert.True(New OutlineItem(1, Nothing, "text").HasLocation)
    Assert.True(New OutlineItem(0, "P3", "text").HasLocation)
  End Sub
End Class
