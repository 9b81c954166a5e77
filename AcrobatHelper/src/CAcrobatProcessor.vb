' Reads command-line options into public fields, opens a PDF through Acrobat's COM automation, and
' then prints it, exports it to another format, or only counts its pages, depending on the verb.
' AcrobatHelperLoadCMD must run first, because the action methods read their settings from the
' fields it fills. ProcessAcrobatFile drives the work: it gets the application through
' GetCOMServerObject with AcrobatQuit as the quit callback, then opens an AVDoc and gets from it
' the PDDoc, the page count and the JavaScript document object before dispatching. After the
' application is obtained, every exit path reaches ReleaseCOMServerObject. Each action adds to
' m_ProcessedPagesCounter.
Imports System.Drawing.Printing


Class CAcrobatProcessor
    Inherits CCommon

    ''' <summary>
    ''' Identifier passed to the base constructor in New.
    ''' </summary>
    Private Const m_sHelperID As String = "AcrobatHelper"

    ''' <summary>
    ''' Numbering starts at 0, as in Acrobat's page-handling constants, and the value is handed to
    ''' pp.pageHandling unchanged.
    ''' </summary>
    Public Enum PagesHandling
        none = 0
        fit
        shrink
        tileLarge
        tileAll
        nUp
        booklet
    End Enum

    Public m_sPrinterName As String
    ''' <summary>
    ''' PrintAcrobatFile rejects values below 1, so this 0 fails printing unless
    ''' AcrobatHelperLoadCMD has set it; that method's default is 1.
    ''' </summary>
    Public m_nCopiesToPrint As Integer = 0
    Public m_bCollatePrintedCopies As Boolean
    ''' <summary>
    ''' Holds both the switch and the resolution: 0 or less prints normally, while a positive value
    ''' such as 300 sets printAsImage True and bitmapDPI 300.
    ''' </summary>
    Public m_nPrintAsImage As Integer

    ''' <summary>
    ''' These defaults match the ones AcrobatHelperLoadCMD applies when an option is absent.
    ''' </summary>
    Public m_nPagesHandling As PagesHandling = PagesHandling.shrink
    Public m_bCenterPages As Boolean = True
    Public m_bAutorotatePages As Boolean = True
    Public m_bChooseTrayBySize As Boolean = True
    Public m_bOverPrint As Boolean = False

    Public m_sOutputFMT As String = Nothing
    Public m_sOutputFilePath As String = Nothing
    Public m_bOverwriteExistingFile As Boolean

    Public m_sPDFFile As String
    ''' <summary>
    ''' Each item exposes m_nFirst and m_nLast; PrintTheDocument treats a negative m_nLast as
    ''' running to the document's last page.
    ''' </summary>
    Public m_PagesRange As CRangesCollection = New CRangesCollection

    Public Sub New()
        MyBase.New(m_sHelperID)
    End Sub

    ''' <summary>
    ''' Sets the log path before anything else, so the command-line dump below goes to the log
    ''' chosen by -log. Absent options take the defaults given here, and the method always returns
    ''' True.
    ''' </summary>
    Public Function AcrobatHelperLoadCMD() As Boolean

        SpannedMsgToLog("AcrobatHelperLoadCMD() begins")

        Dim cmd As CCmdLineParser = New CCmdLineParser(System.Environment.GetCommandLineArgs)

        SetLogFilePath(cmd.GetFeatureValue("-log", "no"))

        SpannedMsgToLog("AcrobatHelperLoadCMD() command line:<br>" & vbCrLf & cmd.GetCommandLine())

        SpannedMsgToLog("AcrobatHelperLoadCMD() parsed features list:<br>" & vbCrLf & cmd.GetFeaturesList)

        m_sHelperAction = cmd.GetFeatureValue("-verb", "")
        m_sPDFFile = cmd.GetFeatureValue("-src", "")
        m_sPrinterName = cmd.GetFeatureValue("-prn", "")
        m_nCopiesToPrint = cmd.GetIntegerFeatureValue("-copies", 1)
        m_bCollatePrintedCopies = cmd.GetBooleanFeatureValue("-collate", True)
        m_nPrintAsImage = cmd.GetIntegerFeatureValue("-prnasimg", 0)
        ' Any integer is converted to the enum without a range check, and PrintAcrobatFile later
        ' passes it on to pp.pageHandling as it is.
        m_nPagesHandling = cmd.GetIntegerFeatureValue("-phandling", PagesHandling.shrink)
        m_bChooseTrayBySize = cmd.GetBooleanFeatureValue("-traybysize", True)
        m_bAutorotatePages = cmd.GetBooleanFeatureValue("-autorotate", True)
        m_bCenterPages = cmd.GetBooleanFeatureValue("-center", True)
        ' Add appends, so calling this method twice keeps the ranges from both calls.
        m_PagesRange.Add(cmd.GetFeatureValue("-prange", "all"))

        m_sOutputFMT = cmd.GetFeatureValue("-outfmt", "")
        m_sOutputFilePath = cmd.GetFeatureValue("-outfile", "")
        m_bOverwriteExistingFile = cmd.GetBooleanFeatureValue("-overwrite", False)

        m_bOverPrint = cmd.GetBooleanFeatureValue("-overprint", False)

        SpannedMsgToLog("AcrobatHelperLoadCMD() succeed.")
        Return True

    End Function

    ''' <summary>
    ''' Passed to GetCOMServerObject as the callback for this application; it calls Exit on whatever
    ''' application object it receives.
    ''' </summary>
    Public Function AcrobatQuit(ByVal app As Object) As Boolean

        app.Exit()

        SpannedMsgToLog("AcrobatQuit() function succeed.")
        Return True

    End Function

    Public Function ProcessAcrobatFile() As Boolean

        Dim app As Object = Nothing
        Dim bOpCompleted As Boolean = False
        Dim sDocFilePath As String

        SpannedMsgToLog("ProcessAcrobatFile(): Attempt to process document file '" & m_sPDFFile & "'.")

        ' The open and the log messages below use the returned path, not m_sPDFFile.
        sDocFilePath = GetProcessableDocumentFile(m_sPDFFile)

        Try

            ' A failure here returns False before any COM object exists, so nothing is released.
            app = GetCOMServerObject("AcroExch.App", AddressOf AcrobatQuit)

        Catch ex As Exception

            ErrorMsgToLog("ProcessAcrobatFile(): 'AcroExch.App' instance creation failed! Exception message: '" & ex.Message & "'.")
            Return False

        End Try

        Try

            ' Only an instance this run created is hidden, so an Acrobat window that was already
            ' open stays visible. A failure to hide is logged and processing continues.
            If (GetCOMServerCreationStatus() = iCOMServerCreationStatus.nCreateObject) Then
                '
                ' We launched this instance of application, so we'll hide it
                '
                app.Hide()

            End If

        Catch ex As Exception

            ErrorMsgToLog("ProcessAcrobatFile(): fail in changing application visibility. Exception message: '" & ex.Message & "'.")

        End Try

        Dim vDoc As Object = Nothing
        Dim nPDFPages As Integer = 0
        Dim pDoc As Object = Nothing
        '
        ' Get IDispatch interface of AcroExch.AVDoc object
        '
        Try

            SpannedMsgToLog("ProcessAcrobatFile(): Attempt to CreateObject('AcroExch.AVDoc')")

            ' The AVDoc is created directly rather than through the COM-server helper, so every
            ' path below releases it itself with FinalReleaseComObject.
            vDoc = CreateObject("AcroExch.AVDoc")

        Catch ex As Exception
            '
            ' Log error and exit
            '
            ErrorMsgToLog("ProcessAcrobatFile(): fail in CreateObject('AcroExch.AVDoc'). Exception message: '" & ex.Message & "'.")
            ReleaseCOMServerObject()
            Return False

        End Try

        Try

            SpannedMsgToLog("ProcessAcrobatFile(): Attempt to open file '" & sDocFilePath & "'.")

            ' Open reports some failures by returning False instead of throwing; the Throw sends
            ' both cases to the same handler. The second argument is the window title.
            If (vDoc.Open(sDocFilePath, "") = False) Then

                Throw New Exception("AVDocument.Open('" & sDocFilePath & "') failed!")

            End If

        Catch ex As Exception

            ErrorMsgToLog("ProcessAcrobatFile(): '" & sDocFilePath & "' file loading failed! Exception message: '" & ex.Message & "'.")

            ' The document was never opened, so it is only released and not closed.
            Runtime.InteropServices.Marshal.FinalReleaseComObject(vDoc)
            ReleaseCOMServerObject()
            Return False

        End Try

        If (Runtime.InteropServices.Marshal.IsComObject(vDoc)) Then

            SpannedMsgToLog("ProcessAcrobatFile(): Document is loaded: '" & sDocFilePath & "'.")

        Else
            '
            ' Should never get here, if loading failed, exceprion should be thrown
            '
            ErrorMsgToLog("ProcessAcrobatFile(): failed attempt in access to Acrobat document COM object!")
            ' Jumps to the shared release label without closing or releasing vDoc.
            GoTo RELEASE_COM_DOC_DISPATCH
        End If

        Dim doc_jsObj As Object = Nothing

        Try

            SpannedMsgToLog("ProcessAcrobatFile(): Attempt to call 'AVDocument.GetPDDoc()'")

            pDoc = vDoc.GetPDDoc()

        Catch ex As Exception
            '
            ' Log error and exit
            '
            ErrorMsgToLog("ProcessAcrobatFile(): 'AVDocument.GetPDDoc()' call failed! Exception message: '" & ex.Message & "'.")

            ' Close(True) closes without saving, so the file on disk is not changed.
            vDoc.Close(True)
            Runtime.InteropServices.Marshal.FinalReleaseComObject(vDoc)
            GoTo RELEASE_COM_DOC_DISPATCH

        End Try

        Try

            ' The page count is passed to every action, where it clips the requested ranges.
            nPDFPages = pDoc.GetNumPages()

        Catch ex As Exception

            ErrorMsgToLog("ProcessAcrobatFile(): 'PDDocument.GetNumPages()' call failed! Exception message: '" & ex.Message & "'.")

            vDoc.Close(True)
            Runtime.InteropServices.Marshal.FinalReleaseComObject(vDoc)
            GoTo RELEASE_COM_DOC_DISPATCH

        End Try

        Try

            SpannedMsgToLog("ProcessAcrobatFile(): Attempt to get access to JavaScript automation.")

            ' The JavaScript Doc object provides getPrintParams, print and SaveAs for the action
            ' methods.
            doc_jsObj = pDoc.GetJSObject()

        Catch ex As Exception

            ErrorMsgToLog("ProcessAcrobatFile(): Attempt to get access to JavaScript automation failed! Exception message: '" & ex.Message & "'.")

            vDoc.Close(True)
            Runtime.InteropServices.Marshal.FinalReleaseComObject(vDoc)
            GoTo RELEASE_COM_DOC_DISPATCH

        End Try

        Try

            ' An unknown verb is only logged; bOpCompleted stays False, but the document is still
            ' closed.
            Select Case (m_sHelperAction)

                Case m_sPRINT

                    bOpCompleted = PrintAcrobatFile(doc_jsObj, nPDFPages)

                Case m_sCONVERT

                    bOpCompleted = ConvertAcrobatFile(doc_jsObj, nPDFPages)

                Case m_sGETINFO

                    bOpCompleted = GetAcrobatFileInfo(nPDFPages)

                Case Else

                    ErrorMsgToLog("ProcessAcrobatFile() error: Invalid action name: '" & m_sHelperAction & "'!")

            End Select

            vDoc.Close(True)
            Runtime.InteropServices.Marshal.FinalReleaseComObject(vDoc)

        Catch ex As Exception

            ErrorMsgToLog("ProcessAcrobatFile(): failed attempt in accessing to Acrobat document! Exception message: '" & ex.Message & "'.")

        End Try

' Reached both by falling through and by GoTo from the failure paths after the document was
' opened.
RELEASE_COM_DOC_DISPATCH:
        ReleaseCOMServerObject()

        Return bOpCompleted

    End Function

    ''' <summary>
    ''' Clips each requested range to pages 1..nPDFPages and adds its Length times the copy count.
    ''' For example, range 3-8 on a 5-page file with 2 copies intersects to 3-5, and that Length
    ''' times 2 is added. A disjoint range gives Nothing and adds nothing. The result is True when
    ''' the counter is positive, which includes any count it held before this call.
    ''' </summary>
    Private Function GetAcrobatFileInfo(ByVal nPDFPages As Integer) As Boolean

        Dim n As Integer

        For n = 0 To m_PagesRange.GetItemsQuantity - 1

            With m_PagesRange.GetItem(n)

                Dim oRange As CRange = (New CRange(.m_nFirst, .m_nLast)).IntersectionWith(New CRange(1, nPDFPages))

                If (Not IsNothing(oRange)) Then

                    m_ProcessedPagesCounter += oRange.Length * m_nCopiesToPrint

                End If

            End With

        Next

        Return (m_ProcessedPagesCounter > 0)

    End Function

    ''' <summary>
    ''' Exports the document to a work file in the helper folder and then moves it to the
    ''' destination. Without overwrite, the destination name is made unique first. The whole
    ''' document is exported: page ranges are not applied.
    ''' </summary>
    Private Function ConvertAcrobatFile(ByRef jsObj As Object, ByVal nPDFPages As Integer) As Boolean

        Dim bSucceed As Boolean = False
        Dim sConvID As String = ""
        Dim sDestFilePath As String
        Dim sWorkFilePath As String

        ' An unlisted format leaves sConvID empty, and SaveAs is then called with the path alone.
        Select Case (m_sOutputFMT.ToLower)

            Case "pdfa" : sConvID = "com.callas.preflight.pdfa"

            Case "pdfx" : sConvID = "com.callas.preflight.pdfx"

            Case "doc" : sConvID = "com.adobe.acrobat.doc"

            Case "docx" : sConvID = "com.adobe.acrobat.docx"

            Case "rtf" : sConvID = "com.adobe.acrobat.rtf"

            Case "xlsx" : sConvID = "com.adobe.acrobat.xlsx"

            Case "tiff", "tif" : sConvID = "com.adobe.acrobat.tiff"

            Case "html", "htm" : sConvID = "com.adobe.acrobat.html"

        End Select

        sDestFilePath = m_sOutputFilePath
        '
        ' Verify if current 'SaveAs' mode allows file override
        '
        If (m_bOverwriteExistingFile = False) Then

            ' With overwrite off, an existing output is kept and a new unique name is used
            ' instead.
            sDestFilePath = CreateUniqueFileName(sDestFilePath, True)

        End If

        ' The work file has the destination's name and extension, made unique inside the helper
        ' folder.
        sWorkFilePath = CreateUniqueFileName(CombinePath(GetHelperFolderPath, GetFileNameExt(sDestFilePath)), True)

        Try

            If ("" = sConvID) Then

                jsObj.SaveAs(sWorkFilePath)

            Else

                ' The conversion ID selects which of Acrobat's export converters writes the file.
                jsObj.SaveAs(sWorkFilePath, sConvID)

            End If

            bSucceed = True

        Catch ex As Exception

            ErrorMsgToLog("ConvertAcrobatFile(): SaveAs('" & sWorkFilePath & "', '" & sConvID & "') failed! Exception message: '" & ex.Message & "'")

        End Try

        If (bSucceed = True) Then

            SpannedMsgToLog("ConvertAcrobatFile(): Document is exported to '" & sWorkFilePath & "' (" & GetFileLength(sWorkFilePath).ToString & " bytes).")
            '
            ' Move file from working location to target location
            '
            bSucceed = MoveFile(sWorkFilePath, sDestFilePath)

            m_ProcessedPagesCounter += nPDFPages

        Else

            ' Removes any partial work file left by the failed SaveAs.
            RemoveFile(sWorkFilePath)

            ' Without overwrite the destination is the empty file that CreateUniqueFileName made.
            If (m_bOverwriteExistingFile = False) Then

                RemoveFile(sDestFilePath)

            End If

            ErrorMsgToLog("ConvertAcrobatFile(): Document export attempt failed!'")

        End If

        Return bSucceed

    End Function


    ''' <summary>
    ''' Rejects a copy count below 1, fetches a PrintParams object, applies the printer settings and
    ''' options, then prints through PrintTheDocument. It returns False as soon as any step before
    ''' printing fails.
    ''' </summary>
    Private Function PrintAcrobatFile(ByRef jsObj As Object, ByVal nPDFPages As Integer) As Boolean

        Dim pp As Object = Nothing
        Dim bPrintStat As Boolean = False

        If (m_nCopiesToPrint < 1) Then

            ErrorMsgToLog(" PrintAcrobatFile() failed: m_nCopiesToPrint = " & m_nCopiesToPrint)

            Return False

        Else

            Try

                SpannedMsgToLog(" PrintAcrobatFile(): Attempt to get access to PrintParams object")
                pp = jsObj.getPrintParams

            Catch ex As Exception

                ErrorMsgToLog(" PrintAcrobatFile(): Attempt to get access to PrintParams object failed! Exception message: '" & ex.Message & "'.")

                Return False

            End Try

            Try

                SpannedMsgToLog(" PrintAcrobatFile(): Attempt to change printing preferences.")
                pp.printerName = m_sPrinterName
                '
                ' Always work in "Silent" mode
                '
                pp.interactive = pp.constants.interactionLevel.silent

                pp.pageHandling = m_nPagesHandling

                If (m_nPrintAsImage > 0) Then

                    pp.printAsImage = True
                    pp.bitmapDPI = m_nPrintAsImage

                Else

                    pp.printAsImage = False

                End If

                With pp.constants.flagValues
                    '
                    ' Page Centering option
                    '
                    If (m_bCenterPages = True) Then

                        ' Centering is on when the suppressCenter bit is clear, so turning the
                        ' option on clears that bit. Flag bits not handled here keep the values
                        ' Acrobat supplied.
                        pp.flags = pp.flags And (Not .suppressCenter)

                    Else

                        pp.flags = pp.flags Or .suppressCenter

                    End If
                    '
                    ' Page Auto-rotation option
                    '
                    If (m_bAutorotatePages = True) Then

                        ' nUpAutoRotate is set alongside the flag so the option also covers the
                        ' n-up page handling mode.
                        pp.flags = pp.flags And (Not .suppressRotate)
                        pp.nUpAutoRotate = True

                    Else

                        pp.flags = pp.flags Or .suppressRotate
                        pp.nUpAutoRotate = False

                    End If
                    '
                    ' Choose paper tray by document page size
                    '
                    If (m_bChooseTrayBySize) Then

                        ' Unlike the suppress bits, setPageSize is set to turn the option on.
                        pp.flags = pp.flags Or .setPageSize

                    Else

                        pp.flags = pp.flags And (Not .setPageSize)

                    End If
                    '
                    ' Use over print preview
                    '
                    If (m_bOverPrint) Then

                        pp.flags = pp.flags Or .applyOverPrint

                    Else

                        pp.flags = pp.flags And (Not .applyOverPrint)

                    End If

                End With

            Catch ex As Exception

                ErrorMsgToLog(" PrintAcrobatFile(): Attempt to change printing preferences! Exception message: '" & ex.Message & "'.")

                Return False

            End Try

            ' When collating, the document is printed once per copy, with every range in order
            ' each time, so copies come out as complete sets. Only the last pass's result is
            ' returned.
            If (m_bCollatePrintedCopies = True) Then
                '
                ' Turn off "Collate" option to avoid some uncontrolled print faults!
                '
                pp.NumCopies = 1

                Dim i As Integer

                For i = 1 To m_nCopiesToPrint

                    bPrintStat = (PrintTheDocument(pp, jsObj, nPDFPages))

                Next

            Else

                ' Without collation, a single pass asks Acrobat for all copies at once.
                pp.NumCopies = m_nCopiesToPrint

                bPrintStat = (PrintTheDocument(pp, jsObj, nPDFPages))

            End If

            Return bPrintStat

        End If

    End Function

    ''' <summary>
    ''' For each range, raises the first page to at least 1, caps a negative or too-large last page
    ''' at nPDFPages, converts both to zero-based numbers for pp, and calls print. For example,
    ''' range 0 to -1 on a 10-page file becomes pages 1-10, so firstPage 0 and lastPage 9. A range
    ''' starting past the end ends the loop, which also skips any ranges after it. The method
    ''' returns True if at least one print call succeeded, and False on any exception, even when
    ''' earlier ranges already printed.
    ''' </summary>
    Public Function PrintTheDocument(ByRef pp As Object, ByRef jsObj As Object, ByVal nPDFPages As Integer) As Boolean

        Dim bPrintStat As Boolean = False
        Dim nFirstPage As Integer
        Dim nLastPage As Integer

        Try

            ' i first holds the count, then is reused as the loop index.
            Dim i As Integer = m_PagesRange.GetItemsQuantity

            If (i > 0) Then

                For i = 0 To m_PagesRange.GetItemsQuantity - 1

                    nFirstPage = CMath.Maximum(1, m_PagesRange.GetItem(i).m_nFirst)

                    nLastPage = m_PagesRange.GetItem(i).m_nLast

                    If (nFirstPage > nPDFPages) Then

                        SpannedMsgToLog(" PrintAcrobatFile(): Pages range '" & nFirstPage & "-" & nLastPage & "' is out of the document!")

                        Exit For

                    End If
                    '
                    ' Process all pages, including the last one
                    '
                    If (nLastPage < 0 Or nLastPage > nPDFPages) Then

                        nLastPage = nPDFPages

                    End If
                    '
                    ' Minus one is required to convert from Acrobat page numbering array
                    ' to File page numbering array
                    '
                    pp.firstPage = nFirstPage - 1
                    pp.lastPage = nLastPage - 1
                    '
                    ' App will call 'print(pp)' several times. Every time will be oppended 1 copy of the document
                    '
                    SpannedMsgToLog(" PrintAcrobatFile(): try call print()")
                    jsObj.print(pp)

                    SpannedMsgToLog(" PrintAcrobatFile(): print() succeed")
                    ' When collating, each call prints one copy and the caller repeats it per
                    ' copy, so the count is multiplied here only when copies are not collated. For
                    ' example, 10 pages and 3 uncollated copies add 30.
                    m_ProcessedPagesCounter += (nLastPage - nFirstPage + 1) * If(m_bCollatePrintedCopies, 1, m_nCopiesToPrint)

                    bPrintStat = True

                Next

            End If

        Catch ex As Exception

            ErrorMsgToLog(" PrintAcrobatFile(): Attempt to call 'print()' failed! Exception message: '" & ex.Message & "'.")

            Return False

        End Try

        Return bPrintStat

    End Function

End Class
