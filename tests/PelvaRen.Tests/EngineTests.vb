Imports PelvaRen

Public Class EngineTests
    ''' <summary>
    ''' The standard EICAR test string is a harmless text that antivirus engines report as a
    ''' detection. The tests write it to files so there is something to find.
    ''' </summary>
    Public Shared ReadOnly Eicar As String = "X5O!P%@AP[4\PZX54(P^)7CC)7}$EICAR-STANDARD-ANTIVIRUS-TEST-FILE!$H+H*"

    ''' <summary>
    ''' Gives an empty folder with a random name under the temp directory, so tests never see each
    ''' other's files. Nothing here removes the folder afterwards.
    ''' </summary>
    Public Shared Function NewFolder() As String
        Dim sDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(sDir)
        Return sDir
    End Function

    Private found As New List(Of String)

    ''' <summary>
    ''' Records each detection as name|first element|second element, in the form the final assertion
    ''' compares.
    ''' </summary>
    Private Sub OnVirusFound(ByRef nFileName As String, ByRef nFileInfo As TELLAVAN_FileInfo, ByRef arrv() As String)
        found.Add(nFileName & "|" & arrv(0) & "|" & arrv(1))
    End Sub

    <Fact>
    Public Sub CekOneFile_FindsTheEicarFileByItsMd5AndPassesACleanFile()
        Dim sDir As String = NewFolder()
        File.WriteAllText(Path.Combine(sDir, "eicar.com"), Eicar)
        File.WriteAllText(Path.Combine(sDir, "clean.txt"), "hello")
        Dim engine As New TELLAVAN_Engine32
        AddHandler engine.onVirusFound, AddressOf OnVirusFound

        Assert.True(engine.CekOneFile(Path.Combine(sDir, "eicar.com")))
        Assert.False(engine.CekOneFile(Path.Combine(sDir, "clean.txt")))
        ' Holds the file open for reading and writing with sharing allowed, to check that a file
        ' open elsewhere is still detected.
        Using openElsewhere As New FileStream(Path.Combine(sDir, "eicar.com"), FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite)
            Assert.True(engine.CekOneFile(Path.Combine(sDir, "eicar.com")))
        End Using
        ' Distinct folds the two detections of eicar.com, from the first and third checks, into
        ' one entry. The clean file is expected to add none.
        Assert.Equal({Path.Combine(sDir, "eicar.com") & "|Test File|EICAR-Test-File"}, found.Distinct())
    End Sub

    <Fact>
    Public Sub New_WithoutDefinitionFiles_SaysItCannotLoadThem()
        Dim vdf As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "virdef", "main.vdf")
        ' Moving main.vdf aside makes the constructor unable to load its definitions. The Finally
        ' moves it back even when the assertion fails, so later tests still have it.
        File.Move(vdf, vdf & ".away")
        Try
            ' ToString only makes the new engine usable as a statement. AnswerMessageBox presses
            ' OK on the box the constructor shows and returns its text.
            Assert.Equal("Can't load virus definition file, make sure you have correct files", AnswerMessageBox(Sub() Call New TELLAVAN_Engine32().ToString()))
        Finally
            File.Move(vdf & ".away", vdf)
        End Try
    End Sub
End Class
