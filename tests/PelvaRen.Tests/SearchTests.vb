Imports Mono.Data.Sqlite
Imports PelvaRen

''' <summary>
''' Each test gets a new tree with a.exe, b.txt and c.tmp at the top, d.exe in sub and e.exe in
''' skip. anti_vir.mdb and the saved settings are shared by every test, so Dispose undoes what the
''' tests change in them.
''' </summary>
Public Class SearchTests
    Implements IDisposable

    Private ReadOnly sDir As String = EngineTests.NewFolder()
    Private ReadOnly search As New TELLAVAN_FileSearch
    Private ReadOnly reported As New List(Of String)

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(sDir, "sub"))
        Directory.CreateDirectory(Path.Combine(sDir, "skip"))
        File.WriteAllText(Path.Combine(sDir, "a.exe"), "a")
        File.WriteAllText(Path.Combine(sDir, "b.txt"), "b")
        File.WriteAllText(Path.Combine(sDir, "c.tmp"), "c")
        File.WriteAllText(Path.Combine(sDir, "sub", "d.exe"), "d")
        File.WriteAllText(Path.Combine(sDir, "skip", "e.exe"), "e")
        AddHandler search.onSearch, AddressOf OnSearch
    End Sub

    Private Sub OnSearch(ByRef nFileName As String, ByRef nFileInfo As TELLAVAN_FileInfo, ByRef stat As Boolean)
        ' Records the file name with its stat flag, so the sorted list can be compared exactly.
        reported.Add(nFileInfo.FileName & "=" & stat)
    End Sub

    ''' <summary>Runs SQL on the anti_vir.mdb the program reads.</summary>
    Public Shared Sub AntiVirDb(ByVal sql As String, ParamArray values() As Object)
        ' Opens the same anti_vir.mdb next to the test binaries as an SQLite database. The values
        ' bind to the ? marks by position.
        Using con As New SqliteConnection("Data Source=" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "anti_vir.mdb"))
            con.Open()
            Using cmd As New SqliteCommand(sql, con)
                For Each v As Object In values
                    cmd.Parameters.Add(New SqliteParameter() With {.Value = v})
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Resets FileType to All and removes the inserted rows. ex_extension is emptied
        ' completely, so any row it held before the tests is lost as well.
        SaveSetting("PelvaRen", "Global", "FileType", "All")
        AntiVirDb("delete from ex_extension")
        AntiVirDb("delete from exclude_file_folder where path = ?", Path.Combine(sDir, "skip"))
    End Sub

    <Fact>
    Public Sub DoCmdSearchFile_WalksTheTreeSkippingExcludedPathsAndExtensions()
        AntiVirDb("insert into exclude_file_folder(path) values (?)", Path.Combine(sDir, "skip"))
        AntiVirDb("insert into ex_extension(extension_file) values (?)", "TMP")
        ' With skip excluded as a folder and TMP as an extension, e.exe and c.tmp are expected to
        ' go unreported. d.exe in sub is expected to be reported.
        search.DoCmdSearchFile(sDir, True)
        reported.Sort()
        Assert.Equal({"a.exe=True", "b.txt=True", "d.exe=True"}, reported)
    End Sub

    <Fact>
    Public Sub DoCmdSearchFile_WithSelectedTypes_ReportsOtherTypesWithStatFalse()
        ' In Selected mode only EXE and COM are wanted, and UpdateTypeFile runs after the settings
        ' are saved. The top-level walk is expected to report b.txt and c.tmp with stat False and
        ' to skip the subfolders.
        SaveSetting("PelvaRen", "Global", "FileType", "Selected")
        SaveSetting("PelvaRen", "Global", "FileSelected", "EXE|COM")
        search.UpdateTypeFile()
        search.DoCmdSearchFile_TopLevel(sDir, False)
        reported.Sort()
        Assert.Equal({"a.exe=True", "b.txt=False", "c.tmp=False"}, reported)
    End Sub

    <Fact>
    Public Sub ExclusionChecks_GoOnAfterAFailedQuery()
        ' Only ex_extension is renamed, so file_exclud_ext's query fails and gives False.
        ' file_exclud then runs on the shared connection, which works only because the failed
        ' call's Finally closed it.
        AntiVirDb("alter table ex_extension rename to ex_extension_away")
        Try
            Assert.False(db_check.file_exclud_ext("tmp"))
            Assert.False(db_check.file_exclud(sDir))
        Finally
            AntiVirDb("alter table ex_extension_away rename to ex_extension")
        End Try
        AntiVirDb("insert into ex_extension(extension_file) values (?)", "TMP")
        Assert.True(db_check.file_exclud_ext("tmp"))
    End Sub

    <Fact>
    Public Sub StopSearch_EndsTheWalk()
        ' This second handler sets StopSearch during the first report. A single reported entry
        ' shows the walk stops before reporting a further file.
        AddHandler search.onSearch, Sub(ByRef f As String, ByRef i As TELLAVAN_FileInfo, ByRef s As Boolean) search.StopSearch = True
        search.DoCmdSearchFile(sDir, True)
        Assert.Single(reported)
    End Sub
End Class
