<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Reflection.Obfuscation(Exclude:=False, Feature:="-rename")>
Partial Class frmSystemZoneMaps
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    'Форма переопределяет dispose для очистки списка компонентов.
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

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSystemZoneMaps))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlZones = New System.Windows.Forms.Panel()
        Me.tsZonesConfig = New System.Windows.Forms.ToolStrip()
        Me.btnAddZoneMap = New System.Windows.Forms.ToolStripButton()
        Me.btnRenameZoneMap = New System.Windows.Forms.ToolStripButton()
        Me.btnRemoveZoneMap = New System.Windows.Forms.ToolStripButton()
        Me.btnAddZones = New System.Windows.Forms.ToolStripButton()
        Me.btnRemoveZones = New System.Windows.Forms.ToolStripButton()
        Me.tsZones = New System.Windows.Forms.ToolStrip()
        Me.btnSelectAllZones = New System.Windows.Forms.ToolStripButton()
        Me.btnUnselectAllZones = New System.Windows.Forms.ToolStripButton()
        Me.pnlDebug = New System.Windows.Forms.Panel()
        Me.dgvZonesDescription = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvZonesEMG = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvZonesFLT = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvZonesDIS = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvZonesMute = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.dgvZonesGain = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvZonesSource = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvZonesName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.dgvZonesId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ilTabs = New System.Windows.Forms.ImageList(Me.components)
        Me.tcZoneMaps = New NEOcontrol.TabControlCustom3(Me.components)
        Me.pnlZones.SuspendLayout()
        Me.tsZonesConfig.SuspendLayout()
        Me.tsZones.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlZones
        '
        resources.ApplyResources(Me.pnlZones, "pnlZones")
        Me.pnlZones.BackColor = System.Drawing.SystemColors.Control
        Me.pnlZones.Controls.Add(Me.tsZonesConfig)
        Me.pnlZones.Controls.Add(Me.tsZones)
        Me.pnlZones.Name = "pnlZones"
        '
        'tsZonesConfig
        '
        Me.tsZonesConfig.BackColor = System.Drawing.SystemColors.Control
        Me.tsZonesConfig.GripMargin = New System.Windows.Forms.Padding(0)
        Me.tsZonesConfig.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsZonesConfig.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsZonesConfig.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAddZoneMap, Me.btnRenameZoneMap, Me.btnRemoveZoneMap, Me.btnAddZones, Me.btnRemoveZones})
        resources.ApplyResources(Me.tsZonesConfig, "tsZonesConfig")
        Me.tsZonesConfig.Name = "tsZonesConfig"
        Me.tsZonesConfig.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        '
        'btnAddZoneMap
        '
        resources.ApplyResources(Me.btnAddZoneMap, "btnAddZoneMap")
        Me.btnAddZoneMap.Image = My.Resources.ico_map_new
        Me.btnAddZoneMap.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.btnAddZoneMap.Name = "btnAddZoneMap"
        Me.btnAddZoneMap.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'btnRenameZoneMap
        '
        resources.ApplyResources(Me.btnRenameZoneMap, "btnRenameZoneMap")
        Me.btnRenameZoneMap.Image = My.Resources.ico_map_edit
        Me.btnRenameZoneMap.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.btnRenameZoneMap.Name = "btnRenameZoneMap"
        Me.btnRenameZoneMap.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'btnRemoveZoneMap
        '
        resources.ApplyResources(Me.btnRemoveZoneMap, "btnRemoveZoneMap")
        Me.btnRemoveZoneMap.Image = My.Resources.ico_map_delete
        Me.btnRemoveZoneMap.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.btnRemoveZoneMap.Name = "btnRemoveZoneMap"
        Me.btnRemoveZoneMap.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'btnAddZones
        '
        resources.ApplyResources(Me.btnAddZones, "btnAddZones")
        Me.btnAddZones.Image = My.Resources.ico_map_zones_add
        Me.btnAddZones.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.btnAddZones.Name = "btnAddZones"
        Me.btnAddZones.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'btnRemoveZones
        '
        resources.ApplyResources(Me.btnRemoveZones, "btnRemoveZones")
        Me.btnRemoveZones.Image = My.Resources.ico_map_zones_remove
        Me.btnRemoveZones.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.btnRemoveZones.Name = "btnRemoveZones"
        Me.btnRemoveZones.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'tsZones
        '
        Me.tsZones.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.tsZones, "tsZones")
        Me.tsZones.GripMargin = New System.Windows.Forms.Padding(0)
        Me.tsZones.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsZones.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsZones.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSelectAllZones, Me.btnUnselectAllZones})
        Me.tsZones.Name = "tsZones"
        Me.tsZones.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        '
        'btnSelectAllZones
        '
        resources.ApplyResources(Me.btnSelectAllZones, "btnSelectAllZones")
        Me.btnSelectAllZones.Image = My.Resources.ico_select_all
        Me.btnSelectAllZones.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.btnSelectAllZones.Name = "btnSelectAllZones"
        Me.btnSelectAllZones.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'btnUnselectAllZones
        '
        resources.ApplyResources(Me.btnUnselectAllZones, "btnUnselectAllZones")
        Me.btnUnselectAllZones.Image = My.Resources.ico_unselect_all
        Me.btnUnselectAllZones.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.btnUnselectAllZones.Name = "btnUnselectAllZones"
        Me.btnUnselectAllZones.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        '
        'pnlDebug
        '
        resources.ApplyResources(Me.pnlDebug, "pnlDebug")
        Me.pnlDebug.BackColor = System.Drawing.SystemColors.Control
        Me.pnlDebug.Name = "pnlDebug"
        '
        'dgvZonesDescription
        '
        Me.dgvZonesDescription.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.dgvZonesDescription.DataPropertyName = "Description"
        resources.ApplyResources(Me.dgvZonesDescription, "dgvZonesDescription")
        Me.dgvZonesDescription.Name = "dgvZonesDescription"
        Me.dgvZonesDescription.ReadOnly = True
        Me.dgvZonesDescription.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dgvZonesEMG
        '
        Me.dgvZonesEMG.DataPropertyName = "EMG"
        Me.dgvZonesEMG.FillWeight = 50.0!
        Me.dgvZonesEMG.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.dgvZonesEMG, "dgvZonesEMG")
        Me.dgvZonesEMG.Name = "dgvZonesEMG"
        Me.dgvZonesEMG.ReadOnly = True
        Me.dgvZonesEMG.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'dgvZonesFLT
        '
        Me.dgvZonesFLT.DataPropertyName = "FLT"
        Me.dgvZonesFLT.FillWeight = 50.0!
        Me.dgvZonesFLT.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.dgvZonesFLT, "dgvZonesFLT")
        Me.dgvZonesFLT.Name = "dgvZonesFLT"
        Me.dgvZonesFLT.ReadOnly = True
        Me.dgvZonesFLT.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'dgvZonesDIS
        '
        Me.dgvZonesDIS.DataPropertyName = "DIS"
        Me.dgvZonesDIS.FillWeight = 50.0!
        Me.dgvZonesDIS.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.dgvZonesDIS, "dgvZonesDIS")
        Me.dgvZonesDIS.Name = "dgvZonesDIS"
        Me.dgvZonesDIS.ReadOnly = True
        Me.dgvZonesDIS.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'dgvZonesMute
        '
        Me.dgvZonesMute.DataPropertyName = "Mute"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        DataGridViewCellStyle1.NullValue = False
        Me.dgvZonesMute.DefaultCellStyle = DataGridViewCellStyle1
        Me.dgvZonesMute.FillWeight = 50.0!
        Me.dgvZonesMute.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.dgvZonesMute, "dgvZonesMute")
        Me.dgvZonesMute.Name = "dgvZonesMute"
        Me.dgvZonesMute.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'dgvZonesGain
        '
        Me.dgvZonesGain.DataPropertyName = "Gain"
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dgvZonesGain.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvZonesGain.FillWeight = 50.0!
        resources.ApplyResources(Me.dgvZonesGain, "dgvZonesGain")
        Me.dgvZonesGain.Name = "dgvZonesGain"
        Me.dgvZonesGain.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvZonesGain.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dgvZonesSource
        '
        Me.dgvZonesSource.DataPropertyName = "Source"
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.dgvZonesSource.DefaultCellStyle = DataGridViewCellStyle3
        Me.dgvZonesSource.FillWeight = 50.0!
        resources.ApplyResources(Me.dgvZonesSource, "dgvZonesSource")
        Me.dgvZonesSource.Name = "dgvZonesSource"
        Me.dgvZonesSource.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvZonesSource.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dgvZonesName
        '
        Me.dgvZonesName.DataPropertyName = "Name"
        Me.dgvZonesName.FillWeight = 200.0!
        Me.dgvZonesName.Frozen = True
        resources.ApplyResources(Me.dgvZonesName, "dgvZonesName")
        Me.dgvZonesName.Name = "dgvZonesName"
        Me.dgvZonesName.ReadOnly = True
        Me.dgvZonesName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dgvZonesId
        '
        Me.dgvZonesId.DataPropertyName = "Id"
        Me.dgvZonesId.FillWeight = 50.0!
        Me.dgvZonesId.Frozen = True
        resources.ApplyResources(Me.dgvZonesId, "dgvZonesId")
        Me.dgvZonesId.Name = "dgvZonesId"
        Me.dgvZonesId.ReadOnly = True
        Me.dgvZonesId.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'ilTabs
        '
        Me.ilTabs.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        resources.ApplyResources(Me.ilTabs, "ilTabs")
        Me.ilTabs.TransparentColor = System.Drawing.Color.Transparent
        '
        'tcZoneMaps
        '
        resources.ApplyResources(Me.tcZoneMaps, "tcZoneMaps")
        Me.tcZoneMaps.Cursor = System.Windows.Forms.Cursors.Default
        Me.tcZoneMaps.EnableCloseButtons = False
        Me.tcZoneMaps.EnableDragTabs = False
        Me.tcZoneMaps.ExcludedTabs = New Integer(0) {}
        Me.tcZoneMaps.HotTrack = True
        Me.tcZoneMaps.ImageList = Me.ilTabs
        Me.tcZoneMaps.Multiline = True
        Me.tcZoneMaps.Name = "tcZoneMaps"
        Me.tcZoneMaps.SelectedIndex = 0
        Me.tcZoneMaps.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tcZoneMaps.TaggedSelectionColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(215, Byte), Integer), CType(CType(255, Byte), Integer))
        '
        'frmSystemZoneMaps
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CloseButton = False
        Me.CloseButtonVisible = False
        Me.Controls.Add(Me.tcZoneMaps)
        Me.Controls.Add(Me.pnlZones)
        Me.Controls.Add(Me.pnlDebug)
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSystemZoneMaps"
        Me.ShowInTaskbar = False
        Me.pnlZones.ResumeLayout(False)
        Me.pnlZones.PerformLayout()
        Me.tsZonesConfig.ResumeLayout(False)
        Me.tsZonesConfig.PerformLayout()
        Me.tsZones.ResumeLayout(False)
        Me.tsZones.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents pnlZones As System.Windows.Forms.Panel
    Friend WithEvents tsZones As System.Windows.Forms.ToolStrip
    Friend WithEvents dgvZonesDescription As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvZonesEMG As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents dgvZonesFLT As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents dgvZonesDIS As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents dgvZonesMute As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents dgvZonesGain As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvZonesSource As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvZonesName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents dgvZonesId As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents pnlDebug As System.Windows.Forms.Panel
    Friend WithEvents tsZonesConfig As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAddZoneMap As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRenameZoneMap As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAddZones As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRemoveZones As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRemoveZoneMap As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSelectAllZones As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUnselectAllZones As System.Windows.Forms.ToolStripButton
    Friend WithEvents tcZoneMaps As NEOcontrol.TabControlCustom3
    Friend WithEvents ilTabs As System.Windows.Forms.ImageList
End Class
