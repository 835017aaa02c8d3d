<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSystemMonitor
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSystemMonitor))
        Me.tmrEmg = New System.Windows.Forms.Timer(Me.components)
        Me.tbxLogging = New System.Windows.Forms.TextBox()
        Me.pbxLINK = New System.Windows.Forms.PictureBox()
        Me.pbxDIS = New System.Windows.Forms.PictureBox()
        Me.pbxFLT = New System.Windows.Forms.PictureBox()
        Me.pbxEMG = New System.Windows.Forms.PictureBox()
        Me.lblLink = New System.Windows.Forms.Label()
        Me.lblFLT = New System.Windows.Forms.Label()
        Me.lblDIS = New System.Windows.Forms.Label()
        Me.lblEMG = New System.Windows.Forms.Label()
        Me.pnlSystemLeds = New System.Windows.Forms.Panel()
        Me.ShapeContainer2 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.RectangleShape4 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.RectangleShape3 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.RectangleShape2 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.RectangleShape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.pnlLogging = New System.Windows.Forms.Panel()
        Me.pnlTbxBorder = New System.Windows.Forms.Panel()
        CType(Me.pbxLINK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxDIS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxFLT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxEMG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSystemLeds.SuspendLayout()
        Me.pnlLogging.SuspendLayout()
        Me.pnlTbxBorder.SuspendLayout()
        Me.SuspendLayout()
        '
        'tmrEmg
        '
        Me.tmrEmg.Enabled = True
        '
        'tbxLogging
        '
        Me.tbxLogging.BackColor = System.Drawing.Color.White
        Me.tbxLogging.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.tbxLogging, "tbxLogging")
        Me.tbxLogging.Name = "tbxLogging"
        Me.tbxLogging.ReadOnly = True
        '
        'pbxLINK
        '
        resources.ApplyResources(Me.pbxLINK, "pbxLINK")
        Me.pbxLINK.Image = Global.NEOcontrol.My.Resources.Resources.ico_led_off
        Me.pbxLINK.Name = "pbxLINK"
        Me.pbxLINK.TabStop = False
        '
        'pbxDIS
        '
        resources.ApplyResources(Me.pbxDIS, "pbxDIS")
        Me.pbxDIS.Image = Global.NEOcontrol.My.Resources.Resources.ico_led_off
        Me.pbxDIS.Name = "pbxDIS"
        Me.pbxDIS.TabStop = False
        '
        'pbxFLT
        '
        resources.ApplyResources(Me.pbxFLT, "pbxFLT")
        Me.pbxFLT.Image = Global.NEOcontrol.My.Resources.Resources.ico_led_off
        Me.pbxFLT.Name = "pbxFLT"
        Me.pbxFLT.TabStop = False
        '
        'pbxEMG
        '
        resources.ApplyResources(Me.pbxEMG, "pbxEMG")
        Me.pbxEMG.Image = Global.NEOcontrol.My.Resources.Resources.ico_led_off
        Me.pbxEMG.Name = "pbxEMG"
        Me.pbxEMG.TabStop = False
        '
        'lblLink
        '
        Me.lblLink.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblLink, "lblLink")
        Me.lblLink.Name = "lblLink"
        '
        'lblFLT
        '
        Me.lblFLT.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblFLT, "lblFLT")
        Me.lblFLT.Name = "lblFLT"
        '
        'lblDIS
        '
        Me.lblDIS.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblDIS, "lblDIS")
        Me.lblDIS.Name = "lblDIS"
        '
        'lblEMG
        '
        Me.lblEMG.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.lblEMG, "lblEMG")
        Me.lblEMG.Name = "lblEMG"
        '
        'pnlSystemLeds
        '
        Me.pnlSystemLeds.BackColor = System.Drawing.Color.Transparent
        Me.pnlSystemLeds.Controls.Add(Me.lblEMG)
        Me.pnlSystemLeds.Controls.Add(Me.pbxEMG)
        Me.pnlSystemLeds.Controls.Add(Me.lblLink)
        Me.pnlSystemLeds.Controls.Add(Me.pbxFLT)
        Me.pnlSystemLeds.Controls.Add(Me.lblFLT)
        Me.pnlSystemLeds.Controls.Add(Me.pbxDIS)
        Me.pnlSystemLeds.Controls.Add(Me.lblDIS)
        Me.pnlSystemLeds.Controls.Add(Me.pbxLINK)
        Me.pnlSystemLeds.Controls.Add(Me.ShapeContainer2)
        resources.ApplyResources(Me.pnlSystemLeds, "pnlSystemLeds")
        Me.pnlSystemLeds.Name = "pnlSystemLeds"
        '
        'ShapeContainer2
        '
        resources.ApplyResources(Me.ShapeContainer2, "ShapeContainer2")
        Me.ShapeContainer2.Name = "ShapeContainer2"
        Me.ShapeContainer2.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShape4, Me.RectangleShape3, Me.RectangleShape2, Me.RectangleShape1})
        Me.ShapeContainer2.TabStop = False
        '
        'RectangleShape4
        '
        resources.ApplyResources(Me.RectangleShape4, "RectangleShape4")
        Me.RectangleShape4.Name = "RectangleShape4"
        '
        'RectangleShape3
        '
        resources.ApplyResources(Me.RectangleShape3, "RectangleShape3")
        Me.RectangleShape3.Name = "RectangleShape3"
        '
        'RectangleShape2
        '
        resources.ApplyResources(Me.RectangleShape2, "RectangleShape2")
        Me.RectangleShape2.Name = "RectangleShape2"
        '
        'RectangleShape1
        '
        resources.ApplyResources(Me.RectangleShape1, "RectangleShape1")
        Me.RectangleShape1.Name = "RectangleShape1"
        '
        'pnlLogging
        '
        Me.pnlLogging.Controls.Add(Me.pnlTbxBorder)
        resources.ApplyResources(Me.pnlLogging, "pnlLogging")
        Me.pnlLogging.Name = "pnlLogging"
        '
        'pnlTbxBorder
        '
        Me.pnlTbxBorder.BackColor = System.Drawing.Color.FromArgb(CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer))
        Me.pnlTbxBorder.Controls.Add(Me.tbxLogging)
        resources.ApplyResources(Me.pnlTbxBorder, "pnlTbxBorder")
        Me.pnlTbxBorder.ForeColor = System.Drawing.Color.Black
        Me.pnlTbxBorder.Name = "pnlTbxBorder"
        '
        'frmSystemMonitor
        '
        Me.AllowEndUserDocking = False
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.CloseButton = False
        Me.CloseButtonVisible = False
        Me.Controls.Add(Me.pnlLogging)
        Me.Controls.Add(Me.pnlSystemLeds)
        Me.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.DockBottom
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmSystemMonitor"
        CType(Me.pbxLINK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxDIS, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxFLT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxEMG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSystemLeds.ResumeLayout(False)
        Me.pnlLogging.ResumeLayout(False)
        Me.pnlTbxBorder.ResumeLayout(False)
        Me.pnlTbxBorder.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tmrEmg As System.Windows.Forms.Timer
    Friend WithEvents tbxLogging As System.Windows.Forms.TextBox
    Friend WithEvents pbxLINK As System.Windows.Forms.PictureBox
    Friend WithEvents pbxDIS As System.Windows.Forms.PictureBox
    Friend WithEvents pbxFLT As System.Windows.Forms.PictureBox
    Friend WithEvents pbxEMG As System.Windows.Forms.PictureBox
    Friend WithEvents lblLink As System.Windows.Forms.Label
    Friend WithEvents lblFLT As System.Windows.Forms.Label
    Friend WithEvents lblDIS As System.Windows.Forms.Label
    Friend WithEvents lblEMG As System.Windows.Forms.Label
    Friend WithEvents pnlSystemLeds As System.Windows.Forms.Panel
    Friend WithEvents ShapeContainer2 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents RectangleShape1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents RectangleShape4 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents RectangleShape3 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents RectangleShape2 As Microsoft.VisualBasic.PowerPacks.RectangleShape
    Friend WithEvents pnlLogging As System.Windows.Forms.Panel
    Friend WithEvents pnlTbxBorder As System.Windows.Forms.Panel
End Class
