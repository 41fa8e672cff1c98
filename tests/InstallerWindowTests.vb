Public Class InstallerWindowTests
    <Fact>
    Public Sub StartCentresTheWindowOnTheScreen()
        Using form As New welmelio_installer
            form.Show()
            Dim screen As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.Bounds
            Assert.Equal(CInt((screen.Height - form.Height) / 2), form.Top)
            Assert.Equal(CInt((screen.Width - form.Width) / 2), form.Left)
        End Using
    End Sub

    <Fact>
    Public Sub CloseEndsTheProgram()
        Assert.DoesNotContain("the program went on", RunJob("close"))
    End Sub
End Class
