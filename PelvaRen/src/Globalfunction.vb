Imports System.IO
Imports System.Reflection

''' <summary>
''' Path, file, settings and window helpers shared by the engine and its windows, written with
''' .NET calls so they run wherever the framework does.
''' </summary>
Public Module Globalfunction
    ''' <summary>Opens the engine's gated calls; set through TELLAVAN_Engine32.ClassIDApartement.</summary>
    Public var_ClassID As Boolean

    Public Enum FILE_ATTRIBUTE
        FILE_ATTRIBUTE_NORMAL = &H80
    End Enum

    Public Enum opFileWindows
        FO_DELETE = &H3
    End Enum

    Public Enum FOF_FILES
        FOF_ALLOWUNDO = &H40
    End Enum

    ''' <summary>A tray entry: the desktop's icon.</summary>
    Public Structure NOTIFYICONDATA
        Dim Tray As NotifyIcon
    End Structure

    Public Const WM_LBUTTONDBLCLK As Integer = &H203

    ''' <summary>The folder with a separator at its end.</summary>
    Public Function nPath(ByVal sPath As String) As String
        If sPath.EndsWith("\") Or sPath.EndsWith("/") Then Return sPath
        Return sPath & Path.DirectorySeparatorChar
    End Function

    ''' <summary>The folder part of a full name, with its separator.</summary>
    Public Function file_getPath(ByVal sFile As String) As String
        Return sFile.Substring(0, sFile.LastIndexOfAny({"\"c, "/"c}) + 1)
    End Function

    Public Function file_getName(ByVal sFile As String) As String
        Return sFile.Substring(sFile.LastIndexOfAny({"\"c, "/"c}) + 1)
    End Function

    ''' <summary>The file's extension without its dot, or "" when it has none.</summary>
    Public Function file_getTitle(ByVal sFile As String) As String
        Dim sName As String = file_getName(sFile)
        Dim iDot As Integer = sName.LastIndexOf("."c)
        Return If(iDot < 0, "", sName.Substring(iDot + 1))
    End Function

    Public Function file_isFolder(ByVal sPath As String) As Boolean
        Return Directory.Exists(sPath)
    End Function

    Public Function isFileExists(ByVal sFile As String) As Boolean
        Return File.Exists(sFile)
    End Function

    ''' <summary>A value from the VB program settings store, or sDefault.</summary>
    Public Function GetMySetting(ByVal sSection As String, ByVal sKey As String, ByVal sDefault As String) As String
        Return GetSetting("PelvaRen", sSection, sKey, sDefault)
    End Function

    Public Function SetFileAttributes(ByVal sFile As String, ByVal lAttr As FILE_ATTRIBUTE) As Integer
        File.SetAttributes(sFile, CType(lAttr, FileAttributes))
        Return 1
    End Function

    ''' <summary>Runs a shell file operation; 0 when it succeeded.</summary>
    Public Function ShellWinFile(ByVal op As opFileWindows, ByVal flags As FOF_FILES, ByVal sFile As String) As Integer
        Try
            Dim recycle As FileIO.RecycleOption = If((flags And FOF_FILES.FOF_ALLOWUNDO) <> 0, FileIO.RecycleOption.SendToRecycleBin, FileIO.RecycleOption.DeletePermanently)
            If op = opFileWindows.FO_DELETE Then FileIO.FileSystem.DeleteFile(sFile, FileIO.UIOption.OnlyErrorDialogs, recycle)
            Return 0
        Catch ex As Exception
            Return 1
        End Try
    End Function

    Public Sub Sleep(ByVal dwMilliseconds As Integer)
        Threading.Thread.Sleep(dwMilliseconds)
    End Sub

    ''' <summary>Asks for a file name to save to; "" when cancelled.</summary>
    Public Function ShowSave(ByVal hWnd As Integer, ByVal sFilter As String, ByVal bOverwritePrompt As Boolean) As String
        Using dlg As New SaveFileDialog With {.Filter = sFilter, .OverwritePrompt = bOverwritePrompt}
            If dlg.ShowDialog(Control.FromHandle(New IntPtr(hWnd))) = DialogResult.OK Then Return dlg.FileName
        End Using
        Return ""
    End Function

    Public Sub Beep32(ByVal dwFreq As Integer, ByVal dwDuration As Integer)
        Beep()
    End Sub

    ''' <summary>Only the z-order is taken: -1 (HWND_TOPMOST) keeps the window on top.</summary>
    Public Function SetWindowPos(ByVal hWnd As Integer, ByVal hWndInsertAfter As Integer, ByVal x As Integer, ByVal y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer
        Dim frm As Form = TryCast(Control.FromHandle(New IntPtr(hWnd)), Form)
        If frm Is Nothing Then Return 0
        frm.TopMost = (hWndInsertAfter = -1)
        Return 1
    End Function

    ''' <summary>
    ''' Puts an icon in the desktop's tray. A double click on it reaches the hook window hWnd as a
    ''' mouse-down whose X is the mouse message, as the shell's callback message does.
    ''' </summary>
    Public Sub CreateTrayIcon(ByVal hWnd As Integer, ByRef nid As NOTIFYICONDATA, ByVal img As Image, ByVal sTip As String)
        DeleteTrayIcon(hWnd, nid)
        Dim hook As Control = Control.FromHandle(New IntPtr(hWnd))
        nid.Tray = New NotifyIcon With {.Text = sTip, .Icon = If(img Is Nothing, SystemIcons.Application, Icon.FromHandle(New Bitmap(img).GetHicon()))}
        AddHandler nid.Tray.MouseDoubleClick, Sub(sender, e) GetType(Control).GetMethod("OnMouseDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(hook, {New MouseEventArgs(e.Button, 2, WM_LBUTTONDBLCLK, 0, 0)})
        nid.Tray.Visible = True
    End Sub

    Public Sub DeleteTrayIcon(ByVal hWnd As Integer, ByRef nid As NOTIFYICONDATA)
        If nid.Tray Is Nothing Then Exit Sub
        nid.Tray.Visible = False
        nid.Tray.Dispose()
        nid.Tray = Nothing
    End Sub
End Module
