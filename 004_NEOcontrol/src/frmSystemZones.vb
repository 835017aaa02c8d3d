Imports MELDAREL.Device.VASbridge.VASbridge

''' <summary>
''' The zone list pane: one row per zone of the device, with its source, gain, mute, state and
''' vumeter. Selecting rows selects the zones everywhere (MainForm hands the selection on to the
''' zone maps and the volume toolbar); a selection made elsewhere is shown here without being
''' raised back.
''' </summary>
Public Class frmSystemZones

    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    Private Const cTMR_SAFE_ZN_UPDATE_INTERVAL As Integer = 2000
    Friend Event evZoneListUpdateRequest()
    Friend Event evZoneSelectionChanged(ByVal znIds() As UInt16)

    Private _configMode As Boolean = False
    Private _selectedZones() As UInt16 = {}
    ' Set while the grid is changed from code, so only the user's own selections are raised.
    Private _updating As Boolean = False

    Public Sub New(ByVal persistString As String)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        pInitForm(persistString)

    End Sub

    Private Sub pInitForm(ByVal persistString As String)

        Me.DoubleBuffered = True
        Me.SetStyle(ControlStyles.DoubleBuffer, True)

        Me.Font = CustomFont.GetInstance(8.75, FontStyle.Regular)

        Me.CloseButton = False
        Me.CloseButtonVisible = False

        ' The persist string holds the column widths the user left, as "w1;w2;...".
        If persistString IsNot Nothing Then
            DatagridUtils.pApplyColumnWidths(dgvZones, persistString)
        End If

        AddHandler dgvZones.CellPainting, AddressOf DatagridUtils.hSelectedCellPainting

    End Sub

    ''' <summary>
    ''' Appends the column widths, so a layout brings the list back as the user left it.
    ''' </summary>
    Protected Overrides Function GetPersistString() As String
        GetPersistString = MyBase.GetPersistString() + "," + DatagridUtils.fsColumnWidths(dgvZones)
    End Function

    Private Sub frmSystemZones_Load(sender As Object, e As EventArgs) Handles Me.Load

        dgvZones.DefaultCellStyle.Font = CustomFont.GetInstance(9, FontStyle.Regular)
        dgvZones.ColumnHeadersDefaultCellStyle.Font = CustomFontBold.GetInstance(9, FontStyle.Bold)

        ' MainForm answers with a full zone list on its next update tick.
        RaiseEvent evZoneListUpdateRequest()

    End Sub

    Public Sub pSetEmgMode(ByVal emg As Boolean)

        ' Nothing to lock here: each row shows its own zone's emergency state, and the volume
        ' toolbar that acts on the selection is MainForm's, which it locks itself.

    End Sub

    Public Sub pSetConfigMode(ByVal enable As Boolean)

        If _configMode <> enable Then
            _configMode = enable
        End If

        ' The panel can be closed only in config mode.
        Me.CloseButton = _configMode
        Me.CloseButtonVisible = _configMode

    End Sub

    Public Sub pUpdateZones(ByVal zns() As Zone, ByVal srcs() As AudioSource, ByVal srcsCN() As AudioSource)

        If zns Is Nothing Then zns = New Zone() {}

        Me.SuspendLayout()
        _updating = True

        Try
            ' Rows are rebuilt only when the number of zones changed; otherwise they are updated in
            ' place, which keeps the selection and the scroll position.
            If dgvZones.RowCount <> zns.Length Then
                dgvZones.Rows.Clear()
                If zns.Length > 0 Then dgvZones.Rows.Add(zns.Length)
                dgvZones.CurrentCell = Nothing
            End If

            For i As Integer = 0 To zns.Length - 1
                pSetZoneRow(dgvZones.Rows(i), zns(i), srcs, srcsCN)
            Next

            pApplySelection()
        Finally
            _updating = False
            Me.ResumeLayout()
        End Try

    End Sub

    Private Sub pSetZoneRow(ByVal row As DataGridViewRow, ByVal zn As Zone, ByVal srcs() As AudioSource, ByVal srcsCN() As AudioSource)

        ' The configured source is shown as two digits; when the effective source differs (a
        ' priority source has taken the zone), the effective one is shown, as on the zone maps.
        Dim wSrc As String = zn.Source.ToString("00")
        If zn.Source <> zn.EffectiveSource Then wSrc = zn.EffectiveSource.ToString()

        row.Cells(IdZn.Index).Value = zn.Id
        row.Cells(NameZn.Index).Value = zn.Name
        row.Cells(SrcZn.Index).Value = wSrc
        row.Cells(SrcNameZn.Index).Value = fsSourceName(zn.EffectiveSource, srcs, srcsCN)
        ' While a gain or mute just set from the toolbar has not come back from the device yet,
        ' the selected rows keep the values shown.
        If Not (tmrSafeZonesUpdate.Enabled And row.Selected) Then
            row.Cells(GainZn.Index).Value = zn.Gain
            row.Cells(MuteZn.Index).Value = zn.Mute
        End If

        Dim states As New List(Of String)
        If zn.EMG Then states.Add(My.Resources.Resources.ZoneStateEMG)
        If zn.FLT Then states.Add(My.Resources.Resources.ZoneStateFLT)
        If zn.DIS Then states.Add(My.Resources.Resources.ZoneStateDIS)
        row.Cells(StateZn.Index).Value = String.Join(" ", states)

        ' Emergency wins over fault, and fault over disarmed.
        If zn.EMG Then
            row.DefaultCellStyle.ForeColor = cZONE_LIST_EMG_FONT_COLOR
            row.DefaultCellStyle.BackColor = cZONE_LIST_EMG_BACK_COLOR
        ElseIf zn.FLT Then
            row.DefaultCellStyle.ForeColor = cZONE_LIST_FLT_FONT_COLOR
            row.DefaultCellStyle.BackColor = cZONE_LIST_FLT_BACK_COLOR
        ElseIf zn.DIS Then
            row.DefaultCellStyle.ForeColor = cZONE_LIST_DIS_FONT_COLOR
            row.DefaultCellStyle.BackColor = cZONE_LIST_BACK_COLOR
        Else
            row.DefaultCellStyle.ForeColor = cZONE_LIST_FONT_COLOR
            row.DefaultCellStyle.BackColor = cZONE_LIST_BACK_COLOR
        End If

    End Sub

    ''' <summary>
    ''' Source 0 is none; 1 to 8 are the local sources, 9 and up the CobraNet ones. A CobraNet
    ''' source that is not in the (visible) list is a remote one.
    ''' </summary>
    Private Function fsSourceName(ByVal srcId As Byte, ByVal srcs() As AudioSource, ByVal srcsCN() As AudioSource) As String

        If srcId = 0 Then Return String.Empty

        Dim list() As AudioSource = If(srcId < COBRANET_FIRST_SOURCE, srcs, srcsCN)
        If list IsNot Nothing Then
            For Each src In list
                If src.Id = srcId Then Return src.Name
            Next
        End If

        If srcId >= COBRANET_FIRST_SOURCE Then Return My.Resources.Resources.ZoneSourceRemote
        Return String.Empty

    End Function

    ''' <summary>
    ''' Zone n is at index n - 1; an empty array (not connected) clears the column.
    ''' </summary>
    Public Sub pUpdateZoneVumeters(ByVal vus() As SByte)

        If vus Is Nothing Then vus = New SByte() {}

        For Each row As DataGridViewRow In dgvZones.Rows
            Dim index As Integer = fuZoneId(row) - 1
            If index >= 0 And index < vus.Length Then
                row.Cells(VuZn.Index).Value = vus(index)
            Else
                row.Cells(VuZn.Index).Value = Nothing
            End If
        Next

    End Sub

    Public Sub pClearZoneList()

        _updating = True
        dgvZones.Rows.Clear()
        _updating = False

    End Sub

    ''' <summary>
    ''' Shows a selection made elsewhere (zone maps, the sources' routed zones search) without
    ''' raising it back. It is kept for rows that arrive later.
    ''' </summary>
    Public Sub pSelectZones(ByVal ids() As UInt16)

        If ids Is Nothing Then ids = New UInt16() {}
        _selectedZones = ids.Clone

        _updating = True
        pApplySelection()
        _updating = False

        ' The first selected zone is scrolled into view.
        For Each row As DataGridViewRow In dgvZones.Rows
            If row.Selected Then
                If Not row.Displayed And dgvZones.IsHandleCreated Then dgvZones.FirstDisplayedScrollingRowIndex = row.Index
                Exit For
            End If
        Next

    End Sub

    Private Sub pApplySelection()

        dgvZones.ClearSelection()
        For Each row As DataGridViewRow In dgvZones.Rows
            If Array.IndexOf(_selectedZones, fuZoneId(row)) >= 0 Then row.Selected = True
        Next

    End Sub

    Private Function fuZoneId(ByVal row As DataGridViewRow) As UInt16
        Return CType(row.Cells(IdZn.Index).Value, UInt16)
    End Function

    Private Sub dgvZones_SelectionChanged(sender As Object, e As EventArgs) Handles dgvZones.SelectionChanged

        ' Closing the pane clears the grid's selection, which is no choice of the user's either.
        If _updating Or Me.Disposing Then Exit Sub

        Dim ids(dgvZones.SelectedRows.Count - 1) As UInt16
        For i As Integer = 0 To ids.Length - 1
            ids(i) = fuZoneId(dgvZones.SelectedRows(i))
        Next
        Array.Sort(ids)
        _selectedZones = ids

        RaiseEvent evZoneSelectionChanged(ids.Clone)

    End Sub

    Public Sub pMuteZones(ByVal znIds() As UInt16, ByVal mute As Boolean)

        For Each row As DataGridViewRow In dgvZones.Rows
            If Array.IndexOf(znIds, fuZoneId(row)) >= 0 Then row.Cells(MuteZn.Index).Value = mute
        Next
        pStartSafeUpdate()

    End Sub

    ''' <summary>
    ''' gains is read in parallel with znIds.
    ''' </summary>
    Public Sub pGainZones(ByVal znIds() As UInt16, ByVal gains() As SByte)

        For Each row As DataGridViewRow In dgvZones.Rows
            Dim i As Integer = Array.IndexOf(znIds, fuZoneId(row))
            If i >= 0 And i < gains.Length Then row.Cells(GainZn.Index).Value = gains(i)
        Next
        pStartSafeUpdate()

    End Sub

    ''' <summary>
    ''' Each change restarts the quiet period (2 ms more per zone, as on the zone maps), after which
    ''' a fresh list is requested.
    ''' </summary>
    Private Sub pStartSafeUpdate()

        tmrSafeZonesUpdate.Stop()
        tmrSafeZonesUpdate.Interval = cTMR_SAFE_ZN_UPDATE_INTERVAL + dgvZones.RowCount * 2
        tmrSafeZonesUpdate.Start()

    End Sub

    Private Sub tmrSafeZonesUpdate_Tick(sender As Object, e As EventArgs) Handles tmrSafeZonesUpdate.Tick

        tmrSafeZonesUpdate.Stop()
        RaiseEvent evZoneListUpdateRequest()

    End Sub

    Private Sub dgvZones_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles dgvZones.CellFormatting

        If (e.ColumnIndex = GainZn.Index Or e.ColumnIndex = VuZn.Index) AndAlso e.Value IsNot Nothing Then
            e.Value = e.Value.ToString + " dB"
            e.FormattingApplied = True
        End If

    End Sub

End Class
