' Runs a file scan from a form. A start request walks each folder in DrvOnCollect with a
' TELLAVAN_FileSearch, which raises onSearch for each entry, and each entry that is not a folder
' goes to Engine32.CekOneFile. Virus reports come back through onVirusFound, which counts the file
' and records its name. Dropped files are checked at once, and dropped folders join the same
' folder scan. StateScan and btnExec0.Tag hold the shared run state, and Application.DoEvents in
' the search callback keeps the pause and stop buttons responsive while the search loop runs.
Option Strict Off
Option Explicit On

Imports ADODB
Imports Microsoft.VisualBasic.Compatibility
Partial Public Class frm_scan
    Inherits System.Windows.Forms.Form
    ' // API Call

    <System.Runtime.InteropServices.DllImport("kernel32", EntryPoint:="GetCurrentProcess", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> Private Shared Function GetCurrentProcess() As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("kernel32", EntryPoint:="GetTickCount", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> Private Shared Function GetTickCount() As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="RegisterHotKey", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> Private Shared Function RegisterHotKey(ByVal hWnd As Integer, ByVal ID As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="UnregisterHotKey", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> Private Shared Function UnregisterHotKey(ByVal hWnd As Integer, ByVal ID As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="PeekMessageA", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> Private Shared Function PeekMessage(ByRef lpMsg As Msg, ByVal hWnd As Integer, ByVal wMsgFilterMin As Integer, ByVal wMsgFilterMax As Integer, ByVal wRemoveMsg As Integer) As Integer
    End Function

    <System.Runtime.InteropServices.DllImport("user32", EntryPoint:="WaitMessage", ExactSpelling:=True, CharSet:=System.Runtime.InteropServices.CharSet.Ansi, SetLastError:=True)> Private Shared Function WaitMessage() As Integer
    End Function

    Private Structure POINTAPI
        Dim X As Integer
        Dim Y As Integer
    End Structure

    ''' <summary>
    ''' Field order follows the Win32 MSG layout, because PeekMessage fills this structure by
    ''' reference.
    ''' </summary>
    Private Structure Msg
        Dim hWnd As Integer
        Dim Message As Integer
        Dim wParam As Integer
        Dim lParam As Integer
        Dim time As Integer
        Dim pt As POINTAPI
    End Structure


    Public WithEvents Engine32 As New TELLAVAN_Engine32 ' - Class
    Private EngineReg As TELLAVAN_RegEntry
    Dim en As New TELLAVAN_Engine32
    Public WithEvents SearchCls As TELLAVAN_FileSearch ' - Class

    ''' <summary>
    ''' Holds the name of each file reported through onVirusFound. DoCmdScan replaces it with an
    ''' empty collection at every new start.
    ''' </summary>
    Public ViriOnCollect As New Collection '(as struct) daftar pengumpulan file sementara berisi file-file yang terkena virus

    ''' <summary>
    ''' DoCmdScan walks DrvOnCollect only when this equals vbOK. Both start paths set it to vbOK
    ''' before calling.
    ''' </summary>
    Public OnSelectDlg As MsgBoxResult ' ubah event event ini untuk memberikan jawaban user atas dialog pesan terinfeksi virus.

    ''' <summary>
    ''' Folders dropped on the form are added with the path as key, so the same folder is stored
    ''' only once.
    ''' </summary>
    Public DrvOnCollect As Collection ' daftar nama drive/folder yang akan di-scan
    Public WindCollect As Collection ' ini mirip dengan DrvOnCollect


    ''' <summary>
    ''' These counters are reset at each new start and on each accepted drop. FileOnScan rises only
    ''' in onSearch, so files checked directly from a drop are not counted here.
    ''' </summary>
    Dim FileOnScan As Double
    Dim FileViruses As Double
    Dim FailedFile As Double
    Dim CleanedFile As Double
    Dim TimeStart As DateTime

    Dim lastPath As String
    ''' <summary>
    ''' Holds "start", "pause", "stop", "command" (while a drop is processed) or empty. The folder
    ''' loop and the drop handler read it to decide whether to continue.
    ''' </summary>
    Dim StateScan As String

    Dim myTray As Globalfunction.NOTIFYICONDATA

    Dim Hours As String
    Dim Minutes As String
    Dim Seconds As String
    Dim MilliSec As String
    Dim ElapsedMilliSec As Integer
    Dim TotalElapsedMilliSec As Integer
    Dim StartTickCount As Integer

    Private Const MOD_ALT As Integer = &H1
    Private Const MOD_CONTROL As Integer = &H2
    Private Const MOD_SHIFT As Integer = &H4
    Private Const PM_REMOVE As Integer = &H1
    Private Const WM_HOTKEY As Integer = &H312

    Dim bCancel As Boolean
    Dim colTipeFile As Collection
    ''' <summary>
    ''' True when the FileType setting is "All". It is passed to DoCmdSearchFile as its second
    ''' argument for every folder.
    ''' </summary>
    Dim stateTipeFile As Boolean

    Private Sub btnExec0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExec0.Click

        ' A scan that is on keeps its own folders: Start goes on with it.
        If btnExec0.Tag <> "" Then DoCmdScan("start", False) : Exit Sub

        ' A fresh start discards any earlier folder list and scans this single folder.
        DrvOnCollect = Nothing
        DrvOnCollect = New Collection
        DrvOnCollect.Add("F:\OTHERS")

        OnSelectDlg = vbOK

        DoCmdScan("start", False)


    End Sub
    Private Sub Engine32_onEngineError(ByRef nstr As String) Handles Engine32.onEngineError


    End Sub

    ''' <summary>
    ''' Raised by Engine32 for an infected file. It updates the count label at once, so the number
    ''' grows while the scan runs.
    ''' </summary>
    Private Sub Engine32_onVirusFound(ByRef nFileName As String, ByRef nFileInfo As TELLAVAN_FileInfo, ByRef arrv() As String) Handles Engine32.onVirusFound
        FileViruses = FileViruses + 1
        lblvalue3.Text = CStr(FileViruses)
        ViriOnCollect.Add(nFileName)
    End Sub

    Private Sub btnExec1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExec1.Click
        ' A paused scan leaves btnExec0.Tag set, so the next Start click resumes it instead of
        ' resetting it.
        DoCmdScan("pause")
    End Sub

    Private Sub btnExec2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExec2.Click
        DoCmdScan("stop")
    End Sub

    Private Sub frm_scan_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragEnter
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then e.Effect = DragDropEffects.Copy
    End Sub

    ' Hands the dropped paths on as the Files of the drop's data.
    Private Sub frm_scan_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles Me.DragDrop
        Form_OLEDragDrop(New With {.Files = e.Data.GetData(DataFormats.FileDrop)}, 0, 0, 0, e.X, e.Y)
    End Sub
    ''' <summary>
    ''' Runs once per entry found by SearchCls. Blank names and folders are skipped without being
    ''' counted, and the label still refreshes.
    ''' </summary>
    Private Sub SearchCls_onSearch(ByRef nFileName As String, ByRef nFileInfo As TELLAVAN_FileInfo, ByRef stat As Boolean) Handles SearchCls.onSearch

        On Error Resume Next

        lblFileName.Text = nFileInfo.FileName
        lblDirectory.Text = nFileInfo.FilePath

        If Trim(nFileInfo.FileName) <> "" Then
            ' file_isFolder returns 0 for a non-folder. The path from nPath is joined with the
            ' name to test the full entry.
            If Globalfunction.file_isFolder(Globalfunction.nPath(nFileInfo.FilePath) & nFileInfo.FileName) = 0 Then

                Engine32.CekOneFile(nFileName, 0, "")
                FileOnScan = FileOnScan + 1

            End If
        End If

        lblvalue5.Text = CStr(FileOnScan)

        ' Lets button clicks run during the search, which is how pause and stop reach SearchCls
        ' while DoCmdSearchFile is still running.
        Application.DoEvents()
    End Sub


    ''' <summary>
    ''' Data is late-bound, so any object with an enumerable Files member works. Errors such as a
    ''' duplicate folder key are skipped by Resume Next.
    ''' </summary>
    Private Sub Form_OLEDragDrop(ByRef Data As Object, ByRef Effect As Integer, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)

        On Error Resume Next

        Dim objCheck As Object

        ' Drops are accepted only when no scan is running. A drop during a scan or pause does
        ' nothing.
        If (LCase(StateScan) = "stop") Or (Trim(StateScan) = "") Then
            StateScan = "command"

            Effect = 0

            ' reset pengumpul daftar file....
            DrvOnCollect = Nothing
            DrvOnCollect = New Collection

            ' reset jumlah statistik scan....
            FileOnScan = 0
            FileViruses = 0
            CleanedFile = 0
            FailedFile = 0

            Dim nFile As String
            Dim lnkInfo As CFileInfo
            Dim lnkTarget As cShellLink

            ' Dropped files are checked one by one right away, while dropped folders are only
            ' gathered here and scanned after the loop.
            For Each objCheck In Data.Files

                ' StateScan was set to "command" above, so the loop stops early only if a handler
                ' run during DoEvents clears it.
                If StateScan = "" Then
                    Exit For
                End If


                If Globalfunction.file_isFolder(CStr(objCheck)) Then


                    ' A second drop of the same folder path in one gesture raises a duplicate-key
                    ' error, which is skipped, so the folder stays listed once.
                    DrvOnCollect.Add(CStr(objCheck), CStr(objCheck))
                Else
                    nFile = objCheck

                    ' For a shortcut, the target is resolved and the target file is checked
                    ' instead. If Resolve fails, the .lnk file itself is checked.
                    If LCase(Globalfunction.file_getTitle(nFile)) = "lnk" Then
                        lnkInfo = New CFileInfo

                        lnkInfo.FullPathName = (nFile)
                        Select Case LCase(lnkInfo.TypeName)
                            Case "shortcut"
                                lnkTarget = New cShellLink

                                If lnkTarget.Resolve(nFile, IShellLinkVB.EShellLinkResolveFlags.SLR_ANY_MATCH, 0, 0) Then
                                    nFile = lnkTarget.TargetFile
                                End If
                        End Select
                        lnkInfo = Nothing
                        lnkTarget = Nothing

                    End If

                    ' Unlike onSearch, this check does not raise FileOnScan.
                    Engine32.CekOneFile(nFile, 0, "")

                End If

                Application.DoEvents()

            Next objCheck

            ' DoCmdScan decides between a new scan and a resume from btnExec0.Tag, not from
            ' StateScan. StateScan is returned to "stop" after DoCmdScan returns, whatever
            ' happened during the run.
            StateScan = "start"
            If DrvOnCollect.Count > 0 Then
                OnSelectDlg = vbOK

                DoCmdScan("start", False)

            End If
            StateScan = "stop"

        End If
    End Sub

    ''' <summary>
    ''' Handles "start", "stop" and "pause" in any letter case. Any other command does nothing. Stop
    ''' and pause set properties on SearchCls, and if no scan has created it yet, the error is
    ''' skipped by Resume Next.
    ''' </summary>
    Sub DoCmdScan(ByRef cmd As String, Optional ByRef ShowDlg As Boolean = True)

        On Error Resume Next
        ' user menekan sebuah tombol untuk eksekusi command
        ' yang meliputi: pemindaian --> start, stop, pause.

        Dim CurEle As Short

        Select Case LCase(cmd)
            '-------------------------------------------------------------
            ' start pemindaian 
            '---------------------------------------------------------------
            Case "start"


                ' An empty Tag means no scan is in progress, so a full new scan runs. Otherwise
                ' the paused search is resumed.
                If btnExec0.Tag = "" Then


                    If ShowDlg Then
                    End If


                    ' reset jumlah statistik scan....
                    FileOnScan = 0
                    FileViruses = 0
                    CleanedFile = 0
                    FailedFile = 0
                    TimeStart = Now

                    SearchCls = New TELLAVAN_FileSearch
                    SearchCls.StopSearch = False

                    ' reset pengumpul daftar file....
                    ViriOnCollect = New Collection

                    ' kadaluwarsakan daftar file yang terkena rontokan 
                    ' yang ada di jendela cleaner
                    lblvalue3.Text = 0

                    lblvalue5.Text = 0

                    StartTickCount = GetTickCount
                    StateScan = "start"
                    btnExec0.Tag = StateScan

                    ' This call blocks until all folders are searched or the scan is stopped. Stop
                    ' and pause arrive during it through DoEvents in onSearch.
                    If OnSelectDlg = vbOK Then

                        If DrvOnCollect.Count > 0 Then
                            ' scan otomatis 
                            For CurEle = 1 To DrvOnCollect.Count
                                lblFileName.Text = ""
                                lblDirectory.Text = ""


                                ' After a stop, StateScan is "stop", so the remaining folders are
                                ' skipped. A folder whose trimmed name is blank is also skipped.
                                If StateScan = "start" Then
                                    If Trim(DrvOnCollect.Item(CurEle)) <> "" Then
                                        SearchCls.DoCmdSearchFile(DrvOnCollect.Item(CurEle), stateTipeFile)
                                    End If

                                End If
                            Next CurEle
                        End If
                    End If

                    ' The final label depends on whether stop was pressed during the loop.
                    If StateScan = "stop" Then
                        lblFileName.Text = "Aborted by user."
                    Else
                        lblFileName.Text = "Completed."
                    End If
                    lblDirectory.Text = ""

                    tmrAnimate.Enabled = False

                    StateScan = "stop"
                    btnExec0.Tag = ""

                    TotalElapsedMilliSec = TotalElapsedMilliSec + (GetTickCount - StartTickCount)

                    TotalElapsedMilliSec = 0


                    If ViriOnCollect.Count > 0 Then

                    End If

                Else


                    ' Resume branch: it only clears the pause flag, so the counters and the folder
                    ' loop already running continue where they stopped.
                    StateScan = "start"
                    SearchCls.PauseSearch = False
                    tmrAnimate.Enabled = True

                End If


                '-------------------------------------------------------------
                ' stop pemindaian 
                '-------------------------------------------------------------
            Case "stop"

                ' SearchCls is left in place, and the running folder loop in the start branch
                ' finishes its cleanup and clears the Tag.
                SearchCls.StopSearch = True
                StateScan = "stop"
                lblFileName.Text = "Aborted by user."
                lblDirectory.Text = ""
                tmrAnimate.Enabled = False

                TotalElapsedMilliSec = TotalElapsedMilliSec + (GetTickCount - StartTickCount)

                TotalElapsedMilliSec = 0

                '-------------------------------------------------------------
                ' pause pemindaian 
                '-------------------------------------------------------------
            Case "pause"
                ' StateScan becomes "pause", which also keeps the folder loop from starting later
                ' folders.
                SearchCls.PauseSearch = True
                lblFileName.Text = "Paused."
                StateScan = "pause"
                tmrAnimate.Enabled = False
        End Select

    End Sub

    ''' <summary>
    ''' Reads the file-type settings. "ALL" in any letter case turns on stateTipeFile; any other
    ''' value builds colTipeFile from the pipe-separated FileSelected list.
    ''' </summary>
    Public Sub UpdateTypeFile()

        On Error Resume Next


        Dim s As String, FN As Short
        Dim vSplit() As String
        s = Globalfunction.GetMySetting("Global", "FileType", "All")

        If UCase(s) = "ALL" Then
            stateTipeFile = True
        Else
            stateTipeFile = False
            colTipeFile = Nothing
            colTipeFile = New Collection


            s = Globalfunction.GetMySetting("Global", "FileSelected", "386|BAT|BIN|BTM|CLA|COM|CSC|DLL|DRV|EXE|EX_|OCX|OV?|PIF|SYS|VXD|CSH|DOC|DOT|HLP|HTA|HTM|HTML|HTT|INF|INI|JS|JSE|JTD|MDB|MP?|MSO|ODB|OBT|PL|PM|POT|PPS|PPT|RTF|SH|SHB|SHS|SMM|VBE|VBS|VSD|VSS|VST|WSF|WSH|XLA|XLS|SCR|SC_|TMP|JPG|REG")

            ' For example, "EXE|DLL|EXE" gives three entries, and the repeated EXE is rejected by
            ' AddToColFileType.
            vSplit = Split(s, "|", , CompareMethod.Text)

            For FN = 0 To UBound(vSplit)
                AddToColFileType(vSplit(FN))
            Next FN
        End If


        ' Makes a Quarantines folder beside the application. If it already exists, MkDir raises an
        ' error, and Resume Next skips it.
        MkDir(Globalfunction.nPath(My.Application.Info.DirectoryPath) & "Quarantines")

    End Sub
    ''' <summary>
    ''' Stores the extension under the key "#" plus the extension. Collection keys ignore case, so
    ''' "exe" after "EXE" fails, the code jumps to L0, and the result stays unset instead of True.
    ''' </summary>
    Private Function AddToColFileType(ByRef ID As String)


        On Error GoTo L0

        colTipeFile.Add(ID, "#" & ID)

        AddToColFileType = True
L0:

    End Function

    Private Sub frm_scan_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Engine32.ClassIDApartement = Chr(0) & Chr(0) & Chr(0) & Chr(1) & Chr(1) & Chr(255)
        UpdateTypeFile()
        ' Without AllowDrop, the DragEnter and DragDrop handlers above never fire.
        Me.AllowDrop = True

    End Sub

    Private Sub panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panel1.Paint

    End Sub


End Class
