<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTabControlCustom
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTabControlCustom))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.DockingHostToolStripPanelTop = New AdvancedToolStrip.DockingHostToolStripPanel()
        Me.TearOffToolStrip1 = New AdvancedToolStrip.TearOffToolStrip()
        Me.DockingHostToolStripPanelBottom = New AdvancedToolStrip.DockingHostToolStripPanel()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.DockingHostToolStripPanelLeft = New AdvancedToolStrip.DockingHostToolStripPanel()
        Me.DockingHostToolStripPanelRight = New AdvancedToolStrip.DockingHostToolStripPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TabControlCustom1 = New NEOcontrol.TabControlCustom3(Me.components)
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabControlCustom21 = New NEOcontrol.TabControlCustom3(Me.components)
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.TabControlCustom31 = New NEOcontrol.TabControlCustom3(Me.components)
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.TabPage17 = New System.Windows.Forms.TabPage()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.TabPage15 = New System.Windows.Forms.TabPage()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.TabPage18 = New System.Windows.Forms.TabPage()
        Me.TabPage14 = New System.Windows.Forms.TabPage()
        Me.TabPage16 = New System.Windows.Forms.TabPage()
        Me.TabPage19 = New System.Windows.Forms.TabPage()
        Me.TabPage20 = New System.Windows.Forms.TabPage()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.DockingHostToolStripPanelTop.SuspendLayout()
        Me.TearOffToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TabControlCustom1.SuspendLayout()
        Me.TabControlCustom21.SuspendLayout()
        Me.TabControlCustom31.SuspendLayout()
        Me.TabPage17.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "ico_list3.png")
        '
        'DockingHostToolStripPanelTop
        '
        Me.DockingHostToolStripPanelTop.Controls.Add(Me.TearOffToolStrip1)
        Me.DockingHostToolStripPanelTop.DefaultToolStripInferiorDimension = 32
        Me.DockingHostToolStripPanelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.DockingHostToolStripPanelTop.Location = New System.Drawing.Point(0, 0)
        Me.DockingHostToolStripPanelTop.Name = "DockingHostToolStripPanelTop"
        Me.DockingHostToolStripPanelTop.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.DockingHostToolStripPanelTop.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.DockingHostToolStripPanelTop.Size = New System.Drawing.Size(805, 27)
        '
        'TearOffToolStrip1
        '
        Me.TearOffToolStrip1.BottomToolStripPanel = Me.DockingHostToolStripPanelBottom
        Me.TearOffToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.TearOffToolStrip1.GripMargin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.TearOffToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.TearOffToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripButton4})
        Me.TearOffToolStrip1.LeftToolStripPanel = Me.DockingHostToolStripPanelLeft
        Me.TearOffToolStrip1.Location = New System.Drawing.Point(7, 0)
        Me.TearOffToolStrip1.Name = "TearOffToolStrip1"
        Me.TearOffToolStrip1.Padding = New System.Windows.Forms.Padding(0)
        Me.TearOffToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.TearOffToolStrip1.RightToolStripPanel = Me.DockingHostToolStripPanelRight
        Me.TearOffToolStrip1.Size = New System.Drawing.Size(340, 27)
        Me.TearOffToolStrip1.TabIndex = 0
        Me.TearOffToolStrip1.TopToolStripPanel = Me.DockingHostToolStripPanelTop
        '
        'DockingHostToolStripPanelBottom
        '
        Me.DockingHostToolStripPanelBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DockingHostToolStripPanelBottom.Location = New System.Drawing.Point(0, 513)
        Me.DockingHostToolStripPanelBottom.Name = "DockingHostToolStripPanelBottom"
        Me.DockingHostToolStripPanelBottom.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.DockingHostToolStripPanelBottom.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.DockingHostToolStripPanelBottom.Size = New System.Drawing.Size(805, 0)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.Image = My.Resources.Resources.ico_mute_on
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(59, 24)
        Me.ToolStripButton1.Text = "Mute"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.Image = My.Resources.Resources.ico_mute_off
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(74, 24)
        Me.ToolStripButton2.Text = "Unmute"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.Image = My.Resources.Resources.ico_volume_up
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(89, 24)
        Me.ToolStripButton3.Text = "Volume Up"
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.Image = My.Resources.Resources.ico_volume_down
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(105, 24)
        Me.ToolStripButton4.Text = "Volume Down"
        '
        'DockingHostToolStripPanelLeft
        '
        Me.DockingHostToolStripPanelLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.DockingHostToolStripPanelLeft.Location = New System.Drawing.Point(0, 27)
        Me.DockingHostToolStripPanelLeft.Name = "DockingHostToolStripPanelLeft"
        Me.DockingHostToolStripPanelLeft.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.DockingHostToolStripPanelLeft.RowMargin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.DockingHostToolStripPanelLeft.Size = New System.Drawing.Size(0, 486)
        '
        'DockingHostToolStripPanelRight
        '
        Me.DockingHostToolStripPanelRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.DockingHostToolStripPanelRight.Location = New System.Drawing.Point(805, 27)
        Me.DockingHostToolStripPanelRight.Name = "DockingHostToolStripPanelRight"
        Me.DockingHostToolStripPanelRight.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.DockingHostToolStripPanelRight.RowMargin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.DockingHostToolStripPanelRight.Size = New System.Drawing.Size(0, 486)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button5)
        Me.Panel1.Controls.Add(Me.Button4)
        Me.Panel1.Controls.Add(Me.TabControlCustom1)
        Me.Panel1.Controls.Add(Me.TabControlCustom21)
        Me.Panel1.Controls.Add(Me.TabControlCustom31)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 27)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(805, 486)
        Me.Panel1.TabIndex = 2
        '
        'TabControlCustom1
        '
        Me.TabControlCustom1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlCustom1.Controls.Add(Me.TabPage1)
        Me.TabControlCustom1.Controls.Add(Me.TabPage4)
        Me.TabControlCustom1.Controls.Add(Me.TabPage2)
        Me.TabControlCustom1.Controls.Add(Me.TabPage3)
        Me.TabControlCustom1.Cursor = System.Windows.Forms.Cursors.Default
        Me.TabControlCustom1.ExcludedTabs = New Integer(0) {}
        Me.TabControlCustom1.Location = New System.Drawing.Point(9, 3)
        Me.TabControlCustom1.Name = "TabControlCustom1"
        Me.TabControlCustom1.SelectedIndex = 0
        Me.TabControlCustom1.Size = New System.Drawing.Size(514, 129)
        Me.TabControlCustom1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(506, 103)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "All Zones"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(781, 103)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Tag = "True"
        Me.TabPage4.Text = "Third Floor"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(781, 103)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Tag = "True"
        Me.TabPage2.Text = "First Floor"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(781, 103)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Second Floor"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabControlCustom21
        '
        Me.TabControlCustom21.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlCustom21.BackColor = System.Drawing.SystemColors.Control
        Me.TabControlCustom21.Controls.Add(Me.TabPage5)
        Me.TabControlCustom21.Controls.Add(Me.TabPage6)
        Me.TabControlCustom21.Controls.Add(Me.TabPage7)
        Me.TabControlCustom21.Controls.Add(Me.TabPage8)
        Me.TabControlCustom21.Location = New System.Drawing.Point(9, 134)
        Me.TabControlCustom21.Name = "TabControlCustom21"
        Me.TabControlCustom21.SelectedIndex = 0
        Me.TabControlCustom21.Size = New System.Drawing.Size(789, 147)
        Me.TabControlCustom21.TabIndex = 1
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.LightGreen
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(781, 118)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "All Zones"
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.LightBlue
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(781, 118)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "First Floor"
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.LightSalmon
        Me.TabPage7.Location = New System.Drawing.Point(4, 25)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(781, 118)
        Me.TabPage7.TabIndex = 2
        Me.TabPage7.Text = "Second Floor"
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.Color.Thistle
        Me.TabPage8.Location = New System.Drawing.Point(4, 25)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(781, 118)
        Me.TabPage8.TabIndex = 3
        Me.TabPage8.Text = "Third Floor"
        '
        'TabControlCustom31
        '
        Me.TabControlCustom31.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControlCustom31.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.TabControlCustom31.Controls.Add(Me.TabPage9)
        Me.TabControlCustom31.Controls.Add(Me.TabPage17)
        Me.TabControlCustom31.Controls.Add(Me.TabPage13)
        Me.TabControlCustom31.Controls.Add(Me.TabPage15)
        Me.TabControlCustom31.Controls.Add(Me.TabPage11)
        Me.TabControlCustom31.Controls.Add(Me.TabPage10)
        Me.TabControlCustom31.Controls.Add(Me.TabPage12)
        Me.TabControlCustom31.Controls.Add(Me.TabPage18)
        Me.TabControlCustom31.Controls.Add(Me.TabPage14)
        Me.TabControlCustom31.Controls.Add(Me.TabPage16)
        Me.TabControlCustom31.Controls.Add(Me.TabPage19)
        Me.TabControlCustom31.Controls.Add(Me.TabPage20)
        Me.TabControlCustom31.Cursor = System.Windows.Forms.Cursors.Default
        Me.TabControlCustom31.EnableCloseButtons = False
        Me.TabControlCustom31.EnableDragTabs = False
        Me.TabControlCustom31.ExcludedTabs = New Integer(0) {}
        Me.TabControlCustom31.Font = New System.Drawing.Font("Century Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControlCustom31.HotTrack = True
        Me.TabControlCustom31.ImageList = Me.ImageList1
        Me.TabControlCustom31.ItemSize = New System.Drawing.Size(125, 25)
        Me.TabControlCustom31.Location = New System.Drawing.Point(9, 287)
        Me.TabControlCustom31.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControlCustom31.Multiline = True
        Me.TabControlCustom31.Name = "TabControlCustom31"
        Me.TabControlCustom31.Padding = New System.Drawing.Point(0, 0)
        Me.TabControlCustom31.SelectedIndex = 0
        Me.TabControlCustom31.ShowToolTips = True
        Me.TabControlCustom31.Size = New System.Drawing.Size(789, 190)
        Me.TabControlCustom31.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControlCustom31.TabIndex = 0
        Me.TabControlCustom31.Tag = ""
        '
        'TabPage9
        '
        Me.TabPage9.BackColor = System.Drawing.Color.Gold
        Me.TabPage9.Location = New System.Drawing.Point(4, 57)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage9.Size = New System.Drawing.Size(781, 129)
        Me.TabPage9.TabIndex = 0
        Me.TabPage9.Text = "Pestaña Número 1"
        '
        'TabPage17
        '
        Me.TabPage17.Controls.Add(Me.DataGridView1)
        Me.TabPage17.Controls.Add(Me.Button3)
        Me.TabPage17.Controls.Add(Me.Button2)
        Me.TabPage17.Controls.Add(Me.Button1)
        Me.TabPage17.Location = New System.Drawing.Point(4, 57)
        Me.TabPage17.Name = "TabPage17"
        Me.TabPage17.Size = New System.Drawing.Size(781, 129)
        Me.TabPage17.TabIndex = 8
        Me.TabPage17.Text = "Pestaña Número 2"
        Me.TabPage17.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3})
        Me.DataGridView1.Location = New System.Drawing.Point(236, 13)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(374, 79)
        Me.DataGridView1.TabIndex = 3
        '
        'Column1
        '
        Me.Column1.HeaderText = "Column1"
        Me.Column1.Name = "Column1"
        '
        'Column2
        '
        Me.Column2.HeaderText = "Column2"
        Me.Column2.Name = "Column2"
        '
        'Column3
        '
        Me.Column3.HeaderText = "Column3"
        Me.Column3.Name = "Column3"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(49, 67)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(111, 26)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "Button3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(119, 25)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(83, 23)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Button2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(37, 22)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(48, 27)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TabPage13
        '
        Me.TabPage13.Location = New System.Drawing.Point(4, 57)
        Me.TabPage13.Name = "TabPage13"
        Me.TabPage13.Size = New System.Drawing.Size(781, 129)
        Me.TabPage13.TabIndex = 4
        Me.TabPage13.Text = "Pestaña Número 3"
        Me.TabPage13.UseVisualStyleBackColor = True
        '
        'TabPage15
        '
        Me.TabPage15.Location = New System.Drawing.Point(4, 57)
        Me.TabPage15.Name = "TabPage15"
        Me.TabPage15.Size = New System.Drawing.Size(781, 129)
        Me.TabPage15.TabIndex = 6
        Me.TabPage15.Text = "Pestaña Número 4"
        Me.TabPage15.UseVisualStyleBackColor = True
        '
        'TabPage11
        '
        Me.TabPage11.ImageIndex = 0
        Me.TabPage11.Location = New System.Drawing.Point(4, 57)
        Me.TabPage11.Name = "TabPage11"
        Me.TabPage11.Size = New System.Drawing.Size(781, 129)
        Me.TabPage11.TabIndex = 2
        Me.TabPage11.Tag = "7"
        Me.TabPage11.Text = "Pestaña Número 5"
        Me.TabPage11.UseVisualStyleBackColor = True
        '
        'TabPage10
        '
        Me.TabPage10.BackColor = System.Drawing.Color.SkyBlue
        Me.TabPage10.Location = New System.Drawing.Point(4, 57)
        Me.TabPage10.Name = "TabPage10"
        Me.TabPage10.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage10.Size = New System.Drawing.Size(781, 129)
        Me.TabPage10.TabIndex = 1
        Me.TabPage10.Tag = "3"
        Me.TabPage10.Text = "Pestaña Número 6"
        '
        'TabPage12
        '
        Me.TabPage12.Location = New System.Drawing.Point(4, 57)
        Me.TabPage12.Name = "TabPage12"
        Me.TabPage12.Size = New System.Drawing.Size(781, 129)
        Me.TabPage12.TabIndex = 3
        Me.TabPage12.Tag = "5"
        Me.TabPage12.Text = "Pestaña Número 7"
        Me.TabPage12.UseVisualStyleBackColor = True
        '
        'TabPage18
        '
        Me.TabPage18.Location = New System.Drawing.Point(4, 57)
        Me.TabPage18.Name = "TabPage18"
        Me.TabPage18.Size = New System.Drawing.Size(781, 129)
        Me.TabPage18.TabIndex = 9
        Me.TabPage18.Text = "Pestaña Número 8"
        Me.TabPage18.UseVisualStyleBackColor = True
        '
        'TabPage14
        '
        Me.TabPage14.Location = New System.Drawing.Point(4, 57)
        Me.TabPage14.Name = "TabPage14"
        Me.TabPage14.Size = New System.Drawing.Size(781, 129)
        Me.TabPage14.TabIndex = 5
        Me.TabPage14.Tag = "1"
        Me.TabPage14.Text = "Pestaña Número 9"
        Me.TabPage14.UseVisualStyleBackColor = True
        '
        'TabPage16
        '
        Me.TabPage16.Location = New System.Drawing.Point(4, 57)
        Me.TabPage16.Name = "TabPage16"
        Me.TabPage16.Size = New System.Drawing.Size(781, 129)
        Me.TabPage16.TabIndex = 7
        Me.TabPage16.Text = "Pestaña Número 10"
        Me.TabPage16.UseVisualStyleBackColor = True
        '
        'TabPage19
        '
        Me.TabPage19.Location = New System.Drawing.Point(4, 57)
        Me.TabPage19.Name = "TabPage19"
        Me.TabPage19.Size = New System.Drawing.Size(781, 129)
        Me.TabPage19.TabIndex = 10
        Me.TabPage19.Text = "Pestaña Número 11"
        Me.TabPage19.UseVisualStyleBackColor = True
        '
        'TabPage20
        '
        Me.TabPage20.Location = New System.Drawing.Point(4, 57)
        Me.TabPage20.Name = "TabPage20"
        Me.TabPage20.Size = New System.Drawing.Size(781, 129)
        Me.TabPage20.TabIndex = 11
        Me.TabPage20.Text = "Pestaña Número 12"
        Me.TabPage20.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Location = New System.Drawing.Point(529, 25)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 2
        Me.Button4.Text = "Button4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button5.Location = New System.Drawing.Point(529, 54)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(75, 23)
        Me.Button5.TabIndex = 3
        Me.Button5.Text = "Button5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'frmTabControlCustom
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.SkyBlue
        Me.ClientSize = New System.Drawing.Size(805, 513)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DockingHostToolStripPanelBottom)
        Me.Controls.Add(Me.DockingHostToolStripPanelLeft)
        Me.Controls.Add(Me.DockingHostToolStripPanelRight)
        Me.Controls.Add(Me.DockingHostToolStripPanelTop)
        Me.DoubleBuffered = True
        Me.Name = "frmTabControlCustom"
        Me.Text = "Tab Control Tests"
        Me.DockingHostToolStripPanelTop.ResumeLayout(False)
        Me.DockingHostToolStripPanelTop.PerformLayout()
        Me.TearOffToolStrip1.ResumeLayout(False)
        Me.TearOffToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.TabControlCustom1.ResumeLayout(False)
        Me.TabControlCustom21.ResumeLayout(False)
        Me.TabControlCustom31.ResumeLayout(False)
        Me.TabPage17.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabControlCustom1 As NEOcontrol.TabControlCustom3
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabControlCustom21 As NEOcontrol.TabControlCustom3
    Friend WithEvents TabPage20 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage19 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage16 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage14 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage18 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage12 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage15 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage13 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage17 As System.Windows.Forms.TabPage
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents TabControlCustom31 As NEOcontrol.TabControlCustom3
    Friend WithEvents DockingHostToolStripPanelTop As AdvancedToolStrip.DockingHostToolStripPanel
    Friend WithEvents TearOffToolStrip1 As AdvancedToolStrip.TearOffToolStrip
    Friend WithEvents DockingHostToolStripPanelBottom As AdvancedToolStrip.DockingHostToolStripPanel
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents DockingHostToolStripPanelLeft As AdvancedToolStrip.DockingHostToolStripPanel
    Friend WithEvents DockingHostToolStripPanelRight As AdvancedToolStrip.DockingHostToolStripPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
End Class
