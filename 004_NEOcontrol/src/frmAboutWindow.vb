''' <summary>
''' Display the version and license information of the running application and product.
''' </summary>
''' <remarks></remarks>
Public Class frmAboutWindow

    Private Sub frmAboutWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'STYLE FORM CONTROLS:
        Me.lblCopyright.Font = CustomFont.GetInstance(9, FontStyle.Regular)
        Me.lblAppNameAndVersion.Font = CustomFontBold.GetInstance(12, FontStyle.Bold)
        Me.tbxLicenseStatus.Font = CustomFont.GetInstance(9, FontStyle.Regular)

        'STYLE FORM ICON:
        Me.Icon = OEM.cIMG_APP_ICON
        ' Appends the application name and the main form's license text to the caption set in the
        ' designer.
        Me.Text = Me.Text + " " + OEM.cAPP_NAME + Main.frmMain.strLicensed

        'AUTOCENTER LABELS:
        Me.lblCopyright.Left = 0
        ' Stretching each label from the left edge across the whole form lets the label's own text
        ' alignment center it.
        Me.lblCopyright.Width = Me.Width
        Me.lblCopyright.Text = OEM.cCOPYRIGHT
        Me.lblAppNameAndVersion.Left = 0
        Me.lblAppNameAndVersion.Width = Me.Width
        Me.lblAppNameAndVersion.Text = OEM.cAPP_NAME + " v" + Application.ProductVersion

        'SHOW PICTUREBOXES
        Me.pbxMELDAREL.Image = OEM.cIMG_COMPANY_LOGO
        Me.pbxLogo.Image = OEM.cIMG_PRODUCT_LOGO

        'LICENSING:
        If _license.isLicensed = True And _license.LicenseDaysLeft > 0 Then
            Me.tbxLicenseStatus.Text = My.Resources.TemporaryLicense + ": " + _license.LicenseCode + vbCrLf
            Me.tbxLicenseStatus.Text += My.Resources.LicenseValidFrom + " " + _license.LicenseCreationDate.ToShortDateString + " " + My.Resources.LicenseValidTo + " " + _license.LicenseExpireDate.ToShortDateString + " - " + _license.LicenseDaysLeft.ToString + " "
            ' Picks the singular resource for exactly one day left and the plural one for more.
            If _license.LicenseDaysLeft > 1 Then
                Me.tbxLicenseStatus.Text += My.Resources.LicenseDaysLeft.ToLower
            Else
                Me.tbxLicenseStatus.Text += My.Resources.LicenseDayLeft.ToLower
            End If
            Me.tbxLicenseStatus.Text += vbCrLf + My.Resources.InstallationCodeInput + " " + _license.InstallationCode

        ElseIf _license.isLicensed = True And _license.LicenseDaysLeft < 0 Then
            Me.tbxLicenseStatus.Text = My.Resources.PermanentLicense + ": " + _license.LicenseCode + vbCrLf
            Me.tbxLicenseStatus.Text += My.Resources.InstallationCodeInput + " " + _license.InstallationCode
        Else
            Me.tbxLicenseStatus.Text = My.Resources.NotLicensed
        End If

        'ASIGN NO INITIAL FOCUS:
        Me.tbxLicenseStatus.Select(0, 0)
        pbxMELDAREL.Select()

    End Sub

    Private Sub frmAboutWindow_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        Else
            'NOTHING
        End If
    End Sub

End Class
