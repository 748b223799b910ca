' Gives attachment code one set of helpers: it checks file sizes against the configured limit,
' merges PDFs, converts files and images to bytes, and saves, copies, deletes or downloads files
' at one of three location types (shared server folder, Sharepoint, or a storage service reached
' through DAL.FileLocations). Folder paths come from getSourceDirectory2024, which fills shared
' DAL.FileAttachment fields on first use and returns one entry per document folder of a source
' record. The save and copy routines loop over that list. Temporary copies go under getTMPFolder.
' Failures go to an optional WriteLogDelegate and are then either rethrown (saving, joining) or
' returned as message text in place of the normal result (copy, delete, download).
#Region "Imports"

Imports DevExpress.Docs
Imports DevExpress.Pdf
Imports DevExpress.XtraPdfViewer
#End Region

Public Class Utils
    ''' <summary>
    ''' Unknown is returned when CompareContentSize gets Nothing or hits an exception.
    ''' ValidateFileSize acts only on Larger, so Unknown, Equal and Smaller all let a file through.
    ''' </summary>
    Public Enum FileSizeCompareResponse
        Unknown = 0
        Smaller = 1
        Equal = 2
        Larger = 3
    End Enum
    ''' <summary>
    ''' Callers pass these to receive exceptions and progress text. Each direct call in this class
    ''' first checks the delegate for Nothing, so both may be omitted.
    ''' </summary>
    Public Delegate Sub WriteLogDelegate(ex As Exception)
    Public Delegate Sub ShowProgressDelegate(s As String)
    ''' <summary>
    ''' Reads the whole file into memory and measures it against the limit in DAL.FileAttachment. A
    ''' path that does not exist passes without error, and only a Larger result throws.
    ''' </summary>
    Public Shared Sub ValidateFileSize(strFile As String)
        If IO.File.Exists(strFile) Then
            Dim t = CompareContentSize(ConvertFile2Bytes(strFile), DAL.FileAttachment.AllowedFileSize, DAL.FileAttachment.AllowedFileSizeType)
            Select Case t
                Case FileSizeCompareResponse.Larger
                    Throw New Exception(String.Format("File exceeds filesystem size limit [{0} {1}]. Please choose another file.", DAL.FileAttachment.AllowedFileSize, DAL.FileAttachment.AllowedFileSizeType.ToString))
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Creates an empty PDF at destFile and appends each existing input in array order, skipping
    ''' paths that are missing. Without a destFile it builds a random upper-case hex name from a
    ''' GUID with the hyphens removed, placed in the temp folder. It returns the path of the merged
    ''' file. Errors are logged and rethrown.
    ''' </summary>
    Public Shared Function JoinFiles(files() As String, Optional destFile As String = "", Optional deleteFileAfterJoin As Boolean = True, Optional writeLog As WriteLogDelegate = Nothing) As String
        Try
            If destFile.Length = 0 Then
                Dim sDestFile = Guid.NewGuid.ToString.Replace("-", "").ToUpper
                destFile = getFileTempPath(String.Format("{0}.pdf", sDestFile))
            End If
            ' Any previous file at the target is removed so CreateEmptyDocument starts from a new
            ' document.
            If IO.File.Exists(destFile) Then
                IO.File.Delete(destFile)
            End If
            Using oPdf As New PdfDocumentProcessor
                oPdf.CreateEmptyDocument(destFile)
                For Each item In files
                    If IO.File.Exists(item) Then
                        oPdf.AppendDocument(item)
                        ' Each input is deleted right after it is appended. If a later append
                        ' throws, the inputs not yet reached stay on disk.
                        If deleteFileAfterJoin Then
                            IO.File.Delete(item)
                        End If
                    End If
                Next
            End Using
        Catch ex As Exception
            If writeLog IsNot Nothing Then writeLog(ex)
            Throw
        End Try
        Return destFile
    End Function

    ''' <summary>
    ''' Always encodes as JPEG, whatever the source format. Any failure, including a Nothing image,
    ''' returns Nothing instead of throwing.
    ''' </summary>
    Public Shared Function ConvertImage2Bytes(ByVal Image2Convert As Image) As Byte()
        Try
            Dim ms As New IO.MemoryStream()
            Image2Convert.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
            Return ms.ToArray
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Return the size by Kb (= 1024 bytes)
    ''' </summary>
    ''' <param name="data"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SizeInKB(ByVal data() As Byte) As Decimal
        ' A Nothing array counts as 0 KB rather than raising an exception.
        If IsNothing(data) Then
            Return 0
        Else
            ' Example: 1536 bytes gives 1.5, and 1000 bytes gives 1000/1024 = 0.9765625, rounded
            ' to 0.98.
            Return Math.Round(CDec(data.Length) / 1024, 2)
        End If
    End Function
    ''' <summary>
    ''' Any failure to read the file, a missing path included, gives 0. A result of 0 therefore
    ''' cannot tell an empty file from an unreadable one.
    ''' </summary>
    Public Shared Function SizeInKB(FileName As String) As Decimal
        Try
            Return SizeInKB(ConvertFile2Bytes(FileName))
        Catch ex As Exception
        End Try
        Return (0)
    End Function

    ''' <summary>
    ''' Divides by 1024 while the quotient is still above 1024, and counts each extra division in
    ''' sizeUnit. For example, 5,242,880 bytes gives 5120 (sizeUnit = 1) and then 5, so tempSize = 5 and
    ''' sizeUnit = 1. sizeUnit = 0 means tempSize is in KB, 1 in MB, and so on, so FileSizeType's numeric
    ''' values must follow that same order.
    ''' </summary>
    Private Shared Function CompareContentSize(attachmentFileSize As Byte(), compareSize As Decimal, sizeType As DAL.FileSizeType) As FileSizeCompareResponse
        Try
            If attachmentFileSize Is Nothing Then
                Return FileSizeCompareResponse.Unknown
            End If

            ' A value of exactly 1024 stays in the current unit because the loop needs more than
            ' 1024. For example, 1,048,576 bytes ends as 1024 with sizeUnit 0 (KB), so against a 1
            ' MB limit the unit branch below returns Smaller.
            Dim length = attachmentFileSize.Length
            Dim fileSize As Decimal = length
            Dim tempSize As Decimal = 0
            Dim flag As Boolean = True
            Dim sizeUnit As Integer = 0

            Do While flag
                tempSize = fileSize / 1024
                If tempSize > 1024 Then
                    flag = True
                    fileSize = tempSize
                    sizeUnit += 1
                Else
                    flag = False
                End If
            Loop
            If sizeUnit = sizeType Then
                ' Equality uses the value rounded to two decimals, while the larger/smaller test
                ' uses the raw value. For example, with a 5 MB limit, 5.004 rounds to 5.00 and is
                ' Equal (accepted), but 5.006 rounds to 5.01 and is Larger.
                If Math.Round(tempSize, 2) = compareSize Then
                    Return FileSizeCompareResponse.Equal
                Else
                    Return IIf(tempSize > compareSize, FileSizeCompareResponse.Larger, FileSizeCompareResponse.Smaller)
                End If
            Else
                ' When the units differ, the unit alone decides the result. For example, 2048
                ' bytes (2 KB, sizeUnit = 0) against a 1 MB limit is Smaller, whatever the numbers
                ' are.
                Return IIf(sizeUnit > sizeType, FileSizeCompareResponse.Larger, FileSizeCompareResponse.Smaller)
            End If
        Catch ex As Exception
            Return FileSizeCompareResponse.Unknown
        End Try
    End Function

    ''' <summary>
    ''' Opens the file with FileMode.Open, so a missing file raises FileNotFoundException. The
    ''' exception is rethrown for callers such as SizeInKB(String) to handle.
    ''' </summary>
    Public Shared Function ConvertFile2Bytes(ByVal FileName As String) As Byte()
        Try
            Dim st As New IO.FileStream(FileName, IO.FileMode.Open)
            ' VB array bounds are upper indexes, so this gives exactly Length bytes. An empty file
            ' gives bt(-1), which is an empty array.
            Dim bt(st.Length - 1) As Byte
            st.Read(bt, 0, st.Length)
            st.Close()
            Return bt
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function
    ''' <summary>
    ''' Get Filename only
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ReturnRawFileName(filename As String) As String
        ' A forward slash is checked before a backslash. A path holding both kinds is cut only at
        ' its last "/". For example, "C:\a/b\c.txt" returns "b\c.txt". A name with no separator is
        ' returned unchanged.
        Dim strSepa = String.Empty
        If filename.Contains("/") Then
            strSepa = "/"
        ElseIf filename.Contains("\") Then
            strSepa = "\"
        End If

        If strSepa.Length > 0 Then
            Return filename.Substring(filename.LastIndexOf(strSepa) + 1)
        Else
            Return filename
        End If
    End Function
    ''' <summary>
    ''' Writes the bytes into every folder of the source (UseMainFolderOnly is False) for the chosen
    ''' location type. The first failure is logged and rethrown, so folders after it in the list are
    ''' not written.
    ''' </summary>
    Public Shared Sub SaveToFileSystem(FileName As String, data() As Byte, sourceId As Long, Source As DAL.SourceType, LocationType As DAL.FileLocations.FileLocationTypes, writeLog As WriteLogDelegate)

        For Each sFolder In getSourceDirectory2024(sourceId, Source, "", False, LocationType, False)
            Try
                Select Case LocationType
                    Case DAL.FileLocations.FileLocationTypes.SharedServerFolder
                        Dim di As New IO.DirectoryInfo(sFolder)
                        ' The shared-folder target is built by joining the folder and the name
                        ' with a backslash.
                        Using fs As New IO.FileStream(di.FullName & "\" & FileName, IO.FileMode.OpenOrCreate, IO.FileAccess.Write)
                            Dim size As Integer = 0
                            size = data.Length
                            'changes: getting issue with "File is in use by another applicationn"
                            'so did this change
                            fs.Write(data, 0, size)
                            fs.Close()
                        End Using

                    Case DAL.FileLocations.FileLocationTypes.Sharepoint
                        ' A Sharepoint client is built on every folder pass using the shared
                        ' connection string, and readiness is checked before each upload.
                        Dim sharepointFile = New DAL.FileLocations.Sharepoint(DAL.FileAttachment.g_ConnectionString, writeLog)
                        If Not sharepointFile.isready Then
                            Throw New Exception("Connection from SOLMETIA to sharepoint is not ready")
                        End If
                        sharepointFile.uploadFile(FileName, sFolder, data)
                    Case DAL.FileLocations.FileLocationTypes.SOLMETIAStorage
                        ' The storage branch stages the bytes as a temp file under the bare file
                        ' name, removing any stale copy first. It then uploads from that file to
                        ' folder + "/" + name.
                        Dim sFileTemp = IO.Path.Combine(getTMPFolder, IO.Path.GetFileName(FileName))
                        If IO.File.Exists(sFileTemp) Then IO.File.Delete(sFileTemp)
                        IO.File.WriteAllBytes(sFileTemp, data)
                        Dim desFilePath = sFolder.Trim
                        If Not desFilePath.EndsWith("/") Then
                            desFilePath &= "/"
                        End If
                        desFilePath &= IO.Path.GetFileName(FileName)
                        DAL.FileLocations.SOLMETIAStorage.uploadFile(sFileTemp, desFilePath)
                End Select

            Catch ex As Exception
                If writeLog IsNot Nothing Then writeLog(ex)
                Throw
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Copies an existing file to every folder of the source. DestFileName is cut down to its
    ''' file-name part. SourceFolder and useRootFolder are passed to getSourceDirectory2024, where
    ''' useRootFolder gives a single target. connectionString overrides the shared one only for the
    ''' Sharepoint branch.
    ''' </summary>
    Public Shared Sub SaveToFileSystem(sourceFileName As String, DestFileName As String, sourceId As Long, Source As DAL.SourceType, LocationType As DAL.FileLocations.FileLocationTypes, writeLog As WriteLogDelegate, Optional SourceFolder As String = "", Optional useRootFolder As Boolean = False, Optional connectionString As String = "")
        Dim lstFolder = getSourceDirectory2024(sourceId, Source, SourceFolder, useRootFolder, LocationType, False)
        DestFileName = IO.Path.GetFileName(DestFileName)
        Dim strConn = String.Empty
        If connectionString <> "" Then
            strConn = connectionString
        Else
            strConn = DAL.FileAttachment.g_ConnectionString
        End If

        For Each sFolder In lstFolder
            Try
                Select Case LocationType
                    Case DAL.FileLocations.FileLocationTypes.SharedServerFolder
                        Dim sTemp = DestFileName.TrimStart("\"c, "/"c)
                        Dim destFile = IO.Path.Combine(sFolder, sTemp)
                        If IO.File.Exists(sourceFileName) Then
                            ' An existing target is deleted before the overwriting copy. A missing
                            ' source throws inside the Try, so it is logged and then rethrown.
                            If IO.File.Exists(destFile) Then
                                IO.File.Delete(destFile)
                            End If
                            IO.File.Copy(sourceFileName, destFile, True)
                        Else
                            Throw New Exception(String.Format("Cannot access the file: {0}", sourceFileName))
                        End If

                    Case DAL.FileLocations.FileLocationTypes.Sharepoint
                        Dim sharepointFile = New DAL.FileLocations.Sharepoint(strConn, writeLog)
                        If Not sharepointFile.isready Then
                            Throw New Exception("Connection from SOLMETIA to sharepoint is not ready")
                        End If
                        sharepointFile.uploadFile(sourceFileName, DestFileName, sFolder)
                    Case DAL.FileLocations.FileLocationTypes.SOLMETIAStorage
                        ' Example: folder "projects\p1\Attachment" with name "a.pdf" becomes
                        ' "projects/p1/Attachment/a.pdf".
                        Dim desFilePath = sFolder.Replace("\", "/")
                        If Not desFilePath.EndsWith("/") Then
                            desFilePath &= "/"
                        End If
                        desFilePath &= DestFileName
                        DAL.FileLocations.SOLMETIAStorage.uploadFile(sourceFileName, desFilePath)
                End Select

            Catch ex As Exception
                If writeLog IsNot Nothing Then writeLog(ex)
                Throw
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Same three branches as the overload above, but for one caller-given folder with no folder
    ''' lookup, and always with the shared connection string.
    ''' </summary>
    Public Shared Sub SaveToFileSystem(sourceFileName As String, DestFileName As String, Destfolder As String, LocationType As DAL.FileLocations.FileLocationTypes, writeLog As WriteLogDelegate)

        DestFileName = IO.Path.GetFileName(DestFileName)
        Dim strConn = DAL.FileAttachment.g_ConnectionString

        Try
            Dim sFolder = Destfolder
            Select Case LocationType
                Case DAL.FileLocations.FileLocationTypes.SharedServerFolder
                    Dim sTemp = DestFileName.TrimStart("\"c, "/"c)
                    Dim destFile = IO.Path.Combine(sFolder, sTemp)
                    If IO.File.Exists(sourceFileName) Then
                        If IO.File.Exists(destFile) Then
                            IO.File.Delete(destFile)
                        End If
                        IO.File.Copy(sourceFileName, destFile, True)
                    Else
                        Throw New Exception(String.Format("Cannot access the file: {0}", sourceFileName))
                    End If

                Case DAL.FileLocations.FileLocationTypes.Sharepoint
                    Dim sharepointFile = New DAL.FileLocations.Sharepoint(strConn, writeLog)
                    If Not sharepointFile.isready Then
                        Throw New Exception("Connection from SOLMETIA to sharepoint is not ready")
                    End If
                    sharepointFile.uploadFile(sourceFileName, DestFileName, sFolder)
                Case DAL.FileLocations.FileLocationTypes.SOLMETIAStorage
                    Dim desFilePath = sFolder.Replace("\", "/")
                    If Not desFilePath.EndsWith("/") Then
                        desFilePath &= "/"
                    End If
                    desFilePath &= DestFileName
                    DAL.FileLocations.SOLMETIAStorage.uploadFile(sourceFileName, desFilePath)
            End Select

        Catch ex As Exception
            If writeLog IsNot Nothing Then writeLog(ex)
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' get source's directory based on sourceid and sourcetype
    ''' </summary>
    ''' <param name="SourceId"></param>
    ''' <param name="Source"></param>
    ''' <param name="SourceFolder">if no sourcefolder then use default file attached location in settings</param>
    ''' <param name="useRootFolder">if true, we do not care about the source ID, only use clientID to create root folder</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSourceDirectory2024(SourceId As Long, Source As DAL.SourceType, Optional SourceFolder As String = "", Optional useRootFolder As Boolean = False, Optional LocationType As DAL.FileLocations.FileLocationTypes = DAL.FileLocations.FileLocationTypes.SharedServerFolder, Optional UseMainFolderOnly As Boolean = True) As List(Of String)
        ' The client id is loaded only while the shared field is empty. It stays in that Shared
        ' field, so every later call in the process reuses it.
        If DAL.FileAttachment.g_ClientId.Length = 0 Then
            DAL.FileAttachment.g_ClientId = DAL.FileAttachmentExtended.getClientID()
        End If
        ' The attachment root is loaded only for the shared-folder type. For the other types
        ' SourceFolder keeps the value passed in, and the returned entries are relative paths.
        If LocationType = DAL.FileLocations.FileLocationTypes.SharedServerFolder AndAlso DAL.FileAttachment.g_AttachmentLocation.Length = 0 Then
            DAL.FileAttachment.g_AttachmentLocation = DAL.FileAttachmentExtended.getFileLocation
        End If

        If LocationType = DAL.FileLocations.FileLocationTypes.SharedServerFolder AndAlso SourceFolder.Length = 0 Then
            SourceFolder = DAL.FileAttachment.g_AttachmentLocation
        End If

        ' For shared folders the root is created if missing. A lookup can therefore create
        ' directories as a side effect, including under a restore or backup root passed in by
        ' downloadFile.
        If LocationType = DAL.FileLocations.FileLocationTypes.SharedServerFolder AndAlso IO.Directory.Exists(SourceFolder) = False Then
            IO.Directory.CreateDirectory(SourceFolder)
        End If
        ' A root-folder request skips getDocFolder and returns a one-entry list holding
        ' SourceFolder alone.
        If useRootFolder Then
            Return New List(Of String) From {SourceFolder}
        Else
            'db will return the array of folder name
            'Ex: If rfq has the structure as below
            ' rfq
            '   |-- Attachment
            '   |-- projects 
            '         |-- project1
            '               |-- Attachment 1
            '               |-- Attachment 2
            ' then it will return below
            ' sourceFolder:= Attachment
            ' projects\xxx\projectname\Attachment
            Dim lst = DAL.FileAttachmentExtended.getDocFolder(Source, DAL.FileAttachment.g_ClientId, SourceId, UseMainFolderOnly)
            Dim lstRes As New List(Of String)
            For Each item In lst
                Dim sTemp = item
                ' A leading backslash would make Path.Combine treat the entry as rooted and drop
                ' SourceFolder, so it is stripped first.
                If sTemp.StartsWith("\") Then
                    sTemp = sTemp.TrimStart("\"c, "/"c)
                End If
                Dim subFolder = IO.Path.Combine(SourceFolder, sTemp)

                If LocationType = DAL.FileLocations.FileLocationTypes.SharedServerFolder AndAlso IO.Directory.Exists(subFolder) = False Then
                    IO.Directory.CreateDirectory(subFolder)
                End If
                ' For the remote types the combined path is discarded in favour of the relative
                ' entry with forward slashes. For example, "\projects\p1\Attachment" becomes
                ' "projects/p1/Attachment", whatever SourceFolder holds.
                If LocationType = DAL.FileLocations.FileLocationTypes.Sharepoint OrElse LocationType = DAL.FileLocations.FileLocationTypes.SOLMETIAStorage Then
                    subFolder = sTemp.TrimStart("\"c, "/"c).Replace("\", "/")
                End If
                lstRes.Add(subFolder)
            Next
            Return lstRes
        End If
    End Function

    ''' <summary>
    ''' Takes the first main folder of the From record as the source and every folder of the To
    ''' record as targets, and copies each row from getFilesToCopy into each target. A failure in
    ''' one target is logged and the loop goes on. It returns an empty string on success or the
    ''' message of an outer failure.
    ''' </summary>
    Public Shared Function copyFiles(FromID As Long, FromSource As DAL.SourceType, ToID As Long, ToSource As DAL.SourceType, LocationType As DAL.FileLocations.FileLocationTypes, writeLog As WriteLogDelegate, Optional showProgress As ShowProgressDelegate = Nothing) As String
        Try

            Dim lstFromSource = getSourceDirectory2024(FromID, FromSource, "", False, LocationType, True)
            If lstFromSource.Count = 0 Then 'not found souce directory
                Return "There is no souce folder to copy file"
            End If
            ' Only the first main folder is used as the source, even if the lookup returned more.
            Dim FromFolder = lstFromSource.Item(0)

            Dim dt = DAL.FileAttachmentExtended.getFilesToCopy(FromID, FromSource)
            If showProgress IsNot Nothing Then
                showProgress(String.Format("{0} file(s) in the {1} to copy ...", dt.Rows.Count, FromFolder))
            End If
            ' An empty or missing file list counts as success and returns an empty string.
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return String.Empty

            Dim lstDestFolder = getSourceDirectory2024(ToID, ToSource, "", False, LocationType, False)


            For Each sDestFolder In lstDestFolder
                Try
                    If showProgress IsNot Nothing Then showProgress(String.Format("Copy files {0} to {1}...", FromFolder, sDestFolder))
                    For Each r As DataRow In dt.Rows
                        CopyOneFile(FromFolder, sDestFolder, r, LocationType, writeLog, showProgress)
                    Next
                Catch ex As Exception
                    If writeLog IsNot Nothing Then writeLog(ex)
                End Try

            Next

            Return String.Empty

        Catch ex As Exception
            If writeLog IsNot Nothing Then writeLog(ex)
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Each row must have an "overwrite" column that converts to Boolean and a "Name" column. On
    ''' shared folders, File.Copy throws IOException when the target exists and overwrite is False;
    ''' that is caught, logged and returned as the message. It returns an empty string on success.
    ''' </summary>
    Private Shared Function CopyOneFile(sourceDirectory As String, DestFolder As String, FileData As DataRow, LocationType As DAL.FileLocations.FileLocationTypes, writeLog As WriteLogDelegate, showProgress As ShowProgressDelegate) As String
        Try
            Dim bOverwrite As Boolean = CType(FileData("overwrite"), Boolean)
            Dim fileName = FileData("Name").ToString()

            Dim sourcefileP = IO.Path.Combine(sourceDirectory, fileName)
            If showProgress IsNot Nothing Then showProgress(String.Format("Copy file {0} from {1} to {2}...", fileName, sourceDirectory, DestFolder))

            If LocationType = DAL.FileLocations.FileLocationTypes.SharedServerFolder Then
                Dim destfile = IO.Path.Combine(DestFolder, fileName)
                IO.File.Copy(sourcefileP, destfile, bOverwrite)
            ElseIf LocationType = DAL.FileLocations.FileLocationTypes.SOLMETIAStorage Then
                Dim sourceFile = sourcefileP.Replace("\", "/")
                ' Path.Combine joins with a backslash on Windows, so the result is converted to
                ' forward slashes for the storage call.
                Dim destFile = IO.Path.Combine(DestFolder, fileName).Replace("\", "/")
                Dim er = DAL.FileLocations.SOLMETIAStorage.copyFile(sourceFile, destFile, bOverwrite)
                If er.Length > 0 Then Return er
            ElseIf LocationType = DAL.FileLocations.FileLocationTypes.Sharepoint Then
                ' The Sharepoint copy receives the source folder and the file name separately, not
                ' one combined path.
                Dim sourceFile = sourceDirectory.Replace("\", "/")
                Dim destFolderPath = DestFolder.Replace("\", "/")
                Dim sharepointFile As DAL.FileLocations.Sharepoint = New DAL.FileLocations.Sharepoint(DAL.FileAttachment.g_ConnectionString, writeLog)
                If Not sharepointFile.isready Then
                    Return "Connection from SOLMETIA to sharepoint is not ready"
                End If
                Return sharepointFile.copyOneFile(fileName, sourceFile, destFolderPath)
            End If

            Return String.Empty
        Catch ex As Exception
            If writeLog IsNot Nothing Then writeLog(ex)
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Returns the first main folder, or "" when the lookup finds none.
    ''' </summary>
    Public Shared Function getMainFolder(sourceId As Long, source As DAL.SourceType, LocationType As DAL.FileLocations.FileLocationTypes, Optional sourceFolder As String = "") As String
        Dim lst = getSourceDirectory2024(sourceId, source, sourceFolder, False, LocationType, True)
        If lst.Count > 0 Then Return lst(0)
        Return ""
    End Function
    ''' <summary>
    ''' Deletes one file from the main folder of the source. A missing shared-folder file is ignored
    ''' without error. The remote branches return their client's result. Failures return text that
    ''' includes the source id.
    ''' </summary>
    Public Shared Function deleteFile(sourceId As Long, fileNameOnly As String, source As DAL.SourceType, LocationType As DAL.FileLocations.FileLocationTypes, writeLog As WriteLogDelegate) As String
        Try
            Dim sFolder = getMainFolder(sourceId, source, LocationType)
            If LocationType = DAL.FileLocations.FileLocationTypes.SharedServerFolder Then
                Dim sFilePath = IO.Path.Combine(sFolder, fileNameOnly)
                If IO.File.Exists(sFilePath) Then
                    IO.File.Delete(sFilePath)
                End If
            ElseIf LocationType = DAL.FileLocations.FileLocationTypes.Sharepoint Then
                Dim sharepointFile As DAL.FileLocations.Sharepoint = New DAL.FileLocations.Sharepoint(DAL.FileAttachment.g_ConnectionString, writeLog)
                If Not sharepointFile.isready Then
                    Return "Connection from SOLMETIA to sharepoint is not ready"
                End If
                Return sharepointFile.deleteFile(fileNameOnly, sFolder)
            ElseIf LocationType = DAL.FileLocations.FileLocationTypes.SOLMETIAStorage Then
                Dim tmpFolder = getTMPFolder()
                sFolder.Trim()
                If Not sFolder.EndsWith("/") Then
                    sFolder &= "/"
                End If
                ' Builds the remote path as folder, then "/", then the file name.
                sFolder &= fileNameOnly
                Return DAL.FileLocations.SOLMETIAStorage.deleteFile(sFolder)
            End If
            Return String.Empty
        Catch ex As Exception
            If writeLog IsNot Nothing Then writeLog(ex)
            Return String.Format("Delete file in source Id {0} error: {1}{2}", sourceId, vbCrLf, ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' download file to temp folder and return full path
    ''' </summary>
    ''' <param name="SourceId"></param>
    ''' <param name="fileNameOnly"></param>
    ''' <param name="source"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function downloadFile(SourceId As Long, fileNameOnly As String, source As DAL.SourceType, LocationType As DAL.FileLocations.FileLocationTypes, writeLog As WriteLogDelegate) As String
        Try
            Dim sFolder = getMainFolder(SourceId, source, LocationType)
            If LocationType = DAL.FileLocations.FileLocationTypes.SharedServerFolder Then
                Dim destFile = IO.Path.Combine(sFolder, fileNameOnly)
                If IO.File.Exists(destFile) Then
                    Return destFile
                Else
                    Dim sRestorePath = DAL.FileAttachmentExtended.getWebBackupLocation(1) 'get the restore path
                    If sRestorePath.Length > 0 Then
                        sFolder = getMainFolder(SourceId, source, LocationType, sRestorePath)
                        Dim destFile_RestorePath = IO.Path.Combine(sFolder, fileNameOnly)
                        If IO.File.Exists(destFile_RestorePath) Then
                            Return destFile_RestorePath
                        End If
                    Else
                        sRestorePath = DAL.FileAttachmentExtended.getWebBackupLocation(2) 'get the backup path
                        If sRestorePath.Length > 0 Then
                            sFolder = getMainFolder(SourceId, source, LocationType, sRestorePath)
                            Dim destFile_BackupPath = IO.Path.Combine(sFolder, fileNameOnly)
                            If IO.File.Exists(destFile_BackupPath) Then
                                Return destFile_BackupPath
                            End If
                        End If
                    End If

                    ' The message ends with the expected primary path, not the restore or backup
                    ' path that was searched.
                    Return "The file no longer exists in the specified location!" & vbCrLf & destFile
                End If
            ElseIf LocationType = DAL.FileLocations.FileLocationTypes.Sharepoint Then
                Dim tmpFolder = getTMPFolder()
                Dim sharepointFile As DAL.FileLocations.Sharepoint = New DAL.FileLocations.Sharepoint(DAL.FileAttachment.g_ConnectionString, writeLog)
                If Not sharepointFile.isready Then
                    Return "Connection from SOLMETIA to sharepoint is not ready"
                End If
                Return sharepointFile.downloadFile(fileNameOnly, sFolder, tmpFolder)
            ElseIf LocationType = DAL.FileLocations.FileLocationTypes.SOLMETIAStorage Then
                Dim tmpFolder = getTMPFolder()
                sFolder.Trim()
                If Not sFolder.EndsWith("/") Then
                    sFolder &= "/"
                End If
                sFolder &= fileNameOnly
                Return DAL.FileLocations.SOLMETIAStorage.downloadFile(sFolder, fileNameOnly, tmpFolder)
            End If
            Return String.Empty
        Catch ex As Exception
            If writeLog IsNot Nothing Then writeLog(ex)
            Return ex.Message
        End Try
    End Function
    ''' <summary>
    ''' Directory of the executing assembly, used as the temp-folder fallback.
    ''' </summary>
    Private Shared Function getAppPath() As String
        Return IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)
    End Function
    ''' <summary>
    ''' Cannot use a space or period(.) as the last character [<link>https://stackoverflow.com/questions/12999261/the-file-fromfilepath-or-the-directory-its-contained-within-no-longer-exists]</link>
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getTMPFolder() As String
        Try
            Dim tmpPath = IO.Path.Combine(System.IO.Path.GetTempPath, "SOLMETIA")
            If IO.Directory.Exists(tmpPath) = False Then
                IO.Directory.CreateDirectory(tmpPath)
            End If
            Return tmpPath
        Catch ex As Exception
        End Try
        Try
            Dim tmpPath = IO.Path.Combine(getAppPath, "TMP")
            If IO.Directory.Exists(tmpPath) = False Then
                IO.Directory.CreateDirectory(tmpPath)
            End If
            Return tmpPath
        Catch ex As Exception
            Return getAppPath()
        End Try

    End Function
    ''' <summary>
    ''' Create new file inside temp folder
    ''' </summary>
    ''' <param name="filename">Only file name</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getFileTempPath(filename As String) As String
        ' The name is used as given, so uniqueness is up to the caller. JoinFiles, for one, passes
        ' a GUID-based name.
        Return IO.Path.Combine(getTMPFolder(), filename)

    End Function
End Class
