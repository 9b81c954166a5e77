''' <summary>
''' Reads a helper's command line as "-name value" pairs. The first argument is the program and is
''' not a feature.
''' </summary>
Class CCmdLineParser

    Private m_rgArgs As String()
    Private m_Features As New Dictionary(Of String, String)

    Public Sub New(ByVal rgArgs As String())
        m_rgArgs = rgArgs
        Dim i As Integer = 1
        While i < rgArgs.Length
            ' An argument that is not a name where a name is due is skipped; a later pair with the
            ' same name replaces an earlier one.
            If rgArgs(i).StartsWith("-") Then
                m_Features(rgArgs(i)) = If(i + 1 < rgArgs.Length, rgArgs(i + 1), "")
                i += 2
            Else
                i += 1
            End If
        End While
    End Sub

    Public Function GetFeatureValue(ByVal sName As String, ByVal sDefault As String) As String
        Dim sValue As String = Nothing
        Return If(m_Features.TryGetValue(sName, sValue), sValue, sDefault)
    End Function

    ''' <summary>
    ''' The default when the feature is missing or not a whole number.
    ''' </summary>
    Public Function GetIntegerFeatureValue(ByVal sName As String, ByVal nDefault As Integer) As Integer
        Dim nValue As Integer
        Return If(Integer.TryParse(GetFeatureValue(sName, ""), nValue), nValue, nDefault)
    End Function

    ''' <summary>
    ''' yes/no, true/false and 1/0 in any case; the default for anything else.
    ''' </summary>
    Public Function GetBooleanFeatureValue(ByVal sName As String, ByVal bDefault As Boolean) As Boolean
        Select Case GetFeatureValue(sName, "").ToLower()
            Case "yes", "true", "1"
                Return True
            Case "no", "false", "0"
                Return False
        End Select
        Return bDefault
    End Function

    Public Function GetCommandLine() As String
        Return String.Join(" ", m_rgArgs)
    End Function

    Public Function GetFeaturesList() As String
        Return String.Join("<br>" & vbCrLf, m_Features.Select(Function(f) f.Key & " = '" & f.Value & "'"))
    End Function

End Class
