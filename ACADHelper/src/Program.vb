''' <summary>
''' The start: reads the command line, plots the drawing and prints the processed pages counter.
''' The exit code is 0 when both steps succeed and 1 otherwise.
''' </summary>
Module Program

    Function Main() As Integer
        Dim processor As New CACADProcessor
        Dim bSuccess As Boolean = processor.ACADHelperLoadCMD() AndAlso processor.ProcessACADFile()
        Console.WriteLine(processor.m_ProcessedPagesCounter)
        Return If(bSuccess, 0, 1)
    End Function

End Module
