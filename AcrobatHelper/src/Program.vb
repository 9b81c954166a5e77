''' <summary>
''' The start: reads the command line, processes the document and prints the processed pages
''' counter (for getinfo, the answer). The exit code is 0 on success and 1 otherwise.
''' </summary>
Module Program

    Function Main() As Integer
        Dim processor As New CAcrobatProcessor
        Dim bSuccess As Boolean = processor.AcrobatHelperLoadCMD() AndAlso processor.ProcessAcrobatFile()
        Console.WriteLine(processor.m_ProcessedPagesCounter)
        Return If(bSuccess, 0, 1)
    End Function

End Module
