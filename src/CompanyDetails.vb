Option Strict Off
Option Explicit On
Friend Class CompanyDetails
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Keeps the three texts as the one ChurchDetails row. Without a database to open, it says so
	''' and the form stays as it is.
	''' </summary>
	Private Sub cmdsave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdsave.Click
		If Not OpenDatabase() Then
			MsgBox("The Cash Tracker Database Could Not Be Opened" & vbNewLine & "Please Click On Install First", vbOKOnly, "Company Details")
			Exit Sub
		End If
		DeleteChurch()
		InitializeChurch(txtchurchname.Text, txtbranchname.Text, txtbranchaddress.Text)
		CloseDatabase()
		Me.Close()
	End Sub

	Private Sub cmdclose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdclose.Click
		Me.Close()
	End Sub
End Class
