Public Class FrameworkTests
    ' Each test has a fresh stand-in Windows folder.
    Private ReadOnly sWinDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(sWinDir)
        Environment.SetEnvironmentVariable("WINDIR", sWinDir)
    End Sub

    <Fact>
    Public Sub FrameworkIsFoundOnceDotnetfxHasRun()
        Assert.False(IsFrameworkExisting())
        ExecCmd(AppDomain.CurrentDomain.BaseDirectory & "\Support\Framework\dotnetfx.exe")
        Assert.True(IsFrameworkExisting())
    End Sub

    <Fact>
    Public Sub ExecCmdReturnsTheExitCodeOfTheProgramItRan()
        ' As in the Install job, a process that the program started without ExecCmd came before.
        Process.Start("/bin/true").WaitForExit()
        Assert.Equal(1, ExecCmd("/bin/false"))
    End Sub

    <Fact>
    Public Sub ExecCmdOfAMissingProgramReturnsAtOnce()
        Assert.Equal(-1, ExecCmd(sWinDir & "\missing.exe"))
    End Sub
End Class
