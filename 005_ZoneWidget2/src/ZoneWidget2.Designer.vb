<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ZoneWidget2
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ZoneWidget2))
        Me.cmsZW = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SmallSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NormalSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LargeSizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.rectBorder = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.rectBackBorder = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.rectMute = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.rectSrcId = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.rectSrcIcon = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.rectSrc = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.rectName = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.rectGain = New Microsoft.VisualBasic.PowerPacks.OvalShape()
        Me.cmsZW.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmsZW
        '
        Me.cmsZW.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SmallSizeToolStripMenuItem, Me.NormalSizeToolStripMenuItem, Me.LargeSizeToolStripMenuItem})
        Me.cmsZW.Name = "cmsZW"
        resources.ApplyResources(Me.cmsZW, "cmsZW")
        '
        'SmallSizeToolStripMenuItem
        '
        Me.SmallSizeToolStripMenuItem.Name = "SmallSizeToolStripMenuItem"
        resources.ApplyResources(Me.SmallSizeToolStripMenuItem, "SmallSizeToolStripMenuItem")
        '
        'NormalSizeToolStripMenuItem
        '
        Me.NormalSizeToolStripMenuItem.Name = "NormalSizeToolStripMenuItem"
        resources.ApplyResources(Me.NormalSizeToolStripMenuItem, "NormalSizeToolStripMenuItem")
        '
        'LargeSizeToolStripMenuItem
        '
        Me.LargeSizeToolStripMenuItem.Name = "LargeSizeToolStripMenuItem"
        resources.ApplyResources(Me.LargeSizeToolStripMenuItem, "LargeSizeToolStripMenuItem")
        '
        'rectBorder
        '
        Me.rectBorder.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.rectBorder, "rectBorder")
        Me.rectBorder.Name = "rectBorder"
        '
        'ShapeContainer1
        '
        resources.ApplyResources(Me.ShapeContainer1, "ShapeContainer1")
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.rectBackBorder, Me.rectMute, Me.rectSrcId, Me.rectSrcIcon, Me.rectSrc, Me.rectName, Me.rectGain, Me.rectBorder})
        Me.ShapeContainer1.TabStop = False
        '
        'rectBackBorder
        '
        Me.rectBackBorder.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.rectBackBorder, "rectBackBorder")
        Me.rectBackBorder.Name = "rectBackBorder"
        '
        'rectMute
        '
        Me.rectMute.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.rectMute, "rectMute")
        Me.rectMute.Name = "rectMute"
        '
        'rectSrcId
        '
        Me.rectSrcId.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.rectSrcId, "rectSrcId")
        Me.rectSrcId.Name = "rectSrcId"
        '
        'rectSrcIcon
        '
        Me.rectSrcIcon.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.rectSrcIcon, "rectSrcIcon")
        Me.rectSrcIcon.Name = "rectSrcIcon"
        '
        'rectSrc
        '
        Me.rectSrc.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.rectSrc, "rectSrc")
        Me.rectSrc.Name = "rectSrc"
        '
        'rectName
        '
        resources.ApplyResources(Me.rectName, "rectName")
        Me.rectName.Name = "rectName"
        '
        'rectGain
        '
        Me.rectGain.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.rectGain, "rectGain")
        Me.rectGain.Name = "rectGain"
        '
        'ZoneWidget2
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Transparent
        Me.ContextMenuStrip = Me.cmsZW
        Me.Controls.Add(Me.ShapeContainer1)
        Me.ForeColor = System.Drawing.Color.Black
        Me.Name = "ZoneWidget2"
        Me.cmsZW.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmsZW As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents SmallSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NormalSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LargeSizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents rectBorder As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents rectGain As Microsoft.VisualBasic.PowerPacks.OvalShape
    Friend WithEvents rectName As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents rectSrc As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents rectSrcId As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents rectSrcIcon As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents rectBackBorder As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents rectMute As Microsoft.VisualBasic.PowerPacks.RectangleShape

End Class
