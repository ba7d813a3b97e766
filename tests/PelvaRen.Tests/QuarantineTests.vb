Imports PelvaRen

Public Class QuarantineTests
    Private ReadOnly engine As New TELLAVAN_Engine32

    <Fact>
    Public Sub QuarantineFile_ThenRestoreFiles_BringsTheFileBack()
        Dim sFile As String = Path.Combine(EngineTests.NewFolder(), "gone", "eicar.com")
        Directory.CreateDirectory(Path.GetDirectoryName(sFile))
        File.WriteAllText(sFile, EngineTests.Eicar)
        Dim before() As String = Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Quarantines"))

        Assert.True(engine.QuarantineFile("EICAR-Test-File", sFile))
        Assert.False(File.Exists(sFile))
        Dim vqf As String = Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Quarantines")).Except(before).Single()
        Assert.StartsWith("EICAR-Test-File" & vbNullChar & sFile & vbNullChar & vbNullChar, File.ReadAllText(vqf))
        Directory.Delete(Path.GetDirectoryName(sFile))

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
    Public Sub GatedCalls_AnswerOnlyWhenTheGateIsOpen()
        Dim sFile As String = Path.Combine(EngineTests.NewFolder(), "sample.bin")
        File.WriteAllText(sFile, "head MARK-ONE middle MARK-TWO tail")
        Assert.False(engine.isFileInfected(sFile, {"MARK-ONE", "MARK-TWO"}))
        engine.ClassIDApartement = "0"
        Try
            Assert.True(engine.isFileInfected(sFile, {"MARK-ONE", "MARK-TWO"}))
            Assert.False(engine.isFileInfected(sFile, {"MARK-ONE", "MARK-THREE"}))
        Finally
            engine.ClassIDApartement = "closed"
        End Try
    End Sub

    <Fact>
    Public Sub DeleVirus_RemovesTheFile()
        Dim sFile As String = Path.Combine(EngineTests.NewFolder(), "eicar.com")
        File.WriteAllText(sFile, EngineTests.Eicar)
        engine.dele_virus(sFile)
        Assert.False(File.Exists(sFile))
    End Sub
End Class
