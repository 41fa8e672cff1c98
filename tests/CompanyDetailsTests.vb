Public Class CompanyDetailsTests
    <Fact>
    Public Sub CompanyOpensTheCompanyDetailsForm()
        Using form As New welmelio_installer
            form.Show()
            form.Button1.PerformClick()
            Using details As CompanyDetails = Application.OpenForms.OfType(Of CompanyDetails)().Single()
                Assert.True(details.Visible)
                Assert.Equal({"Church Name", "Branch Name", "Branch Address"}, {details.lblchurchname.Text, details.lblbranchname.Text, details.lblbranchaddress.Text})
                Assert.Equal({"", "", ""}, {details.txtchurchname.Text, details.txtbranchname.Text, details.txtbranchaddress.Text})
            End Using
        End Using
    End Sub
End Class
