Imports System.ComponentModel
Imports MELDAREL.Device

''' <summary>
''' The floating device discover window: it lists the devices that answer the driver's discovery
''' (sent to My.Settings.DiscoveryAddress), and opens or cancels the connection to the master
''' device chosen from the list or typed as an address.
''' </summary>
Public Class frmDiscover

    Inherits WeifenLuo.WinFormsUI.Docking.DockContent

    Friend Event evOpenMasterConnection(ByVal ip As String, ByVal mac As String)
    Friend Event evCancelConnection()

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.Font = CustomFont.GetInstance(8.75, FontStyle.Regular)

        AddHandler dgvDevices.CellPainting, AddressOf DatagridUtils.hSelectedCellPainting

    End Sub

    Private Sub frmDiscover_Load(sender As Object, e As EventArgs) Handles Me.Load

        tsDiscover.Renderer = New CustomMenuStripRenderer(New clsDefaultColorScheme)
        tsDiscover.BackColor = SystemColors.Control
        tsDiscover.Font = CustomFont.GetInstance(9, FontStyle.Regular)

        lblAddress.Font = CustomFont.GetInstance(9, FontStyle.Regular)
        tbxAddress.Font = CustomFont.GetInstance(9, FontStyle.Regular)
        dgvDevices.DefaultCellStyle.Font = CustomFont.GetInstance(9, FontStyle.Regular)
        dgvDevices.ColumnHeadersDefaultCellStyle.Font = CustomFontBold.GetInstance(9, FontStyle.Bold)

        pSearch()

    End Sub

    ''' <summary>
    ''' The discovery waits for the devices' answers, so it runs on the worker's thread; a search
    ''' already running is not started again.
    ''' </summary>
    Private Sub pSearch()

        If bgwDiscover.IsBusy Then Exit Sub

        tsbSearch.Enabled = False
        tslStatus.Text = My.Resources.Resources.DiscoverSearching
        bgwDiscover.RunWorkerAsync(My.Settings.DiscoveryAddress)

    End Sub

    Private Sub bgwDiscover_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgwDiscover.DoWork

        e.Result = NEO240EN.fDiscover(CStr(e.Argument))

    End Sub

    Private Sub bgwDiscover_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgwDiscover.RunWorkerCompleted

        ' The window may have been closed while the search ran.
        If Me.IsDisposed Then Exit Sub

        dgvDevices.Rows.Clear()
        If e.Error Is Nothing AndAlso e.Result IsNot Nothing Then
            For Each dev As NEO240EN.sNEO240EN_DISCOVER_INFO In e.Result
                dgvDevices.Rows.Add(New Object() {dev.ip, dev.mac, dev.model, dev.place})
            Next
        End If
        dgvDevices.ClearSelection()

        tslStatus.Text = String.Format(My.Resources.Resources.DiscoverDevicesFound, dgvDevices.RowCount)
        tsbSearch.Enabled = True

    End Sub

    Private Sub tsbSearch_Click(sender As Object, e As EventArgs) Handles tsbSearch.Click

        pSearch()

    End Sub

    Private Sub dgvDevices_SelectionChanged(sender As Object, e As EventArgs) Handles dgvDevices.SelectionChanged

        ' The chosen device's address goes into the address box, from where Connect opens it.
        If dgvDevices.SelectedRows.Count = 1 Then tbxAddress.Text = dgvDevices.SelectedRows(0).Cells(AddressDev.Index).Value

    End Sub

    Private Sub dgvDevices_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDevices.CellDoubleClick

        If e.RowIndex >= 0 Then pOpenConnection(dgvDevices.Rows(e.RowIndex).Cells(AddressDev.Index).Value)

    End Sub

    Private Sub tsbConnect_Click(sender As Object, e As EventArgs) Handles tsbConnect.Click

        pOpenConnection(tbxAddress.Text.Trim)

    End Sub

    Private Sub tbxAddress_KeyDown(sender As Object, e As KeyEventArgs) Handles tbxAddress.KeyDown

        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            pOpenConnection(tbxAddress.Text.Trim)
        End If

    End Sub

    Private Sub tsbDisconnect_Click(sender As Object, e As EventArgs) Handles tsbDisconnect.Click

        RaiseEvent evCancelConnection()

    End Sub

    ''' <summary>
    ''' An address that is not a valid IPv4 address is refused with a message and opens nothing.
    ''' The MAC is the listed device's at that address, empty for an address typed by hand.
    ''' </summary>
    Private Sub pOpenConnection(ByVal ip As String)

        If Not Utils.fbCheckIP(ip) Then
            MsgBox(My.Resources.Resources.ErrorWrongIPAddress, MsgBoxStyle.Exclamation, OEM.cAPP_NAME)
            Exit Sub
        End If

        Dim mac As String = String.Empty
        For Each row As DataGridViewRow In dgvDevices.Rows
            If row.Cells(AddressDev.Index).Value = ip Then
                mac = row.Cells(MacDev.Index).Value
                Exit For
            End If
        Next

        RaiseEvent evOpenMasterConnection(ip, mac)

    End Sub

End Class
