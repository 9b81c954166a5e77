Class CMath

    Public Shared Function Maximum(ByVal a As Integer, ByVal b As Integer) As Integer
        Return If(a > b, a, b)
    End Function

End Class
