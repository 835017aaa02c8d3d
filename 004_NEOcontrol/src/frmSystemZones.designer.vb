<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
<Global.System.Reflection.Obfuscation(Exclude:=False, Feature:="-rename")>
Partial Class frmSystemZones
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
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.dgvZones = New System.Windows.Forms.DataGridView()
        Me.IdZn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.NameZn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SrcZn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SrcNameZn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GainZn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MuteZn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.StateZn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.VuZn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tmrSafeZonesUpdate = New System.Windows.Forms.Timer(Me.components)
        CType(Me.dgvZones, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dgvZones
        '
        Me.dgvZones.AllowUserToAddRows = False
        Me.dgvZones.AllowUserToDeleteRows = False
        Me.dgvZones.AllowUserToResizeRows = False
        Me.dgvZones.BackgroundColor = System.Drawing.Color.White
        Me.dgvZones.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Century Gothic", 8.25!)
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvZones.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.dgvZones.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvZones.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.IdZn, Me.NameZn, Me.SrcZn, Me.SrcNameZn, Me.GainZn, Me.MuteZn, Me.StateZn, Me.VuZn})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Century Gothic", 8.25!)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvZones.DefaultCellStyle = DataGridViewCellStyle2
        Me.dgvZones.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvZones.Location = New System.Drawing.Point(0, 0)
        Me.dgvZones.MultiSelect = True
        Me.dgvZones.Name = "dgvZones"
        Me.dgvZones.ReadOnly = True
        Me.dgvZones.RowHeadersVisible = False
        Me.dgvZones.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvZones.Size = New System.Drawing.Size(420, 461)
        Me.dgvZones.TabIndex = 0
        '
        'IdZn
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.Format = "000"
        Me.IdZn.DefaultCellStyle = DataGridViewCellStyle3
        Me.IdZn.Frozen = True
        Me.IdZn.HeaderText = My.Resources.Resources.ListColumnId
        Me.IdZn.Name = "IdZn"
        Me.IdZn.ReadOnly = True
        Me.IdZn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.IdZn.Width = 40
        '
        'NameZn
        '
        Me.NameZn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.NameZn.DefaultCellStyle = DataGridViewCellStyle4
        Me.NameZn.FillWeight = 150.0!
        Me.NameZn.HeaderText = My.Resources.Resources.ListColumnZone
        Me.NameZn.MinimumWidth = 60
        Me.NameZn.Name = "NameZn"
        Me.NameZn.ReadOnly = True
        Me.NameZn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'SrcZn
        '
        Me.SrcZn.HeaderText = My.Resources.Resources.ListColumnSourceId
        Me.SrcZn.Name = "SrcZn"
        Me.SrcZn.ReadOnly = True
        Me.SrcZn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.SrcZn.Width = 40
        '
        'SrcNameZn
        '
        Me.SrcNameZn.HeaderText = My.Resources.Resources.ListColumnSource
        Me.SrcNameZn.Name = "SrcNameZn"
        Me.SrcNameZn.ReadOnly = True
        Me.SrcNameZn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.SrcNameZn.Width = 110
        '
        'GainZn
        '
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.GainZn.DefaultCellStyle = DataGridViewCellStyle5
        Me.GainZn.HeaderText = My.Resources.Resources.ListColumnGain
        Me.GainZn.Name = "GainZn"
        Me.GainZn.ReadOnly = True
        Me.GainZn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.GainZn.Width = 60
        '
        'MuteZn
        '
        Me.MuteZn.HeaderText = My.Resources.Resources.ListColumnMute
        Me.MuteZn.Name = "MuteZn"
        Me.MuteZn.ReadOnly = True
        Me.MuteZn.Width = 45
        '
        'StateZn
        '
        Me.StateZn.HeaderText = My.Resources.Resources.ListColumnState
        Me.StateZn.Name = "StateZn"
        Me.StateZn.ReadOnly = True
        Me.StateZn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.StateZn.Width = 70
        '
        'VuZn
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.VuZn.DefaultCellStyle = DataGridViewCellStyle6
        Me.VuZn.HeaderText = My.Resources.Resources.ListColumnLevel
        Me.VuZn.Name = "VuZn"
        Me.VuZn.ReadOnly = True
        Me.VuZn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.VuZn.Width = 65
        '
        'tmrSafeZonesUpdate
        '
        Me.tmrSafeZonesUpdate.Interval = 2000
        '
        'frmSystemZones
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(420, 461)
        Me.CloseButton = False
        Me.CloseButtonVisible = False
        Me.Controls.Add(Me.dgvZones)
        Me.DockAreas = CType((((WeifenLuo.WinFormsUI.Docking.DockAreas.DockLeft Or WeifenLuo.WinFormsUI.Docking.DockAreas.DockRight) _
            Or WeifenLuo.WinFormsUI.Docking.DockAreas.DockBottom) _
            Or WeifenLuo.WinFormsUI.Docking.DockAreas.Document), WeifenLuo.WinFormsUI.Docking.DockAreas)
        Me.Name = "frmSystemZones"
        Me.TabText = My.Resources.Resources.PaneZones
        Me.Text = My.Resources.Resources.PaneZones
        CType(Me.dgvZones, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents dgvZones As DataGridView
    Friend WithEvents IdZn As DataGridViewTextBoxColumn
    Friend WithEvents NameZn As DataGridViewTextBoxColumn
    Friend WithEvents SrcZn As DataGridViewTextBoxColumn
    Friend WithEvents SrcNameZn As DataGridViewTextBoxColumn
    Friend WithEvents GainZn As DataGridViewTextBoxColumn
    Friend WithEvents MuteZn As DataGridViewCheckBoxColumn
    Friend WithEvents StateZn As DataGridViewTextBoxColumn
    Friend WithEvents VuZn As DataGridViewTextBoxColumn
    Friend WithEvents tmrSafeZonesUpdate As Timer
End Class
