''' <summary>
''' A bottom-docked status panel that shows LINK, DIS, FLT and EMG indicator lamps above a scrolling
''' text log. Callers push state through the pSet methods, which only store flags; pSetLinkState
''' also logs link changes. The tmrEmg timer is what repaints the lamps from those flags, so the
''' display catches up on its next tick. While the link flag is off, every lamp and label is shown
''' off whatever the other flags hold.
''' </summary>
Public Class frmSystemMonitor

    ''' <summary>
    ''' Gates the other three flags: tmrEmg_Tick shows DIS, FLT and EMG only while this is True.
    ''' </summary>
    Private _link As Boolean = False
    Private _dis As Boolean = False
    Private _flt As Boolean = False
    Private _emg As Boolean = False

    Private ReadOnly _label_on_color = Color.Black
    Private ReadOnly _label_off_color = Color.FromArgb(128, 128, 128)

    Public Event evFixHeight()

    Public Sub New()

        MyBase.New()
        InitializeComponent()
        ' Pins the panel to the bottom dock area with no close button, and users cannot undock it.
        Me.CloseButton = False
        Me.CloseButtonVisible = False
        Me.DockAreas = WeifenLuo.WinFormsUI.Docking.DockAreas.DockBottom
        Me.DockHandler.AllowEndUserDocking = False

        ' Labels start grey, so the panel looks disconnected until the first timer tick.
        lblLink.ForeColor = _label_off_color
        lblEMG.ForeColor = _label_off_color
        lblFLT.ForeColor = _label_off_color
        lblDIS.ForeColor = _label_off_color
        Me.AutoSize = False

    End Sub

    Private Sub frmSystemMonitor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Font = CustomFont.GetInstance(8, FontStyle.Regular)
        tbxLogging.Font = CustomFont.GetInstance(9, FontStyle.Regular)

        ' Each frame sits 3 px above and below its lamp and starts 5 px left of it. The width ends
        ' 5 px past the LINK label, so with pbxLINK.Left = 20 and lblLink.Right = 100 it gets Left
        ' 15 and Width 90. The other three frames copy this Left and Width so they line up.
        RectangleShape4.Top = pbxLINK.Top - 3
        RectangleShape4.Left = pbxLINK.Left - 5
        RectangleShape4.Height = pbxLINK.Height + 6
        RectangleShape4.Width = lblLink.Right - pbxLINK.Left + 10

        RectangleShape1.Top = pbxDIS.Top - 3
        RectangleShape1.Left = RectangleShape4.Left
        RectangleShape1.Height = pbxDIS.Height + 6
        RectangleShape1.Width = RectangleShape4.Width

        RectangleShape2.Top = pbxFLT.Top - 3
        RectangleShape2.Left = RectangleShape4.Left
        RectangleShape2.Height = pbxFLT.Height + 6
        RectangleShape2.Width = RectangleShape4.Width

        RectangleShape3.Top = pbxEMG.Top - 3
        RectangleShape3.Left = RectangleShape4.Left
        RectangleShape3.Height = pbxEMG.Height + 6
        RectangleShape3.Width = RectangleShape4.Width
    End Sub

    Public Sub pConnectionTry(ByVal ipString As Object)
        pAddLogLine(My.Resources.MonitorWaitingForConnectionTo + ipString + " " + My.Resources.PuntosSuspensivos, True)
    End Sub

    Public Sub pSetLinkState(ByVal link As Boolean, ByVal ipString As String, Optional ByVal locationString As String = Nothing)
        If locationString Is Nothing Then locationString = String.Empty
        If locationString <> String.Empty Then locationString = locationString + " "

        ' Logs only on a change, so repeated calls with the same state add nothing. The flag
        ' starts False, so an initial False call is silent.
        If _link <> link Then
            _link = link
            If _link Then
                pAddLogLine(My.Resources.MonitorConnectedToSystem + locationString + "[" + ipString + "]", True)
            Else
                pAddLogLine(My.Resources.MonitorDisconnectedFromSystem + locationString + "[" + ipString + "]", True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only stores the flag; the lamp follows on the next tmrEmg tick.
    ''' </summary>
    Public Sub pSetDisState(ByVal dis As Boolean)
        If _dis <> dis Then
            _dis = dis
        End If
    End Sub

    Public Sub pSetFltState(ByVal flt As Boolean)
        If _flt <> flt Then
            _flt = flt
        End If
    End Sub

    Public Sub pSetEmgState(ByVal emg As Boolean)
        If _emg <> emg Then
            _emg = emg
        End If
    End Sub

    Private Sub tmrEmg_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrEmg.Tick

        ' EMG lights red, while FLT and DIS both light yellow.
        If _link Then
            pbxLINK.Image = My.Resources.ico_led_green
            lblLink.ForeColor = _label_on_color

            If _emg Then
                pbxEMG.Image = My.Resources.ico_led_red
                lblEMG.ForeColor = _label_on_color
            Else
                pbxEMG.Image = My.Resources.ico_led_off
                lblEMG.ForeColor = _label_off_color
            End If

            If _flt Then
                pbxFLT.Image = My.Resources.ico_led_yellow
                lblFLT.ForeColor = _label_on_color
            Else
                pbxFLT.Image = My.Resources.ico_led_off
                lblFLT.ForeColor = _label_off_color
            End If

            If _dis Then
                pbxDIS.Image = My.Resources.ico_led_yellow
                lblDIS.ForeColor = _label_on_color
            Else
                pbxDIS.Image = My.Resources.ico_led_off
                lblDIS.ForeColor = _label_off_color
            End If
        Else
            ' With no link, every lamp and label is forced off.
            lblLink.ForeColor = _label_off_color
            lblEMG.ForeColor = _label_off_color
            lblFLT.ForeColor = _label_off_color
            lblDIS.ForeColor = _label_off_color

            pbxLINK.Image = My.Resources.ico_led_off
            pbxDIS.Image = My.Resources.ico_led_off
            pbxFLT.Image = My.Resources.ico_led_off
            pbxEMG.Image = My.Resources.ico_led_off
        End If

    End Sub

    Public Sub pAddLogLine(ByVal txt As String, Optional ByVal showTime As Boolean = False)
        Try
            Dim t As String = String.Empty
            ' The timestamp prefix looks like "2024-01-31 _ 14:05:09 _ ".
            If showTime Then t += Now.ToString("yyyy-MM-dd _ HH:mm:ss") + " _ "
            t += txt + ControlChars.NewLine
            tbxLogging.Text += t
            ' Moving the selection to the end and scrolling keeps the newest line in view.
            tbxLogging.Select(tbxLogging.Text.Length, 1)
            tbxLogging.ScrollToCaret()
            ' Any exception in this append, scroll or caret step is swallowed, so a failed log
            ' write is silent.
            Utils.HideCaret(CInt(tbxLogging.Handle))
        Catch ex As Exception
        End Try
    End Sub

End Class
