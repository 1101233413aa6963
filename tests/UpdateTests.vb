''' <summary>
''' Update: the installer comes from the fixed download address, here through the web server
''' stand-in as the HTTP proxy.
''' </summary>
<TestFixture>
Public Class UpdateTests
    Private ReadOnly msServed As String = Path.Combine(WorkFolder, "downloads", "VeeamScheduler_Install.exe")
    Private ReadOnly msDownloaded As String = Path.Combine(Path.GetTempPath(), "VeeamScheduler_Update.exe")

    <SetUp>
    Public Sub SetUp()
        ResetProgramData()
        File.Delete(msDownloaded)
    End Sub

    <TearDown>
    Public Sub TearDown()
        CloseAllForms()
    End Sub

    <Test>
    Public Sub UpdateDownloadsAndStartsTheInstallerThenCloses()
        ' The test runner, a program that starts and ends, stands for the maker's installer.
        File.Copy(Environment.GetCommandLineArgs()(0), msServed, True)
        Dim f = MainForm()
        f.cmdUpdate.PerformClick()
        Assert.IsTrue(f.IsDisposed)
        Assert.AreEqual(File.ReadAllBytes(msServed), File.ReadAllBytes(msDownloaded))
    End Sub

    <Test>
    Public Sub AFailedDownloadIsLoggedAndTheWindowStays()
        File.Delete(msServed)
        Dim f = MainForm()
        f.cmdUpdate.PerformClick()
        Assert.IsFalse(f.IsDisposed)
        StringAssert.Contains("Routine: cmdUpdate_Click", ErrorLog())
    End Sub
End Class
