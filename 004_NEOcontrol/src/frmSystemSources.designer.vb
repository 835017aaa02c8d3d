<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<Global.System.Reflection.Obfuscation(Exclude:=False, Feature:="-rename")>
Partial Class frmSystemSources
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSystemSources))
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tsSourcesRouting = New System.Windows.Forms.ToolStrip()
        Me.tsbRouteSource = New System.Windows.Forms.ToolStripButton()
        Me.tsbRouteNone = New System.Windows.Forms.ToolStripButton()
        Me.tsbRoutedZones = New System.Windows.Forms.ToolStripButton()
        Me.dgvSources = New System.Windows.Forms.DataGridView()
        Me.IdSrc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NameSrc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GainSrc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MuteSrc = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.DescriptionSrc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tsSourcesVolume = New System.Windows.Forms.ToolStrip()
        Me.tsbSourceVolumeUp = New System.Windows.Forms.ToolStripButton()
        Me.tsbSourceVolumeDown = New System.Windows.Forms.ToolStripButton()
        Me.tsbSourceMuteOn = New System.Windows.Forms.ToolStripButton()
        Me.tsbSourceMuteOff = New System.Windows.Forms.ToolStripButton()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pnlSourcesConfig = New System.Windows.Forms.Panel()
        Me.chkEnableSourceVolume = New System.Windows.Forms.CheckBox()
        Me.tmrSafeCLick = New System.Windows.Forms.Timer(Me.components)
        Me.tmrSrcVolChangeUp = New System.Windows.Forms.Timer(Me.components)
        Me.tmrSrcVolChangeDown = New System.Windows.Forms.Timer(Me.components)
        Me.tsSourcesRouting.SuspendLayout()
        CType(Me.dgvSources, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsSourcesVolume.SuspendLayout()
        Me.pnlSourcesConfig.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsSourcesRouting
        '
        Me.tsSourcesRouting.GripMargin = New System.Windows.Forms.Padding(0)
        Me.tsSourcesRouting.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsSourcesRouting.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsSourcesRouting.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbRouteSource, Me.tsbRouteNone, Me.tsbRoutedZones})
        Me.tsSourcesRouting.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        resources.ApplyResources(Me.tsSourcesRouting, "tsSourcesRouting")
        Me.tsSourcesRouting.Name = "tsSourcesRouting"
        Me.tsSourcesRouting.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        '
        'tsbRouteSource
        '
        resources.ApplyResources(Me.tsbRouteSource, "tsbRouteSource")
        Me.tsbRouteSource.Image = My.Resources.Resources.ico_source_route
        Me.tsbRouteSource.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.tsbRouteSource.Name = "tsbRouteSource"
        Me.tsbRouteSource.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'tsbRouteNone
        '
        resources.ApplyResources(Me.tsbRouteNone, "tsbRouteNone")
        Me.tsbRouteNone.Image = My.Resources.Resources.ico_source_unroute
        Me.tsbRouteNone.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.tsbRouteNone.Name = "tsbRouteNone"
        Me.tsbRouteNone.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'tsbRoutedZones
        '
        resources.ApplyResources(Me.tsbRoutedZones, "tsbRoutedZones")
        Me.tsbRoutedZones.Image = My.Resources.Resources.ico_source_routed_zones
        Me.tsbRoutedZones.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.tsbRoutedZones.Name = "tsbRoutedZones"
        Me.tsbRoutedZones.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'dgvSources
        '
        Me.dgvSources.AllowUserToAddRows = False
        Me.dgvSources.AllowUserToDeleteRows = False
        Me.dgvSources.AllowUserToResizeRows = False
        Me.dgvSources.BackgroundColor = System.Drawing.Color.White
        Me.dgvSources.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Century Gothic", 8.25!)
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvSources.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.dgvSources.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSources.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IdSrc, Me.NameSrc, Me.GainSrc, Me.MuteSrc, Me.DescriptionSrc})
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Century Gothic", 8.25!)
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvSources.DefaultCellStyle = DataGridViewCellStyle11
        resources.ApplyResources(Me.dgvSources, "dgvSources")
        Me.dgvSources.Name = "dgvSources"
        Me.dgvSources.ReadOnly = True
        Me.dgvSources.RowHeadersVisible = False
        Me.dgvSources.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'IdSrc
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.IdSrc.DefaultCellStyle = DataGridViewCellStyle1
        Me.IdSrc.FillWeight = 40.0!
        Me.IdSrc.Frozen = True
        resources.ApplyResources(Me.IdSrc, "IdSrc")
        Me.IdSrc.Name = "IdSrc"
        Me.IdSrc.ReadOnly = True
        Me.IdSrc.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.IdSrc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'NameSrc
        '
        Me.NameSrc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.NameSrc.DefaultCellStyle = DataGridViewCellStyle2
        Me.NameSrc.FillWeight = 150.0!
        resources.ApplyResources(Me.NameSrc, "NameSrc")
        Me.NameSrc.Name = "NameSrc"
        Me.NameSrc.ReadOnly = True
        Me.NameSrc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'GainSrc
        '
        Me.GainSrc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle3.NullValue = Nothing
        Me.GainSrc.DefaultCellStyle = DataGridViewCellStyle3
        Me.GainSrc.FillWeight = 65.0!
        resources.ApplyResources(Me.GainSrc, "GainSrc")
        Me.GainSrc.Name = "GainSrc"
        Me.GainSrc.ReadOnly = True
        Me.GainSrc.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.GainSrc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'MuteSrc
        '
        Me.MuteSrc.FillWeight = 40.0!
        Me.MuteSrc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.MuteSrc, "MuteSrc")
        Me.MuteSrc.Name = "MuteSrc"
        Me.MuteSrc.ReadOnly = True
        Me.MuteSrc.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'DescriptionSrc
        '
        Me.DescriptionSrc.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.BottomLeft
        Me.DescriptionSrc.DefaultCellStyle = DataGridViewCellStyle4
        Me.DescriptionSrc.FillWeight = 200.0!
        resources.ApplyResources(Me.DescriptionSrc, "DescriptionSrc")
        Me.DescriptionSrc.Name = "DescriptionSrc"
        Me.DescriptionSrc.ReadOnly = True
        Me.DescriptionSrc.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'tsSourcesVolume
        '
        Me.tsSourcesVolume.GripMargin = New System.Windows.Forms.Padding(0)
        Me.tsSourcesVolume.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsSourcesVolume.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsSourcesVolume.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSourceVolumeUp, Me.tsbSourceVolumeDown, Me.tsbSourceMuteOn, Me.tsbSourceMuteOff})
        resources.ApplyResources(Me.tsSourcesVolume, "tsSourcesVolume")
        Me.tsSourcesVolume.Name = "tsSourcesVolume"
        Me.tsSourcesVolume.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        '
        'tsbSourceVolumeUp
        '
        resources.ApplyResources(Me.tsbSourceVolumeUp, "tsbSourceVolumeUp")
        Me.tsbSourceVolumeUp.Image = My.Resources.Resources.ico_volume_up
        Me.tsbSourceVolumeUp.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.tsbSourceVolumeUp.Name = "tsbSourceVolumeUp"
        Me.tsbSourceVolumeUp.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'tsbSourceVolumeDown
        '
        resources.ApplyResources(Me.tsbSourceVolumeDown, "tsbSourceVolumeDown")
        Me.tsbSourceVolumeDown.Image = My.Resources.Resources.ico_volume_down
        Me.tsbSourceVolumeDown.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.tsbSourceVolumeDown.Name = "tsbSourceVolumeDown"
        Me.tsbSourceVolumeDown.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'tsbSourceMuteOn
        '
        resources.ApplyResources(Me.tsbSourceMuteOn, "tsbSourceMuteOn")
        Me.tsbSourceMuteOn.Image = My.Resources.Resources.ico_mute_on
        Me.tsbSourceMuteOn.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.tsbSourceMuteOn.Name = "tsbSourceMuteOn"
        Me.tsbSourceMuteOn.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'tsbSourceMuteOff
        '
        resources.ApplyResources(Me.tsbSourceMuteOff, "tsbSourceMuteOff")
        Me.tsbSourceMuteOff.Image = My.Resources.Resources.ico_mute_off
        Me.tsbSourceMuteOff.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.tsbSourceMuteOff.Name = "tsbSourceMuteOff"
        Me.tsbSourceMuteOff.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'pnlSourcesConfig
        '
        Me.pnlSourcesConfig.Controls.Add(Me.chkEnableSourceVolume)
        resources.ApplyResources(Me.pnlSourcesConfig, "pnlSourcesConfig")
        Me.pnlSourcesConfig.Name = "pnlSourcesConfig"
        '
        'chkEnableSourceVolume
        '
        resources.ApplyResources(Me.chkEnableSourceVolume, "chkEnableSourceVolume")
        Me.chkEnableSourceVolume.Name = "chkEnableSourceVolume"
        Me.chkEnableSourceVolume.TabStop = False
        Me.chkEnableSourceVolume.UseVisualStyleBackColor = True
        '
        'tmrSrcVolChangeUp
        '
        Me.tmrSrcVolChangeUp.Interval = 1000
        '
        'tmrSrcVolChangeDown
        '
        Me.tmrSrcVolChangeDown.Interval = 1000
        '
        'frmSystemSources
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CloseButton = False
        Me.CloseButtonVisible = False
        Me.Controls.Add(Me.dgvSources)
        Me.Controls.Add(Me.tsSourcesVolume)
        Me.Controls.Add(Me.tsSourcesRouting)
        Me.Controls.Add(Me.pnlSourcesConfig)
        Me.DockAreas = CType((WeifenLuo.WinFormsUI.Docking.DockAreas.DockLeft Or WeifenLuo.WinFormsUI.Docking.DockAreas.DockRight), WeifenLuo.WinFormsUI.Docking.DockAreas)
        Me.Name = "frmSystemSources"
        Me.tsSourcesRouting.ResumeLayout(False)
        Me.tsSourcesRouting.PerformLayout()
        CType(Me.dgvSources, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsSourcesVolume.ResumeLayout(False)
        Me.tsSourcesVolume.PerformLayout()
        Me.pnlSourcesConfig.ResumeLayout(False)
        Me.pnlSourcesConfig.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tsSourcesRouting As ToolStrip
    Friend WithEvents tsbRouteSource As ToolStripButton
    Friend WithEvents tsbRouteNone As ToolStripButton
    Friend WithEvents dgvSources As DataGridView
    Friend WithEvents tsbRoutedZones As ToolStripButton
    Friend WithEvents tsSourcesVolume As ToolStrip
    Friend WithEvents tsbSourceMuteOn As ToolStripButton
    Friend WithEvents tsbSourceMuteOff As ToolStripButton
    Friend WithEvents tsbSourceVolumeUp As ToolStripButton
    Friend WithEvents tsbSourceVolumeDown As ToolStripButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlSourcesConfig As Panel
    Friend WithEvents chkEnableSourceVolume As CheckBox
    Friend WithEvents IdSrc As DataGridViewTextBoxColumn
    Friend WithEvents NameSrc As DataGridViewTextBoxColumn
    Friend WithEvents GainSrc As DataGridViewTextBoxColumn
    Friend WithEvents MuteSrc As DataGridViewCheckBoxColumn
    Friend WithEvents DescriptionSrc As DataGridViewTextBoxColumn
    Friend WithEvents tmrSafeCLick As Timer
    Friend WithEvents tmrSrcVolChangeUp As Timer
    Friend WithEvents tmrSrcVolChangeDown As Timer
End Class
