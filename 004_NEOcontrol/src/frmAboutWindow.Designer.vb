<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAboutWindow
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAboutWindow))
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.pbxMELDAREL = New System.Windows.Forms.PictureBox
        Me.pbxLogo = New System.Windows.Forms.PictureBox
        Me.lblAppNameAndVersion = New System.Windows.Forms.Label
        Me.tbxLicenseStatus = New System.Windows.Forms.TextBox
        CType(Me.pbxMELDAREL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCopyright
        '
        resources.ApplyResources(Me.lblCopyright, "lblCopyright")
        Me.lblCopyright.Name = "lblCopyright"
        '
        'pbxMELDAREL
        '
        resources.ApplyResources(Me.pbxMELDAREL, "pbxMELDAREL")
        Me.pbxMELDAREL.Name = "pbxMELDAREL"
        Me.pbxMELDAREL.TabStop = False
        '
        'pbxLogo
        '
        resources.ApplyResources(Me.pbxLogo, "pbxLogo")
        Me.pbxLogo.Name = "pbxLogo"
        Me.pbxLogo.TabStop = False
        '
        'lblAppNameAndVersion
        '
        resources.ApplyResources(Me.lblAppNameAndVersion, "lblAppNameAndVersion")
        Me.lblAppNameAndVersion.Name = "lblAppNameAndVersion"
        '
        'tbxLicenseStatus
        '
        Me.tbxLicenseStatus.BackColor = System.Drawing.Color.White
        Me.tbxLicenseStatus.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.tbxLicenseStatus, "tbxLicenseStatus")
        Me.tbxLicenseStatus.Name = "tbxLicenseStatus"
        Me.tbxLicenseStatus.ReadOnly = True
        '
        'frmAboutWindow
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.tbxLicenseStatus)
        Me.Controls.Add(Me.lblAppNameAndVersion)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.pbxMELDAREL)
        Me.Controls.Add(Me.pbxLogo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAboutWindow"
        Me.ShowInTaskbar = False
        CType(Me.pbxMELDAREL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents pbxMELDAREL As System.Windows.Forms.PictureBox
    Friend WithEvents pbxLogo As System.Windows.Forms.PictureBox
    Friend WithEvents lblAppNameAndVersion As System.Windows.Forms.Label
    Friend WithEvents tbxLicenseStatus As System.Windows.Forms.TextBox
End Class
