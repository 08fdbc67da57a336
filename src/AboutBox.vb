''' <summary>
''' About the software: the add-in's title, version, copyright, company and description, read from
''' the add-in's own assembly (My.Application.Info answers for the host's program).
''' </summary>
Public Class AboutBox

    Private Sub AboutBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Info As New ApplicationServices.AssemblyInfo(GetType(AboutBox).Assembly)
        Me.Text = "关于 " & Info.Title
        Me.LabelProductName.Text = Info.Title
        Me.LabelVersion.Text = "版本 " & Info.Version.ToString
        Me.LabelCopyright.Text = Info.Copyright
        Me.LabelCompanyName.Text = Info.CompanyName
        Me.TextBoxDescription.Text = Info.Description
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
