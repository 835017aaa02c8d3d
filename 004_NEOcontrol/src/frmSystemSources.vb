' Shows the audio sources in a dockable grid and turns toolbar actions on it into events (route,
' mute, gain, zone search, list refresh) for the owning code to handle. Source data comes in only
' through pUpdateSources, which rebuilds the grid and keeps the user's current cell and selection.
' Mute and gain clicks change the grid at once, raise their event, and start tmrSafeSourcesUpdate.
' For the next two seconds incoming lists are ignored, so the local edit is not overwritten; after
' that a fresh list is requested. Holding a gain button repeats the step through two auto-repeat
' timers. Emergency mode disables every action except the zone search.
Imports System.Threading
Imports MELDAREL.Device.VASbridge.VASbridge
Imports System.Timers
Imports log4net

Public Class frmSystemSources

    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    ''' <summary>
    ''' Delay in milliseconds before a held gain button starts repeating; after that each step comes
    ''' at the faster run interval.
    ''' </summary>
    Private Const cTMR_SRC_VOL_CHANGE_INIT As Integer = 500
    Private Const cTMR_SRC_VOL_CHANGE_RUN As Integer = 100
    ''' <summary>
    ''' Time in milliseconds after a mute or gain change during which pUpdateSources ignores new
    ''' lists; when it elapses a new list is requested.
    ''' </summary>
    Private Const cTMR_SAFE_SRC_UPDATE_INTERVAL As Integer = 2000
    Friend Event evRouteNone()
    Friend Event evRouteSource(ByVal srcId As Byte)
    Friend Event evSourcesMute(ByVal srcIds() As UInt16, ByVal mute As Boolean)
    Friend Event evSourcesVolume(ByVal srcIds() As UInt16, ByVal srcVols() As SByte)
    Friend Event evSourceListUpdateRequest()
    Friend Event evSearchZonesWithSource(ByVal srcIds() As Byte)

    ''' <summary>
    ''' Not created until Load, so pUpdateSources does nothing before the form has loaded.
    ''' </summary>
    Private WithEvents tmrSafeSourcesUpdate As System.Timers.Timer
    ''' <summary>
    ''' Part of the persist string, so the visibility of the gain toolbar is restored with the
    ''' docking layout.
    ''' </summary>
    Private _showVolCtrls As Boolean = True
    Private _configMode As Boolean = False
    Private _EmgMode As Boolean = False

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        pInitForm()

    End Sub

    Public Sub New(ByVal persistString As String)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        pInitForm(persistString)

    End Sub

    ''' <summary>
    ''' Shared by both constructors; persistString is given only when the form is rebuilt from a
    ''' saved layout.
    ''' </summary>
    Private Sub pInitForm(Optional ByVal persistString As String = Nothing)

        Me.DoubleBuffered = True
        Me.SetStyle(ControlStyles.DoubleBuffer, True)

        Me.Font = CustomFont.GetInstance(8.75, FontStyle.Regular)

        Me.CloseButton = False
        Me.CloseButtonVisible = False

        If persistString IsNot Nothing Then
            ' TryParse sets the flag to False when the text is not a boolean, so any unreadable
            ' string hides the gain toolbar.
            Boolean.TryParse(persistString, _showVolCtrls)
        End If

        chkEnableSourceVolume.Checked = _showVolCtrls
        tsSourcesVolume.Visible = _showVolCtrls
        pnlSourcesConfig.Visible = False

        Me.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.DockLeft Or _
                       WeifenLuo.WinFormsUI.Docking.DockAreas.DockRight Or _
                       WeifenLuo.WinFormsUI.Docking.DockAreas.DockBottom

        AddHandler dgvSources.CellPainting, AddressOf DatagridUtils.hSelectedCellPainting

    End Sub

    'Abfrage der Docking Parameter zum abspeichern --> u.a. in pAddNewMdiWindow2DockPanel im DockingUtils
    Protected Overrides Function GetPersistString() As String
        ' Appends ",True" or ",False" to the base docking string; the persist constructor reads
        ' this flag back.
        GetPersistString = MyBase.GetPersistString() + "," + _showVolCtrls.ToString
    End Function

    Private Sub frmSystemSources_Load(sender As Object, e As EventArgs) Handles Me.Load

        'Layout Toolstrips:
        tsSourcesRouting.Renderer = New CustomMenuStripRenderer(New clsDefaultColorScheme)
        tsSourcesRouting.BackColor = SystemColors.Control
        tsSourcesRouting.Font = CustomFont.GetInstance(9, FontStyle.Regular)

        tsSourcesVolume.Renderer = New CustomMenuStripRenderer(New clsDefaultColorScheme)
        tsSourcesVolume.BackColor = SystemColors.Control
        tsSourcesVolume.Font = CustomFont.GetInstance(9, FontStyle.Regular)

        ' Created here instead of in the constructor, which keeps pUpdateSources a no-op until the
        ' form is loaded.
        tmrSafeSourcesUpdate = New System.Timers.Timer

        tmrSafeSourcesUpdate.Interval = cTMR_SAFE_SRC_UPDATE_INTERVAL
        tmrSrcVolChangeDown.Interval = cTMR_SRC_VOL_CHANGE_INIT
        tmrSrcVolChangeUp.Interval = cTMR_SRC_VOL_CHANGE_INIT
        tsSourcesVolume.Visible = _showVolCtrls

        dgvSources.DefaultCellStyle.Font = CustomFont.GetInstance(9, FontStyle.Regular)
        dgvSources.ColumnHeadersDefaultCellStyle.Font = CustomFontBold.GetInstance(9, FontStyle.Bold)

        ' Raised after the timer exists, so the list pushed back in reply is not dropped by the
        ' Nothing check in pUpdateSources.
        RaiseEvent evSourceListUpdateRequest()

    End Sub

    Private Sub frmSystemSources_Resize(sender As Object, e As EventArgs) Handles Me.Resize

        Me.SuspendLayout()

        ' Windows Forms docks controls from the back of the z-order forward, so the strips and
        ' panel get their space first and the grid is laid out last.
        tsSourcesVolume.SendToBack()
        tsSourcesRouting.SendToBack()
        pnlSourcesConfig.SendToBack()

        dgvSources.BringToFront()

        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Re-evaluates button states only when the mode really changes.
    ''' </summary>
    Public Sub pSetEmgMode(ByVal emg As Boolean)

        If _EmgMode <> emg Then
            _EmgMode = emg
            pUpdateSourceControls()
        End If

    End Sub

    Public Sub pSetConfigMode(ByVal enable As Boolean)

        If _configMode <> enable Then
            _configMode = enable
        End If

        ' The window can be closed only in config mode; the config panel is hidden on every call.
        Me.CloseButton = _configMode
        Me.CloseButtonVisible = _configMode
        pnlSourcesConfig.Visible = False

    End Sub

    Public Sub pUpdateSources(ByVal srcs() As AudioSource, ByVal srcsCN() As AudioSource, ByVal acsi As Boolean)

        If tmrSafeSourcesUpdate Is Nothing Then Exit Sub

        Dim row As DataGridViewRow

        row = Nothing

        ' A mute or gain change was made less than two seconds ago, so this list may not yet show
        ' it and is skipped.
        If tmrSafeSourcesUpdate.Enabled Then Exit Sub

        Me.SuspendLayout()

        ' Row and column default to 0, so with no current cell the first cell becomes current
        ' again when rows exist.
        Dim iCurrCol As Integer = 0
        Dim iCurrRow As Integer = 0
        Dim iSelections() As Integer = New Integer() {}

        'Save current Selection
        If dgvSources.SelectedRows IsNot Nothing Then
            If dgvSources.SelectedRows.Count > 0 Then
                ReDim iSelections(dgvSources.SelectedRows.Count - 1)
                For i = 0 To iSelections.Length - 1
                    iSelections(i) = dgvSources.SelectedRows.Item(i).Index
                Next
            End If
        End If

        If dgvSources.CurrentCell IsNot Nothing Then 'se currentcell is nothing there is no cell in the dgv or everthying is selected
            iCurrRow = dgvSources.CurrentCell.RowIndex
            iCurrCol = dgvSources.CurrentCell.ColumnIndex
        End If

        dgvSources.Rows.Clear()

        If srcs IsNot Nothing Then
            If srcs.Length > 0 Then
                For Each src In srcs
                    ' Of the first array only ids below 5 are shown, plus id 5 when acsi is False;
                    ' e.g. ids 1, 4, 5, 7 give rows 01, 04, 05 with acsi False, but only 01 and 04
                    ' with acsi True.
                    If (src.Id < 5) Or (src.Id = 5 And acsi = False) Then
                        row = dgvSources.RowTemplate.Clone()
                        row.DefaultCellStyle.Font = CustomFont.GetInstance(9, FontStyle.Regular)
                        row.CreateCells(dgvSources, New Object() {src.Id.ToString("00"), src.Name, src.Gain, src.Mute, src.Description})
                        dgvSources.Rows.Add(row)
                    End If
                Next
            End If
        End If

        If srcsCN IsNot Nothing Then
            If srcsCN.Length > 0 Then
                For Each src In srcsCN
                    ' The second array's rows follow the first array's rows, and only ids below
                    ' 100 are shown.
                    If src.Id < 100 Then
                        dgvSources.Rows.Add(New Object() {src.Id.ToString("00"), src.Name, src.Gain, src.Mute, src.Description})
                    End If
                Next
            End If
        End If

        ' Restores the current cell only while that position still exists after the rebuild; a
        ' shorter list leaves the current cell where Rows.Clear and the adds put it.
        If dgvSources.ColumnCount > iCurrCol And dgvSources.RowCount > iCurrRow Then
            dgvSources.CurrentCell = dgvSources.Rows.Item(iCurrRow).Cells.Item(iCurrCol)
        End If

        ' Setting CurrentCell selects its row, so the selection is cleared before the saved rows
        ' are selected again.
        dgvSources.ClearSelection()

        'Reset Selection
        If iSelections.Length > 0 Then
            For i = 0 To iSelections.Length - 1
                If iSelections(i) < dgvSources.RowCount Then
                    dgvSources.Rows(iSelections(i)).Selected = True
                End If
            Next
        End If

        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Stops any running gain auto-repeat, so a held button does not keep sending changes.
    ''' </summary>
    Public Sub pStopRunningGainTimers()

        tmrSrcVolChangeUp.Stop()
        tmrSrcVolChangeDown.Stop()

    End Sub

    Private Sub dgvSources_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgvSources.CellFormatting

        If e.ColumnIndex = GainSrc.Index Then
            ' Changes only the displayed text; the cell keeps its plain number, which the gain
            ' step adds to.
            e.Value = e.Value.ToString + " dB"
        End If

    End Sub

    Private Sub dgvSources_SelectionChanged(sender As Object, e As EventArgs) Handles dgvSources.SelectionChanged
        pUpdateSourceControls()
    End Sub

    Public Sub pUpdateSourceControls()

        Dim bSingleSel As Boolean = dgvSources.SelectedRows.Count = 1
        ' True for one selected row as well, so mute and gain work on any non-empty selection,
        ' while routing needs exactly one row.
        Dim bMultiSel As Boolean = dgvSources.SelectedRows.Count >= 1
        Dim bNoSel As Boolean = dgvSources.SelectedRows.Count = 0

        tsbRouteSource.Enabled = bSingleSel And Not _EmgMode
        tsbRouteNone.Enabled = Not _EmgMode
        ' Stays enabled even in emergency mode; with nothing selected it searches for unrouted
        ' zones instead.
        tsbRoutedZones.Enabled = True
        tsbSourceMuteOff.Enabled = bMultiSel And Not _EmgMode
        tsbSourceMuteOn.Enabled = bMultiSel And Not _EmgMode
        tsbSourceVolumeUp.Enabled = bMultiSel And Not _EmgMode
        tsbSourceVolumeDown.Enabled = bMultiSel And Not _EmgMode

        If bNoSel Then
            tsbRoutedZones.Text = My.Resources.Resources.UnroutedZones
        Else
            tsbRoutedZones.Text = My.Resources.Resources.RoutedZones
        End If

    End Sub

    Private Sub tsbRouteSource_Click(sender As Object, e As EventArgs) Handles tsbRouteSource.Click

        ' Any error, such as a null id cell, ends the handler quietly without raising the event.
        On Error GoTo L0

        Dim uSrcId As Byte = 0

        If dgvSources.SelectedRows.Count <> 1 Then Exit Sub

        ' Ids are shown as two-digit text such as "03", which parses back to 3.
        If Byte.TryParse(dgvSources.SelectedRows(0).Cells(IdSrc.Index).Value, uSrcId) Then

            RaiseEvent evRouteSource(uSrcId)

        End If

L0:

    End Sub

    Private Sub tsbRouteNone_Click(sender As Object, e As EventArgs) Handles tsbRouteNone.Click

        RaiseEvent evRouteNone()

    End Sub

    Private Sub tsbRoutedZones_Click(sender As Object, e As EventArgs) Handles tsbRoutedZones.Click

        On Error GoTo L0

        Dim uSrcIds() As Byte
        Dim uSrcId As Byte

        ' Drops clicks that arrive while tmrSafeCLick is running; its Tick turns it off, and only
        ' then is another search accepted.
        If tmrSafeCLick.Enabled = True Then Exit Sub

        tmrSafeCLick.Enabled = True


        If dgvSources.SelectedRows.Count >= 1 Then

            uSrcIds = New Byte() {}

            For i = 0 To dgvSources.SelectedRows.Count - 1
                If Byte.TryParse(dgvSources.SelectedRows(i).Cells(IdSrc.Index).Value, uSrcId) Then
                    ' Grows the array by one for each id that parses, so rows whose id cannot be
                    ' read are left out.
                    ReDim Preserve uSrcIds(uSrcIds.Length)
                    uSrcIds(uSrcIds.Length - 1) = uSrcId
                End If
            Next

            RaiseEvent evSearchZonesWithSource(uSrcIds)

        ElseIf dgvSources.SelectedRows.Count = 0 Then

            ' With no selection, a one-element array holding 0 is sent.
            ReDim uSrcIds(0)

            RaiseEvent evSearchZonesWithSource(uSrcIds)

        End If

L0:

    End Sub

    Private Sub tsbSourceMute_Click(sender As Object, e As EventArgs) Handles tsbSourceMuteOn.Click, tsbSourceMuteOff.Click

        On Error GoTo L0

        Dim bMute As Boolean = False
        Dim uSrcId As UInt16 = 0
        Dim uaSrcIds() As UInt16 = {}

        If dgvSources.SelectedRows.Count >= 1 Then

            ' One handler serves both buttons; the sender decides whether to mute or unmute.
            If sender.Equals(tsbSourceMuteOn) Then
                bMute = True
            End If

            For i = 0 To dgvSources.SelectedRows.Count - 1
                If UInt16.TryParse(dgvSources.SelectedRows(i).Cells(IdSrc.Index).Value, uSrcId) Then
                    ' Updates the grid at once, so the change shows before the device confirms it.
                    dgvSources.SelectedRows(i).Cells(MuteSrc.Index).Value = bMute
                    ReDim Preserve uaSrcIds(i)
                    uaSrcIds(i) = uSrcId
                End If
            Next

            ' Starts the two-second window in which pUpdateSources ignores incoming lists.
            tmrSafeSourcesUpdate.Interval = cTMR_SAFE_SRC_UPDATE_INTERVAL
            tmrSafeSourcesUpdate.Start()

            RaiseEvent evSourcesMute(uaSrcIds, bMute)

        End If

L0:

    End Sub

    Private Sub tsbSourceVolumeChange_Click(sender As Object, e As EventArgs) Handles tsbSourceVolumeUp.Click, tsbSourceVolumeDown.Click

        On Error GoTo L0

        Dim sDelta As SByte = 1
        Dim uSrcId As UInt16 = 0
        Dim sVol As SByte = 0
        Dim uaSrcIds() As UInt16 = {}
        Dim saVols() As SByte = {}

        If dgvSources.SelectedRows.Count >= 1 Then

            ' One handler serves both buttons; each call moves the gain by exactly one step.
            If sender.Equals(tsbSourceVolumeDown) Then
                sDelta = -1
            End If

            For i = 0 To dgvSources.SelectedRows.Count - 1
                If UInt16.TryParse(dgvSources.SelectedRows(i).Cells(IdSrc.Index).Value, uSrcId) Then
                    sVol = dgvSources.SelectedRows(i).Cells(GainSrc.Index).Value + sDelta
                    ' Rows whose new value would leave the allowed range are not changed and not
                    ' sent; e.g. a gain already at INPUT_DEFAULT_MAX_VOL stays put on Up.
                    If sVol <= INPUT_DEFAULT_MAX_VOL And sVol >= INPUT_DEFAULT_MIN_VOL Then
                        dgvSources.SelectedRows(i).Cells(GainSrc.Index).Value = sVol
                        ' Both arrays grow together, so uaSrcIds(k) and saVols(k) always refer to
                        ' the same source.
                        ReDim Preserve uaSrcIds(uaSrcIds.Length)
                        ReDim Preserve saVols(saVols.Length)
                        uaSrcIds(uaSrcIds.Length - 1) = uSrcId
                        saVols(saVols.Length - 1) = sVol
                    End If
                End If
            Next

            tmrSafeSourcesUpdate.Interval = cTMR_SAFE_SRC_UPDATE_INTERVAL
            tmrSafeSourcesUpdate.Start()

            RaiseEvent evSourcesVolume(uaSrcIds, saVols)

        End If

L0:

    End Sub

    ''' <summary>
    ''' Click still makes the first step on release; this timer adds repeats while the button is
    ''' held.
    ''' </summary>
    Private Sub tsbSourceVolumeUp_MouseDown(sender As Object, e As MouseEventArgs) Handles tsbSourceVolumeUp.MouseDown

        tmrSrcVolChangeUp.Interval = cTMR_SRC_VOL_CHANGE_INIT
        tmrSrcVolChangeUp.Start()

    End Sub

    ''' <summary>
    ''' Stops repeating once the pointer leaves the button, even if it is still pressed.
    ''' </summary>
    Private Sub tsbSourceVolumeUp_MouseLeave(sender As Object, e As EventArgs) Handles tsbSourceVolumeUp.MouseLeave

        tmrSrcVolChangeUp.Stop()

    End Sub

    Private Sub tsbSourceVolumeUp_MouseUp(sender As Object, e As MouseEventArgs) Handles tsbSourceVolumeUp.MouseUp

        tmrSrcVolChangeUp.Stop()

    End Sub

    ''' <summary>
    ''' Stops, steps once, then restarts at 100 ms; a hold of about 800 ms gives repeats near 500,
    ''' 600, 700 and 800 ms, plus the Click step on release.
    ''' </summary>
    Private Sub tmrSrcVolChangeUp_Tick(sender As Object, e As EventArgs) Handles tmrSrcVolChangeUp.Tick

        tmrSrcVolChangeUp.Stop()

        tsbSourceVolumeChange_Click(tsbSourceVolumeUp, Nothing)

        tmrSrcVolChangeUp.Interval = cTMR_SRC_VOL_CHANGE_RUN
        tmrSrcVolChangeUp.Start()

    End Sub

    Private Sub tsbSourceVolumeDown_MouseDown(sender As Object, e As MouseEventArgs) Handles tsbSourceVolumeDown.MouseDown

        tmrSrcVolChangeDown.Interval = cTMR_SRC_VOL_CHANGE_INIT
        tmrSrcVolChangeDown.Start()

    End Sub

    Private Sub tsbSourceVolumeDown_MouseLeave(sender As Object, e As EventArgs) Handles tsbSourceVolumeDown.MouseLeave

        tmrSrcVolChangeDown.Stop()

    End Sub

    Private Sub tsbSourceVolumeDown_MouseUp(sender As Object, e As MouseEventArgs) Handles tsbSourceVolumeDown.MouseUp

        tmrSrcVolChangeDown.Stop()

    End Sub

    ''' <summary>
    ''' Same repeat pattern as the Up timer, stepping the gain down.
    ''' </summary>
    Private Sub tmrSrcVolChangeDown_Tick(sender As Object, e As EventArgs) Handles tmrSrcVolChangeDown.Tick

        tmrSrcVolChangeDown.Stop()

        tsbSourceVolumeChange_Click(tsbSourceVolumeDown, Nothing)

        tmrSrcVolChangeDown.Interval = cTMR_SRC_VOL_CHANGE_RUN
        tmrSrcVolChangeDown.Start()

    End Sub

    ''' <summary>
    ''' A System.Timers.Timer without a synchronizing object fires on a worker thread, so the
    ''' request is marshalled to the UI thread.
    ''' </summary>
    Private Sub tmrSafeSourcesUpdate_Elapsed(sender As Object, e As EventArgs) Handles tmrSafeSourcesUpdate.Elapsed

        ' Stopped first, so each mute or gain action leads to exactly one list request.
        tmrSafeSourcesUpdate.Stop()
        pRequestSourcesUpdate()

    End Sub

    Public Delegate Sub pRequestSourcesUpdateCallback()
    Private Sub pRequestSourcesUpdate()

        ' Invoke runs this method again on the UI thread, where the else branch raises the event.
        If dgvSources.InvokeRequired Then

            Dim d As New pRequestSourcesUpdateCallback(AddressOf pRequestSourcesUpdate)
            Me.Invoke(d, New Object() {})

        Else

            RaiseEvent evSourceListUpdateRequest()

        End If

    End Sub

    Private Sub tmrSafeCLick_Tick(sender As Object, e As EventArgs) Handles tmrSafeCLick.Tick

        tmrSafeCLick.Enabled = False

    End Sub

    Private Sub chkEnableSourceVolume_CheckedChanged(sender As Object, e As EventArgs) Handles chkEnableSourceVolume.CheckedChanged

        ' Changes the flag only on a real change; it is saved by GetPersistString with the docking
        ' layout.
        If chkEnableSourceVolume.Checked <> _showVolCtrls Then

            _showVolCtrls = chkEnableSourceVolume.Checked
            tsSourcesVolume.Visible = _showVolCtrls

        End If

    End Sub

End Class
