''' <summary>
''' Checks CCmdLineParser's typed lookups, and CCommon's numbered file names and file move, against
''' real files. xUnit builds a new instance for each fact, so each fact gets its own empty random
''' folder under the temp path. Dispose deletes that folder with everything in it.
''' </summary>
Public Class CCommonTests
    Implements IDisposable

    Private ReadOnly m_helper As New CCommon("AcrobatHelperTests")
    Private ReadOnly m_sFolder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(m_sFolder, True)
    End Sub

    <Fact>
    Public Sub TheParserReadsNamedValuesAndFallsBackToDefaults()
        Dim parser As New CCmdLineParser({"AcrobatHelper.exe", "-verb", "print", "-copies", "three", "-prnasimg", "300", "-collate", "NO", "-center", "Yes", "-autorotate", "maybe", "-overwrite", "1"})

        Assert.Equal("print", parser.GetFeatureValue("-verb", ""))
        Assert.Equal("all", parser.GetFeatureValue("-prange", "all"))
        Assert.Equal(300, parser.GetIntegerFeatureValue("-prnasimg", 0))
        ' "three" fails Integer.TryParse, so the given default 1 comes back instead of an error.
        Assert.Equal(1, parser.GetIntegerFeatureValue("-copies", 1))
        Assert.Equal(3, parser.GetIntegerFeatureValue("-phandling", 3))
        Assert.False(parser.GetBooleanFeatureValue("-collate", True))
        Assert.True(parser.GetBooleanFeatureValue("-center", False))
        Assert.True(parser.GetBooleanFeatureValue("-overwrite", False))
        ' "maybe" is none of yes/no, true/false or 1/0, so each call returns its own default.
        Assert.True(parser.GetBooleanFeatureValue("-autorotate", True))
        Assert.False(parser.GetBooleanFeatureValue("-autorotate", False))
        Assert.False(parser.GetBooleanFeatureValue("-traybysize", False))
    End Sub

    <Fact>
    Public Sub CreateUniqueFileNameNumbersTheNameUntilItIsFree()
        Dim sPath As String = IO.Path.Combine(m_sFolder, "out.docx")

        Assert.Equal(sPath, m_helper.CreateUniqueFileName(sPath, False))
        Assert.False(IO.File.Exists(sPath))
        Assert.Equal(sPath, m_helper.CreateUniqueFileName(sPath, True))
        ' The plain name now exists from the previous call, so n stops at 1 and out(1).docx is
        ' created. The next call, without bCreate, steps on to 2 but makes nothing.
        Assert.Equal(IO.Path.Combine(m_sFolder, "out(1).docx"), m_helper.CreateUniqueFileName(sPath, True))
        Assert.Equal(IO.Path.Combine(m_sFolder, "out(2).docx"), m_helper.CreateUniqueFileName(sPath, False))
        Assert.True(IO.File.Exists(IO.Path.Combine(m_sFolder, "out(1).docx")))
    End Sub

    <Fact>
    Public Sub MoveFileReplacesAnExistingTargetAndFailsWithoutASource()
        Dim sWork As String = IO.Path.Combine(m_sFolder, "work.pdf")
        Dim sTarget As String = IO.Path.Combine(m_sFolder, "target.pdf")
        IO.File.WriteAllText(sWork, "exported")
        IO.File.WriteAllText(sTarget, "")

        Assert.True(m_helper.MoveFile(sWork, sTarget))
        Assert.Equal("exported", IO.File.ReadAllText(sTarget))
        Assert.False(IO.File.Exists(sWork))
        ' With the source gone, File.Copy throws, so MoveFile logs the error, returns False and
        ' the target keeps its content.
        Assert.False(m_helper.MoveFile(sWork, sTarget))
        Assert.Equal("exported", IO.File.ReadAllText(sTarget))
    End Sub

End Class
