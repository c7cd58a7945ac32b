''' <summary>
''' Shows an About dialog filled from assembly info and from wMain's version and license fields,
''' with two links that open a website and a feedback e-mail through the shell.
''' </summary>
Public Class wAbout
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub wAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblProduct.Text = My.Application.Info.Title
        ' Initialize all of the text displayed on the About Box.
        lblVersion.Text = "Version: " & wMain.strVersion
        lblCopyright.Text = My.Application.Info.Copyright
        lblCompanyName.Text = My.Application.Info.CompanyName
        lbl_L_Name.Text = wMain.strLicenseName
        lbl_L_Serial.Text = wMain.strLicenseSerial
    End Sub

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub lblWebsite_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblWebsite.LinkClicked
        Try
            ' Opens the default browser; any failure, such as a missing handler, gets a generic
            ' message.
            System.Diagnostics.Process.Start("http://www.dravobex.com")
        Catch exp As Exception
            MessageBox.Show("An Unknown Exception Occurred ...", "ERROR:")
        End Try
    End Sub


    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim sendto As String
        ' The address is built from the lowercased title and version, so it changes with each
        ' release.
        sendto = "mailto:" & My.Application.Info.Title.ToLower & "-" & wMain.strVersion.ToLower & "-feedback@dravobex.com"

        Try
            System.Diagnostics.Process.Start(sendto)
        Catch exp As Exception
            MessageBox.Show("An Unknown Exception Occurred ...", "ERROR:")
        End Try
    End Sub
End Class
