' Runs a job of the program in a process of its own, whose .exe, as the program's own does, lies in
' the folder where the job finds its files (Application.StartupPath). Under the test host that
' folder is the test host's.
Module Driver
    Sub Main(ByVal args() As String)
        Select Case args(0)
            Case "close"
                Using form As New welmelio_installer
                    form.Show()
                    form.welmelio_cancel.PerformClick()
                End Using
                Console.WriteLine("the program went on")
            Case "tables"
                CreatePipDBTables()
            Case "install"
                ' The test made the .NET 2.0 folder, so the one question, once the database server's
                ' install has ended, is whether to go on: it is answered Yes.
                Using form As New welmelio_installer
                    form.Show()
                    Dim answer As New Timer With {.Interval = 1}
                    AddHandler answer.Tick, Sub()
                                                Dim question As Form = Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(f) f IsNot form)
                                                If question Is Nothing Then Return
                                                answer.Stop()
                                                question.DialogResult = DialogResult.Yes
                                            End Sub
                    answer.Start()
                    form.welmelio_install.PerformClick()
                    For Each label As Label In {form.lblframework, form.lblsqlserver, form.welmelio_server, form.welmelio_admin, form.Initial_Database, form.welmelio_converter}
                        Console.WriteLine("{0} {1} {2}", label.Name, label.ForeColor.Name, label.Font.Bold)
                    Next
                End Using
        End Select
    End Sub

    ''' <summary>
    ''' Runs the job in the test output's copy of the program, and gives what it printed, its errors
    ''' after its output.
    ''' </summary>
    Public Function RunJob(ByVal job As String) As String
        Dim start As New ProcessStartInfo("mono", """" & Reflection.Assembly.GetExecutingAssembly().Location & """ " & job) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using child As Process = Process.Start(start)
            Dim errors = child.StandardError.ReadToEndAsync()
            Dim output As String = child.StandardOutput.ReadToEnd()
            Assert.True(child.WaitForExit(120000), "the job didn't end")
            Return output & errors.Result
        End Using
    End Function
End Module
