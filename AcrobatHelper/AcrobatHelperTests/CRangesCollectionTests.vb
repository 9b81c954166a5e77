''' <summary>
''' Checks how -prange text becomes CRange items and how two ranges intersect. RangesOf turns each
''' parsed range into "first..last" text, so a whole parse compares as one array.
''' </summary>
Public Class CRangesCollectionTests

    Private Function RangesOf(ByVal sPagesRange As String) As String()
        Dim ranges As New CRangesCollection
        ranges.Add(sPagesRange)
        Return Enumerable.Range(0, ranges.GetItemsQuantity()).Select(Function(n) ranges.GetItem(n).m_nFirst & ".." & ranges.GetItem(n).m_nLast).ToArray()
    End Function

    <Fact>
    Public Sub AddReadsAllPagesSpansAndSinglePagesAndSkipsWhatDoesNotParse()
        Assert.Equal({"1..-1"}, RangesOf("all"))
        Assert.Equal({"2..5"}, RangesOf("2-5"))
        Assert.Equal({"8..15", "20..20"}, RangesOf("8-15,20"))
        ' "x" fails to parse, "1-2-3" has three bounds, and "-5" splits into an empty first bound,
        ' so only 3-4 survives.
        Assert.Equal({"3..4"}, RangesOf("x,3-4,1-2-3,-5"))
    End Sub

    <Fact>
    Public Sub IntersectionWithKeepsTheSharedPagesOrGivesNothing()
        Dim document As New CRange(1, 10)

        Dim overlap As CRange = New CRange(8, 15).IntersectionWith(document)
        Dim openEnded As CRange = New CRange(3, -1).IntersectionWith(document)

        Assert.Equal({8, 10, 3}, {overlap.m_nFirst, overlap.m_nLast, overlap.Length})
        Assert.Equal({3, 10}, {openEnded.m_nFirst, openEnded.m_nLast})
        Assert.Equal(10, document.IntersectionWith(New CRange(3, -1)).m_nLast)
        Assert.Null(New CRange(11, 15).IntersectionWith(document))
        ' The open end takes the document's last page 10, which lies before 20, so no range is
        ' left.
        Assert.Null(New CRange(20, -1).IntersectionWith(document))
    End Sub

End Class
