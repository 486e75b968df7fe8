''' <summary>
''' On load, shows the resource icon, the program name and "v" with the version; the OK button
''' closes the window.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Icon = My.Resources.DatasheetToolIcon
        lblName.Text = appName
        lblVersion.Text = "v" & appVersion

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Me.Close()

    End Sub

End Class
