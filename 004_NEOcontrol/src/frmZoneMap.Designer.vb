<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZoneMap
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZoneMap))
        Me.pnlMapContainer = New System.Windows.Forms.Panel()
        Me.pnlMap = New System.Windows.Forms.Panel()
        Me.cmsMapConfig = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ZoneWidgetsSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SmallToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NormalToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LargeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadBackgroundImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundImageSizeModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NoneToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StretchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CenterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MapSizeModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FixedSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BackgroundImageSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortZonesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MapPropertiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblScrollDummy = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.rectSelection = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.tmrMapScrolling = New System.Windows.Forms.Timer(Me.components)
        Me.lblStatusNumZones = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatusMapSize = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ssZoneMap = New System.Windows.Forms.StatusStrip()
        Me.lblStatusMapSelectedZones = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tmrStartWzDrag = New System.Windows.Forms.Timer(Me.components)
        Me.ttZoneMap = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrRefreshZonesTooltip = New System.Windows.Forms.Timer(Me.components)
        Me.pnlMapContainer.SuspendLayout()
        Me.pnlMap.SuspendLayout()
        Me.cmsMapConfig.SuspendLayout()
        Me.ssZoneMap.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMapContainer
        '
        resources.ApplyResources(Me.pnlMapContainer, "pnlMapContainer")
        Me.pnlMapContainer.BackColor = System.Drawing.Color.White
        Me.pnlMapContainer.Controls.Add(Me.pnlMap)
        Me.pnlMapContainer.Name = "pnlMapContainer"
        '
        'pnlMap
        '
        resources.ApplyResources(Me.pnlMap, "pnlMap")
        Me.pnlMap.BackColor = System.Drawing.Color.White
        Me.pnlMap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMap.ContextMenuStrip = Me.cmsMapConfig
        Me.pnlMap.Controls.Add(Me.lblScrollDummy)
        Me.pnlMap.Controls.Add(Me.ShapeContainer1)
        Me.pnlMap.Name = "pnlMap"
        '
        'cmsMapConfig
        '
        Me.cmsMapConfig.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoneWidgetsSizeToolStripMenuItem, Me.LoadBackgroundImageToolStripMenuItem, Me.MapSizeModeToolStripMenuItem, Me.SortZonesToolStripMenuItem, Me.MapPropertiesToolStripMenuItem})
        Me.cmsMapConfig.Name = "ContextMenuStrip1"
        Me.cmsMapConfig.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        resources.ApplyResources(Me.cmsMapConfig, "cmsMapConfig")
        '
        'ZoneWidgetsSizeToolStripMenuItem
        '
        Me.ZoneWidgetsSizeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SmallToolStripMenuItem, Me.NormalToolStripMenuItem1, Me.LargeToolStripMenuItem1})
        Me.ZoneWidgetsSizeToolStripMenuItem.Name = "ZoneWidgetsSizeToolStripMenuItem"
        resources.ApplyResources(Me.ZoneWidgetsSizeToolStripMenuItem, "ZoneWidgetsSizeToolStripMenuItem")
        '
        'SmallToolStripMenuItem
        '
        Me.SmallToolStripMenuItem.CheckOnClick = True
        Me.SmallToolStripMenuItem.Name = "SmallToolStripMenuItem"
        resources.ApplyResources(Me.SmallToolStripMenuItem, "SmallToolStripMenuItem")
        '
        'NormalToolStripMenuItem1
        '
        Me.NormalToolStripMenuItem1.CheckOnClick = True
        Me.NormalToolStripMenuItem1.Name = "NormalToolStripMenuItem1"
        resources.ApplyResources(Me.NormalToolStripMenuItem1, "NormalToolStripMenuItem1")
        '
        'LargeToolStripMenuItem1
        '
        Me.LargeToolStripMenuItem1.CheckOnClick = True
        Me.LargeToolStripMenuItem1.Name = "LargeToolStripMenuItem1"
        resources.ApplyResources(Me.LargeToolStripMenuItem1, "LargeToolStripMenuItem1")
        '
        'LoadBackgroundImageToolStripMenuItem
        '
        Me.LoadBackgroundImageToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadToolStripMenuItem, Me.RemoveToolStripMenuItem, Me.BackgroundImageSizeModeToolStripMenuItem})
        Me.LoadBackgroundImageToolStripMenuItem.Name = "LoadBackgroundImageToolStripMenuItem"
        resources.ApplyResources(Me.LoadBackgroundImageToolStripMenuItem, "LoadBackgroundImageToolStripMenuItem")
        '
        'LoadToolStripMenuItem
        '
        Me.LoadToolStripMenuItem.Name = "LoadToolStripMenuItem"
        resources.ApplyResources(Me.LoadToolStripMenuItem, "LoadToolStripMenuItem")
        '
        'RemoveToolStripMenuItem
        '
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        resources.ApplyResources(Me.RemoveToolStripMenuItem, "RemoveToolStripMenuItem")
        '
        'BackgroundImageSizeModeToolStripMenuItem
        '
        Me.BackgroundImageSizeModeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NoneToolStripMenuItem, Me.StretchToolStripMenuItem, Me.TileToolStripMenuItem, Me.CenterToolStripMenuItem, Me.ZoomToolStripMenuItem})
        Me.BackgroundImageSizeModeToolStripMenuItem.Name = "BackgroundImageSizeModeToolStripMenuItem"
        resources.ApplyResources(Me.BackgroundImageSizeModeToolStripMenuItem, "BackgroundImageSizeModeToolStripMenuItem")
        '
        'NoneToolStripMenuItem
        '
        Me.NoneToolStripMenuItem.Name = "NoneToolStripMenuItem"
        resources.ApplyResources(Me.NoneToolStripMenuItem, "NoneToolStripMenuItem")
        '
        'StretchToolStripMenuItem
        '
        Me.StretchToolStripMenuItem.Name = "StretchToolStripMenuItem"
        resources.ApplyResources(Me.StretchToolStripMenuItem, "StretchToolStripMenuItem")
        '
        'TileToolStripMenuItem
        '
        Me.TileToolStripMenuItem.Name = "TileToolStripMenuItem"
        resources.ApplyResources(Me.TileToolStripMenuItem, "TileToolStripMenuItem")
        '
        'CenterToolStripMenuItem
        '
        Me.CenterToolStripMenuItem.Name = "CenterToolStripMenuItem"
        resources.ApplyResources(Me.CenterToolStripMenuItem, "CenterToolStripMenuItem")
        '
        'ZoomToolStripMenuItem
        '
        Me.ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        resources.ApplyResources(Me.ZoomToolStripMenuItem, "ZoomToolStripMenuItem")
        '
        'MapSizeModeToolStripMenuItem
        '
        Me.MapSizeModeToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FixedSizeToolStripMenuItem, Me.BackgroundImageSizeToolStripMenuItem})
        Me.MapSizeModeToolStripMenuItem.Name = "MapSizeModeToolStripMenuItem"
        resources.ApplyResources(Me.MapSizeModeToolStripMenuItem, "MapSizeModeToolStripMenuItem")
        '
        'FixedSizeToolStripMenuItem
        '
        Me.FixedSizeToolStripMenuItem.Name = "FixedSizeToolStripMenuItem"
        resources.ApplyResources(Me.FixedSizeToolStripMenuItem, "FixedSizeToolStripMenuItem")
        '
        'BackgroundImageSizeToolStripMenuItem
        '
        Me.BackgroundImageSizeToolStripMenuItem.Name = "BackgroundImageSizeToolStripMenuItem"
        resources.ApplyResources(Me.BackgroundImageSizeToolStripMenuItem, "BackgroundImageSizeToolStripMenuItem")
        '
        'SortZonesToolStripMenuItem
        '
        Me.SortZonesToolStripMenuItem.Name = "SortZonesToolStripMenuItem"
        resources.ApplyResources(Me.SortZonesToolStripMenuItem, "SortZonesToolStripMenuItem")
        '
        'MapPropertiesToolStripMenuItem
        '
        Me.MapPropertiesToolStripMenuItem.Name = "MapPropertiesToolStripMenuItem"
        resources.ApplyResources(Me.MapPropertiesToolStripMenuItem, "MapPropertiesToolStripMenuItem")
        '
        'lblScrollDummy
        '
        Me.lblScrollDummy.BackColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.lblScrollDummy, "lblScrollDummy")
        Me.lblScrollDummy.Name = "lblScrollDummy"
        '
        'ShapeContainer1
        '
        resources.ApplyResources(Me.ShapeContainer1, "ShapeContainer1")
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.rectSelection})
        Me.ShapeContainer1.TabStop = False
        '
        'rectSelection
        '
        resources.ApplyResources(Me.rectSelection, "rectSelection")
        Me.rectSelection.Name = "rectSelection"
        '
        'tmrMapScrolling
        '
        Me.tmrMapScrolling.Interval = 10
        '
        'lblStatusNumZones
        '
        Me.lblStatusNumZones.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblStatusNumZones.Name = "lblStatusNumZones"
        resources.ApplyResources(Me.lblStatusNumZones, "lblStatusNumZones")
        '
        'lblStatusMapSize
        '
        Me.lblStatusMapSize.Margin = New System.Windows.Forms.Padding(10, 3, 0, 2)
        Me.lblStatusMapSize.Name = "lblStatusMapSize"
        resources.ApplyResources(Me.lblStatusMapSize, "lblStatusMapSize")
        '
        'ssZoneMap
        '
        Me.ssZoneMap.GripMargin = New System.Windows.Forms.Padding(0)
        Me.ssZoneMap.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatusNumZones, Me.lblStatusMapSelectedZones, Me.lblStatusMapSize})
        resources.ApplyResources(Me.ssZoneMap, "ssZoneMap")
        Me.ssZoneMap.Name = "ssZoneMap"
        '
        'lblStatusMapSelectedZones
        '
        Me.lblStatusMapSelectedZones.Margin = New System.Windows.Forms.Padding(10, 3, 0, 2)
        Me.lblStatusMapSelectedZones.Name = "lblStatusMapSelectedZones"
        resources.ApplyResources(Me.lblStatusMapSelectedZones, "lblStatusMapSelectedZones")
        '
        'tmrStartWzDrag
        '
        Me.tmrStartWzDrag.Interval = 50
        '
        'ttZoneMap
        '
        Me.ttZoneMap.BackColor = System.Drawing.Color.White
        Me.ttZoneMap.ForeColor = System.Drawing.Color.Black
        Me.ttZoneMap.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        '
        'tmrRefreshZonesTooltip
        '
        Me.tmrRefreshZonesTooltip.Enabled = True
        Me.tmrRefreshZonesTooltip.Interval = 500
        '
        'frmZoneMap
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ControlBox = False
        Me.Controls.Add(Me.pnlMapContainer)
        Me.Controls.Add(Me.ssZoneMap)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmZoneMap"
        Me.pnlMapContainer.ResumeLayout(False)
        Me.pnlMap.ResumeLayout(False)
        Me.cmsMapConfig.ResumeLayout(False)
        Me.ssZoneMap.ResumeLayout(False)
        Me.ssZoneMap.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlMapContainer As System.Windows.Forms.Panel
    Friend WithEvents pnlMap As System.Windows.Forms.Panel
    Friend WithEvents tmrMapScrolling As System.Windows.Forms.Timer
    Friend WithEvents cmsMapConfig As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ZoneWidgetsSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SmallToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NormalToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LargeToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadBackgroundImageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RemoveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MapSizeModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FixedSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundImageSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BackgroundImageSizeModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NoneToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StretchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CenterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SortZonesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MapPropertiesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblScrollDummy As System.Windows.Forms.Label
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents rectSelection As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents lblStatusNumZones As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblStatusMapSize As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ssZoneMap As System.Windows.Forms.StatusStrip
    Friend WithEvents tmrStartWzDrag As System.Windows.Forms.Timer
    Friend WithEvents lblStatusMapSelectedZones As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ttZoneMap As System.Windows.Forms.ToolTip
    Friend WithEvents tmrRefreshZonesTooltip As System.Windows.Forms.Timer
End Class
