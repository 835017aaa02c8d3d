<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreferences
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPreferences))
        Me.btnOk = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.gbxGeneralPrefs = New System.Windows.Forms.GroupBox
        Me.cbxLanguage = New System.Windows.Forms.ComboBox
        Me.lblLanguage = New System.Windows.Forms.Label
        Me.gbxUserPrefs = New System.Windows.Forms.GroupBox
        Me.chkEnbleZoneVolumeControls = New System.Windows.Forms.CheckBox
        Me.chkEnbleSourceVolumeControls = New System.Windows.Forms.CheckBox
        Me.chkFullScreen = New System.Windows.Forms.CheckBox
        Me.gbxGeneralPrefs.SuspendLayout()
        Me.gbxUserPrefs.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'gbxGeneralPrefs
        '
        resources.ApplyResources(Me.gbxGeneralPrefs, "gbxGeneralPrefs")
        Me.gbxGeneralPrefs.Controls.Add(Me.cbxLanguage)
        Me.gbxGeneralPrefs.Controls.Add(Me.lblLanguage)
        Me.gbxGeneralPrefs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.gbxGeneralPrefs.Name = "gbxGeneralPrefs"
        Me.gbxGeneralPrefs.TabStop = False
        '
        'cbxLanguage
        '
        Me.cbxLanguage.FormattingEnabled = True
        resources.ApplyResources(Me.cbxLanguage, "cbxLanguage")
        Me.cbxLanguage.Name = "cbxLanguage"
        '
        'lblLanguage
        '
        resources.ApplyResources(Me.lblLanguage, "lblLanguage")
        Me.lblLanguage.Name = "lblLanguage"
        '
        'gbxUserPrefs
        '
        resources.ApplyResources(Me.gbxUserPrefs, "gbxUserPrefs")
        Me.gbxUserPrefs.Controls.Add(Me.chkFullScreen)
        Me.gbxUserPrefs.Controls.Add(Me.chkEnbleSourceVolumeControls)
        Me.gbxUserPrefs.Controls.Add(Me.chkEnbleZoneVolumeControls)
        Me.gbxUserPrefs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.gbxUserPrefs.Name = "gbxUserPrefs"
        Me.gbxUserPrefs.TabStop = False
        '
        'chkEnbleZoneVolumeControls
        '
        resources.ApplyResources(Me.chkEnbleZoneVolumeControls, "chkEnbleZoneVolumeControls")
        Me.chkEnbleZoneVolumeControls.Name = "chkEnbleZoneVolumeControls"
        Me.chkEnbleZoneVolumeControls.UseVisualStyleBackColor = True
        '
        'chkEnbleSourceVolumeControls
        '
        resources.ApplyResources(Me.chkEnbleSourceVolumeControls, "chkEnbleSourceVolumeControls")
        Me.chkEnbleSourceVolumeControls.Name = "chkEnbleSourceVolumeControls"
        Me.chkEnbleSourceVolumeControls.UseVisualStyleBackColor = True
        '
        'chkFullScreen
        '
        resources.ApplyResources(Me.chkFullScreen, "chkFullScreen")
        Me.chkFullScreen.Name = "chkFullScreen"
        Me.chkFullScreen.UseVisualStyleBackColor = True
        '
        'frmPreferences
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.gbxUserPrefs)
        Me.Controls.Add(Me.gbxGeneralPrefs)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreferences"
        Me.gbxGeneralPrefs.ResumeLayout(False)
        Me.gbxGeneralPrefs.PerformLayout()
        Me.gbxUserPrefs.ResumeLayout(False)
        Me.gbxUserPrefs.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents gbxGeneralPrefs As System.Windows.Forms.GroupBox
    Friend WithEvents gbxUserPrefs As System.Windows.Forms.GroupBox
    Friend WithEvents cbxLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents lblLanguage As System.Windows.Forms.Label
    Friend WithEvents chkEnbleSourceVolumeControls As System.Windows.Forms.CheckBox
    Friend WithEvents chkEnbleZoneVolumeControls As System.Windows.Forms.CheckBox
    Friend WithEvents chkFullScreen As System.Windows.Forms.CheckBox
End Class
