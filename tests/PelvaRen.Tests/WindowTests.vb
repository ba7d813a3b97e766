Imports PelvaRen

Public Class WindowTests
    ''' <summary>
    ''' Writes clean numbered text files plus one eicar.com unless withEicar is False. FolderOf(n)
    ''' therefore holds n + 1 files, or n without the EICAR file.
    ''' </summary>
    Private Shared Function FolderOf(ByVal clean As Integer, Optional ByVal withEicar As Boolean = True) As String
        Dim sDir As String = EngineTests.NewFolder()
        For i As Integer = 1 To clean
            File.WriteAllText(Path.Combine(sDir, i & ".txt"), CStr(i))
        Next
        If withEicar Then File.WriteAllText(Path.Combine(sDir, "eicar.com"), EngineTests.Eicar)
        Return sDir
    End Function

    <Fact>
    Public Sub InstanceScan_ScansTheFolderAndTheFile_ThenCloses()
        Dim sFile As String = Path.Combine(EngineTests.NewFolder(), "single.txt")
        File.WriteAllText(sFile, "single")
        ' Each entry is a string array holding one path: a folder of three files (two clean plus
        ' eicar.com), then a single file.
        Dim col As New Collection From {New String() {FolderOf(2)}, New String() {sFile}}
        Dim frm As New TELLAVAN_frmScanOne

        frm.AddFileToScan(col)

        ' 4 is the three files in the folder plus the single file, and 1 is the EICAR file found.
        Assert.Equal({"4", "1"}, {frm.lblvalue(0).Text, frm.lblvalue(1).Text})
        Assert.Equal("Done.", frm.lblfilename.Text)
        Assert.Equal("CLOSE", frm.btnPro.Text)
        frm.btnPro.PerformClick()
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub InstanceScan_CancelStopsTheScan()
        Dim col As New Collection From {New String() {FolderOf(300, False)}}
        Dim frm As New TELLAVAN_frmScanOne
        ' The timer ticks only when window messages are processed. The click can reach the button
        ' only if AddFileToScan processes messages while it runs, and a count below 300 shows the
        ' scan stopped early.
        Later(150, Sub() frm.btnPro.PerformClick())
        frm.AddFileToScan(col)
        Assert.True(CInt(frm.lblvalue(0).Text) < 300)
        Assert.Equal("CLOSE", frm.btnPro.Text)
        frm.Close()
    End Sub

    <Fact>
    Public Sub InstanceScan_HidesToTheTrayAndComesBack()
        Dim frm As New TELLAVAN_frmScanOne
        frm.Show()
        ' Raise calls the protected OnClick as a user's click would, and the form is expected to
        ' hide to the tray.
        Raise(frm._btnSys_1, "OnClick", EventArgs.Empty)
        Assert.False(frm.Visible)

        ' myTray is private, so reflection reads it. Raise then calls its Tray member's
        ' OnMouseDoubleClick with a left double-click to bring the form back.
        Dim tray As NOTIFYICONDATA = CType(GetType(TELLAVAN_frmScanOne).GetField("myTray", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(frm), NOTIFYICONDATA)
        Raise(tray.Tray, "OnMouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        Assert.True(frm.Visible)
        frm.Close()
    End Sub

    <Fact>
    Public Sub ScanWindow_ScansWhatIsDroppedAndCountsTheThreat()
        Dim frm As New frm_scan
        frm.Show()
        ' FolderOf(3) holds three clean files and eicar.com. lblvalue5 is expected to count 4
        ' files and lblvalue3 one threat, which ViriOnCollect also holds.
        Raise(frm, "OnDragDrop", New DragEventArgs(New DataObject(DataFormats.FileDrop, {FolderOf(3)}), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.Equal({"4", "1"}, {Find(frm, "lblvalue5").Text, Find(frm, "lblvalue3").Text})
        Assert.Equal(1, frm.ViriOnCollect.Count)
        frm.Close()
    End Sub

    <Fact>
    Public Sub ScanWindow_PauseHoldsTheScan_StartGoesOn_StopEndsIt()
        ' 50 clean files in the first folder, then two clean files and eicar.com in the second: 53
        ' files in all.
        Dim drop As New DataObject(DataFormats.FileDrop, {FolderOf(50, False), FolderOf(2)})
        Dim frm As New frm_scan
        frm.Show()
        Dim status As String = Nothing, atPause As String = Nothing, afterWait As String = Nothing
        Dim paused As TELLAVAN_FileSearch = Nothing
        ' The timers fire while the drop's scan runs. btnExec1 pauses at 100 ms, the labels are
        ' read at 500 ms and again at 1100 ms, and btnExec0 then lets the scan go on.
        Later(100, Sub() CType(Find(frm, "btnExec1"), Button).PerformClick())
        Later(500, Sub()
                       status = Find(frm, "lblFileName").Text
                       atPause = Find(frm, "lblvalue5").Text
                       paused = frm.SearchCls
                   End Sub)
        Later(1100, Sub()
                        afterWait = Find(frm, "lblvalue5").Text
                        CType(Find(frm, "btnExec0"), Button).PerformClick()
                    End Sub)
        ' Ends a paused search that Start has left waiting, so that the drop returns.
        Later(6000, Sub() paused.StopSearch = True)
        Raise(frm, "OnDragDrop", New DragEventArgs(drop, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))

        Assert.Equal("Paused.", status)
        ' An unchanged count 600 ms apart shows the pause held the scan. A count under 50 shows
        ' the pause came within the first folder.
        Assert.Equal(atPause, afterWait)
        Assert.True(CInt(atPause) < 50)
        ' After Start, the scan finishes both folders: 53 files, one threat, and the Completed
        ' status.
        Assert.Equal({"53", "1", "Completed."}, {Find(frm, "lblvalue5").Text, Find(frm, "lblvalue3").Text, Find(frm, "lblFileName").Text})

        ' Once the scan has ended, Start begins a new one (of the folder it names, not here).
        CType(Find(frm, "btnExec0"), Button).PerformClick()
        Assert.Equal("0", Find(frm, "lblvalue5").Text)

        drop = New DataObject(DataFormats.FileDrop, {FolderOf(50, False)})
        Later(100, Sub() CType(Find(frm, "btnExec1"), Button).PerformClick())
        ' btnExec1 pauses at 100 ms and btnExec2 ends the paused scan at 500 ms. The count must
        ' stay under the folder's 50 files, with the aborted status.
        Later(500, Sub() CType(Find(frm, "btnExec2"), Button).PerformClick())
        Raise(frm, "OnDragDrop", New DragEventArgs(drop, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
        Assert.True(CInt(Find(frm, "lblvalue5").Text) < 50)
        Assert.Equal("Aborted by user.", Find(frm, "lblFileName").Text)
        frm.Close()
    End Sub
End Class
