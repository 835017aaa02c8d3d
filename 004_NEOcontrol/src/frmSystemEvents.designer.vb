<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<Global.System.Reflection.Obfuscation(Exclude:=False, Feature:="-rename")>
Partial Class frmSystemEvents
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
        Me.tlpEvents = New System.Windows.Forms.TableLayoutPanel()
        Me.lblActiveEvents = New System.Windows.Forms.Label()
        Me.lblRunningEvents = New System.Windows.Forms.Label()
        Me.tbxActiveEvents = New System.Windows.Forms.TextBox()
        Me.tbxRunningEvents = New System.Windows.Forms.TextBox()
        Me.tsUdpTriggers = New System.Windows.Forms.ToolStrip()
        Me.tsbSendTrigger = New System.Windows.Forms.ToolStripButton()
        Me.dgvUdpTriggers = New System.Windows.Forms.DataGridView()
        Me.IdTrg = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NameTrg = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DescriptionTrg = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CommandTrg = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpEvents.SuspendLayout()
        Me.tsUdpTriggers.SuspendLayout()
        CType(Me.dgvUdpTriggers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tlpEvents
        '
        Me.tlpEvents.ColumnCount = 2
        Me.tlpEvents.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpEvents.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpEvents.Controls.Add(Me.lblActiveEvents, 0, 0)
        Me.tlpEvents.Controls.Add(Me.lblRunningEvents, 1, 0)
        Me.tlpEvents.Controls.Add(Me.tbxActiveEvents, 0, 1)
        Me.tlpEvents.Controls.Add(Me.tbxRunningEvents, 1, 1)
        Me.tlpEvents.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpEvents.Location = New System.Drawing.Point(0, 0)
        Me.tlpEvents.Name = "tlpEvents"
        Me.tlpEvents.RowCount = 2
        Me.tlpEvents.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 22.0!))
        Me.tlpEvents.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpEvents.Size = New System.Drawing.Size(420, 86)
        Me.tlpEvents.TabIndex = 0
        '
        'lblActiveEvents
        '
        Me.lblActiveEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblActiveEvents.Name = "lblActiveEvents"
        Me.lblActiveEvents.Text = My.Resources.Resources.EventsActive
        Me.lblActiveEvents.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblRunningEvents
        '
        Me.lblRunningEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblRunningEvents.Name = "lblRunningEvents"
        Me.lblRunningEvents.Text = My.Resources.Resources.EventsRunning
        Me.lblRunningEvents.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tbxActiveEvents
        '
        Me.tbxActiveEvents.BackColor = System.Drawing.Color.White
        Me.tbxActiveEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbxActiveEvents.Multiline = True
        Me.tbxActiveEvents.Name = "tbxActiveEvents"
        Me.tbxActiveEvents.ReadOnly = True
        Me.tbxActiveEvents.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbxActiveEvents.TabStop = False
        '
        'tbxRunningEvents
        '
        Me.tbxRunningEvents.BackColor = System.Drawing.Color.White
        Me.tbxRunningEvents.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbxRunningEvents.Multiline = True
        Me.tbxRunningEvents.Name = "tbxRunningEvents"
        Me.tbxRunningEvents.ReadOnly = True
        Me.tbxRunningEvents.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.tbxRunningEvents.TabStop = False
        '
        'tsUdpTriggers
        '
        Me.tsUdpTriggers.GripMargin = New System.Windows.Forms.Padding(0)
        Me.tsUdpTriggers.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsUdpTriggers.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsUdpTriggers.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSendTrigger})
        Me.tsUdpTriggers.Location = New System.Drawing.Point(0, 86)
        Me.tsUdpTriggers.Name = "tsUdpTriggers"
        Me.tsUdpTriggers.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.tsUdpTriggers.Size = New System.Drawing.Size(420, 27)
        Me.tsUdpTriggers.TabIndex = 1
        '
        'tsbSendTrigger
        '
        Me.tsbSendTrigger.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSendTrigger.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.tsbSendTrigger.Name = "tsbSendTrigger"
        Me.tsbSendTrigger.Padding = New System.Windows.Forms.Padding(2, 1, 0, 1)
        Me.tsbSendTrigger.Text = My.Resources.Resources.EventsSendTrigger
        '
        'dgvUdpTriggers
        '
        Me.dgvUdpTriggers.AllowUserToAddRows = False
        Me.dgvUdpTriggers.AllowUserToDeleteRows = False
        Me.dgvUdpTriggers.AllowUserToResizeRows = False
        Me.dgvUdpTriggers.BackgroundColor = System.Drawing.Color.White
        Me.dgvUdpTriggers.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Century Gothic", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvUdpTriggers.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvUdpTriggers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvUdpTriggers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IdTrg, Me.NameTrg, Me.DescriptionTrg, Me.CommandTrg})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Century Gothic", 8.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvUdpTriggers.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvUdpTriggers.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvUdpTriggers.Location = New System.Drawing.Point(0, 113)
        Me.dgvUdpTriggers.MultiSelect = False
        Me.dgvUdpTriggers.Name = "dgvUdpTriggers"
        Me.dgvUdpTriggers.ReadOnly = True
        Me.dgvUdpTriggers.RowHeadersVisible = False
        Me.dgvUdpTriggers.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvUdpTriggers.Size = New System.Drawing.Size(420, 348)
        Me.dgvUdpTriggers.TabIndex = 2
        '
        'IdTrg
        '
        Me.IdTrg.Frozen = True
        Me.IdTrg.HeaderText = My.Resources.Resources.ListColumnId
        Me.IdTrg.Name = "IdTrg"
        Me.IdTrg.ReadOnly = True
        Me.IdTrg.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.IdTrg.Width = 40
        '
        'NameTrg
        '
        Me.NameTrg.HeaderText = My.Resources.Resources.ListColumnName
        Me.NameTrg.Name = "NameTrg"
        Me.NameTrg.ReadOnly = True
        Me.NameTrg.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.NameTrg.Width = 110
        '
        'DescriptionTrg
        '
        Me.DescriptionTrg.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DescriptionTrg.HeaderText = My.Resources.Resources.ListColumnDescription
        Me.DescriptionTrg.MinimumWidth = 60
        Me.DescriptionTrg.Name = "DescriptionTrg"
        Me.DescriptionTrg.ReadOnly = True
        Me.DescriptionTrg.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CommandTrg
        '
        Me.CommandTrg.HeaderText = My.Resources.Resources.ListColumnCommand
        Me.CommandTrg.Name = "CommandTrg"
        Me.CommandTrg.ReadOnly = True
        Me.CommandTrg.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.CommandTrg.Width = 120
        '
        'frmSystemEvents
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(420, 461)
        Me.CloseButton = False
        Me.CloseButtonVisible = False
        Me.Controls.Add(Me.dgvUdpTriggers)
        Me.Controls.Add(Me.tsUdpTriggers)
        Me.Controls.Add(Me.tlpEvents)
        Me.DockAreas = CType((((WeifenLuo.WinFormsUI.Docking.DockAreas.DockLeft Or WeifenLuo.WinFormsUI.Docking.DockAreas.DockRight) _
            Or WeifenLuo.WinFormsUI.Docking.DockAreas.DockBottom) _
            Or WeifenLuo.WinFormsUI.Docking.DockAreas.Document), WeifenLuo.WinFormsUI.Docking.DockAreas)
        Me.Name = "frmSystemEvents"
        Me.TabText = My.Resources.Resources.PaneEvents
        Me.Text = My.Resources.Resources.PaneEvents
        Me.tlpEvents.ResumeLayout(False)
        Me.tsUdpTriggers.ResumeLayout(False)
        Me.tsUdpTriggers.PerformLayout()
        CType(Me.dgvUdpTriggers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tlpEvents As TableLayoutPanel
    Friend WithEvents lblActiveEvents As Label
    Friend WithEvents lblRunningEvents As Label
    Friend WithEvents tbxActiveEvents As TextBox
    Friend WithEvents tbxRunningEvents As TextBox
    Friend WithEvents tsUdpTriggers As ToolStrip
    Friend WithEvents tsbSendTrigger As ToolStripButton
    Friend WithEvents dgvUdpTriggers As DataGridView
    Friend WithEvents IdTrg As DataGridViewTextBoxColumn
    Friend WithEvents NameTrg As DataGridViewTextBoxColumn
    Friend WithEvents DescriptionTrg As DataGridViewTextBoxColumn
    Friend WithEvents CommandTrg As DataGridViewTextBoxColumn
End Class
