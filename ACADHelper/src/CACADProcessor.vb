' Prints one drawing file to a named printer by driving the drawing application through late-bound
' COM objects, with all job options taken from the command line. ACADHelperLoadCMD must run first,
' because it fills the source, printer, copies, rotation, centering and style-sheet fields that
' ProcessACADFile reads. ProcessACADFile gets an application object through RequestACADInstanceEX
' and opens the file with OpenDrawing. It then configures and plots the active layout, restores
' what it changed, and closes the drawing. The shared fields m_AcApp, m_Drawing, m_sProgID and
' m_bAutoCloseApp carry state between these calls, and m_bAutoCloseApp decides whether
' CloseACADInstance quits the application.
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Threading
Imports System.Type
Imports System.Activator

Class CACADProcessor
    Inherits CCommon

    ''' <summary>
    ''' Passed to the base constructor in New as this helper's identifier.
    ''' </summary>
    Private Const m_sHelperID As String = "ACADHelper"
    ''' <summary>
    ''' Integer codes assigned to the application's automation properties in place of named enum
    ''' members, because every application object here is held as a late-bound Object.
    ''' </summary>
    Private Const acDemandLoadDisabled As Integer = 0
    Private Const acExtents As Integer = 1
    Private Const acScaleToFit As Integer = 0
    Private Const acPaperSpace As Integer = 0
    Private Const acModelSpace As Integer = 1
    ''' <summary>
    ''' Rotation codes run 0 to 3 in quarter-turn steps, which Rotate90CW and Rotate90CCW rely on
    ''' when they add or subtract 1.
    ''' </summary>
    Private Const ac0degrees As Integer = 0
    Private Const ac90degrees As Integer = 1
    Private Const ac180degrees As Integer = 2
    Private Const ac270degrees As Integer = 3
    ''' <summary>
    ''' Pause in milliseconds after COM calls that start work in the application, and between
    ''' connection polls.
    ''' </summary>
    Private Const m_nCOMWaitingTime As Integer = 500
    ''' <summary>
    ''' Given in seconds and multiplied by 1000 before Thread.Sleep.
    ''' </summary>
    Private Const m_nTimeForAppCloseWaiting As Integer = 15
    Private m_AcApp As Object
    Private m_Drawing As Object
    ''' <summary>
    ''' Set to True when this helper creates the instance or connects to one while polling after a
    ''' failed create. It then counts as owned and is quit when the job ends.
    ''' </summary>
    Private m_bAutoCloseApp As Boolean = False
    Private m_sProgID As String = ""
    ''' <summary>
    ''' Written to the application's Visible property after connection; False keeps the window
    ''' hidden.
    ''' </summary>
    Private m_bVisibleAppWnd As Object = False

    Private m_sPrinterName As String
    ''' <summary>
    ''' Starts at 0, but ACADHelperLoadCMD sets it to 1 unless -copies gives another value. The same
    ''' number is added to the processed-page counter after a successful plot.
    ''' </summary>
    Private m_nCopiesToPrint As Integer = 0
    Private m_sDocFile As String
    Private m_bAutoRotate As Boolean = True
    ''' <summary>
    ''' These plot settings are held as Object so they can be assigned directly to late-bound layout
    ''' properties.
    ''' </summary>
    Private m_bPlotWithLineweights As Object = True
    Private m_nPlotType As Object = acExtents
    Private m_bUseStandardScale As Object = True
    Private m_nStandardScale As Object = acScaleToFit
    Private m_bCenter As Object = True
    ''' <summary>
    ''' An empty value means no style sheet. Otherwise the file must exist, or it is skipped.
    ''' </summary>
    Private m_sStyleSheet As Object = ""
    Private m_bQuietErrorMode As Object = True

    Public Sub New()
        MyBase.New(m_sHelperID)
    End Sub

    ''' <summary>
    ''' Copies the command-line options into fields, then returns True only when -verb equals the
    ''' print verb, so an empty or unknown verb fails. The option fields are filled whether or not
    ''' the verb is accepted. Example: -src and -prn given without -copies or -autorotate yields 1
    ''' copy with autorotation and centering on.
    ''' </summary>
    Public Function ACADHelperLoadCMD() As Boolean
        Dim bSuccess As Boolean = False
        Dim cmdParser As New CCmdLineParser(Environment.GetCommandLineArgs())

        ' Logging is configured before any message is written so that every later line reaches the
        ' chosen log.
        SetLogFilePath(cmdParser.GetFeatureValue("-log", "no"))
        SpannedMsgToLog("ACADHelperLoadCMD() begins")
        SpannedMsgToLog("ACADHelperLoadCMD() command line: " + cmdParser.GetCommandLine())
        SpannedMsgToLog("ACADHelperLoadCMD() parsed features list: " + cmdParser.GetFeaturesList())

        m_sHelperAction = cmdParser.GetFeatureValue("-verb", "")
        m_sDocFile = cmdParser.GetFeatureValue("-src", "")
        m_sPrinterName = cmdParser.GetFeatureValue("-prn", "")
        m_nCopiesToPrint = cmdParser.GetIntegerFeatureValue("-copies", 1)
        m_bAutoRotate = cmdParser.GetBooleanFeatureValue("-autorotate", True)
        m_bCenter = cmdParser.GetBooleanFeatureValue("-center", True)
        m_sStyleSheet = cmdParser.GetFeatureValue("-ssheet", "")

        Select Case m_sHelperAction
            Case m_sPRINT
                bSuccess = True
        End Select

        If bSuccess Then
            SpannedMsgToLog("ACADHelperLoadCMD() succeed.")
        Else
            ErrorMsgToLog("ACADHelperLoadCMD() failed.")
        End If
        Return bSuccess
    End Function

    ''' <summary>
    ''' Closes all documents, turns off warning messages and the startup dialog, then quits and
    ''' releases the application object. Each stage has its own Try, so a failure in one still lets
    ''' the later stages run.
    ''' </summary>
    Public Sub CloseACADInstance()
        SpannedMsgToLog("CloseACADInstance() begin")
        Try
            SpannedMsgToLog("CloseACADInstance - attempt to close all opened drawings")
            m_AcApp.Documents.Close()
        Catch ex As Exception
            ErrorMsgToLog("CloseACADInstance - 'm_AcApp.Documents.Close()' failed! Exception messgae: '" + ex.Message + "'")
        End Try

        Try
            m_AcApp.Preferences.System.ShowWarningMessages = False
            m_AcApp.Preferences.System.EnableStartupDialog = False
        Catch ex As Exception
            ErrorMsgToLog("CloseACADInstance - change visibility attempt failed! Exception messgae: '" + ex.Message + "'")
        End Try

        Try
            m_AcApp.Quit()
            ' FinalReleaseComObject drops all runtime references to the object, so m_AcApp must
            ' not be used again until RequestACADInstance assigns it. The GC calls that follow let
            ' the released wrappers finalize.
            Marshal.FinalReleaseComObject(m_AcApp)
            GC.Collect()
            GC.WaitForPendingFinalizers()
        Catch ex As Exception
            ErrorMsgToLog("CloseACADInstance() failed! Exception messgae: '" + ex.Message + "'")
        End Try

        SpannedMsgToLog("CloseACADInstance() end")
    End Sub

    ''' <summary>
    ''' Once a ProgID has worked, it is cached in m_sProgID and tried alone on later calls, such as
    ''' the retry in ProcessACADFile. Otherwise the list is tried in order and the first success
    ''' wins; the result is False only if every entry fails.
    ''' </summary>
    Public Function RequestACADInstanceEX() As Boolean
        Dim bSuccess As Boolean = False
        Dim rgProgIDs As String() = New String() { _
                                                              "AutoCAD.Application", _
                                                              "AutoCAD.Application.20"}

        Dim sProgID As String

        If m_sProgID.Length > 0 Then
            Return RequestACADInstance(m_sProgID)
        End If

        For Each sProgID In rgProgIDs
            If RequestACADInstance(sProgID) Then
                m_sProgID = sProgID
                bSuccess = True
                Exit For
            End If
        Next
        Return bSuccess
    End Function

    ''' <summary>
    ''' Gets the application in three stages: attach to a running instance, otherwise create one,
    ''' otherwise poll for one that is still starting. It then checks for a COM object. If no
    ''' document is open, it adds a temporary document just to set DWGCHECK to 0, then closes it.
    ''' </summary>
    Public Function RequestACADInstance(ByVal sProgID As String) As Boolean
        Dim oTypeAcApp As Type
        SpannedMsgToLog("RequestACADInstance(...) entry point")
        Try
            SpannedMsgToLog("RequestACADInstance() - attempt to call GetTypeFromProgID('" + sProgID + "')")
            ' With throwOnError True, an unregistered ProgID raises an exception and the method
            ' returns False before any connection attempt.
            oTypeAcApp = GetTypeFromProgID(sProgID, True)
        Catch ex As Exception
            ErrorMsgToLog("RequestACADInstance() failed! ACAD is not installed? Exception message: '" + ex.Message + "'")
            Return False
        End Try

        Try
            SpannedMsgToLog("RequestACADInstance() - Try use already executed ACAD instance")
            ' Attaching to an instance that is already running does not set m_bAutoCloseApp, so
            ' ProcessACADFile leaves that instance running.
            m_AcApp = Marshal.GetActiveObject(sProgID)
        Catch exMSG1 As Exception
            SpannedMsgToLog("RequestACADInstance() - ACAD is not started? Exception message: '" + exMSG1.Message + "'")
            Try
                SpannedMsgToLog("RequestACADInstance() - Try call new ACAD instance")
                ' The second argument allows a non-public constructor; success marks the new
                ' instance as owned.
                m_AcApp = Activator.CreateInstance(oTypeAcApp, True)
                m_bAutoCloseApp = True
            Catch exMSG2 As Exception
                SpannedMsgToLog("RequestACADInstance() - 'CreateInstance(...)' exception message: '" + exMSG2.Message + "'")

                ' This loop polls for the instance for up to 20 x 500 ms = 10 s. m_bAutoCloseApp
                ' is set only here and after CreateInstance, so only an instance this helper
                ' started is quit at the end.
                For i As Integer = 1 To 20
                    Try
                        Thread.Sleep(m_nCOMWaitingTime)
                        SpannedMsgToLog("RequestACADInstance() - Attempt " & i & " (of " & 20 & ") to connect to ACAD instance.")
                        m_AcApp = Marshal.GetActiveObject(sProgID)
                        m_bAutoCloseApp = True
                        ' These settings are applied only on this polling path: hidden window, no
                        ' warning messages or startup dialog, and external references not
                        ' demand-loaded.
                        m_AcApp.Visible = False
                        m_AcApp.Preferences.System.ShowWarningMessages = False
                        m_AcApp.Preferences.System.EnableStartupDialog = False
                        m_AcApp.Preferences.OpenSave.XrefDemandLoad = acDemandLoadDisabled
                        Exit For
                    Catch ex2 As Exception
                        SpannedMsgToLog("RequestACADInstance() - 'GetActiveObject(...)' exception message: '" + ex2.Message + "'")
                    End Try
                Next
            End Try

        End Try

        Try
            ' If every stage failed, m_AcApp may be Nothing, and IsComObject throws
            ' ArgumentNullException for it; the Catch then returns False.
            If Not Marshal.IsComObject(m_AcApp) Then
                ErrorMsgToLog("RequestACADInstance(...) failed")
                Return False
            End If
        Catch ex As Exception
            ErrorMsgToLog("RequestACADInstance() failed! Exception in 'IsComObject()'. Exception message is: '" + ex.Message + "'")
            Return False
        End Try

        Dim tmpDOC As Object = Nothing
        Try
            SpannedMsgToLog("RequestACADInstance() - Attempt to disable 'Foreign DWG Files' message box")
            m_AcApp.Visible = m_bVisibleAppWnd
            ' SetVariable needs an active document, so the temporary document is added only when
            ' none is open. The pause comes before Activate on the new document.
            If 0 = m_AcApp.Documents.Count Then
                tmpDOC = m_AcApp.Documents.Add()
                Thread.Sleep(m_nCOMWaitingTime)
                tmpDOC.Activate()
                m_AcApp.ActiveDocument.SetVariable("DWGCHECK", 0)
            End If
        Catch ex As Exception
            ' A failure here is only logged; the instance is still reported as usable.
            SpannedMsgToLog("ActiveDocument.SetVariable(DWGCHECK, 0) failed! Exception message: '" + ex.Message + "'")
        End Try

        Try
            ' tmpDOC stays Nothing when documents were already open, so only the temporary
            ' document is closed, without saving.
            If Not IsNothing(tmpDOC) Then
                tmpDOC.Close(False)
                Marshal.FinalReleaseComObject(tmpDOC)
            End If
        Catch ex As Exception
            SpannedMsgToLog("RequestACADInstance() : tmpDOC.Close() failed! Exception message: '" + ex.Message + "'")
        End Try

        Return True

    End Function


    ''' <summary>
    ''' Opens the file into m_Drawing, passing False as the second argument, and returns True only
    ''' if the result is a COM object. Any exception, from Open or from the check, gives False.
    ''' sPath is not modified.
    ''' </summary>
    Public Function OpenDrawing(ByRef sPath As String) As Boolean
        Try
            SpannedMsgToLog("OpenDrawing - Attempt to open file '" + sPath + "'")
            m_Drawing = m_AcApp.Documents.Open(sPath, False)
            Thread.Sleep(m_nCOMWaitingTime)
        Catch ex As Exception
            ErrorMsgToLog("OpenDrawing failed! Exception message: '" + ex.Message + "'")
            Return False
        End Try
        Try
            Return Marshal.IsComObject(m_Drawing)
        Catch ex As Exception
            ErrorMsgToLog("IsComObject() failed! Exception message: '" + ex.Message + "'")
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Adds one quarter turn, and 270 degrees wraps to 0. A value outside 0 to 3 also returns
    ''' ac0degrees. Example: 1 gives 2.
    ''' </summary>
    Public Function Rotate90CW(ByVal nRot As Int32) As Int32
        Select Case nRot
            Case ac0degrees, ac90degrees, ac180degrees
                Return (nRot + 1) 'ac0degrees--> ac90degrees, ac90degrees--> ac180degrees, ac180degrees--> ac270degrees
        End Select
        Return ac0degrees 'ac270degrees--> ac0degrees 
    End Function

    ''' <summary>
    ''' Any value other than 1 to 3, including 0 and out-of-range codes, returns ac270degrees (3).
    ''' Example: 2 gives 1.
    ''' </summary>
    Public Function Rotate90CCW(ByVal nRot As Int32) As Int32
        Select Case nRot
            Case ac90degrees, ac180degrees, ac270degrees
                Return (nRot - 1) 'ac270degrees--> ac180degrees, ac180degrees--> ac90degrees, ac90degrees--> ac0degrees, 
        End Select
        Return ac270degrees 'ac0degrees--> ac270degrees, 
    End Function


    ''' <summary>
    ''' Runs the whole print job for m_sDocFile. Failures before a drawing is open return at once.
    ''' After the drawing is open, every path reaches EndProcessACADFile, so layout and variable
    ''' changes are undone and the drawing is closed. The result is True only when PlotToDevice
    ''' returns without exception; failed setting changes are logged, but the plot is still tried.
    ''' </summary>
    Public Function ProcessACADFile() As Boolean
        Dim itfLayout As Object = Nothing
        Dim bSuccess As Boolean = False
        Dim nActiveSpace As Integer
        Dim hDrw As Double
        Dim wDrw As Double
        Dim wPaper0 As Double
        Dim hPaper0 As Double
        Dim hPaper As Double
        Dim wPaper As Double
        Dim nPlotRotation As Integer
        ' These stay Nothing unless the version branch saves the variables; cleanup checks nCmdDia
        ' to decide whether to restore them.
        Dim nBackgroundPlot As Object = Nothing
        Dim nFileDia As Object = Nothing
        Dim nCmdDia As Object = Nothing

        ' The path opened is the one GetProcessableDocumentFile returns for the -src value, not
        ' the -src value itself.
        Dim sDrwFilePath As String = GetProcessableDocumentFile(m_sDocFile)

        If Not RequestACADInstanceEX() Then
            ErrorMsgToLog("ProcessACADFile() failed in RequestACADInstanceEX() call 01")
            Return False
        End If

        ' A failed open quits the application if this helper started it, waits
        ' m_nTimeForAppCloseWaiting * 1000 = 15000 ms, reacquires an instance and retries the open
        ' exactly once.
        If Not OpenDrawing(sDrwFilePath) Then
            If m_bAutoCloseApp Then
                CloseACADInstance()
            End If
            Thread.Sleep(m_nTimeForAppCloseWaiting * 1000)
            If Not RequestACADInstanceEX() Then
                ErrorMsgToLog("ProcessACADFile() failed in RequestACADInstanceEX() call 02")
                Return False
            End If
            If Not OpenDrawing(sDrwFilePath) Then
                ErrorMsgToLog("ProcessACADFile() failed in OpenDrawing() call")
                If m_bAutoCloseApp Then
                    CloseACADInstance()
                End If
                Return False
            End If
        End If

        ' -1 matches neither space constant, so it is never mistaken for a valid space.
        nActiveSpace = -1
        Try
            SpannedMsgToLog("ProcessACADFile(): Attempt to detect m_Drawing.ActiveSpace value")
            nActiveSpace = m_Drawing.ActiveSpace
        Catch ex As Exception
            ErrorMsgToLog("ProcessACADFile - 'm_Drawing.ActiveSpace' detection failed! Exception message: '" + ex.Message + "'")
            GoTo EndProcessACADFile
        End Try

        Try
            SpannedMsgToLog("ProcessACADFile(): Attempt to change itfLayout")
            ' The layout is taken from the active space, so the settings below apply to the space
            ' the drawing was saved in.
            Select Case nActiveSpace
                Case acPaperSpace
                    If Marshal.IsComObject(m_Drawing.PaperSpace) Then
                        itfLayout = m_Drawing.PaperSpace.Layout
                    Else
                        ErrorMsgToLog("ProcessACADFile() - invalid 'm_Drawing.PaperSpace' value!")
                    End If
                Case acModelSpace
                    If Marshal.IsComObject(m_Drawing.ModelSpace) Then
                        itfLayout = m_Drawing.ModelSpace.Layout
                    Else
                        ErrorMsgToLog("ProcessACADFile() - invalid 'm_Drawing.ModelSpace' value!")
                    End If
                Case Else
                    ErrorMsgToLog("ProcessACADFile() - invalid 'm_Drawing.ActiveSpace' value = " + m_Drawing.ActiveSpace.ToString())
            End Select

            ' itfLayout stays Nothing when the space object is not a COM object or ActiveSpace has
            ' an unexpected value. Cleanup then skips restoring the rotation.
            If IsNothing(itfLayout) Then
                ErrorMsgToLog("ProcessACADFile() - itfLayout changing failed!")
                GoTo EndProcessACADFile
            Else
                SpannedMsgToLog("ProcessACADFile(): itfLayout is selected")
            End If
        Catch ex3 As Exception
            ErrorMsgToLog("ProcessACADFile - itfLayout changing failed! Exception message: '" + ex3.Message + "'")
            GoTo EndProcessACADFile
        End Try

        ' Starts at ac0degrees so that cleanup writes it back if the rotation cannot be read.
        nPlotRotation = ac0degrees
        Try
            SpannedMsgToLog("ProcessACADFile(): Attempt to get drawing size")
            ' The drawing size is read before any change. If the read fails, both sizes stay 0, so
            ' the paper-space comparison treats the drawing as not wider than tall.
            wDrw = m_Drawing.Width
            hDrw = m_Drawing.Height
            SpannedMsgToLog("ProcessACADFile(): wDrw = " + wDrw.ToString())
            SpannedMsgToLog("ProcessACADFile(): hDrw = " + hDrw.ToString())
        Catch ex2 As Exception
            ErrorMsgToLog("ProcessACADFile - itfLayout.GetPaperSize() call failed! Exception message: '" + ex2.Message + "'")
        End Try

        Try
            SpannedMsgToLog("ProcessACADFile(): Attempt to call itfLayout.GetPaperSize()")
            ' The two sizes are passed by reference through late binding and come back filled with
            ' the paper size under the layout's original device. They are compared later with the
            ' size read after the printer change.
            itfLayout.GetPaperSize(wPaper0, hPaper0)
            SpannedMsgToLog("ProcessACADFile(): wPaper0 = " + wPaper0.ToString())
            SpannedMsgToLog("ProcessACADFile(): hPaper0 = " + hPaper0.ToString())
        Catch ex As Exception
            ErrorMsgToLog("ProcessACADFile - itfLayout.GetPaperSize() call failed! Exception message: '" + ex.Message + "'")
        End Try

        Try
            SpannedMsgToLog("ProcessACADFile(): Attempt to get itfLayout.PlotRotation")
            ' The original rotation is kept both for restoring at cleanup and for the model-space
            ' branch that has no paper size.
            nPlotRotation = itfLayout.PlotRotation
            SpannedMsgToLog("ProcessACADFile(): nPlotRotation = " + nPlotRotation.ToString())
        Catch ex As Exception
            ErrorMsgToLog("ProcessACADFile - itfLayout.GetPaperSize() call failed! Exception message: '" + ex.Message + "'")
        End Try

        Try
            SpannedMsgToLog("ProcessACADFile(): Attempt to change itfLayout.ConfigName to '" + m_sPrinterName + "'")
            ' The layout's plot device is switched to the target printer, followed by a pause
            ' before the device info is refreshed.
            itfLayout.ConfigName = m_sPrinterName

            Thread.Sleep(m_nCOMWaitingTime)
        Catch ex As Exception
            ErrorMsgToLog("ProcessACADFile - Attempt to change itfLayout.ConfigName failed! Exception message: '" + ex.Message + "'")
        End Try

        Try
            SpannedMsgToLog("ProcessACADFile(): Attempt to change printing preferences")
            ' The refresh runs before any setting is written and before the second GetPaperSize,
            ' so those later steps work with the newly selected device.
            itfLayout.RefreshPlotDeviceInfo()
            Thread.Sleep(m_nCOMWaitingTime)

            ' The numbered log lines show how far this block got. An exception skips the rest of
            ' the block, including the copy count, but the plot is still attempted.
            SpannedMsgToLog("ProcessACADFile(): 1")
            ' With the defaults, the drawing extents are scaled to fit the paper.
            itfLayout.PlotWithLineweights = m_bPlotWithLineweights
            SpannedMsgToLog("ProcessACADFile(): 2")
            itfLayout.PlotType = m_nPlotType
            SpannedMsgToLog("ProcessACADFile(): 3")
            itfLayout.UseStandardScale = m_bUseStandardScale
            SpannedMsgToLog("ProcessACADFile(): 4")
            itfLayout.StandardScale = m_nStandardScale
            SpannedMsgToLog("ProcessACADFile(): 5")
            itfLayout.CenterPlot = m_bCenter
            SpannedMsgToLog("ProcessACADFile(): 6")

            ' A style sheet that is named but missing is logged and skipped, and the plot proceeds
            ' without it.
            If m_sStyleSheet.Length > 0 Then
                If IsFileExists(m_sStyleSheet) Then
                    SpannedMsgToLog("ProcessACADFile(): attempt to change itfLayout.StyleSheet to '" + m_sStyleSheet + "'")
                    itfLayout.PlotWithPlotStyles = True
                    itfLayout.StyleSheet = m_sStyleSheet
                Else
                    ErrorMsgToLog("ProcessACADFile(): Style Sheet file '" + m_sStyleSheet + "' not found")
                End If
            End If

            SpannedMsgToLog("ProcessACADFile(): 8")
            ' Orientation is compared as a boolean: a size counts as landscape when its width is
            ' greater than its height.
            If m_bAutoRotate Then
                SpannedMsgToLog("ProcessACADFile(): Autorotation block entry point")
                Dim prnInfo As New CPrinterInfo
                ' The printer's reported page orientation is used only in the model-space branch.
                Dim prnPageOrientation As CPrinterInfo.PageOrientation = prnInfo.GetPaperOrientation(m_sPrinterName)
                SpannedMsgToLog("ProcessACADFile(): prnPageOrientation = " + prnPageOrientation.ToString())
                SpannedMsgToLog("ProcessACADFile(): itfLayout.PlotRotation (before) = " + itfLayout.PlotRotation.ToString())
                itfLayout.GetPaperSize(wPaper, hPaper)
                SpannedMsgToLog("ProcessACADFile(): wPaper = " + wPaper.ToString())
                SpannedMsgToLog("ProcessACADFile(): hPaper = " + hPaper.ToString())

                Select Case nActiveSpace
                    Case acPaperSpace
                        SpannedMsgToLog("ProcessACADFile(): m_Drawing.ActiveSpace = acPaperSpace")
                        ' Paper space turns the plot one quarter counter-clockwise when the
                        ' drawing and the original paper disagree. Example: drawing 420x297 on
                        ' paper 210x297 gives True <> False, so rotation 0 becomes ac270degrees.
                        If (wDrw > hDrw) <> (wPaper0 > hPaper0) Then
                            itfLayout.PlotRotation = Rotate90CCW(itfLayout.PlotRotation)
                        End If
                    Case acModelSpace
                        SpannedMsgToLog("ProcessACADFile(): m_Drawing.ActiveSpace = acModelSpace")

                        ' Model space compares the paper orientation after the printer change with
                        ' the original one. Example: original 297x210 and new 210x297 give False
                        ' <> True, so rotation 1 becomes 0.
                        If (wPaper0 > 0) And (wPaper0 > 0) Then
                            If ((wPaper > hPaper) <> (wPaper0 > hPaper0)) Then
                                itfLayout.PlotRotation = Rotate90CCW(itfLayout.PlotRotation)

                            Else
                                ' When the orientation did not change and the printer reports
                                ' landscape, the rotation is reset to ac0degrees.
                                If (CPrinterInfo.PageOrientation.Landscape = prnPageOrientation) Then
                                    itfLayout.PlotRotation = ac0degrees
                                End If
                            End If
                        Else
                            ' Without an original paper width, a landscape printer keeps the
                            ' original rotation, and any other orientation turns it one quarter
                            ' counter-clockwise. Example: ac0degrees on a portrait printer becomes
                            ' ac270degrees.
                            If (prnPageOrientation = CPrinterInfo.PageOrientation.Landscape) Then
                                itfLayout.PlotRotation = nPlotRotation
                            Else
                                itfLayout.PlotRotation = Rotate90CCW(nPlotRotation)
                            End If
                        End If
                End Select

                ' A result of 180 degrees is folded to 0, so this block never leaves the plot
                ' upside down.
                If ac180degrees = itfLayout.PlotRotation Then
                    itfLayout.PlotRotation = ac0degrees
                End If
                SpannedMsgToLog("ProcessACADFile(): itfLayout.PlotRotation (new value) = " + itfLayout.PlotRotation.ToString())
            End If


            SpannedMsgToLog("ProcessACADFile(): 9")

            Dim AcVersion As Object = m_AcApp.Version
            SpannedMsgToLog("ProcessACADFile(): AutoCAD version number detected: " + AcVersion)

            ' The major version is the text before the first "." converted to Single, so "18.1"
            ' gives 18 and passes the test below. A string with no "." makes Substring throw,
            ' which ends this settings block.
            Dim nVersion As Single = Convert.ToSingle(m_AcApp.Version.Substring(0, AcVersion.IndexOf(".")))

            ' For versions above 16 these variables are set to 0. This selects foreground plotting
            ' and turns off file and command dialogs. Their values are kept and written back at
            ' cleanup.
            If nVersion > 16 Then
                nBackgroundPlot = m_Drawing.GetVariable("BACKGROUNDPLOT")
                nFileDia = m_Drawing.GetVariable("FILEDIA")
                nCmdDia = m_Drawing.GetVariable("CMDDIA")
                m_Drawing.SetVariable("BACKGROUNDPLOT", 0)
                m_Drawing.SetVariable("FILEDIA", 0)
                m_Drawing.SetVariable("CMDDIA", 0)
            End If

            SpannedMsgToLog("ProcessACADFile(): 10")
            ' The copy count set here is the same value that is added to the processed-page
            ' counter after the plot.
            m_Drawing.Plot.QuietErrorMode = m_bQuietErrorMode
            m_Drawing.Plot.NumberOfCopies = m_nCopiesToPrint

            SpannedMsgToLog("ProcessACADFile(): Printing preferences successfuly changed")
        Catch ex4 As Exception
            ErrorMsgToLog("ProcessACADFile - Printing preferences changing failed! Exception message: '" + ex4.Message + "'")
        End Try

        Try
            SpannedMsgToLog("ProcessACADFile - PlotToDevice(" + m_sPrinterName + ")")
            ' The counter grows by the copy count only when this call returns without an
            ' exception.
            m_Drawing.Plot.PlotToDevice(m_sPrinterName)
            m_ProcessedPagesCounter += m_nCopiesToPrint
            bSuccess = True
        Catch ex4 As Exception
            ErrorMsgToLog("ProcessACADFile - Printing attempt failed! Exception message: '" + ex4.Message + "'")
        End Try

EndProcessACADFile:

        ' Cleanup runs on every path after a drawing was opened. The rotation read at the start and
        ' the plot and dialog variables are written back before the drawing is closed without
        ' saving.
        Try
            SpannedMsgToLog("ProcessACADFile() - Attempt to finish work")
            Thread.Sleep(m_nCOMWaitingTime)
            If Not IsNothing(itfLayout) Then
                SpannedMsgToLog("ProcessACADFile - Attempt to restore itfLayout.PlotRotation value")
                itfLayout.PlotRotation = nPlotRotation
            End If
            ' nCmdDia is set only after all three variables were read, so the three are restored
            ' together or not at all.
            If Not IsNothing(nCmdDia) Then
                m_Drawing.SetVariable("BACKGROUNDPLOT", nBackgroundPlot)
                m_Drawing.SetVariable("FILEDIA", nFileDia)
                m_Drawing.SetVariable("CMDDIA", nCmdDia)
            End If
            SpannedMsgToLog("ProcessACADFile - Attempt to close document")
            m_Drawing.Close(False)
            SpannedMsgToLog("ProcessACADFile - Attempt to call FinalReleaseComObject()")
            ' After this release, m_Drawing must not be used until OpenDrawing assigns it again.
            Marshal.FinalReleaseComObject(m_Drawing)
        Catch ex As Exception
            ErrorMsgToLog("ProcessACADFile - Close() failed! Exception message: '" + ex.Message + "'")
        End Try
        ' The application is quit only if this helper started it.
        If m_bAutoCloseApp Then
            CloseACADInstance()
        End If

        If bSuccess Then
            SpannedMsgToLog("ProcessACADFile() - succesfully finished")
        Else
            ErrorMsgToLog("ProcessACADFile() - failed")
        End If
        Return bSuccess
    End Function

End Class
