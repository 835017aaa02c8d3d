<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMapProperties
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMapProperties))
        Me.tbxName = New System.Windows.Forms.TextBox()
        Me.lblX = New System.Windows.Forms.Label()
        Me.lblPixels = New System.Windows.Forms.Label()
        Me.gbxName = New System.Windows.Forms.GroupBox()
        Me.gbxSize = New System.Windows.Forms.GroupBox()
        Me.btnGetSize = New System.Windows.Forms.Button()
        Me.nudMapHeight = New System.Windows.Forms.NumericUpDown()
        Me.nudMapWidth = New System.Windows.Forms.NumericUpDown()
        Me.gbxBackImage = New System.Windows.Forms.GroupBox()
        Me.nudAlphaBack = New System.Windows.Forms.NumericUpDown()
        Me.pbxBackColor = New System.Windows.Forms.PictureBox()
        Me.lblAlphaBack = New System.Windows.Forms.Label()
        Me.trbAlphaBack = New System.Windows.Forms.TrackBar()
        Me.lblBackColor = New System.Windows.Forms.Label()
        Me.lblImgPreview = New System.Windows.Forms.Label()
        Me.lblLayout = New System.Windows.Forms.Label()
        Me.cbxImageLayout = New System.Windows.Forms.ComboBox()
        Me.btnRemove = New System.Windows.Forms.Button()
        Me.btnLoadImage = New System.Windows.Forms.Button()
        Me.pbxImagePreview = New System.Windows.Forms.PictureBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.gbxGrid = New System.Windows.Forms.GroupBox()
        Me.nudAlphaGrid = New System.Windows.Forms.NumericUpDown()
        Me.pbxGridColor = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblGridStyle = New System.Windows.Forms.Label()
        Me.nudGridY = New System.Windows.Forms.NumericUpDown()
        Me.trbAlphaGrid = New System.Windows.Forms.TrackBar()
        Me.nudGridX = New System.Windows.Forms.NumericUpDown()
        Me.rbtGridDots = New System.Windows.Forms.RadioButton()
        Me.rbtGridLines = New System.Windows.Forms.RadioButton()
        Me.lblGridColor = New System.Windows.Forms.Label()
        Me.lblGridDistanceY = New System.Windows.Forms.Label()
        Me.lblGridDistanceX = New System.Windows.Forms.Label()
        Me.chkGridSnap = New System.Windows.Forms.CheckBox()
        Me.chkGridVisible = New System.Windows.Forms.CheckBox()
        Me.ColorDialogSelect = New System.Windows.Forms.ColorDialog()
        Me.gbxName.SuspendLayout()
        Me.gbxSize.SuspendLayout()
        CType(Me.nudMapHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudMapWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxBackImage.SuspendLayout()
        CType(Me.nudAlphaBack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxBackColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trbAlphaBack, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxImagePreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxGrid.SuspendLayout()
        CType(Me.nudAlphaGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbxGridColor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGridY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.trbAlphaGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudGridX, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tbxName
        '
        resources.ApplyResources(Me.tbxName, "tbxName")
        Me.tbxName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tbxName.Name = "tbxName"
        '
        'lblX
        '
        resources.ApplyResources(Me.lblX, "lblX")
        Me.lblX.Name = "lblX"
        '
        'lblPixels
        '
        resources.ApplyResources(Me.lblPixels, "lblPixels")
        Me.lblPixels.Name = "lblPixels"
        '
        'gbxName
        '
        resources.ApplyResources(Me.gbxName, "gbxName")
        Me.gbxName.BackColor = System.Drawing.SystemColors.Control
        Me.gbxName.Controls.Add(Me.tbxName)
        Me.gbxName.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.gbxName.Name = "gbxName"
        Me.gbxName.TabStop = False
        '
        'gbxSize
        '
        resources.ApplyResources(Me.gbxSize, "gbxSize")
        Me.gbxSize.Controls.Add(Me.btnGetSize)
        Me.gbxSize.Controls.Add(Me.nudMapHeight)
        Me.gbxSize.Controls.Add(Me.nudMapWidth)
        Me.gbxSize.Controls.Add(Me.lblX)
        Me.gbxSize.Controls.Add(Me.lblPixels)
        Me.gbxSize.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.gbxSize.Name = "gbxSize"
        Me.gbxSize.TabStop = False
        '
        'btnGetSize
        '
        resources.ApplyResources(Me.btnGetSize, "btnGetSize")
        Me.btnGetSize.Name = "btnGetSize"
        Me.btnGetSize.UseVisualStyleBackColor = True
        '
        'nudMapHeight
        '
        resources.ApplyResources(Me.nudMapHeight, "nudMapHeight")
        Me.nudMapHeight.Name = "nudMapHeight"
        '
        'nudMapWidth
        '
        resources.ApplyResources(Me.nudMapWidth, "nudMapWidth")
        Me.nudMapWidth.Name = "nudMapWidth"
        '
        'gbxBackImage
        '
        resources.ApplyResources(Me.gbxBackImage, "gbxBackImage")
        Me.gbxBackImage.Controls.Add(Me.nudAlphaBack)
        Me.gbxBackImage.Controls.Add(Me.pbxBackColor)
        Me.gbxBackImage.Controls.Add(Me.lblAlphaBack)
        Me.gbxBackImage.Controls.Add(Me.trbAlphaBack)
        Me.gbxBackImage.Controls.Add(Me.lblBackColor)
        Me.gbxBackImage.Controls.Add(Me.lblImgPreview)
        Me.gbxBackImage.Controls.Add(Me.lblLayout)
        Me.gbxBackImage.Controls.Add(Me.cbxImageLayout)
        Me.gbxBackImage.Controls.Add(Me.btnRemove)
        Me.gbxBackImage.Controls.Add(Me.btnLoadImage)
        Me.gbxBackImage.Controls.Add(Me.pbxImagePreview)
        Me.gbxBackImage.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.gbxBackImage.Name = "gbxBackImage"
        Me.gbxBackImage.TabStop = False
        '
        'nudAlphaBack
        '
        resources.ApplyResources(Me.nudAlphaBack, "nudAlphaBack")
        Me.nudAlphaBack.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudAlphaBack.Name = "nudAlphaBack"
        '
        'pbxBackColor
        '
        Me.pbxBackColor.BackColor = System.Drawing.Color.White
        Me.pbxBackColor.BackgroundImage = My.Resources.Resources.checker
        resources.ApplyResources(Me.pbxBackColor, "pbxBackColor")
        Me.pbxBackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbxBackColor.Name = "pbxBackColor"
        Me.pbxBackColor.TabStop = False
        '
        'lblAlphaBack
        '
        resources.ApplyResources(Me.lblAlphaBack, "lblAlphaBack")
        Me.lblAlphaBack.Name = "lblAlphaBack"
        '
        'trbAlphaBack
        '
        resources.ApplyResources(Me.trbAlphaBack, "trbAlphaBack")
        Me.trbAlphaBack.LargeChange = 1
        Me.trbAlphaBack.Maximum = 255
        Me.trbAlphaBack.Name = "trbAlphaBack"
        Me.trbAlphaBack.TickStyle = System.Windows.Forms.TickStyle.None
        Me.trbAlphaBack.Value = 255
        Me.nudAlphaBack.Value = New Decimal(New Integer() {255, 0, 0, 0})
        '
        'lblBackColor
        '
        resources.ApplyResources(Me.lblBackColor, "lblBackColor")
        Me.lblBackColor.Name = "lblBackColor"
        '
        'lblImgPreview
        '
        resources.ApplyResources(Me.lblImgPreview, "lblImgPreview")
        Me.lblImgPreview.Name = "lblImgPreview"
        '
        'lblLayout
        '
        resources.ApplyResources(Me.lblLayout, "lblLayout")
        Me.lblLayout.Name = "lblLayout"
        '
        'cbxImageLayout
        '
        Me.cbxImageLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.Simple
        resources.ApplyResources(Me.cbxImageLayout, "cbxImageLayout")
        Me.cbxImageLayout.FormattingEnabled = True
        Me.cbxImageLayout.Items.AddRange(New Object() {resources.GetString("cbxImageLayout.Items"), resources.GetString("cbxImageLayout.Items1"), resources.GetString("cbxImageLayout.Items2"), resources.GetString("cbxImageLayout.Items3"), resources.GetString("cbxImageLayout.Items4")})
        Me.cbxImageLayout.Name = "cbxImageLayout"
        '
        'btnRemove
        '
        resources.ApplyResources(Me.btnRemove, "btnRemove")
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.UseVisualStyleBackColor = True
        '
        'btnLoadImage
        '
        resources.ApplyResources(Me.btnLoadImage, "btnLoadImage")
        Me.btnLoadImage.Name = "btnLoadImage"
        Me.btnLoadImage.UseVisualStyleBackColor = True
        '
        'pbxImagePreview
        '
        Me.pbxImagePreview.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.pbxImagePreview, "pbxImagePreview")
        Me.pbxImagePreview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbxImagePreview.Name = "pbxImagePreview"
        Me.pbxImagePreview.TabStop = False
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'gbxGrid
        '
        resources.ApplyResources(Me.gbxGrid, "gbxGrid")
        Me.gbxGrid.Controls.Add(Me.nudAlphaGrid)
        Me.gbxGrid.Controls.Add(Me.pbxGridColor)
        Me.gbxGrid.Controls.Add(Me.Label1)
        Me.gbxGrid.Controls.Add(Me.lblGridStyle)
        Me.gbxGrid.Controls.Add(Me.nudGridY)
        Me.gbxGrid.Controls.Add(Me.trbAlphaGrid)
        Me.gbxGrid.Controls.Add(Me.nudGridX)
        Me.gbxGrid.Controls.Add(Me.rbtGridDots)
        Me.gbxGrid.Controls.Add(Me.rbtGridLines)
        Me.gbxGrid.Controls.Add(Me.lblGridColor)
        Me.gbxGrid.Controls.Add(Me.lblGridDistanceY)
        Me.gbxGrid.Controls.Add(Me.lblGridDistanceX)
        Me.gbxGrid.Controls.Add(Me.chkGridSnap)
        Me.gbxGrid.Controls.Add(Me.chkGridVisible)
        Me.gbxGrid.Name = "gbxGrid"
        Me.gbxGrid.TabStop = False
        '
        'nudAlphaGrid
        '
        resources.ApplyResources(Me.nudAlphaGrid, "nudAlphaGrid")
        Me.nudAlphaGrid.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.nudAlphaGrid.Name = "nudAlphaGrid"
        '
        'pbxGridColor
        '
        Me.pbxGridColor.BackColor = System.Drawing.Color.White
        Me.pbxGridColor.BackgroundImage = My.Resources.Resources.checker
        resources.ApplyResources(Me.pbxGridColor, "pbxGridColor")
        Me.pbxGridColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbxGridColor.Name = "pbxGridColor"
        Me.pbxGridColor.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lblGridStyle
        '
        resources.ApplyResources(Me.lblGridStyle, "lblGridStyle")
        Me.lblGridStyle.Name = "lblGridStyle"
        '
        'nudGridY
        '
        resources.ApplyResources(Me.nudGridY, "nudGridY")
        Me.nudGridY.Name = "nudGridY"
        '
        'trbAlphaGrid
        '
        resources.ApplyResources(Me.trbAlphaGrid, "trbAlphaGrid")
        Me.trbAlphaGrid.LargeChange = 1
        Me.trbAlphaGrid.Maximum = 255
        Me.trbAlphaGrid.Name = "trbAlphaGrid"
        Me.trbAlphaGrid.TickStyle = System.Windows.Forms.TickStyle.None
        Me.trbAlphaGrid.Value = 255
        Me.nudAlphaGrid.Value = New Decimal(New Integer() {255, 0, 0, 0})
        '
        'nudGridX
        '
        resources.ApplyResources(Me.nudGridX, "nudGridX")
        Me.nudGridX.Name = "nudGridX"
        '
        'rbtGridDots
        '
        resources.ApplyResources(Me.rbtGridDots, "rbtGridDots")
        Me.rbtGridDots.Name = "rbtGridDots"
        Me.rbtGridDots.UseVisualStyleBackColor = True
        '
        'rbtGridLines
        '
        resources.ApplyResources(Me.rbtGridLines, "rbtGridLines")
        Me.rbtGridLines.Checked = True
        Me.rbtGridLines.Name = "rbtGridLines"
        Me.rbtGridLines.TabStop = True
        Me.rbtGridLines.UseVisualStyleBackColor = True
        '
        'lblGridColor
        '
        resources.ApplyResources(Me.lblGridColor, "lblGridColor")
        Me.lblGridColor.Name = "lblGridColor"
        '
        'lblGridDistanceY
        '
        resources.ApplyResources(Me.lblGridDistanceY, "lblGridDistanceY")
        Me.lblGridDistanceY.Name = "lblGridDistanceY"
        '
        'lblGridDistanceX
        '
        resources.ApplyResources(Me.lblGridDistanceX, "lblGridDistanceX")
        Me.lblGridDistanceX.Name = "lblGridDistanceX"
        '
        'chkGridSnap
        '
        resources.ApplyResources(Me.chkGridSnap, "chkGridSnap")
        Me.chkGridSnap.Name = "chkGridSnap"
        Me.chkGridSnap.UseVisualStyleBackColor = True
        '
        'chkGridVisible
        '
        resources.ApplyResources(Me.chkGridVisible, "chkGridVisible")
        Me.chkGridVisible.Name = "chkGridVisible"
        Me.chkGridVisible.UseVisualStyleBackColor = True
        '
        'ColorDialogSelect
        '
        Me.ColorDialogSelect.AnyColor = True
        Me.ColorDialogSelect.FullOpen = True
        '
        'frmMapProperties
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.gbxGrid)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.gbxBackImage)
        Me.Controls.Add(Me.gbxSize)
        Me.Controls.Add(Me.gbxName)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMapProperties"
        Me.gbxName.ResumeLayout(False)
        Me.gbxName.PerformLayout()
        Me.gbxSize.ResumeLayout(False)
        Me.gbxSize.PerformLayout()
        CType(Me.nudMapHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudMapWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxBackImage.ResumeLayout(False)
        Me.gbxBackImage.PerformLayout()
        CType(Me.nudAlphaBack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxBackColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trbAlphaBack, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxImagePreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxGrid.ResumeLayout(False)
        Me.gbxGrid.PerformLayout()
        CType(Me.nudAlphaGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbxGridColor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGridY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.trbAlphaGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudGridX, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tbxName As TextBox
    Friend WithEvents lblX As Label
    Friend WithEvents lblPixels As Label
    Friend WithEvents gbxName As GroupBox
    Friend WithEvents gbxSize As GroupBox
    Friend WithEvents gbxBackImage As GroupBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents lblLayout As Label
    Friend WithEvents cbxImageLayout As ComboBox
    Friend WithEvents btnRemove As Button
    Friend WithEvents btnLoadImage As Button
    Friend WithEvents pbxImagePreview As PictureBox
    Friend WithEvents lblImgPreview As Label
    Friend WithEvents gbxGrid As GroupBox
    Friend WithEvents lblGridDistanceY As Label
    Friend WithEvents lblGridDistanceX As Label
    Friend WithEvents chkGridSnap As CheckBox
    Friend WithEvents chkGridVisible As CheckBox
    Friend WithEvents lblGridColor As Label
    Friend WithEvents ColorDialogSelect As ColorDialog
    Friend WithEvents lblBackColor As Label
    Friend WithEvents rbtGridDots As RadioButton
    Friend WithEvents rbtGridLines As RadioButton
    Friend WithEvents nudMapHeight As NumericUpDown
    Friend WithEvents nudMapWidth As NumericUpDown
    Friend WithEvents nudGridY As NumericUpDown
    Friend WithEvents nudGridX As NumericUpDown
    Friend WithEvents lblAlphaBack As Label
    Friend WithEvents trbAlphaBack As TrackBar
    Friend WithEvents Label1 As Label
    Friend WithEvents lblGridStyle As Label
    Friend WithEvents trbAlphaGrid As TrackBar
    Friend WithEvents pbxBackColor As PictureBox
    Friend WithEvents pbxGridColor As PictureBox
    Friend WithEvents nudAlphaBack As NumericUpDown
    Friend WithEvents nudAlphaGrid As NumericUpDown
    Friend WithEvents btnGetSize As Button
End Class
