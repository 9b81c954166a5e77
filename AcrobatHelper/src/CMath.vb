''' <summary>
''' Gives the larger of two integers through Math.Max.
''' </summary>
Class CMath

    Public Shared Function Maximum(ByVal a As Integer, ByVal b As Integer) As Integer
        Return Math.Max(a, b)
    End Function

End Class
