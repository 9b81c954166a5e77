''' <summary>
''' Pages m_nFirst to m_nLast, counted from 1. A negative m_nLast means "to the document's last
''' page".
''' </summary>
Class CRange

    Public m_nFirst As Integer
    Public m_nLast As Integer

    Public Sub New(ByVal nFirst As Integer, ByVal nLast As Integer)
        m_nFirst = nFirst
        m_nLast = nLast
    End Sub

    ''' <summary>
    ''' The pages both ranges hold, or Nothing when they do not overlap. An open end gives way to
    ''' the other range's last page.
    ''' </summary>
    Public Function IntersectionWith(ByVal other As CRange) As CRange
        Dim nLast As Integer = other.m_nLast
        If other.m_nLast < 0 OrElse (m_nLast >= 0 AndAlso m_nLast < other.m_nLast) Then
            nLast = m_nLast
        End If
        Dim oRange As New CRange(CMath.Maximum(m_nFirst, other.m_nFirst), nLast)
        Return If(nLast >= 0 AndAlso nLast < oRange.m_nFirst, Nothing, oRange)
    End Function

    Public ReadOnly Property Length As Integer
        Get
            Return m_nLast - m_nFirst + 1
        End Get
    End Property

End Class
