<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.tsZonesVolumeMain = New System.Windows.Forms.ToolStrip()
        Me.tsLblZonesVolume = New System.Windows.Forms.ToolStripLabel()
        Me.btnZoneMainZnVolUp = New System.Windows.Forms.ToolStripButton()
        Me.btnZoneMainZnVolDown = New System.Windows.Forms.ToolStripButton()
        Me.btnZoneMainMuteOn = New System.Windows.Forms.ToolStripButton()
        Me.btnZoneMainMuteOff = New System.Windows.Forms.ToolStripButton()
        Me.mnuPrincipal = New System.Windows.Forms.MenuStrip()
        Me.LayoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClearLayoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DefaultLayoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UploadToDeviceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadFromDeviceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AudioPlayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SystemEventsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SystemSourcesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SystemZonesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoneMapsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeviceDiscoverToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FullScreenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PreferencesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SupportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ThemeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BlueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DarkToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LightToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlBottom = New System.Windows.Forms.Panel()
        Me.tmrCheckSubscriptions = New System.Windows.Forms.Timer(Me.components)
        Me.pnlWaitingMessage = New System.Windows.Forms.Panel()
        Me.btnWaitingCancel = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblWaitingMessage = New System.Windows.Forms.Label()
        Me.tmrUpdateNEO = New System.Windows.Forms.Timer(Me.components)
        Me.tmrZnVolChangeUp = New System.Windows.Forms.Timer(Me.components)
        Me.tmrZnVolChangeDown = New System.Windows.Forms.Timer(Me.components)
        Me.tmrSyncRetry = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.tsZonesVolumeMain.SuspendLayout()
        Me.mnuPrincipal.SuspendLayout()
        Me.pnlWaitingMessage.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        Me.ToolStripContainer1.BottomToolStripPanel.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripContainer1.BottomToolStripPanelVisible = False
        resources.ApplyResources(Me.ToolStripContainer1.ContentPanel, "ToolStripContainer1.ContentPanel")
        resources.ApplyResources(Me.ToolStripContainer1, "ToolStripContainer1")
        Me.ToolStripContainer1.LeftToolStripPanel.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ToolStripContainer1.LeftToolStripPanel, "ToolStripContainer1.LeftToolStripPanel")
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.RightToolStripPanel.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.ToolStripContainer1.RightToolStripPanel, "ToolStripContainer1.RightToolStripPanel")
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsZonesVolumeMain)
        resources.ApplyResources(Me.ToolStripContainer1.TopToolStripPanel, "ToolStripContainer1.TopToolStripPanel")
        '
        'tsZonesVolumeMain
        '
        Me.tsZonesVolumeMain.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tsZonesVolumeMain, "tsZonesVolumeMain")
        Me.tsZonesVolumeMain.GripMargin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.tsZonesVolumeMain.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsZonesVolumeMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsLblZonesVolume, Me.btnZoneMainZnVolUp, Me.btnZoneMainZnVolDown, Me.btnZoneMainMuteOn, Me.btnZoneMainMuteOff})
        Me.tsZonesVolumeMain.Name = "tsZonesVolumeMain"
        Me.tsZonesVolumeMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        '
        'tsLblZonesVolume
        '
        Me.tsLblZonesVolume.AutoToolTip = True
        Me.tsLblZonesVolume.BackColor = System.Drawing.Color.DarkGray
        resources.ApplyResources(Me.tsLblZonesVolume, "tsLblZonesVolume")
        Me.tsLblZonesVolume.Image = My.Resources.Resources.ico_map_zones_tab
        Me.tsLblZonesVolume.Margin = New System.Windows.Forms.Padding(3)
        Me.tsLblZonesVolume.Name = "tsLblZonesVolume"
        '
        'btnZoneMainZnVolUp
        '
        resources.ApplyResources(Me.btnZoneMainZnVolUp, "btnZoneMainZnVolUp")
        Me.btnZoneMainZnVolUp.Image = My.Resources.Resources.ico_volume_up
        Me.btnZoneMainZnVolUp.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.btnZoneMainZnVolUp.Name = "btnZoneMainZnVolUp"
        Me.btnZoneMainZnVolUp.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'btnZoneMainZnVolDown
        '
        resources.ApplyResources(Me.btnZoneMainZnVolDown, "btnZoneMainZnVolDown")
        Me.btnZoneMainZnVolDown.Image = My.Resources.Resources.ico_volume_down
        Me.btnZoneMainZnVolDown.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.btnZoneMainZnVolDown.Name = "btnZoneMainZnVolDown"
        Me.btnZoneMainZnVolDown.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'btnZoneMainMuteOn
        '
        resources.ApplyResources(Me.btnZoneMainMuteOn, "btnZoneMainMuteOn")
        Me.btnZoneMainMuteOn.Image = My.Resources.Resources.ico_mute_on
        Me.btnZoneMainMuteOn.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.btnZoneMainMuteOn.Name = "btnZoneMainMuteOn"
        Me.btnZoneMainMuteOn.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        Me.btnZoneMainMuteOn.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'btnZoneMainMuteOff
        '
        resources.ApplyResources(Me.btnZoneMainMuteOff, "btnZoneMainMuteOff")
        Me.btnZoneMainMuteOff.Image = My.Resources.Resources.ico_mute_off
        Me.btnZoneMainMuteOff.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.btnZoneMainMuteOff.Name = "btnZoneMainMuteOff"
        Me.btnZoneMainMuteOff.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'mnuPrincipal
        '
        Me.mnuPrincipal.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.mnuPrincipal.ImageScalingSize = New System.Drawing.Size(21, 21)
        Me.mnuPrincipal.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LayoutToolStripMenuItem, Me.ViewToolStripMenuItem, Me.ToolsToolStripMenuItem, Me.HelpToolStripMenuItem, Me.ThemeToolStripMenuItem})
        resources.ApplyResources(Me.mnuPrincipal, "mnuPrincipal")
        Me.mnuPrincipal.Name = "mnuPrincipal"
        Me.mnuPrincipal.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        '
        'LayoutToolStripMenuItem
        '
        Me.LayoutToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ClearLayoutToolStripMenuItem, Me.LoadToolStripMenuItem, Me.DefaultLayoutToolStripMenuItem, Me.ToolStripSeparator2, Me.SaveToolStripMenuItem, Me.UploadToDeviceToolStripMenuItem, Me.DownloadFromDeviceToolStripMenuItem, Me.ToolStripSeparator1, Me.ExitToolStripMenuItem})
        Me.LayoutToolStripMenuItem.Name = "LayoutToolStripMenuItem"
        resources.ApplyResources(Me.LayoutToolStripMenuItem, "LayoutToolStripMenuItem")
        '
        'ClearLayoutToolStripMenuItem
        '
        Me.ClearLayoutToolStripMenuItem.Image = My.Resources.Resources.ico_menu_archive_new
        Me.ClearLayoutToolStripMenuItem.Name = "ClearLayoutToolStripMenuItem"
        resources.ApplyResources(Me.ClearLayoutToolStripMenuItem, "ClearLayoutToolStripMenuItem")
        '
        'LoadToolStripMenuItem
        '
        Me.LoadToolStripMenuItem.Image = My.Resources.Resources.ico_menu_archive_open
        Me.LoadToolStripMenuItem.Name = "LoadToolStripMenuItem"
        resources.ApplyResources(Me.LoadToolStripMenuItem, "LoadToolStripMenuItem")
        '
        'DefaultLayoutToolStripMenuItem
        '
        Me.DefaultLayoutToolStripMenuItem.Name = "DefaultLayoutToolStripMenuItem"
        resources.ApplyResources(Me.DefaultLayoutToolStripMenuItem, "DefaultLayoutToolStripMenuItem")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Image = My.Resources.Resources.ico_menu_archive_save
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        resources.ApplyResources(Me.SaveToolStripMenuItem, "SaveToolStripMenuItem")
        '
        'UploadToDeviceToolStripMenuItem
        '
        resources.ApplyResources(Me.UploadToDeviceToolStripMenuItem, "UploadToDeviceToolStripMenuItem")
        Me.UploadToDeviceToolStripMenuItem.Name = "UploadToDeviceToolStripMenuItem"
        '
        'DownloadFromDeviceToolStripMenuItem
        '
        resources.ApplyResources(Me.DownloadFromDeviceToolStripMenuItem, "DownloadFromDeviceToolStripMenuItem")
        Me.DownloadFromDeviceToolStripMenuItem.Name = "DownloadFromDeviceToolStripMenuItem"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Image = My.Resources.Resources.ico_menu_archive_exit
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AudioPlayerToolStripMenuItem, Me.SystemEventsToolStripMenuItem, Me.SystemSourcesToolStripMenuItem, Me.SystemZonesToolStripMenuItem, Me.ZoneMapsToolStripMenuItem})
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        resources.ApplyResources(Me.ViewToolStripMenuItem, "ViewToolStripMenuItem")
        '
        'AudioPlayerToolStripMenuItem
        '
        Me.AudioPlayerToolStripMenuItem.Name = "AudioPlayerToolStripMenuItem"
        resources.ApplyResources(Me.AudioPlayerToolStripMenuItem, "AudioPlayerToolStripMenuItem")
        '
        'SystemEventsToolStripMenuItem
        '
        Me.SystemEventsToolStripMenuItem.Image = My.Resources.Resources.ico_menu_view_events
        Me.SystemEventsToolStripMenuItem.Name = "SystemEventsToolStripMenuItem"
        resources.ApplyResources(Me.SystemEventsToolStripMenuItem, "SystemEventsToolStripMenuItem")
        '
        'SystemSourcesToolStripMenuItem
        '
        Me.SystemSourcesToolStripMenuItem.Image = My.Resources.Resources.ico_menu_view_sources
        Me.SystemSourcesToolStripMenuItem.Name = "SystemSourcesToolStripMenuItem"
        resources.ApplyResources(Me.SystemSourcesToolStripMenuItem, "SystemSourcesToolStripMenuItem")
        '
        'SystemZonesToolStripMenuItem
        '
        Me.SystemZonesToolStripMenuItem.Image = My.Resources.Resources.ico_menu_view_zones
        Me.SystemZonesToolStripMenuItem.Name = "SystemZonesToolStripMenuItem"
        resources.ApplyResources(Me.SystemZonesToolStripMenuItem, "SystemZonesToolStripMenuItem")
        '
        'ZoneMapsToolStripMenuItem
        '
        Me.ZoneMapsToolStripMenuItem.Image = My.Resources.Resources.ico_select_all
        Me.ZoneMapsToolStripMenuItem.Name = "ZoneMapsToolStripMenuItem"
        resources.ApplyResources(Me.ZoneMapsToolStripMenuItem, "ZoneMapsToolStripMenuItem")
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeviceDiscoverToolStripMenuItem, Me.FullScreenToolStripMenuItem, Me.PreferencesToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        resources.ApplyResources(Me.ToolsToolStripMenuItem, "ToolsToolStripMenuItem")
        '
        'DeviceDiscoverToolStripMenuItem
        '
        Me.DeviceDiscoverToolStripMenuItem.Image = My.Resources.Resources.ico_menu_tools_discover
        Me.DeviceDiscoverToolStripMenuItem.Name = "DeviceDiscoverToolStripMenuItem"
        resources.ApplyResources(Me.DeviceDiscoverToolStripMenuItem, "DeviceDiscoverToolStripMenuItem")
        '
        'FullScreenToolStripMenuItem
        '
        Me.FullScreenToolStripMenuItem.Name = "FullScreenToolStripMenuItem"
        resources.ApplyResources(Me.FullScreenToolStripMenuItem, "FullScreenToolStripMenuItem")
        '
        'PreferencesToolStripMenuItem
        '
        Me.PreferencesToolStripMenuItem.Image = My.Resources.Resources.ico_menu_tools_preferences
        Me.PreferencesToolStripMenuItem.Name = "PreferencesToolStripMenuItem"
        resources.ApplyResources(Me.PreferencesToolStripMenuItem, "PreferencesToolStripMenuItem")
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HelpToolStripMenuItem1, Me.SupportToolStripMenuItem, Me.ToolStripSeparator3, Me.AboutToolStripMenuItem, Me.UpdateToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        resources.ApplyResources(Me.HelpToolStripMenuItem, "HelpToolStripMenuItem")
        '
        'HelpToolStripMenuItem1
        '
        Me.HelpToolStripMenuItem1.Image = My.Resources.Resources.ico_menu_help_help
        Me.HelpToolStripMenuItem1.Name = "HelpToolStripMenuItem1"
        resources.ApplyResources(Me.HelpToolStripMenuItem1, "HelpToolStripMenuItem1")
        '
        'SupportToolStripMenuItem
        '
        Me.SupportToolStripMenuItem.Image = My.Resources.Resources.ico_menu_help_support
        Me.SupportToolStripMenuItem.Name = "SupportToolStripMenuItem"
        resources.ApplyResources(Me.SupportToolStripMenuItem, "SupportToolStripMenuItem")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Image = My.Resources.Resources.ico_menu_help_about
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.Image = My.Resources.Resources.ico_menu_help_update
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        resources.ApplyResources(Me.UpdateToolStripMenuItem, "UpdateToolStripMenuItem")
        '
        'ThemeToolStripMenuItem
        '
        Me.ThemeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BlueToolStripMenuItem, Me.DarkToolStripMenuItem, Me.LightToolStripMenuItem})
        Me.ThemeToolStripMenuItem.Name = "ThemeToolStripMenuItem"
        resources.ApplyResources(Me.ThemeToolStripMenuItem, "ThemeToolStripMenuItem")
        '
        'BlueToolStripMenuItem
        '
        Me.BlueToolStripMenuItem.Name = "BlueToolStripMenuItem"
        resources.ApplyResources(Me.BlueToolStripMenuItem, "BlueToolStripMenuItem")
        '
        'DarkToolStripMenuItem
        '
        Me.DarkToolStripMenuItem.Name = "DarkToolStripMenuItem"
        resources.ApplyResources(Me.DarkToolStripMenuItem, "DarkToolStripMenuItem")
        '
        'LightToolStripMenuItem
        '
        Me.LightToolStripMenuItem.Name = "LightToolStripMenuItem"
        resources.ApplyResources(Me.LightToolStripMenuItem, "LightToolStripMenuItem")
        '
        'pnlBottom
        '
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Name = "pnlBottom"
        '
        'tmrCheckSubscriptions
        '
        Me.tmrCheckSubscriptions.Enabled = True
        '
        'pnlWaitingMessage
        '
        resources.ApplyResources(Me.pnlWaitingMessage, "pnlWaitingMessage")
        Me.pnlWaitingMessage.BackColor = System.Drawing.Color.White
        Me.pnlWaitingMessage.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlWaitingMessage.Controls.Add(Me.btnWaitingCancel)
        Me.pnlWaitingMessage.Controls.Add(Me.PictureBox1)
        Me.pnlWaitingMessage.Controls.Add(Me.lblWaitingMessage)
        Me.pnlWaitingMessage.ForeColor = System.Drawing.Color.Black
        Me.pnlWaitingMessage.Name = "pnlWaitingMessage"
        '
        'btnWaitingCancel
        '
        resources.ApplyResources(Me.btnWaitingCancel, "btnWaitingCancel")
        Me.btnWaitingCancel.Name = "btnWaitingCancel"
        Me.btnWaitingCancel.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Image = My.Resources.Resources.loadig_gif
        Me.PictureBox1.InitialImage = My.Resources.Resources.loadig_gif
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'lblWaitingMessage
        '
        resources.ApplyResources(Me.lblWaitingMessage, "lblWaitingMessage")
        Me.lblWaitingMessage.Name = "lblWaitingMessage"
        '
        'tmrUpdateNEO
        '
        Me.tmrUpdateNEO.Interval = 1
        '
        'tmrZnVolChangeUp
        '
        Me.tmrZnVolChangeUp.Interval = 1000
        '
        'tmrZnVolChangeDown
        '
        Me.tmrZnVolChangeDown.Interval = 1000
        '
        'tmrSyncRetry
        '
        Me.tmrSyncRetry.Interval = 5000
        '
        'MainForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.pnlWaitingMessage)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.mnuPrincipal)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.mnuPrincipal
        Me.Name = "MainForm"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.tsZonesVolumeMain.ResumeLayout(False)
        Me.tsZonesVolumeMain.PerformLayout()
        Me.mnuPrincipal.ResumeLayout(False)
        Me.mnuPrincipal.PerformLayout()
        Me.pnlWaitingMessage.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuPrincipal As System.Windows.Forms.MenuStrip
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LayoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AudioPlayerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UploadToDeviceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadFromDeviceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ThemeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BlueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DarkToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LightToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DefaultLayoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents SystemEventsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrCheckSubscriptions As System.Windows.Forms.Timer
    Friend WithEvents SystemSourcesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearLayoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeviceDiscoverToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FullScreenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SystemZonesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pnlWaitingMessage As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents lblWaitingMessage As System.Windows.Forms.Label
    Friend WithEvents tsZonesVolumeMain As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents btnZoneMainMuteOn As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnZoneMainMuteOff As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnZoneMainZnVolDown As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnZoneMainZnVolUp As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsLblZonesVolume As System.Windows.Forms.ToolStripLabel
    Friend WithEvents PreferencesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SupportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UpdateToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrUpdateNEO As System.Windows.Forms.Timer
    Friend WithEvents ZoneMapsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrZnVolChangeUp As System.Windows.Forms.Timer
    Friend WithEvents tmrZnVolChangeDown As System.Windows.Forms.Timer
    Friend WithEvents tmrSyncRetry As System.Windows.Forms.Timer
    Friend WithEvents btnWaitingCancel As System.Windows.Forms.Button
End Class
