''' <summary>
''' Walks folders and reports each file it finds through the onSearch event, filling one shared
''' TELLAVAN_FileInfo with the file's name, path, size, file_getTitle value and attributes before
''' each event. DoCmdSearchFile and DoCmdSearchFile_TopLevel clear the stop and pause flags, run
''' FindFilesAPI (the folder and all subfolders) or FindFilesAPI_TopLevel (the folder alone), and
''' set the stop flag again when the walk returns. Paths rejected by db_check are skipped, and a
''' .lnk whose type is "shortcut" is reported as its resolved target. When AllFiles is False, each
''' file is matched against the list UpdateTypeFile builds, so UpdateTypeFile (or SetFileType) must
''' run first; with no list, isFileTypeExist returns False and every file is reported with stat
''' False. PauseSearch and StopSearch are polled between files while Application.DoEvents lets the
''' caller change them.
''' </summary>
<System.Runtime.InteropServices.ProgId("TELLAVAN_FileSearch_NET.TELLAVAN_FileSearch")> _
Public Class TELLAVAN_FileSearch

    'Win API structures, these store the system time
    '.. when the file was created, accessed, and last written to
    'and any other info you might want to add.
    '(not used in this code)
    Structure FILETIME
        Dim dwLowDateTime As Long
        Dim dwHighDateTime As Long
    End Structure

    Structure WIN32_FIND_DATA
        Dim dwFileAttributes As UInteger
        Dim ftCreationTime As System.Runtime.InteropServices.ComTypes.FILETIME
        Dim ftLastAccessTime As System.Runtime.InteropServices.ComTypes.FILETIME
        Dim ftLastWriteTime As System.Runtime.InteropServices.ComTypes.FILETIME
        Dim nFileSizeHigh As UInteger
        Dim nFileSizeLow As UInteger
        Dim dwReserved0 As UInteger
        Dim dwReserved1 As UInteger
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=MAX_PATH)> Public cFileName As String
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=14)> Public cAlternateFileName As String
    End Structure

    Private Const MAX_PATH As Short = 260
    Private Const MAXDWORD As Integer = &HFFFF
    Private Const INVALID_HANDLE_VALUE As Short = -1
    Private Const FILE_ATTRIBUTE_ARCHIVE As Integer = &H20
    Private Const FILE_ATTRIBUTE_DIRECTORY As Integer = &H10
    Private Const FILE_ATTRIBUTE_HIDDEN As Integer = &H2
    Private Const FILE_ATTRIBUTE_NORMAL As Integer = &H80
    Private Const FILE_ATTRIBUTE_READONLY As Integer = &H1
    Private Const FILE_ATTRIBUTE_SYSTEM As Integer = &H4
    Private Const FILE_ATTRIBUTE_TEMPORARY As Integer = &H100

    'Win API functions, used to search the file system
    Private Declare Function FindFirstFile Lib "kernel32" Alias "FindFirstFileA" _
    (ByVal lpFileName As String, ByRef lpFindFileData As WIN32_FIND_DATA) As Integer

    Private Declare Function FindNextFile Lib "kernel32" Alias "FindNextFileA" _
    (ByVal hFindFile As Integer, ByRef lpFindFileData As WIN32_FIND_DATA) As Integer

    ''' <summary>
    ''' ANSI form of the call: it returns the attribute bits as an Integer, which is stored in
    ''' FileAttr, and -1 (all bits set) when the path cannot be read.
    ''' </summary>
    Private Declare Function GetFileAttributes Lib "kernel32" Alias "GetFileAttributesA" _
    (ByVal lpFileName As String) As Integer

    Private Declare Function FindClose Lib "kernel32" _
    (ByVal hFindFile As Integer) As Integer

    ''' <summary>
    ''' Raised once per reported file. nFileInfo is always the single varFileInfo instance,
    ''' overwritten before the next event, so a handler that keeps it must copy its values. stat is
    ''' True when all files are wanted or the file's type is in the list, False when a filtered
    ''' search meets an unlisted type.
    ''' </summary>
    Public Event onSearch(ByRef nFileName As String, ByRef nFileInfo As TELLAVAN_FileInfo, ByRef stat As Boolean)

    'this is the custom class (used to store file info):
    Private varFileInfo As New TELLAVAN_FileInfo

    'private variables
    Private StopScan As Boolean 'stop searching for files
    ''' <summary>
    ''' While True, the search loops on Application.DoEvents and does not move on; only StopSearch
    ''' or PauseSearch set from an event handler can release it.
    ''' </summary>
    Private PauseScan As Boolean 'pause file searching
    ''' <summary>
    ''' List of uppercase type names from the settings; Nothing until UpdateTypeFile or SetFileType
    ''' fills it.
    ''' </summary>
    Private colTipeFile As ArrayList

    ''' <summary>
    ''' Rebuilds the type list from settings, but only when the FileType setting is not "All"; with
    ''' "All" the previous list, or Nothing, is kept. It also makes the Quarantines folder.
    ''' </summary>
    Public Sub UpdateTypeFile()
        On Error Resume Next
        Dim strValue As String
        Dim X As Short
        Dim arrTypes() As String
        ' The third argument is the default used when no value is stored, so a fresh install
        ' behaves as "All".
        strValue = GetMySetting("Global", "FileType", "All")

        If UCase(strValue) = "ALL" Then
            'do nothing
        Else
            'clear the collection for new values
            colTipeFile = New ArrayList

            'update the file-selected entries
            strValue = GetMySetting("Global", "FileSelected", "386|BAT|BIN|BTM|CLA|COM|CSC|DLL|DRV|EXE|EX_|OCX|OV?|PIF|SYS|VXD|CSH|DOC|DOT|HLP|HTA|HTM|HTML|HTT|INF|INI|JS|JSE|JTD|MDB|MP?|MSO|ODB|OBT|PL|PM|POT|PPS|PPT|RTF|SH|SHB|SHS|SMM|VBE|VBS|VSD|VSS|VST|WSF|WSH|XLA|XLS|SCR|SC_|TMP|JPG|REG")
            ' A setting of "EXE|DLL|SYS" gives three entries; an empty string gives one empty
            ' entry, which no file with a non-empty title can match.
            arrTypes = Split(strValue, "|", -1, CompareMethod.Text)
            For X = 0 To UBound(arrTypes)
                AddToColFileType(arrTypes(X))
            Next X
            ' Goes through the property, which stores the same list back, so colTipeFile still
            ' points at the new list.
            SetFileType = colTipeFile
        End If
        ' On Error Resume Next makes MkDir's error when the folder already exists harmless, so
        ' this can run on every call.
        MkDir(nPath(My.Application.Info.DirectoryPath) & "Quarantines")
    End Sub

    ''' <summary>
    ''' Appends one entry with no duplicate check; the result is set to True before the add and
    ''' stays True even when the add fails and control jumps to ErrHandler.
    ''' </summary>
    Public Function AddToColFileType(ByRef ID As String)
        On Error GoTo ErrHandler
        AddToColFileType = True
        colTipeFile.Add(ID)
        Exit Function
ErrHandler:

    End Function

    ''' <summary>
    ''' Hands out and takes the list by reference, so a caller that changes the list after setting
    ''' it changes what filtered searches accept.
    ''' </summary>
    Public Property SetFileType() As ArrayList
        Get
            SetFileType = colTipeFile
        End Get
        Set(ByVal Value As ArrayList)
            colTipeFile = Nothing
            colTipeFile = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads True after a search ends, because both search entry points set the flag on return, so
    ''' a caller can poll it to know the walk has finished.
    ''' </summary>
    Public Property StopSearch() As Boolean
        Get
            StopSearch = StopScan
        End Get
        Set(ByVal Value As Boolean)
            StopScan = Value
            ' Clearing pause is needed because the wait loops test only PauseScan; without it a
            ' stop issued while paused would spin forever instead of reaching the StopScan checks.
            If Value = True Then
                PauseScan = False
            End If
        End Set
    End Property

    ''' <summary>
    ''' The flag is read between files and between folders, so a pause takes effect after the
    ''' current file's event returns.
    ''' </summary>
    Public Property PauseSearch() As Boolean
        Get
            PauseSearch = PauseScan
        End Get
        Set(ByVal Value As Boolean)
            PauseScan = Value
        End Set
    End Property

    'the win api returns string with embedded nulls, this function strips them
    Private Function StripNulls(ByRef OriginalStr As String) As String
        'This removes the extra Nulls so String comparisons will work
        If InStr(OriginalStr, Chr(0)) > 0 Then
            ' Keeps everything before the first Chr(0): "abc" & Chr(0) & "xyz" becomes "abc";
            ' because the parameter is ByRef, the caller's variable is cut as well.
            OriginalStr = _
            Left(OriginalStr, InStr(OriginalStr, Chr(0)) - 1)
        End If
        StripNulls = OriginalStr
    End Function

    'same as FindFilesAPI but without recursion
    ' Instead of using recursion to list *all* files,
    ' populates a stack with the directories
    ' and process the next after each file list is built
    Shared Function GetFilesRecursive(ByVal initial As String) As List(Of String)
        ' Depth-first walk with an explicit stack, so deep trees cannot overflow the call stack.
        ' It applies no exclusions, no stop or pause checks and no error handling, so an
        ' unreadable folder throws out of the call. For a root with subfolders A then B, B is
        ' pushed last and listed before A.
        Dim result As New List(Of String)
        Dim stack As New Stack(Of String)

        ' Add the initial directory.
        stack.Push(initial)

        ' Continue while there are directories to process.
        Do While (stack.Count > 0)
            ' Get top directory String.
            Dim dir As String = stack.Pop()

            ' Add all immediate file paths.
            result.AddRange(System.IO.Directory.GetFiles(dir, "*.*"))

            Dim directoryName As String
            For Each directoryName In System.IO.Directory.GetDirectories(dir)
                stack.Push(directoryName)
            Next
        Loop

        ' Return the list.
        Return result
    End Function

    ''' <summary>
    ''' Lists the files of path, reports them, then calls itself for each subfolder, so recursion
    ''' depth equals folder depth. On Error Resume Next means a failing call, such as GetFiles on a
    ''' denied folder, leaves that list empty and the walk continues.
    ''' </summary>
    Private Function FindFilesAPI(ByRef path As String, ByRef cAllFiles As Boolean)
        On Error Resume Next
        If path = "C:\WINDOWS" Or path = "C:\Program Files" Or path = "C:\RAGIT" Then Exit Function
        ' A whole folder excluded here is never listed or descended into.
        If db_check.file_exclud(path) = True Then Exit Function
        Dim ftitle As String, tempFileName As String, tempPath As String
        Dim objSysFileType As CFileInfo
        Dim tFileList As List(Of String)
        Dim tDirList As List(Of String)
        tFileList = New List(Of String)
        tDirList = New List(Of String)
        Dim strFileInfo As String
        strFileInfo = path

        If path <> "" Then
            'search for all files in the directory
            tFileList.Clear()
            ' TopDirectoryOnly is required; subfolders are handled by the recursive calls below,
            ' and a full listing here would report their files twice.
            tFileList.AddRange(System.IO.Directory.GetFiles(path, "*.*", IO.SearchOption.TopDirectoryOnly))
            ' Gives the UI a chance to run the Stop or Pause handlers before this folder's files
            ' are processed.
            Application.DoEvents()
            If StopScan = True Then Exit Function 'added for error checking, stop the search if user clicks Stop button on form
            If PauseScan = True Then
                Do While PauseScan = True
                    Application.DoEvents()
                Loop
            End If
            For Each strFileInfo In tFileList
                If StopScan = True Then Exit Function
                If PauseScan = True Then
                    Do While PauseScan = True
                        Application.DoEvents()
                    Loop
                End If
                ' For "C:\a\b.txt" this gives "b.txt" and "C:\a", and the next line makes it
                ' "C:\a\", so tempPath & tempFileName rebuilds the full path.
                tempFileName = System.IO.Path.GetFileName(strFileInfo)
                tempPath = System.IO.Path.GetDirectoryName(strFileInfo)
                If Right(tempPath, 1) <> "\" Then tempPath = tempPath & "\"
                ' The file may have been removed since GetFiles listed it; a missing file gets no
                ' event.
                If System.IO.File.Exists(strFileInfo) Then
                    ' Exclusion is checked first by full path and then by file_getTitle's value,
                    ' before any file info is read.
                    If db_check.file_exclud(strFileInfo) Then GoTo lp_next
                    If db_check.file_exclud_ext(file_getTitle(tempFileName)) Then GoTo lp_next
                    ' With all files wanted, every file is reported with stat True, and only .lnk
                    ' files get extra handling.
                    If cAllFiles Then
                        With varFileInfo
                            .FileName = tempFileName
                            .FilePath = tempPath
                            .FileSize = FileLen(tempPath & tempFileName)
                            .FileTitle = file_getTitle(tempPath & tempFileName)
                            .FileAttr = GetFileAttributes(tempPath & tempFileName)
                        End With
                        ' A .lnk is first filled in as itself; if CFileInfo reports its type as
                        ' "shortcut" and cShellLink resolves it, the info is refilled from the
                        ' target and the target path is raised instead. If resolving fails, the
                        ' .lnk's own info and path are reported.
                        If LCase(file_getTitle(tempPath & tempFileName)) = "lnk" Then
                            objSysFileType = New CFileInfo
                            objSysFileType.FullPathName = tempPath & tempFileName
                            Select Case LCase(objSysFileType.TypeName)
                                Case "shortcut"
                                    Dim objshellink As New cShellLink
                                    If objshellink.Resolve(tempPath & tempFileName, IShellLinkVB.EShellLinkResolveFlags.SLR_ANY_MATCH, 0, 0) Then
                                        With varFileInfo
                                            .FileName = file_getName(objshellink.TargetFile)
                                            .FilePath = file_getPath(objshellink.TargetFile)
                                            .FileSize = FileLen(objshellink.TargetFile)
                                            .FileTitle = file_getTitle(objshellink.TargetFile)
                                            .FileAttr = GetFileAttributes(objshellink.TargetFile)
                                        End With
                                        RaiseEvent onSearch(objshellink.TargetFile, varFileInfo, True)
                                    Else
                                        RaiseEvent onSearch(tempPath & tempFileName, varFileInfo, True)
                                    End If
                                    objshellink = Nothing
                                Case Else
                                    RaiseEvent onSearch(tempPath & tempFileName, varFileInfo, True)
                            End Select
                            objSysFileType = Nothing
                        Else
                            RaiseEvent onSearch(tempPath & tempFileName, varFileInfo, True)
                        End If
                    Else
                        ' The title is lowered and trimmed only for the empty check; a file with
                        ' an empty title raises no event at all in a filtered search.
                        ftitle = LCase(Trim(file_getTitle(tempFileName)))
                        If Trim(ftitle) <> "" Then
                            objSysFileType = New CFileInfo
                            With varFileInfo
                                .FileName = tempFileName
                                .FilePath = tempPath
                                .FileSize = FileLen(tempPath & tempFileName)
                                .FileTitle = file_getTitle(tempPath & tempFileName)
                                .FileAttr = GetFileAttributes(tempPath & tempFileName)
                            End With
                            ' The list holds uppercase entries from settings, so the title is
                            ' uppercased to match: "exe" becomes "EXE".
                            If isFileTypeExist(UCase(ftitle)) Then
                                If LCase(file_getTitle(tempPath & tempFileName)) = "lnk" Then
                                    objSysFileType = New CFileInfo
                                    objSysFileType.FullPathName = tempPath & tempFileName
                                    Select Case LCase(objSysFileType.TypeName)
                                        Case "shortcut"
                                            Dim objshellink As New cShellLink
                                            If objshellink.Resolve(tempPath & tempFileName, IShellLinkVB.EShellLinkResolveFlags.SLR_ANY_MATCH, 0, 0) Then
                                                With varFileInfo
                                                    .FileName = file_getName(objshellink.TargetFile)
                                                    .FilePath = file_getPath(objshellink.TargetFile)
                                                    .FileSize = FileLen(objshellink.TargetFile)
                                                    .FileTitle = file_getTitle(objshellink.TargetFile)
                                                    .FileAttr = GetFileAttributes(objshellink.TargetFile)
                                                End With
                                                RaiseEvent onSearch(objshellink.TargetFile, varFileInfo, True)
                                            Else
                                                RaiseEvent onSearch(tempPath & tempFileName, varFileInfo, True)
                                            End If
                                            objshellink = Nothing
                                        Case Else
                                            RaiseEvent onSearch(tempPath & tempFileName, varFileInfo, True)
                                    End Select
                                    objSysFileType = Nothing
                                Else
                                    RaiseEvent onSearch(tempPath & tempFileName, varFileInfo, True)
                                End If
                            Else
                                'file type is not selected
                                RaiseEvent onSearch(tempPath & tempFileName, varFileInfo, False)
                            End If
                        End If
                        ftitle = "" 'clean-up
                    End If 'cAllFiles
                End If
' Target for files skipped by exclusion; they raise no event.
lp_next:
            Next 'FILE LIST
        End If
        ' Only immediate subfolders; each one is walked fully by the recursive call before the
        ' next is started.
        tDirList.AddRange(System.IO.Directory.GetDirectories(path)) 'get directories only, recursively
        For Each s As String In tDirList
            If s = "" Then GoTo next_loop
            If s = "C:\WINDOWS" And s = "C:\Program Files" And s = "C:\RAGIT" Then GoTo next_loop
            If db_check.file_exclud(s) Then GoTo next_loop
            ' Exiting here returns to the parent call, whose own loop finds StopScan set and exits
            ' too, so one stop unwinds the whole recursion.
            If StopScan = True Then
                'user has cancelled the search
                tDirList.Clear()
                Exit Function 'added for error checking, stop the search if user clicks Stop button on form
            End If
            If PauseScan = True Then
                Do While PauseScan = True
                    Application.DoEvents()
                Loop
            End If
            ' The same cAllFiles value is passed down, so the whole tree uses one filtering mode.
            FindFilesAPI(s, cAllFiles)
next_loop:
        Next s

        ' Clearing on return drops this level's lists before control goes back to the parent.
        tFileList.Clear()
        tDirList.Clear()
    End Function


    'the files of path itself, without its subfolders
    Private Function FindFilesAPI_TopLevel(ByRef path As String, ByRef cAllFiles As Boolean)
        ' Same per-file handling as FindFilesAPI, with the same exclusions, filtering, shortcut
        ' resolution and event values, but with no step into subfolders.
        On Error Resume Next
        If path = "C:\WINDOWS" Or path = "C:\Program Files" Or path = "C:\RAGIT" Then Exit Function
        If db_check.file_exclud(path) = True Then Exit Function
        Dim ftitle As String, tempFileName As String, tempPath As String
        Dim objSysFileType As CFileInfo
        Dim tFileList As List(Of String)
        tFileList = New List(Of String)
        Dim strFileInfo As String

        If path <> "" Then
            'search for all files in the directory
            tFileList.AddRange(System.IO.Directory.GetFiles(path, "*.*", IO.SearchOption.TopDirectoryOnly))
            Application.DoEvents()
            ' A stop set before this folder is listed ends the call without any events.
            If StopScan = True Then Exit Function 'added for error checking, stop the search if user clicks Stop button on form
            If PauseScan = True Then
                Do While PauseScan = True
                    Application.DoEvents()
                Loop
            End If
            For Each strFileInfo In tFileList
                If StopScan = True Then Exit Function
                If PauseScan = True Then
                    Do While PauseScan = True
                        Application.DoEvents()
                    Loop
                End If
                tempFileName = System.IO.Path.GetFileName(strFileInfo)
                tempPath = System.IO.Path.GetDirectoryName(strFileInfo)
                ' Guarantees exactly one backslash between folder and name when the full path is
                ' rebuilt below.
                If Right(tempPath, 1) <> "\" Then tempPath = tempPath & "\"
                If System.IO.File.Exists(strFileInfo) Then
                    If db_check.file_exclud(strFileInfo) Then GoTo lp_next
                    If db_check.file_exclud_ext(file_getTitle(tempFileName)) Then GoTo lp_next
                    If cAllFiles Then
                        With varFileInfo
                            .FileName = tempFileName
                            .FilePath = tempPath
                            .FileSize = FileLen(tempPath & tempFileName)
                            .FileTitle = file_getTitle(tempPath & tempFileName)
                            .FileAttr = GetFileAttributes(tempPath & tempFileName)
                        End With
                        ' Shortcut handling matches FindFilesAPI: the target's info and path are
                        ' reported when resolution succeeds, otherwise the .lnk itself.
                        If LCase(file_getTitle(tempPath & tempFileName)) = "lnk" Then
                            objSysFileType = New CFileInfo
                            objSysFileType.FullPathName = tempPath & tempFileName
                            Select Case LCase(objSysFileType.TypeName)
                                Case "shortcut"
                                    Dim objshellink As New cShellLink
                                    If objshellink.Resolve(tempPath & tempFileName, IShellLinkVB.EShellLinkResolveFlags.SLR_ANY_MATCH, 0, 0) Then
                                        With varFileInfo
                                            .FileName = file_getName(objshellink.TargetFile)
                                            .FilePath = file_getPath(objshellink.TargetFile)
                                            .FileSize = FileLen(objshellink.TargetFile)
                                            .FileTitle = file_getTitle(objshellink.TargetFile)
                                            .FileAttr = GetFileAttributes(objshellink.TargetFile)
                                        End With
                                        RaiseEvent onSearch(objshellink.TargetFile, varFileInfo, True)
                                    Else
                                        RaiseEvent onSearch(tempPath & tempFileName, varFileInfo, True)
                                    End If
                                    objshellink = Nothing
                                Case Else
                                    RaiseEvent onSearch(tempPath & tempFileName, varFileInfo, True)
                            End Select
                            objSysFileType = Nothing
                        Else
                            RaiseEvent onSearch(tempPath & tempFileName, varFileInfo, True)
                        End If
                    Else
                        ftitle = LCase(Trim(file_getTitle(tempFileName)))
                        If Trim(ftitle) <> "" Then
                            With varFileInfo
                                .FileName = tempFileName
                                .FilePath = tempPath
                                .FileSize = FileLen(tempPath & tempFileName)
                                .FileTitle = file_getTitle(tempPath & tempFileName)
                                .FileAttr = GetFileAttributes(tempPath & tempFileName)
                            End With
                            ' An unmatched or missing type list ends in the stat False event below
                            ' rather than skipping the file.
                            If isFileTypeExist(UCase(ftitle)) Then
                                If LCase(file_getTitle(tempPath & tempFileName)) = "lnk" Then
                                    objSysFileType = New CFileInfo
                                    objSysFileType.FullPathName = tempPath & tempFileName
                                    Select Case LCase(objSysFileType.TypeName)
                                        Case "shortcut"
                                            Dim objshellink As New cShellLink
                                            If objshellink.Resolve(tempPath & tempFileName, IShellLinkVB.EShellLinkResolveFlags.SLR_ANY_MATCH, 0, 0) Then
                                                With varFileInfo
                                                    .FileName = file_getName(objshellink.TargetFile)
                                                    .FilePath = file_getPath(objshellink.TargetFile)
                                                    .FileSize = FileLen(objshellink.TargetFile)
                                                    .FileTitle = file_getTitle(objshellink.TargetFile)
                                                    .FileAttr = GetFileAttributes(objshellink.TargetFile)
                                                End With
                                                RaiseEvent onSearch(objshellink.TargetFile, varFileInfo, True)
                                            Else
                                                RaiseEvent onSearch(tempPath & tempFileName, varFileInfo, True)
                                            End If
                                            objshellink = Nothing
                                        Case Else
                                            RaiseEvent onSearch(tempPath & tempFileName, varFileInfo, True)
                                    End Select
                                    objSysFileType = Nothing
                                Else
                                    RaiseEvent onSearch(tempPath & tempFileName, varFileInfo, True)
                                End If
                            Else
                                'file type is not selected
                                RaiseEvent onSearch(tempPath & tempFileName, varFileInfo, False)
                            End If
                        End If
                        ftitle = "" 'clean-up
                    End If 'cAllFiles
                End If
lp_next:
            Next 'FILE LIST
        End If
    End Function


    ''' <summary>
    ''' Runs the whole walk on the calling thread and returns only when it ends or is stopped; the
    ''' flags are reset first so a stop or pause left from an earlier run does not end this one at
    ''' once.
    ''' </summary>
    Public Sub DoCmdSearchFile(ByRef SearchPath As String, Optional ByRef AllFiles As Boolean = True)
        On Error Resume Next
        StopScan = False
        PauseScan = False
        FindFilesAPI(SearchPath, AllFiles)
        ' Marks the search as finished, which StopSearch then reports.
        StopScan = True
    End Sub

    ''' <summary>
    ''' Single-folder form of DoCmdSearchFile with the same flag handling before and after.
    ''' </summary>
    Public Sub DoCmdSearchFile_TopLevel(ByRef SearchPath As String, Optional ByRef AllFiles As Boolean = True)
        On Error Resume Next
        StopScan = False
        PauseScan = False
        FindFilesAPI_TopLevel(SearchPath, AllFiles)
        StopScan = True
    End Sub
    'Class Terminate

    Private Sub Class_Terminate()
        StopScan = True
    End Sub

    ''' <summary>
    ''' Linear scan comparing each entry with = against an id the callers have already uppercased.
    ''' It returns False when nothing matches, and also when colTipeFile is Nothing, because the For
    ''' Each error jumps to ErrHandler with the result left at False.
    ''' </summary>
    Private Function isFileTypeExist(ByRef id As String) As Boolean
        On Error GoTo ErrHandler
        Dim tmpID As String
        For Each tmpID In colTipeFile
            If (tmpID) = id Then
                isFileTypeExist = True
                Exit Function
            End If
        Next
ErrHandler:
    End Function

End Class
