''' <summary>
''' Stand in for Acrobat's print parameters and JavaScript document, so that PrintTheDocument can
''' be driven late-bound as ProcessAcrobatFile drives it.
''' </summary>
Public Class PrintParams
    Public firstPage As Integer
    Public lastPage As Integer
End Class

Public Class PrintedDocument
    Public m_Printed As New List(Of String)

    Public Sub print(ByVal pp As Object)
        ' Records each call as "first-last" so the tests can compare the zero-based ranges handed
        ' over.
        m_Printed.Add(pp.firstPage & "-" & pp.lastPage)
    End Sub
End Class

Public Class UnexportableDocument
    Public Sub SaveAs(ByVal sPath As String, ByVal sFormat As String)
        ' Makes every export through SaveAs fail.
        Throw New IO.IOException("The export failed.")
    End Sub
End Class

Public Class CAcrobatProcessorTests

    ''' <summary>
    ''' Sets the range, copy count and collate flag on the fields directly, so no command line is
    ''' parsed.
    ''' </summary>
    Private Function ProcessorFor(ByVal sPagesRange As String, ByVal nCopies As Integer, ByVal bCollate As Boolean) As CAcrobatProcessor
        Dim processor As New CAcrobatProcessor
        processor.m_PagesRange.Add(sPagesRange)
        processor.m_nCopiesToPrint = nCopies
        processor.m_bCollatePrintedCopies = bCollate
        Return processor
    End Function

    <Fact>
    Public Sub AGetInfoRunEndsWhereNoAcrobatCanBeReached()
        Dim sLog As String = Nothing
        Dim sOutput As String = Nothing

        Dim nExitCode As Integer = RunHelper("AcrobatHelper.exe", "-verb getinfo -src document.pdf -prange 2-5 -copies 3", sLog, sOutput)

        Assert.Equal(1, nExitCode)
        ' Output "0" is the counter, unchanged because no Acrobat instance was created.
        Assert.Equal("0", sOutput)
        Assert.Contains("-prange = '2-5'", sLog)
        Assert.Contains("'AcroExch.App' instance creation failed!", sLog)
    End Sub

    <Fact>
    Public Sub PrintTheDocumentPrintsZeroBasedPagesUpToTheDocumentsEnd()
        Dim processor As CAcrobatProcessor = ProcessorFor("2-5,8-15,all", 1, False)
        Dim document As New PrintedDocument

        ' With 10 pages, "2-5" becomes 1-4 (4 pages), "8-15" is cut to 7-9 (3 pages) and "all"
        ' becomes 0-9 (10 pages), 17 in all.
        Assert.True(processor.PrintTheDocument(New PrintParams, document, 10))

        Assert.Equal({"1-4", "7-9", "0-9"}, document.m_Printed)
        Assert.Equal(4 + 3 + 10, processor.m_ProcessedPagesCounter)
    End Sub

    <Fact>
    Public Sub ARangeThatStartsPastTheDocumentEndsThePrinting()
        Dim document As New PrintedDocument

        ' "3" prints 2-2, then "20" starts past page 10 and stops the loop, so "5-6" is skipped
        ' while the call still returns True.
        Assert.True(ProcessorFor("3,20,5-6", 1, False).PrintTheDocument(New PrintParams, document, 10))
        ' Here the first range already starts past the end: the call returns False and "1-2" is
        ' never printed.
        Assert.False(ProcessorFor("11-12,1-2", 1, False).PrintTheDocument(New PrintParams, document, 10))

        Assert.Equal({"2-2"}, document.m_Printed)
    End Sub

    <Theory>
    <InlineData(True, 4)>
    <InlineData(False, 12)>
    Public Sub ACallCountsOneCopyWhenCollatedAndEveryCopyOtherwise(ByVal bCollate As Boolean, ByVal nPages As Integer)
        ' Range 2-5 is 4 pages; with 3 copies the counter gets 4 when collated and 4 x 3 = 12
        ' otherwise.
        Dim processor As CAcrobatProcessor = ProcessorFor("2-5", 3, bCollate)

        processor.PrintTheDocument(New PrintParams, New PrintedDocument, 10)

        Assert.Equal(nPages, processor.m_ProcessedPagesCounter)
    End Sub

    <Fact>
    Public Sub AFailedExportOverAnExistingFileKeepsItAndRemovesTheWorkFile()
        Dim sOutFile As String = IO.Path.GetTempFileName()
        IO.File.WriteAllText(sOutFile, "earlier export")
        Dim processor As New CAcrobatProcessor
        processor.m_sOutputFMT = "docx"
        processor.m_sOutputFilePath = sOutFile
        processor.m_bOverwriteExistingFile = True
        ' ConvertAcrobatFile is not public, so it is reached through reflection.
        Dim convert As Reflection.MethodInfo = GetType(CAcrobatProcessor).GetMethod("ConvertAcrobatFile", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        Assert.False(CBool(convert.Invoke(processor, {New UnexportableDocument, 3})))

        ' The failed export leaves the earlier file as it was.
        Assert.Equal("earlier export", IO.File.ReadAllText(sOutFile))
        ' No file with the output's name remains in the helper folder.
        Assert.False(IO.File.Exists(processor.CombinePath(processor.GetHelperFolderPath(), IO.Path.GetFileName(sOutFile))))
        IO.File.Delete(sOutFile)
    End Sub

End Class
