Imports PelvaRen

Public Class ShellLinkTests
    <Fact>
    Public Sub SavedLink_ResolvesToTheSameFields()
        Dim sDir As String = EngineTests.NewFolder()
        Dim sTarget As String = Path.Combine(sDir, "target.txt")
        File.WriteAllText(sTarget, "target")
        ' In Keys, F5 is &H74 and Control is &H20000. The value has to be turned into the shell's
        ' form on saving and back on reading, as the last assertion checks.
        Dim link As New cShellLink With {.TargetFile = sTarget, .Arguments = "/scan", .Description = "Scan it", .WorkingDirectory = sDir, .HotKey = Keys.Control Or Keys.F5}
        link.Save(Path.Combine(sDir, "target.lnk"))
        ' The shell keeps Ctrl in the high byte (2) and the key code in the low byte (&H74).
        Assert.Contains("Hotkey=" & &H274, File.ReadAllLines(Path.Combine(sDir, "target.lnk")))

        Dim back As New cShellLink
        ' Resolve reads the link into a fresh object and is expected to succeed because the target
        ' still exists.
        Assert.True(back.Resolve(Path.Combine(sDir, "target.lnk")))
        Assert.Equal({sTarget, "/scan", "Scan it", sDir}, {back.TargetFile, back.Arguments, back.Description, back.WorkingDirectory})
        Assert.Equal(Keys.Control Or Keys.F5, back.HotKey)
    End Sub

    <Fact>
    Public Sub TargetFile_OfAMissingFile_RaisesError53()
        ' ToString only makes the object usable as a statement. Setting a target that does not
        ' exist must throw and leave error 53, File not found, in Err.
        Assert.ThrowsAny(Of Exception)(Sub() Call New cShellLink With {.TargetFile = "/no/such/file.txt"}.ToString())
        Assert.Equal(53, Err.Number)
    End Sub

    <Fact>
    Public Sub Search_ReportsALinksTarget_AndTheEngineFindsIt()
        Dim sDir As String = EngineTests.NewFolder()
        ' The target lies in a different folder from the link, so the search can reach it only
        ' through the link.
        Dim sTarget As String = Path.Combine(EngineTests.NewFolder(), "eicar.com")
        File.WriteAllText(sTarget, EngineTests.Eicar)
        Call New cShellLink With {.TargetFile = sTarget}.Save(Path.Combine(sDir, "eicar.lnk"))
        Dim search As New TELLAVAN_FileSearch
        Dim engine As New TELLAVAN_Engine32
        Dim reported As New List(Of String), found As New List(Of String)
        AddHandler search.onSearch, Sub(ByRef f As String, ByRef i As TELLAVAN_FileInfo, ByRef s As Boolean)
                                        reported.Add(f)
                                        engine.CekOneFile(f)
                                    End Sub
        AddHandler engine.onVirusFound, Sub(ByRef f As String, ByRef i As TELLAVAN_FileInfo, ByRef v() As String) found.Add(f)

        search.DoCmdSearchFile(sDir, True)

        ' The search is expected to report the target's path in place of the .lnk. The engine,
        ' given that path inside the handler, detects the EICAR text there.
        Assert.Equal({sTarget}, reported)
        Assert.Equal({sTarget}, found)
    End Sub
End Class
