''' <summary>
''' The page ranges of -prange: "all", or a comma-separated list of "N" and "N-M" items.
''' </summary>
Class CRangesCollection

    Private m_Ranges As New List(Of CRange)

    ''' <summary>
    ''' Adds one range for each item; "all" is page 1 to the end, and an item that does not parse
    ''' is skipped.
    ''' </summary>
    Public Sub Add(ByVal sRanges As String)
        For Each sItem As String In sRanges.Split(","c)
            Dim rgBounds As String() = sItem.Trim().Split("-"c)
            Dim nFirst As Integer
            Dim nLast As Integer
            If sItem.Trim().ToLower() = "all" Then
                m_Ranges.Add(New CRange(1, -1))
            ElseIf rgBounds.Length <= 2 AndAlso Integer.TryParse(rgBounds(0), nFirst) AndAlso Integer.TryParse(rgBounds(rgBounds.Length - 1), nLast) Then
                m_Ranges.Add(New CRange(nFirst, nLast))
            End If
        Next
    End Sub

    Public Function GetItemsQuantity() As Integer
        Return m_Ranges.Count
    End Function

    Public Function GetItem(ByVal n As Integer) As CRange
        Return m_Ranges(n)
    End Function

End Class
