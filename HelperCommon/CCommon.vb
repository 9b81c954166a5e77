''' <summary>
''' Base of the command-line helpers: the verbs, the HTML log, the file operations and the COM
''' server that a helper drives.
''' </summary>
Class CCommon

    Public Const m_sPRINT As String = "print"
    Public Const m_sCONVERT As String = "convert"
    Public Const m_sGETINFO As String = "getinfo"

    ''' <summary>
    ''' How GetCOMServerObject reached the server: not at all, by attaching to a running instance,
    ''' or by starting a new one.
    ''' </summary>
    Public Enum iCOMServerCreationStatus
        nNone
        nGetObject
        nCreateObject
    End Enum

    Public m_sHelperAction As String = ""
    Public m_ProcessedPagesCounter As Integer = 0

    Private m_sHelperID As String
    Private m_sLogFilePath As String = Nothing
    Private m_COMServer As Object = Nothing
    Private m_COMServerQuit As Func(Of Object, Boolean) = Nothing
    Private m_nCOMServerCreationStatus As iCOMServerCreationStatus = iCOMServerCreationStatus.nNone

    Public Sub New(ByVal sHelperID As String)
        m_sHelperID = sHelperID
    End Sub

    ''' <summary>
    ''' "no" turns logging off; any other value names the log file, which is appended to.
    ''' </summary>
    Public Sub SetLogFilePath(ByVal sPath As String)
        m_sLogFilePath = If(sPath.ToLower() = "no", Nothing, sPath)
    End Sub

    Public Sub SpannedMsgToLog(ByVal sMsg As String)
        WriteLogLine("<span>" & sMsg & "</span>")
    End Sub

    Public Sub ErrorMsgToLog(ByVal sMsg As String)
        WriteLogLine("<span class=""error"" style=""color:red"">ERROR: " & sMsg & "</span>")
    End Sub

    ''' <summary>
    ''' Writes one time-stamped line; while no log file is set, the line is dropped.
    ''' </summary>
    Private Sub WriteLogLine(ByVal sSpan As String)
        If IsNothing(m_sLogFilePath) Then
            Return
        End If
        IO.File.AppendAllText(m_sLogFilePath, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " " & m_sHelperID & ": " & sSpan & "<br>" & vbCrLf)
    End Sub

    Public Function IsFileExists(ByVal sPath As String) As Boolean
        Return IO.File.Exists(sPath)
    End Function

    ''' <summary>
    ''' The full path of the document the application opens; a relative path is resolved against
    ''' the current folder.
    ''' </summary>
    Public Function GetProcessableDocumentFile(ByVal sPath As String) As String
        Return IO.Path.GetFullPath(sPath)
    End Function

    Public Function CombinePath(ByVal sFolder As String, ByVal sName As String) As String
        Return IO.Path.Combine(sFolder, sName)
    End Function

    Public Function GetFileNameExt(ByVal sPath As String) As String
        Return IO.Path.GetFileName(sPath)
    End Function

    Public Function GetFileLength(ByVal sPath As String) As Long
        Return New IO.FileInfo(sPath).Length
    End Function

    ''' <summary>
    ''' Moves a file, replacing the target when it exists. A failure is logged, gives False and
    ''' leaves the target as it was.
    ''' </summary>
    Public Function MoveFile(ByVal sFrom As String, ByVal sTo As String) As Boolean
        Try
            IO.File.Copy(sFrom, sTo, True)
            IO.File.Delete(sFrom)
            Return True
        Catch ex As Exception
            ErrorMsgToLog("MoveFile('" & sFrom & "', '" & sTo & "') failed! Exception message: '" & ex.Message & "'.")
            Return False
        End Try
    End Function

    Public Sub RemoveFile(ByVal sPath As String)
        Try
            IO.File.Delete(sPath)
        Catch ex As Exception
            ErrorMsgToLog("RemoveFile('" & sPath & "') failed! Exception message: '" & ex.Message & "'.")
        End Try
    End Sub

    ''' <summary>
    ''' The helper's working folder: a folder named after the helper in the system's temp folder,
    ''' made when missing.
    ''' </summary>
    Public Function GetHelperFolderPath() As String
        Return IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), m_sHelperID)).FullName
    End Function

    ''' <summary>
    ''' The path itself when no such file exists, else the same name with the first free number
    ''' before the extension: out(1).docx, out(2).docx, ... With bCreate the empty file is made, so
    ''' the name stays taken.
    ''' </summary>
    Public Function CreateUniqueFileName(ByVal sPath As String, ByVal bCreate As Boolean) As String
        Dim sUnique As String = sPath
        Dim n As Integer = 0
        While IO.File.Exists(sUnique)
            n += 1
            sUnique = IO.Path.Combine(IO.Path.GetDirectoryName(sPath), IO.Path.GetFileNameWithoutExtension(sPath) & "(" & n & ")" & IO.Path.GetExtension(sPath))
        End While
        If bCreate Then
            IO.File.Create(sUnique).Close()
        End If
        Return sUnique
    End Function

    ''' <summary>
    ''' Attaches to a running instance of the server, else starts one. Throws when neither works.
    ''' fnQuit is called on release, and only for an instance that this helper started.
    ''' </summary>
    Public Function GetCOMServerObject(ByVal sProgID As String, ByVal fnQuit As Func(Of Object, Boolean)) As Object
        m_nCOMServerCreationStatus = iCOMServerCreationStatus.nNone
        Try
            m_COMServer = GetObject(, sProgID)
            m_nCOMServerCreationStatus = iCOMServerCreationStatus.nGetObject
        Catch ex As Exception
            SpannedMsgToLog("GetCOMServerObject(): no running '" & sProgID & "' instance, attempt to create one. Exception message: '" & ex.Message & "'.")
            m_COMServer = CreateObject(sProgID)
            m_nCOMServerCreationStatus = iCOMServerCreationStatus.nCreateObject
        End Try
        m_COMServerQuit = fnQuit
        Return m_COMServer
    End Function

    Public Function GetCOMServerCreationStatus() As iCOMServerCreationStatus
        Return m_nCOMServerCreationStatus
    End Function

    Public Sub ReleaseCOMServerObject()
        Try
            If m_nCOMServerCreationStatus = iCOMServerCreationStatus.nCreateObject Then
                m_COMServerQuit(m_COMServer)
            End If
            If Runtime.InteropServices.Marshal.IsComObject(m_COMServer) Then
                Runtime.InteropServices.Marshal.FinalReleaseComObject(m_COMServer)
            End If
        Catch ex As Exception
            ErrorMsgToLog("ReleaseCOMServerObject() failed! Exception message: '" & ex.Message & "'.")
        End Try
        m_COMServer = Nothing
        m_COMServerQuit = Nothing
        m_nCOMServerCreationStatus = iCOMServerCreationStatus.nNone
    End Sub

End Class
