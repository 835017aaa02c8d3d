Imports MELDAREL.Device.VASbridge.VASbridge

''' <summary>
''' The events pane: the device's active and running events (MainForm's subscription timer writes
''' them into the two text boxes while this pane exists) and its UDP triggers, which the user can
''' fire at the device.
''' </summary>
Public Class frmSystemEvents

    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    Friend Event evSendUdpTextCommand(ByVal cmd As String)
    Friend Event evSendUdpBinCommand(ByVal cmd() As Byte)

    Private _configMode As Boolean = False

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

        ' The persist string holds the trigger column widths the user left, as "w1;w2;...".
        If persistString IsNot Nothing Then
            DatagridUtils.pApplyColumnWidths(dgvUdpTriggers, persistString)
        End If

        tsbSendTrigger.Enabled = False

        AddHandler dgvUdpTriggers.CellPainting, AddressOf DatagridUtils.hSelectedCellPainting

    End Sub

    ''' <summary>
    ''' Appends the trigger column widths, so a layout brings the pane back as the user left it.
    ''' </summary>
    Protected Overrides Function GetPersistString() As String
        GetPersistString = MyBase.GetPersistString() + "," + DatagridUtils.fsColumnWidths(dgvUdpTriggers)
    End Function

    Private Sub frmSystemEvents_Load(sender As Object, e As EventArgs) Handles Me.Load

        tsUdpTriggers.Renderer = New CustomMenuStripRenderer(New clsDefaultColorScheme)
        tsUdpTriggers.BackColor = SystemColors.Control
        tsUdpTriggers.Font = CustomFont.GetInstance(9, FontStyle.Regular)

        lblActiveEvents.Font = CustomFontBold.GetInstance(9, FontStyle.Bold)
        lblRunningEvents.Font = CustomFontBold.GetInstance(9, FontStyle.Bold)
        tbxActiveEvents.Font = CustomFont.GetInstance(9, FontStyle.Regular)
        tbxRunningEvents.Font = CustomFont.GetInstance(9, FontStyle.Regular)

        dgvUdpTriggers.DefaultCellStyle.Font = CustomFont.GetInstance(9, FontStyle.Regular)
        dgvUdpTriggers.ColumnHeadersDefaultCellStyle.Font = CustomFontBold.GetInstance(9, FontStyle.Bold)

    End Sub

    Public Sub pSetConfigMode(ByVal enable As Boolean)

        If _configMode <> enable Then
            _configMode = enable
        End If

        ' The panel can be closed only in config mode.
        Me.CloseButton = _configMode
        Me.CloseButtonVisible = _configMode

    End Sub

    ''' <summary>
    ''' One row per trigger, which its row keeps in Tag. The selected trigger stays selected when
    ''' it is still in the new list.
    ''' </summary>
    Public Sub pSetUdpTrgList(ByVal triggers() As TriggerUDP)

        Dim selectedId As Integer = -1
        If dgvUdpTriggers.SelectedRows.Count = 1 Then selectedId = CType(dgvUdpTriggers.SelectedRows(0).Tag, TriggerUDP).Id

        dgvUdpTriggers.Rows.Clear()

        If triggers IsNot Nothing Then
            For Each trg In triggers
                Dim i As Integer = dgvUdpTriggers.Rows.Add(New Object() {trg.Id.ToString("00"), trg.Name, trg.Description, fsCommandText(trg)})
                dgvUdpTriggers.Rows(i).Tag = trg
            Next
        End If

        dgvUdpTriggers.ClearSelection()
        For Each row As DataGridViewRow In dgvUdpTriggers.Rows
            If CType(row.Tag, TriggerUDP).Id = selectedId Then row.Selected = True
        Next

    End Sub

    ''' <summary>
    ''' A text command is shown as it is sent; a binary one as hex bytes, for example "02 1F A0".
    ''' </summary>
    Private Function fsCommandText(ByVal trg As TriggerUDP) As String

        If trg.IsTxtCmd Then Return trg.TxtCmd
        If trg.BinCmd Is Nothing Then Return String.Empty
        Return String.Join(" ", trg.BinCmd.Select(Function(b) b.ToString("X2")))

    End Function

    Private Sub dgvUdpTriggers_SelectionChanged(sender As Object, e As EventArgs) Handles dgvUdpTriggers.SelectionChanged

        tsbSendTrigger.Enabled = dgvUdpTriggers.SelectedRows.Count = 1

    End Sub

    Private Sub tsbSendTrigger_Click(sender As Object, e As EventArgs) Handles tsbSendTrigger.Click

        pSendSelectedTrigger()

    End Sub

    Private Sub dgvUdpTriggers_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvUdpTriggers.CellDoubleClick

        ' A double-click on the header row fires nothing.
        If e.RowIndex >= 0 Then pSendSelectedTrigger()

    End Sub

    ''' <summary>
    ''' Fires the one selected trigger with its text or its binary command; without a single
    ''' selected trigger nothing is sent.
    ''' </summary>
    Private Sub pSendSelectedTrigger()

        If dgvUdpTriggers.SelectedRows.Count <> 1 Then Exit Sub

        Dim trg As TriggerUDP = CType(dgvUdpTriggers.SelectedRows(0).Tag, TriggerUDP)
        If trg.IsTxtCmd Then
            RaiseEvent evSendUdpTextCommand(trg.TxtCmd)
        Else
            RaiseEvent evSendUdpBinCommand(trg.BinCmd)
        End If

    End Sub

End Class
