''' <summary>
''' The shell's description of a file: set FullPathName, then read its type name.
''' </summary>
Public Class CFileInfo
    Public Property FullPathName As String

    ''' <summary>"Shortcut" for a shell link; otherwise the extension's type, as "TXT File".</summary>
    Public ReadOnly Property TypeName As String
        Get
            Dim sExt As String = UCase(file_getTitle(FullPathName))
            If sExt = "LNK" Then Return "Shortcut"
            Return If(sExt = "", "File", sExt & " File")
        End Get
    End Property
End Class
