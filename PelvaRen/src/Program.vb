''' <summary>
''' Started with file or folder paths, the instance-scan dialog scans them; without, the scan
''' window opens.
''' </summary>
Module Program
    <STAThread()> Sub Main(ByVal args() As String)
        If args.Length = 0 Then
            Application.Run(New frm_scan)
        Else
            Dim col As New Collection
            For Each sPath As String In args
                col.Add(New String() {sPath})
            Next
            Dim frm As New TELLAVAN_frmScanOne
            frm.AddFileToScan(col)
            Application.Run(frm)
        End If
    End Sub
End Module
