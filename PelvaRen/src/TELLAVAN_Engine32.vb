Imports ADODB
Imports System
Imports System.Security
Imports System.Security.Cryptography
Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports Microsoft.VisualBasic.Compatibility
Imports System.Data.OleDb
Imports System.Windows.Forms
''' <summary>
''' Scans files against MD5 signature tables stored in Jet .vdf databases, and moves infected files
''' into and out of a quarantine folder. The constructor creates one closed OleDbConnection in cnn
''' for each definition file. CekOneFile hashes a file, then opens each connection in turn until a
''' row matches, and raises onVirusFound. QuarantineFile writes a header and then the file's two
''' halves in swapped order into Quarantines; RestoreFiles reads that header and writes the halves
''' back in their first order. Several methods return at once unless ClassIDApartement was last set
''' to "0".
''' </summary>
<ProgId("TELLAVAN_Engine32_NET.TELLAVAN_Engine32")> Public Class TELLAVAN_Engine32
''' <summary>
''' Raised on the first signature match; arrv(0) carries the virus_family column and arrv(1) the
''' virus_name column.
''' </summary>
Public Event onVirusFound(ByRef nFileName As String, ByRef nFileInfo As TELLAVAN_FileInfo, ByRef arrv() As String)
Public Event onEngineError(ByRef nstr As String)
Public cnn() As OleDbConnection
''' <summary>
''' Keyed collection filled only by AddToSolution; the key is the byte array decoded as Unicode
''' text.
''' </summary>
Dim ColSol As New Collection
Private Declare Function GetActiveWindow Lib "user32" () As Long
Private Declare Function GetWindowText& Lib "user32" Alias "GetWindowTextA" (ByVal hwnd&, ByVal lpString$, ByVal cch&)
Private Declare Function GetWindowTextLength& Lib "user32" Alias "GetWindowTextLengthA" (ByVal hwnd&)
Private Declare Function MakeSureDirectoryPathExists% Lib "imagehlp.dll" (ByVal lpPath As String)
''' <summary>
''' Finds every .vdf file in the virdef folder, hidden, system and read-only ones included, and
''' keeps one unopened connection per file; scanning methods open and close them on demand.
''' </summary>
Private Sub Class_Initialize()
On Error Resume Next
Dim ColVirusDef As New Collection
Dim arrvx As String, I As Integer
arrvx = Dir(nPath(Application.StartupPath) & "virdef\" & "*.vdf", vbReadOnly Or vbHidden Or vbSystem Or vbArchive)
If arrvx <> "" Then
Do While arrvx <> ""
   I = I + 1
   ColVirusDef.Add(nPath(Application.StartupPath) & "virdef\" & arrvx)
   arrvx = Dir()
Loop
Else
End If
ReDim cnn(0 To I - 1)
If I > 0 Then
For I = 1 To ColVirusDef.Count
   cnn(I - 1) = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source='" & ColVirusDef(I) & "'")
   ' A new connection starts closed, so this line does nothing here; connections stay closed
   ' between scans.
   If cnn(I - 1).State = ConnectionState.Open Then cnn(I - 1).Close()
Next
Else
MsgBox("Can't load virus definition file, make sure you have correct files", vbExclamation + vbOKOnly, "Error euy.•" & vbNullChar)
End If
ColVirusDef = Nothing
' Resume Next lets MkDir fail quietly when the folder already exists, so both folders are ensured
' on every construction.
On Error Resume Next
  MkDir(nPath(My.Application.Info.DirectoryPath) & "Quarantines")
  MkDir(nPath(My.Application.Info.DirectoryPath) & "virdef")
End Sub
Public Sub New()
MyBase.New()
Class_Initialize()
End Sub
''' <summary>
''' Returns True when the lowercase hex MD5 of the file equals virus_crc_check in any definition
''' database; databases are tried in cnn order and the first hit wins. Any error, such as an
''' unreadable file, is skipped by Resume Next and leaves the result False.
''' </summary>
Public Function CekOneFile(ByRef FileName As String, Optional ByRef hIDProcess As Int32 = 0, Optional ByRef var_viriName As String = "") As Boolean
On Error Resume Next
If Trim(FileName) <> "" Then
Dim file As TELLAVAN_FileInfo
Dim var_arrhexSecondVir(9) As String
Dim var_arrhex(2) As String
Dim I As Byte
Dim oRs As New ADODB.Recordset()
Dim wsSql As String
Dim occrmd5 As String
Dim s_occrmd5file As String
Dim md5 As Byte()
Dim md5sb As StringBuilder
Dim isFind As Boolean
Dim x As Int16
file = New TELLAVAN_FileInfo
Dim MD5H As New MD5CryptoServiceProvider
Dim f As New FileStream( _
   FileName, FileMode.Open, FileAccess.Read, _
   FileShare.ReadWrite)
MD5H.ComputeHash(f)
md5 = MD5H.Hash
'ngonvert hash md5 ke string
md5sb = New StringBuilder()
For Each itm As Byte In md5
    ' Each byte becomes two lowercase hex digits, e.g. 10 becomes "0a", giving a 32-character key
    ' that must match the stored form exactly.
    md5sb.Append(String.Format("{0:x2}", itm))
Next
s_occrmd5file = md5sb.ToString
f.Close()
For x = 0 To UBound(cnn)
If cnn(x).State = ConnectionState.Closed Then
cnn(x).Open()
wsSql = "select virus_name,virus_crc_check,virus_family from virusdb where virus_crc_check = ?"

            Dim nds As New DataSet
            Dim ndt As DataTable
            Dim nda As OleDbDataAdapter
            Dim ndr As Integer
            nds.Clear()
            nda = New OleDbDataAdapter(wsSql, cnn(x))
            ' OleDb binds parameters by position to the ? marker, so the name "@crc" does not
            ' affect the match.
            nda.SelectCommand.Parameters.AddWithValue("@crc", s_occrmd5file)
            nda.Fill(nds, "tab")
            ndt = nds.Tables("tab")
            ndr = ndt.Rows.Count
            If ndr <> 0 Then
                  var_arrhex(0) = ndt.Rows(0).Item(2)
                  var_arrhex(1) = ndt.Rows(0).Item(0)
                  cnn(x).Close()
               ' The event receives a fresh, unfilled TELLAVAN_FileInfo, together with family and
               ' name.
               RaiseEvent onVirusFound(FileName, file, var_arrhex)
                  CekOneFile = True
               Exit For
            Else
               CekOneFile = False
            End If
End If
cnn(x).Close()
Next
file = Nothing
End If

' Pumps the UI message queue so a caller scanning many files keeps its window responsive.
Application.DoEvents()
End Function
''' <summary>
''' Same hash lookup and event as CekOneFile, but returns False at once unless ClassIDApartement was
''' set to "0".
''' </summary>
Public Function CekOneFile_mem(ByRef FileName As String, Optional ByRef hIDProcess As Int32 = 0, Optional ByRef var_viriName As String = "") As Boolean
If Not var_ClassID Then Exit Function
On Error Resume Next
If Trim(FileName) <> "" Then
Dim file As TELLAVAN_FileInfo
Dim var_arrhexSecondVir(9) As String
Dim var_arrhex(2) As String
Dim I As Byte
Dim oRs As New ADODB.Recordset()
Dim wsSql As String
Dim occrmd5 As String
Dim s_occrmd5file As String
Dim md5 As Byte()
Dim md5sb As StringBuilder
Dim isFind As Boolean
Dim x As Int16
file = New TELLAVAN_FileInfo
Dim MD5H As New MD5CryptoServiceProvider
Dim f As New FileStream( _
   FileName, FileMode.Open, FileAccess.Read, _
   FileShare.ReadWrite)
MD5H.ComputeHash(f)
md5 = MD5H.Hash
'convert hash md5 to string
md5sb = New StringBuilder()
For Each itm As Byte In md5
    md5sb.Append(String.Format("{0:x2}", itm))
Next
s_occrmd5file = md5sb.ToString
f.Close()
For x = 0 To UBound(cnn)
If cnn(x).State = ConnectionState.Closed Then
cnn(x).Open()
wsSql = "select virus_name,virus_crc_check,virus_family from virusdb where virus_crc_check = ?"

            Dim nds As New DataSet
            Dim ndt As DataTable
            Dim nda As OleDbDataAdapter
            Dim ndr As Integer
            nds.Clear()
            nda = New OleDbDataAdapter(wsSql, cnn(x))
            nda.SelectCommand.Parameters.AddWithValue("@crc", s_occrmd5file)
            nda.Fill(nds, "tab")
            ndt = nds.Tables("tab")
            ndr = ndt.Rows.Count
            If ndr <> 0 Then
                  var_arrhex(0) = ndt.Rows(0).Item(2)
                  var_arrhex(1) = ndt.Rows(0).Item(0)
                  cnn(x).Close()
               RaiseEvent onVirusFound(FileName, file, var_arrhex)
                  CekOneFile_mem = True
               Exit For
            Else
               CekOneFile_mem = False
            End If
End If
cnn(x).Close()
Next
file = Nothing
End If

Application.DoEvents()
End Function
''' <summary>
''' Returns the product, e.g. 2.5 and 4 give 10; on an error such as Decimal overflow it jumps past
''' the assignment and returns 0.
''' </summary>
Public Function HasilKali(ByRef destA As Decimal, ByRef desB As Decimal) As Decimal
If Not var_ClassID Then Exit Function
On Error GoTo KALIERRORJN
HasilKali = destA * desB
Exit Function
KALIERRORJN:
End Function
Public Function AddToSolution(ByRef nVirusID() As Byte) As Boolean
If Not var_ClassID Then Exit Function
On Error GoTo s_err
' A repeated ID gives a duplicate key, which raises an error and makes the function return False.
ColSol.Add(nVirusID, Encoding.Unicode.GetString(nVirusID))
AddToSolution = True
s_err:
End Function
''' <summary>
''' Attributes are reset first so read-only or hidden flags do not block the shell delete; True only
''' when ShellWinFile returns 0.
''' </summary>
Public Function dele_virus(ByRef filename As String) As Boolean
On Error Resume Next
SetFileAttributes(filename, FILE_ATTRIBUTE.FILE_ATTRIBUTE_NORMAL)
dele_virus = (ShellWinFile(opFileWindows.FO_DELETE, FOF_FILES.FOF_ALLOWUNDO, filename) = 0)
End Function
Public Function QuarantineFile(ByRef virus As String, ByRef FileName As String) As Boolean
On Error GoTo q_err
  Sleep(&H64)
      Dim FS1() As Byte
      Dim FS2() As Byte
      Dim part1 As Decimal
      Dim part2 As Decimal
      Dim filesize As Decimal
      Dim header As String
      Dim NewFileName As String
      
      filesize = FileLen(FileName)
      ' Files of 10 bytes or less are left alone and the function returns False.
      If filesize > 10 Then
      SetFileAttributes(FileName, FILE_ATTRIBUTE.FILE_ATTRIBUTE_NORMAL)
      part1 = Int(filesize / 2)
      ' For an 11-byte file part1 is 5 and part2 is 4; the arrays hold 0 to 5 and 0 to 4, so 6
      ' plus 5 bytes cover the whole file.
      part2 = filesize - part1 - 2
      ReDim FS1(0 To part1)
      ReDim FS2(0 To part2)
      
      FileOpen(1, FileName, OpenMode.Binary, OpenAccess.Read, OpenShare.Shared)
      FileGet(1, FS1)
      FileGet(1, FS2)
      FileClose(1)
      
      ' The header is the virus name and original path, separated by a NUL and ended by two NULs;
      ' RestoreFiles finds the end of the header at that double NUL.
      header = virus & vbNullChar & FileName & vbNullChar & vbNullChar
      ' The name is built from the date, the time and a random number from 0 to 254, so two
      ' quarantines in the same second can still differ.
      NewFileName = nPath(My.Application.Info.DirectoryPath) & "Quarantines\" & VB6.Format(Today, "YYMMDD") & VB6.Format(TimeOfDay, "HHMMSS") & Int((Rnd() * 255)) & ".vqf"
      FileOpen(1, NewFileName, OpenMode.Binary, OpenAccess.Write)
      FilePut(1, header)
      FilePut(1, FS2)
      FilePut(1, FS1)
      FileClose(1)
      ' The original is deleted only after the quarantine copy is written and closed.
      Kill(FileName)
      ReDim FS1(0 To 0)
      ReDim FS2(0 To 0)
      QuarantineFile = True
Else
End If
Exit Function
q_err:
FileClose(1)
End Function
Public Function RestoreFiles(ByRef FileName As String, Optional ByRef hWnd As Int32 = 0) As Boolean
If Not var_ClassID Then Exit Function
On Error GoTo w_ac
      Dim FS1() As Byte
      Dim FS2() As Byte
      Dim part1 As Decimal
      Dim part2 As Decimal
      Dim filesize As Integer
      Dim header As String
      Dim headersize As Decimal
      Dim newpartsize As Decimal
      Dim FOs As String
      
      filesize = FileLen(FileName)
      If filesize > 1 Then
      ' Up to 1024 characters are read, so a header longer than that cannot be parsed.
      header = New String(vbNullChar, 1024)

      FileOpen(1, FileName, OpenMode.Binary, OpenAccess.Read)
      FileGet(1, header)
      FileClose(1)
      
      header = Left(header, InStr(1, header, vbNullChar & vbNullChar) - 1)
      ' ff(0) is the virus name and ff(1) the original full path.
      Dim ff() As String = Split(header, vbNullChar)
      If Trim(header) <> "" Then
      ' Removes the header and its two NULs from the count, leaving the original file length.
      filesize = filesize - (Len(header) + 2) 'berdasarkan penulisan
      If Not isFileExists(ff(1)) Then
b_cat:
      Dim dirs As String = file_getPath(ff(1))
       MakeSureDirectoryPathExists(dirs)
      part1 = Fix(filesize / 2)
      ' These sizes repeat the split QuarantineFile used, so both halves come back with their
      ' first lengths.
      part2 = filesize - part1 - 2
      ReDim FS1(0 To part1)
      ReDim FS2(0 To part2)
      
      FileOpen(1, FileName, OpenMode.Binary, OpenAccess.Read)
      ' With a header of 20 characters, FS2 is read from position 23 and FS1 from part2 + 24,
      ' right after the 0 to part2 bytes of FS2.
      FileGet(1, FS2, Len(header) + 3)
      FileGet(1, FS1, part2 + Len(header) + 4)
      FileClose(1)
      ' A path picked in the save dialog replaces the stored path.
      If FOs <> "" Then ff(1) = FOs
      If isFileExists(ff(1)) Then Kill(ff(1))
      FileOpen(2, ff(1), OpenMode.Binary, OpenAccess.Write)
      FilePut(2, FS1)
      FilePut(2, FS2)
      FileClose(2)
      RestoreFiles = True
      SetFileAttributes(FileName, FILE_ATTRIBUTE.FILE_ATTRIBUTE_NORMAL)
      Kill(FileName)
      ReDim FS1(0 To 0)
      ReDim FS2(0 To 0)
      header = ""
Else
      Dim xs As MsgBoxResult = MsgBox(Replace(header, vbNullChar, "") & vbCrLf & vbCrLf & "File aready exist, YES button to replace, " & vbCrLf & "NO button to create new filename, CANCEL to abort", vbQuestion + vbAbortRetryIgnore + vbOKCancel, "Confirm•" & vbNullChar)
      ' Yes jumps back to the restore code, where the existing file is deleted before writing; No
      ' asks for a new name; anything else does nothing.
      If xs = MsgBoxResult.Yes Then GoTo b_cat
      If xs = MsgBoxResult.No Then
FOs = ShowSave(hWnd, "All files|*.*", False)
      If FOs <> "" Then GoTo b_cat
      Else

      End If
End If
End If
End If
Exit Function
w_ac:
RaiseEvent onEngineError("Restore virus to original directory failed! - " & FileName)
FileClose(1)
FileClose(2)
End Function
''' <summary>
''' Returns True only when every non-blank pattern in nFind occurs, ignoring case, somewhere in the
''' file. An empty file or an all-blank list returns False.
''' </summary>
Public Function isFileInfected(ByRef FileName As String, ByRef nFind() As String) As Boolean
If Not var_ClassID Then Exit Function
On Error GoTo errline
If FileLen(FileName) = 0 Then Exit Function
Dim ret() As Boolean
Dim temp As String
' The file is read in chunks of at most 100000 characters.
If FileLen(FileName) > 100000 Then
 temp = New String(vbNullChar, 100000)
Else
 temp = New String(vbNullChar, FileLen(FileName))
End If
Dim I As Short, Tot As Short, par As Boolean
For I = 0 To UBound(nFind)
   If Trim(nFind(I)) <> "" Then Tot = Tot + 1
Next
If Tot = 0 Then Exit Function
ReDim ret(Tot)
Dim nString(Tot) As String
Tot = 0
For I = 0 To UBound(nFind)
   If Trim(nFind(I)) <> "" Then nString(Tot) = nFind(I) : Tot = Tot + 1
Next
Dim keluar_virus As Boolean = False
FileOpen(1, FileName, OpenMode.Binary, OpenAccess.Read)
Dim ds As Short
Do While Not EOF(1) And Not keluar_virus
FileGet(1, temp)
For ds = 0 To UBound(ret)
   If ret(ds) = False Then
      If InStr(1, temp, nString(ds), CompareMethod.Text) > 0 Then
         ret(ds) = True
      End If
   End If
   ' Stops reading once no entry in ret is still False.
   If Array.IndexOf(ret, False) < 0 Then
      keluar_virus = True
      Exit For
   End If
Next
Application.DoEvents()
Loop
FileClose(1)
temp = ""
par = ret(0)
For I = 1 To UBound(ret)
   par = par And ret(I)
Next
isFileInfected = par : Exit Function
errline:
FileClose(1)
End Function
Public WriteOnly Property ClassIDApartement() As String
Set(ByVal Value As String)
On Error Resume Next
    Dim kode As String = "0"
    ' Only the exact string "0" turns on the methods that check var_ClassID; any other value turns
    ' them off.
    If Value = kode Then
        var_ClassID = True
    Else
        var_ClassID = False
    End If
End Set
End Property
End Class
