Imports PelvaRen

Public Class QuarantineTests
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own engine. A
    ''' gate value set in one test does not carry over to the next.
    ''' </summary>
    Private ReadOnly engine As New TELLAVAN_Engine32

    <Fact>
    Public Sub QuarantineFile_ThenRestoreFiles_BringsTheFileBack()
        ' The file sits in its own subfolder, gone, which the test deletes after quarantining. The
        ' restore must then recreate that folder for the final read to succeed.
        Dim sFile As String = Path.Combine(EngineTests.NewFolder(), "gone", "eicar.com")
        Directory.CreateDirectory(Path.GetDirectoryName(sFile))
        File.WriteAllText(sFile, EngineTests.Eicar)
        ' Earlier runs may have left files in Quarantines. Listing the folder first lets Except
        ' isolate the one file this call adds, and Single fails if the call adds none or several.
        Dim before() As String = Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Quarantines"))

        Assert.True(engine.QuarantineFile("EICAR-Test-File", sFile))
        Assert.False(File.Exists(sFile))
        Dim vqf As String = Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Quarantines")).Except(before).Single()
        ' The quarantine file is expected to begin with the virus name, a null, the original path
        ' and two nulls.
        Assert.StartsWith("EICAR-Test-File" & vbNullChar & sFile & vbNullChar & vbNullChar, File.ReadAllText(vqf))
        Directory.Delete(Path.GetDirectoryName(sFile))

        ' RestoreFiles is expected to work only while ClassIDApartement is "0", like the other
        ' gated calls. The Finally sets the gate back to "closed" even when the assertion fails.
        engine.ClassIDApartement = "0"
        Try
            Assert.True(engine.RestoreFiles(vqf))
        Finally
            engine.ClassIDApartement = "closed"
        End Try
        Assert.Equal(EngineTests.Eicar, File.ReadAllText(sFile))
        Assert.False(File.Exists(vqf))
    End Sub

    <Fact>
    Public Sub QuarantineFile_ThatCannotBeWritten_KeepsTheFile()
        Dim sFile As String = Path.Combine(EngineTests.NewFolder(), "eicar.com")
        File.WriteAllText(sFile, EngineTests.Eicar)
        Dim quarantines As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Quarantines")
        ' Putting a plain file where the Quarantines folder was makes writing the quarantine copy
        ' fail. QuarantineFile must then give False and leave the original text untouched.
        Directory.Move(quarantines, quarantines & ".away")
        File.WriteAllText(quarantines, "not a folder")
        Try
            Assert.False(engine.QuarantineFile("EICAR-Test-File", sFile))
            Assert.Equal(EngineTests.Eicar, File.ReadAllText(sFile))
        Finally
            File.Delete(quarantines)
            Directory.Move(quarantines & ".away", quarantines)
        End Try
        ' Once the folder is back, the same file quarantines normally, which shows the failed
        ' attempt left it in place.
        Assert.True(engine.QuarantineFile("EICAR-Test-File", sFile))
    End Sub

    <Fact>
    Public Sub RestoreFiles_ReplacingALongerFile_LeavesOnlyTheRestoredBytes()
        Dim sFile As String = Path.Combine(EngineTests.NewFolder(), "eicar.com")
        File.WriteAllText(sFile, EngineTests.Eicar)
        Dim before() As String = Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Quarantines"))
        engine.QuarantineFile("EICAR-Test-File", sFile)
        Dim vqf As String = Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Quarantines")).Except(before).Single()
        ' The 500 characters are longer than the 68-character EICAR text. Any old bytes still
        ' present past the restored text would show in the final comparison.
        File.WriteAllText(sFile, New String("x"c, 500))

        engine.ClassIDApartement = "0"
        Try
            ' The restore is expected to warn about the existing file in a message box.
            ' AnswerMessageBox presses OK and hands back the box's text for the check.
            Assert.Contains("File aready exist", AnswerMessageBox(Sub() Assert.True(engine.RestoreFiles(vqf))))
        Finally
            engine.ClassIDApartement = "closed"
        End Try
        Assert.Equal(EngineTests.Eicar, File.ReadAllText(sFile))
    End Sub

    <Fact>
    Public Sub GatedCalls_AnswerOnlyWhenTheGateIsOpen()
        Dim sFile As String = Path.Combine(EngineTests.NewFolder(), "sample.bin")
        File.WriteAllText(sFile, "head MARK-ONE middle MARK-TWO tail")
        ' With the gate closed, the check gives False even though both markers are in the file.
        Assert.False(engine.isFileInfected(sFile, {"MARK-ONE", "MARK-TWO"}))
        engine.ClassIDApartement = "0"
        Try
            Assert.True(engine.isFileInfected(sFile, {"MARK-ONE", "MARK-TWO"}))
            Assert.False(engine.isFileInfected(sFile, {"MARK-ONE", "MARK-THREE"}))
            ' A marker list with empty entries between the two markers is still expected to match.
            Assert.True(engine.isFileInfected(sFile, {"MARK-ONE", "", "", "", "MARK-TWO"}))
            ' With 150000 dashes in front, both markers lie far into the file and in reverse
            ' order. The expected results therefore rest neither on the markers being near the
            ' start nor on the listed order.
            File.WriteAllText(sFile, New String("-"c, 150000) & "MARK-TWO MARK-ONE")
            Assert.True(engine.isFileInfected(sFile, {"MARK-ONE", "MARK-TWO"}))
            Assert.False(engine.isFileInfected(sFile, {"MARK-ONE", "MARK-THREE"}))
            ' The first AddToSolution of an array gives True, and adding the same values again
            ' gives False.
            Assert.True(engine.AddToSolution({1, 2}))
            Assert.False(engine.AddToSolution({1, 2}))
        Finally
            engine.ClassIDApartement = "closed"
        End Try
    End Sub

    <Fact>
    Public Sub DeleVirus_RemovesTheFile()
        Dim sFile As String = Path.Combine(EngineTests.NewFolder(), "eicar.com")
        File.WriteAllText(sFile, EngineTests.Eicar)
        ' dele_virus is expected to work without opening the gate.
        Assert.True(engine.dele_virus(sFile))
        Assert.False(File.Exists(sFile))
    End Sub
End Class
