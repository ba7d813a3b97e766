' Runs a scan over a given list of files and folders in a small window, with running totals of
' files scanned, infected, cleaned and left uncleaned. AddFileToScan is the entry point: it loads
' the file-type settings, creates the engine and search objects, then walks the list, scanning
' single files directly and handing folders to the search object. The onSearch and onVirusFound
' handlers update the same four counters and labels. The curTerminate flag, set by the stop
' button, ends both the list loop and onSearch scanning.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Friend Class TELLAVAN_frmScanOne
	Inherits System.Windows.Forms.Form
	Dim WithEvents Engine32 As TELLAVAN_Engine32
	Dim WithEvents SearchCls As TELLAVAN_FileSearch
	
	''' <summary>
	''' Each item is an array whose first element is a path, with an optional second element that is
	''' passed to the engine as an integer.
	''' </summary>
	Private cFile As Collection
	
	Private viri_FileScan As Integer
	Private viri_FileVirus As Integer
	Private viri_FileCleaned As Integer
	Private viri_FileUncleaned As Integer
	
	''' <summary>
	''' Once True, the list loop exits and onSearch ignores further files.
	''' </summary>
	Private curTerminate As Boolean
	
	Private myTray As NOTIFYICONDATA
	
	Private colTipeFile As New Collection
	Private stateTipeFile As Boolean
	
	Private Sub btnPro_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPro.Click
		' A tag of "0" stops the scan and turns the button into CLOSE with tag "1"; any other tag
		' closes the form.
		If btnPro.Tag = "0" Then
			SearchCls.StopSearch = True
			curTerminate = True
			btnSys.Item(1).Visible = False
			btnPro.Tag = "1"
			btnPro.Text = "CLOSE"
		Else
			Me.Close()
		End If
	End Sub
	
	Private Sub btnSys_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSys.Click
		Dim Index As Short = btnSys.GetIndex(eventSender)
		On Error Resume Next
		Select Case Index
			Case 1
				' The tray icon is recreated before hiding so the window can be restored.
				CreateTrayIcon(trayHook.Handle.ToInt32, myTray, trayHook.Image, "AVIGen Anti Virus - Instance Scan")
				Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
				Me.Hide()
		End Select
	End Sub
	
	Private Sub Engine32_onVirusFound(ByRef nFileName As String, ByRef nFileInfo As TELLAVAN_FileInfo, ByRef arrv() As String) Handles Engine32.onVirusFound
		On Error Resume Next
		viri_FileVirus = viri_FileVirus + 1
		
		' DELETE, QUARANTINE and BUNDLE are counted alike: cleaned or uncleaned by VirusClean,
		' with a two-tone beep when uncleaned. Any other action raises only the virus count.
		Select Case UCase(nFileInfo.VirusAction)
			Case "DELETE"
				If nFileInfo.VirusClean Then
					viri_FileCleaned = viri_FileCleaned + 1
				Else
					viri_FileUncleaned = viri_FileUncleaned + 1
					Beep32(800, 50)
					Beep32(500, 50)
				End If
			Case "QUARANTINE", "BUNDLE"
				If nFileInfo.VirusClean Then
					viri_FileCleaned = viri_FileCleaned + 1
				Else
					viri_FileUncleaned = viri_FileUncleaned + 1
					Beep32(800, 50)
					Beep32(500, 50)
				End If
		End Select
		lblvalue(0).Text = CStr(viri_FileScan)
		lblvalue(1).Text = CStr(viri_FileVirus)
		lblvalue(2).Text = CStr(viri_FileCleaned)
		lblvalue(3).Text = CStr(viri_FileUncleaned)
	End Sub
	
	Private Sub TELLAVAN_frmScanOne_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		On Error Resume Next
		CreateTrayIcon(trayHook.Handle.ToInt32, myTray, trayHook.Image, "AVIGen Anti Virus - Instance Scan")
	End Sub
	
	Private Sub TELLAVAN_frmScanOne_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
		On Error Resume Next
		' Drops the file list and the engine and search objects, then removes the tray icon
		' created at load.
		cFile = Nothing
		Engine32 = Nothing
		SearchCls = Nothing
		Engine32.ClassIDApartement = vbNullChar & vbNullChar & vbNullChar & Chr(1) & Chr(1) & Chr(255)
		
		DeleteTrayIcon(trayHook.Handle.ToInt32, myTray)
	End Sub
	
	Public Sub AddFileToScan(ByRef col As Collection, Optional ByRef AllFiles As Boolean = False)
		On Error Resume Next
		Dim I As Integer
		cFile = Nothing
		cFile = col
		' UpdateTypeFile overwrites this from the saved FileType setting, so the setting decides
		' what a folder search takes.
		stateTipeFile = AllFiles
		UpdateTypeFile()
		
		SetWindowPos(Me.Handle.ToInt32, -1, 0, 0, 0, 0, 3)
		Me.Show()
		lblfilename.Text = "Initializing engine solution..."
		
		Engine32 = New TELLAVAN_Engine32
		
		Engine32.ClassIDApartement = vbNullChar & vbNullChar & vbNullChar & Chr(1) & Chr(1) & Chr(255)
		
		SearchCls = New TELLAVAN_FileSearch
		
		viri_FileScan = 0
		viri_FileVirus = 0
		viri_FileCleaned = 0
		viri_FileUncleaned = 0
		
           For I = 1 To col.Count
               ' DoEvents lets the stop button set curTerminate between items.
               System.Windows.Forms.Application.DoEvents()
               AnimateText()
               lblfilename.Text = "Scanning " & file_getName(col(I)(0)) & "..."

               If curTerminate Then Exit For

               ' A one-element item is a path only and passes 0 to the engine; a two-element item
               ' passes its second element. Items with other bounds are skipped, but the labels
               ' still refresh. Folders go to the search object and are not counted here.
               If UBound(col(I)) = 0 Then
                   If file_isFolder(col(I)(0)) = False Then
                       Engine32.CekOneFile(col(I)(0), 0, "")
                       viri_FileScan += 1
                   Else
                       SearchCls.DoCmdSearchFile(col(I)(0), stateTipeFile)
                   End If
               ElseIf UBound(col(I)) = 1 Then
                   If file_isFolder(col(I)(0)) = False Then
                       Engine32.CekOneFile(CStr(col(I)(0)), CInt(col(I)(1)), "")
                       viri_FileScan += 1
                   Else
                       SearchCls.DoCmdSearchFile(col(I)(0), stateTipeFile)
                   End If
               End If

               lblvalue(0).Text = CStr(viri_FileScan)
               lblvalue(1).Text = CStr(viri_FileVirus)
               lblvalue(2).Text = CStr(viri_FileCleaned)
               lblvalue(3).Text = CStr(viri_FileUncleaned)

           Next

           ' Whether the loop finished or was stopped, the form is put in its closing state and
           ' brought back from the tray.
           lblfilename.Text = "Done."
           SearchCls.StopSearch = True
           curTerminate = True
           btnSys(1).Visible = False
           btnPro.Tag = "1"
           btnPro.Text = "CLOSE"
		Me.Show()
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
	End Sub
	
	Public Sub AnimateText()
		On Error Resume Next
		
		' Each call advances the spinner one frame, [-] to [\] to [|] to [/] and back to [-]. Any
		' other text is left as it is.
		If lblanim.Text = "[-]" Then
			lblanim.Text = "[\]"
		Else
			If lblanim.Text = "[\]" Then
				lblanim.Text = "[|]"
			Else
				If lblanim.Text = "[|]" Then
					lblanim.Text = "[/]"
				Else
					If lblanim.Text = "[/]" Then
						lblanim.Text = "[-]"
					End If
				End If
			End If
		End If
		
	End Sub
	
	Public Sub UpdateTypeFile()
		On Error Resume Next
		
		Dim xExt As String
		Dim I As Short
		xExt = GetMySetting("Global", "FileType", "All")
		
		' Any case of "all" means all types. Otherwise each extension is added under key "#" plus
		' the extension, so "EXE|DLL" gives keys #EXE and #DLL.
		If UCase(xExt) = "ALL" Then
			stateTipeFile = True
		Else
			stateTipeFile = False
			
			colTipeFile = Nothing
			colTipeFile = New Collection
			
			xExt = GetMySetting("Global", "FileSelected", "386|BAT|BIN|BTM|CLA|COM|CSC|DLL|DRV|EXE|EX_|OCX|OV?|PIF|SYS|VXD|CSH|DOC|DOT|HLP|HTA|HTM|HTML|HTT|INF|INI|JS|JSE|JTD|MDB|MP?|MSO|ODB|OBT|PL|PM|POT|PPS|PPT|RTF|SH|SHB|SHS|SMM|VBE|VBS|VSD|VSS|VST|WSF|WSH|XLA|XLS")
			Dim AryExt() As String = Split(xExt, "|", -1, CompareMethod.Text)
			
               For I = 0 To UBound(AryExt)
                   AddToColFileType(AryExt(I))
               Next
		End If
		
		' Resume Next lets this pass when the Quarantines folder already exists.
		MkDir(nPath(My.Application.Info.DirectoryPath) & "Quarantines")
	End Sub
	
	Public Sub mnuShowMe_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuShowMe.Click
		On Error Resume Next
		Me.Show()
		Me.WindowState = System.Windows.Forms.FormWindowState.Normal
	End Sub
	
	Private Sub SearchCls_onSearch(ByRef nFileName As String, ByRef nFileInfo As TELLAVAN_FileInfo, ByRef stat As Boolean) Handles SearchCls.onSearch
		On Error Resume Next
		If curTerminate Then Exit Sub
		AnimateText()
		' Entries with a blank file name are neither counted nor scanned, but the labels still
		' refresh.
		If Trim(nFileInfo.FileName) <> "" Then
			viri_FileScan = viri_FileScan + 1
			lblfilename.Text = "Scanning " & nFileInfo.FileName & "..."
			Engine32.CekOneFile(nPath(nFileInfo.FilePath) & nFileInfo.FileName, 0, "")
		End If
		
		lblvalue(0).Text = CStr(viri_FileScan)
		lblvalue(1).Text = CStr(viri_FileVirus)
		lblvalue(2).Text = CStr(viri_FileCleaned)
		lblvalue(3).Text = CStr(viri_FileUncleaned)
		
		System.Windows.Forms.Application.DoEvents()
	End Sub
	
	Private Sub trayHook_MouseDown(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles trayHook.MouseDown
           Dim x As Single = VB6.PixelsToTwipsX(eventArgs.X)
		
		Dim lResult As Integer
		On Error Resume Next
		' Turns the twips value back to pixels and compares the X coordinate with
		' WM_LBUTTONDBLCLK, so that a double-click restores the window.
		lResult = x / VB6.TwipsPerPixelX
		
           If lResult = WM_LBUTTONDBLCLK Then
               Me.Show()
               Me.WindowState = System.Windows.Forms.FormWindowState.Normal
           End If
	End Sub
	
	Private Function AddToColFileType(ByRef ID As String)
		On Error GoTo Err_Handler
		' A duplicate key raises an error, and the handler returns without setting True, so each
		' extension is kept once.
		colTipeFile.Add(ID, "#" & ID)
		
		AddToColFileType = True
		Exit Function
Err_Handler: 
	End Function
	
	Private Sub MainMenu1_ItemClicked(ByVal sender As Object, ByVal e As ToolStripItemClickedEventArgs) Handles MainMenu1.ItemClicked

	End Sub
	
	Private Sub lblfilename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblfilename.Click
		
	End Sub
End Class
