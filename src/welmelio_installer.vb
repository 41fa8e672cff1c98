' Drives a setup form that installs prerequisites and prepares the application database. The
' install button runs install, which checks each option checkbox in a fixed order: .NET Framework
' 2.0, .NET Framework 4, SQL Server, database creation, table creation, initial data, then the
' application setup. Around most steps welmelio_show_status turns the step's label red and bold
' while it runs, then lime and normal once it is done. Declining a prompt ends install at once, so
' every later step is skipped.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class welmelio_installer
	Inherits System.Windows.Forms.Form
	
	
	Private Sub install()
		If net2.CheckState = System.Windows.Forms.CheckState.Checked Then
			welmelio_show_status(lblframework)
			If Not IsFrameworkExisting Then
				' This prompt appears only when the framework check fails, and answering No
				' abandons all later steps and leaves lblframework red.
				If MsgBox("Cash Tracker Installer Could Not Find Microsoft .Net Framework 2.0 On You Machine" & vbNewLine & "Please Click On Yes To Install Or No Otherwise", vbYesNo, ".Net Framework") = MsgBoxResult.No Then
					Exit Sub
				Else
					ExecCmd(My.Application.Info.DirectoryPath & "\Support\Framework\dotnetfx.exe")
				End If
			End If
			welmelio_show_status(lblframework, False)
		End If
		
		' Runs when its checkbox is checked and the framework 4 folder is missing.
		If net4.CheckState = System.Windows.Forms.CheckState.Checked AndAlso Not IsFramework4Existing Then
			ExecCmd(My.Application.Info.DirectoryPath & "\Support\Framework\dotNetFx40_Full_x86_x64.exe")
		End If
		
		If welmelio_sqlserver_chk.CheckState = System.Windows.Forms.CheckState.Checked Then
			welmelio_show_status(lblsqlserver)
			' Waits for the server install to finish, so the prompt below comes once it has.
			Process.Start(My.Application.Info.DirectoryPath & "\DatabaseInstall\SilentExpressInstall.exe").WaitForExit()
			' Answering No stops before database creation and leaves lblsqlserver red.
			If MsgBox("SQL Server has been installed Successfully" & vbNewLine & "Please Click YES To continue with installation", vbYesNo, ".Net Framework") = MsgBoxResult.No Then
				Exit Sub
			Else
				Application.DoEvents()
			End If
			welmelio_show_status(lblsqlserver, False)
		End If
		
		If welmelio_server_chk.CheckState = System.Windows.Forms.CheckState.Checked Then
			welmelio_show_status(welmelio_server)
			' When several boxes are checked, this runs before the table step and the data step
			' below.
			CreatePipDB()
			welmelio_show_status(welmelio_server, False)
		End If
		
		
		If welmelio_admin_chk.CheckState = System.Windows.Forms.CheckState.Checked Then
			welmelio_show_status(welmelio_admin)
			CreatePipDBTables()
			welmelio_show_status(welmelio_admin, False)
		End If
		
		If Insert_data.CheckState = System.Windows.Forms.CheckState.Checked Then
			welmelio_show_status(Initial_Database)
			' The database is opened inside this branch just before InitializeCashTracker, so it
			' is opened only when initial data is requested.
			OpenDatabase()
			InitializeCashTracker()
			welmelio_show_status(Initial_Database, False)
		End If
		
		
		If welmelio_converter_chk.CheckState = System.Windows.Forms.CheckState.Checked Then
						
			welmelio_show_status(welmelio_converter)
			ExecCmd(My.Application.Info.DirectoryPath & "\Support\cashtracker\setup.exe")
			welmelio_show_status(welmelio_converter, False)
			
		End If
		
		
	End Sub

    Private Sub welmelio_installer_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The form is centred on the primary screen by converting to twips and back. For example,
        ' a 768-pixel screen and a 400-pixel form give Top = (768 − 400) / 2 = 184 pixels.
        Me.Top = VB6.TwipsToPixelsY((VB6.PixelsToTwipsY(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height) - VB6.PixelsToTwipsY(Me.Height)) / 2)
        Me.Left = VB6.TwipsToPixelsX((VB6.PixelsToTwipsX(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width) - VB6.PixelsToTwipsX(Me.Width)) / 2)
    End Sub

    ''' <summary>
    ''' End stops the whole application immediately and does not raise the form closing events.
    ''' </summary>
    Private Sub welmelio_cancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles welmelio_cancel.Click
        End
    End Sub

    Private Sub welmelio_install_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles welmelio_install.Click
        ' Passes the form handle with a 100 ms timeout, then DoEvents lets pending paint messages
        ' run before install starts.
        WaitForSingleObject(Me.Handle.ToInt32, 100)
        System.Windows.Forms.Application.DoEvents()
        install()
        System.Windows.Forms.Application.DoEvents()
    End Sub

    Private Sub welmelio_show_status(ByRef control As Label, Optional ByRef status As Boolean = True)

        ' True, the default, marks a step as running. False marks it finished, re-shows the form
        ' and repaints before the next step starts.
        If status Then
            control.Font = VB6.FontChangeBold(control.Font, True)
            control.ForeColor = System.Drawing.Color.Red
            System.Windows.Forms.Application.DoEvents()
            WaitForSingleObject(Me.Handle.ToInt32, 700)
        Else
            control.Font = VB6.FontChangeBold(control.Font, False)
            control.ForeColor = System.Drawing.Color.Lime
            Me.Show()
            System.Windows.Forms.Application.DoEvents()
            WaitForSingleObject(Me.Handle.ToInt32, 700)
        End If

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Each click creates and shows a new non-modal details window, so repeated clicks open
        ' several.
        Dim Company_detail As New CompanyDetails
        Company_detail.Show()
    End Sub
End Class
