''' <summary>
''' Start-up window: product logo, name, version and licence status. It closes itself with
''' DialogResult.Yes after cSPLASH_TIME; a licence expiry meanwhile closes it with Abort (Main).
''' </summary>
Public Class frmSplashWindow
    Inherits Form

    ''' <summary>
    ''' The close timer starts only in OnShown, so these 2000 ms (two seconds) count from when the
    ''' window first appears, not from its construction.
    ''' </summary>
    Private Const cSPLASH_TIME As Integer = 2000    '[ms]

    Private WithEvents tmrClose As New Timer With {.Interval = cSPLASH_TIME}
    Friend lblAppNameAndVersion As Label
    Friend lblLicenseStatus As Label

    Public Sub New()
        FormBorderStyle = FormBorderStyle.None
        StartPosition = FormStartPosition.CenterScreen
        ShowInTaskbar = False
        BackColor = Color.White
        ClientSize = New Size(420, 200)

        ' OEM.cIMG_PRODUCT_LOGO and OEM.cAPP_NAME hold Nothing and an empty string until
        ' pProcessOEMdataFiles runs, so that must run before this window is built.
        Dim pbxLogo As New PictureBox With {.Image = OEM.cIMG_PRODUCT_LOGO, .SizeMode = PictureBoxSizeMode.Zoom, .Bounds = New Rectangle(20, 20, 380, 90)}
        lblAppNameAndVersion = New Label With {.Text = OEM.cAPP_NAME & " v" & Application.ProductVersion, .Font = CustomFontBold.GetInstance(14, FontStyle.Bold),
                                               .TextAlign = ContentAlignment.MiddleCenter, .Bounds = New Rectangle(0, 115, 420, 35)}
        lblLicenseStatus = New Label With {.Text = fsLicenseStatus(), .Font = CustomFont.GetInstance(9, FontStyle.Regular),
                                           .TextAlign = ContentAlignment.MiddleCenter, .Bounds = New Rectangle(0, 155, 420, 30)}
        Controls.AddRange(New Control() {pbxLogo, lblAppNameAndVersion, lblLicenseStatus})
    End Sub

    ''' <summary>
    ''' No licence object, or an unlicensed one, gives NotLicensed. Days left above zero give a
    ''' temporary licence, for example 3 as "… - 3 " plus the lower-cased plural text, and 1 uses
    ''' the singular text. Otherwise the licence counts as permanent.
    ''' </summary>
    Private Function fsLicenseStatus() As String
        If Main._license Is Nothing OrElse Not Main._license.isLicensed Then Return My.Resources.NotLicensed
        If Main._license.LicenseDaysLeft > 0 Then
            Return My.Resources.TemporaryLicense & " - " & Main._license.LicenseDaysLeft.ToString & " " & If(Main._license.LicenseDaysLeft > 1, My.Resources.LicenseDaysLeft, My.Resources.LicenseDayLeft).ToLower
        End If
        Return My.Resources.PermanentLicense
    End Function

    Protected Overrides Sub OnShown(e As EventArgs)
        MyBase.OnShown(e)
        tmrClose.Start()
    End Sub

    Protected Overrides Sub OnFormClosed(e As FormClosedEventArgs)
        ' Stopping here keeps a late tick from setting DialogResult on a closed form.
        tmrClose.Stop()
        MyBase.OnFormClosed(e)
    End Sub

    Private Sub tmrClose_Tick(sender As Object, e As EventArgs) Handles tmrClose.Tick
        ' Stopping first makes the timer fire only once.
        tmrClose.Stop()
        ' An Abort set by the licence expiry stands.
        If DialogResult = DialogResult.None Then DialogResult = DialogResult.Yes
    End Sub

End Class
