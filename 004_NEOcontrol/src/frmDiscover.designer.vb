<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<Global.System.Reflection.Obfuscation(Exclude:=False, Feature:="-rename")>
Partial Class frmDiscover
    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tsDiscover = New System.Windows.Forms.ToolStrip()
        Me.tsbSearch = New System.Windows.Forms.ToolStripButton()
        Me.tssDiscover = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbConnect = New System.Windows.Forms.ToolStripButton()
        Me.tsbDisconnect = New System.Windows.Forms.ToolStripButton()
        Me.tslStatus = New System.Windows.Forms.ToolStripLabel()
        Me.pnlAddress = New System.Windows.Forms.Panel()
        Me.lblAddress = New System.Windows.Forms.Label()
        Me.tbxAddress = New System.Windows.Forms.TextBox()
        Me.dgvDevices = New System.Windows.Forms.DataGridView()
        Me.AddressDev = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MacDev = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ModelDev = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.PlaceDev = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bgwDiscover = New System.ComponentModel.BackgroundWorker()
        Me.tsDiscover.SuspendLayout()
        Me.pnlAddress.SuspendLayout()
        CType(Me.dgvDevices, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tsDiscover
        '
        Me.tsDiscover.GripMargin = New System.Windows.Forms.Padding(0)
        Me.tsDiscover.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsDiscover.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsDiscover.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSearch, Me.tssDiscover, Me.tsbConnect, Me.tsbDisconnect, Me.tslStatus})
        Me.tsDiscover.Location = New System.Drawing.Point(0, 0)
        Me.tsDiscover.Name = "tsDiscover"
        Me.tsDiscover.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tsDiscover.Size = New System.Drawing.Size(484, 27)
        Me.tsDiscover.TabIndex = 0
        '
        'tsbSearch
        '
        Me.tsbSearch.Image = My.Resources.Resources.ico_menu_tools_discover
        Me.tsbSearch.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.tsbSearch.Name = "tsbSearch"
        Me.tsbSearch.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        Me.tsbSearch.Text = My.Resources.Resources.DiscoverSearch
        '
        'tssDiscover
        '
        Me.tssDiscover.Name = "tssDiscover"
        '
        'tsbConnect
        '
        Me.tsbConnect.Image = My.Resources.Resources.ico_led_green
        Me.tsbConnect.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.tsbConnect.Name = "tsbConnect"
        Me.tsbConnect.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        Me.tsbConnect.Text = My.Resources.Resources.DiscoverConnect
        '
        'tsbDisconnect
        '
        Me.tsbDisconnect.Image = My.Resources.Resources.ico_led_off
        Me.tsbDisconnect.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.tsbDisconnect.Name = "tsbDisconnect"
        Me.tsbDisconnect.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        Me.tsbDisconnect.Text = My.Resources.Resources.DiscoverDisconnect
        '
        'tslStatus
        '
        Me.tslStatus.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tslStatus.Name = "tslStatus"
        '
        'pnlAddress
        '
        Me.pnlAddress.Controls.Add(Me.lblAddress)
        Me.pnlAddress.Controls.Add(Me.tbxAddress)
        Me.pnlAddress.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAddress.Location = New System.Drawing.Point(0, 27)
        Me.pnlAddress.Name = "pnlAddress"
        Me.pnlAddress.Size = New System.Drawing.Size(484, 34)
        Me.pnlAddress.TabIndex = 1
        '
        'lblAddress
        '
        Me.lblAddress.Location = New System.Drawing.Point(6, 6)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(90, 22)
        Me.lblAddress.Text = My.Resources.Resources.DiscoverAddress
        Me.lblAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbxAddress
        '
        Me.tbxAddress.Location = New System.Drawing.Point(100, 6)
        Me.tbxAddress.MaxLength = 15
        Me.tbxAddress.Name = "tbxAddress"
        Me.tbxAddress.Size = New System.Drawing.Size(140, 22)
        Me.tbxAddress.TabIndex = 0
        '
        'dgvDevices
        '
        Me.dgvDevices.AllowUserToAddRows = False
        Me.dgvDevices.AllowUserToDeleteRows = False
        Me.dgvDevices.AllowUserToResizeRows = False
        Me.dgvDevices.BackgroundColor = System.Drawing.Color.White
        Me.dgvDevices.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Century Gothic", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDevices.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvDevices.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvDevices.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.AddressDev, Me.MacDev, Me.ModelDev, Me.PlaceDev})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Century Gothic", 8.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDevices.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvDevices.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvDevices.Location = New System.Drawing.Point(0, 61)
        Me.dgvDevices.MultiSelect = False
        Me.dgvDevices.Name = "dgvDevices"
        Me.dgvDevices.ReadOnly = True
        Me.dgvDevices.RowHeadersVisible = False
        Me.dgvDevices.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvDevices.Size = New System.Drawing.Size(484, 400)
        Me.dgvDevices.TabIndex = 2
        '
        'AddressDev
        '
        Me.AddressDev.HeaderText = My.Resources.Resources.ListColumnAddress
        Me.AddressDev.Name = "AddressDev"
        Me.AddressDev.ReadOnly = True
        Me.AddressDev.Width = 110
        '
        'MacDev
        '
        Me.MacDev.HeaderText = My.Resources.Resources.ListColumnMAC
        Me.MacDev.Name = "MacDev"
        Me.MacDev.ReadOnly = True
        Me.MacDev.Width = 130
        '
        'ModelDev
        '
        Me.ModelDev.HeaderText = My.Resources.Resources.ListColumnModel
        Me.ModelDev.Name = "ModelDev"
        Me.ModelDev.ReadOnly = True
        Me.ModelDev.Width = 90
        '
        'PlaceDev
        '
        Me.PlaceDev.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.PlaceDev.HeaderText = My.Resources.Resources.ListColumnPlace
        Me.PlaceDev.MinimumWidth = 60
        Me.PlaceDev.Name = "PlaceDev"
        Me.PlaceDev.ReadOnly = True
        '
        'frmDiscover
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(484, 461)
        Me.Controls.Add(Me.dgvDevices)
        Me.Controls.Add(Me.pnlAddress)
        Me.Controls.Add(Me.tsDiscover)
        Me.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.Float
        Me.Name = "frmDiscover"
        Me.TabText = My.Resources.Resources.PaneDiscover
        Me.Text = My.Resources.Resources.PaneDiscover
        Me.tsDiscover.ResumeLayout(False)
        Me.tsDiscover.PerformLayout()
        Me.pnlAddress.ResumeLayout(False)
        Me.pnlAddress.PerformLayout()
        CType(Me.dgvDevices, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tsDiscover As ToolStrip
    Friend WithEvents tsbSearch As ToolStripButton
    Friend WithEvents tssDiscover As ToolStripSeparator
    Friend WithEvents tsbConnect As ToolStripButton
    Friend WithEvents tsbDisconnect As ToolStripButton
    Friend WithEvents tslStatus As ToolStripLabel
    Friend WithEvents pnlAddress As Panel
    Friend WithEvents lblAddress As Label
    Friend WithEvents tbxAddress As TextBox
    Friend WithEvents dgvDevices As DataGridView
    Friend WithEvents AddressDev As DataGridViewTextBoxColumn
    Friend WithEvents MacDev As DataGridViewTextBoxColumn
    Friend WithEvents ModelDev As DataGridViewTextBoxColumn
    Friend WithEvents PlaceDev As DataGridViewTextBoxColumn
    Friend WithEvents bgwDiscover As System.ComponentModel.BackgroundWorker
End Class
