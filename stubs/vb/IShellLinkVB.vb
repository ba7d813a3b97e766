' Stand-in for the IShellLinkVB type library (the Windows shell's link objects, not on this
' machine). A CShellLink keeps a link's fields, and Load/Save persist them in the link file as
' name=value lines, so a link saved here resolves again. The Windows shell itself is not rebuilt.
Imports System.IO

Namespace IShellLinkVB
    Public Enum BOOL
        APITRUE = 1
    End Enum

    Public Enum EShellLinkResolveFlags
        SLR_NO_UI = &H1
        SLR_ANY_MATCH = &H2
    End Enum

    Public Enum EShowWindowFlags
        SW_SHOWNORMAL = 1
    End Enum

    Public Interface IPersistFileVB
        Sub Load(ByVal pszFileName As String, ByVal dwMode As Integer)
        Sub Save(ByVal pszFileName As String, ByVal fRemember As BOOL)
    End Interface

    Public Class CShellLink
        Implements IPersistFileVB

        Private Const Header As String = "[IShellLinkVB]"
        Private fields As New Dictionary(Of String, String)

        Public Property ShowCmd As EShowWindowFlags = EShowWindowFlags.SW_SHOWNORMAL
        Public Property Hotkey As Short

        ' A Get call fills the caller's buffer with the value and a terminating null.
        Private Sub GetField(ByVal name As String, ByRef buffer As String)
            Dim value As String = Nothing
            fields.TryGetValue(name, value)
            buffer = value & vbNullChar
        End Sub

        ''' <summary>
        ''' cch, pfd and fFlags are ignored here, so the path comes back whole and no find data is
        ''' filled. The shell's GetPath writes at most cch characters and can fill the find data.
        ''' </summary>
        Public Sub GetPath(ByRef pszFile As String, ByVal cch As Integer, ByRef pfd As Object, ByVal fFlags As Integer)
            GetField("Path", pszFile)
        End Sub

        Public Sub SetPath(ByVal pszFile As String)
            fields("Path") = pszFile
        End Sub

        Public Sub GetWorkingDirectory(ByRef pszDir As String, ByVal cch As Integer)
            GetField("WorkingDirectory", pszDir)
        End Sub

        Public Sub SetWorkingDirectory(ByVal pszDir As String)
            fields("WorkingDirectory") = pszDir
        End Sub

        Public Sub GetDescription(ByRef pszName As String, ByVal cch As Integer)
            GetField("Description", pszName)
        End Sub

        Public Sub SetDescription(ByVal pszName As String)
            fields("Description") = pszName
        End Sub

        Public Sub GetArguments(ByRef pszArgs As String, ByVal cch As Integer)
            GetField("Arguments", pszArgs)
        End Sub

        Public Sub SetArguments(ByVal pszArgs As String)
            fields("Arguments") = pszArgs
        End Sub

        Public Sub GetIconLocation(ByRef pszIconPath As String, ByVal cch As Integer, ByRef piIcon As Integer)
            GetField("IconFile", pszIconPath)
            Integer.TryParse(If(fields.ContainsKey("IconIndex"), fields("IconIndex"), "0"), piIcon)
        End Sub

        Public Sub SetIconLocation(ByVal pszIconPath As String, ByVal iIcon As Integer)
            fields("IconFile") = pszIconPath.Split(vbNullChar)(0)
            fields("IconIndex") = CStr(iIcon)
        End Sub

        ' Without a user interface the shell cannot search for a moved target: resolving fails.
        Public Sub Resolve(ByVal hwnd As Integer, ByVal fFlags As EShellLinkResolveFlags)
            Dim target As String = Nothing
            If Not fields.TryGetValue("Path", target) OrElse Not (File.Exists(target) Or Directory.Exists(target)) Then
                Throw New FileNotFoundException("The link target cannot be found.", target)
            End If
        End Sub

        Public Sub Load(ByVal pszFileName As String, ByVal dwMode As Integer) Implements IPersistFileVB.Load
            Dim lines() As String = File.ReadAllLines(pszFileName)
            If lines.Length = 0 OrElse lines(0) <> Header Then Throw New InvalidDataException(pszFileName & " is not a shell link.")
            fields.Clear()
            For Each line As String In lines.Skip(1)
                Dim eq As Integer = line.IndexOf("="c)
                Select Case line.Substring(0, eq)
                    Case "ShowCmd" : ShowCmd = CType(CInt(line.Substring(eq + 1)), EShowWindowFlags)
                    Case "Hotkey" : Hotkey = CShort(line.Substring(eq + 1))
                    Case Else : fields(line.Substring(0, eq)) = line.Substring(eq + 1)
                End Select
            Next
        End Sub

        Public Sub Save(ByVal pszFileName As String, ByVal fRemember As BOOL) Implements IPersistFileVB.Save
            Dim lines As New List(Of String) From {Header, "ShowCmd=" & CInt(ShowCmd), "Hotkey=" & Hotkey}
            lines.AddRange(fields.Select(Function(p) p.Key & "=" & p.Value))
            File.WriteAllLines(pszFileName, lines)
        End Sub
    End Class
End Namespace
