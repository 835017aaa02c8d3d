' Program entry point: it makes startup exclusive with a named mutex, picks the UI culture from
' saved settings, checks the license, shows a splash dialog and, only on a Yes result, runs the
' main form. It also logs unhandled UI-thread exceptions and reacts to license expiry by closing
' whichever window is open. The module's forms, license object, language arrays, colors and paths
' are shared with the rest of the program.
Imports log4net
Imports System.Threading

Module Main

    Friend WithEvents frmMain As MainForm
    Friend frmSpWindow As frmSplashWindow

    Friend Const cDEFAULT_LAYOUT_FILE As String = "default.layout"

    ''' <summary>
    ''' These fields have no As clause, so they are typed Object and their values are used
    ''' late-bound.
    ''' </summary>
    Friend ReadOnly cZONE_LIST_EMG_FONT_COLOR = Color.Red
    Friend ReadOnly cZONE_LIST_EMG_BACK_COLOR = Color.FromArgb(255, 255, 192, 192)
    Friend ReadOnly cZONE_LIST_FLT_FONT_COLOR = Color.Orange
    Friend ReadOnly cZONE_LIST_FLT_BACK_COLOR = Color.LightYellow
    Friend ReadOnly cZONE_LIST_DIS_FONT_COLOR = Color.Gray
    Friend ReadOnly cZONE_LIST_FONT_COLOR = Color.Black
    Friend ReadOnly cZONE_LIST_BACK_COLOR = Color.White

    Friend ReadOnly cDEFAULT_USER_APPLICATION_DATA_FULLPATH = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), cDEFAULT_APP_DATA_FOLDER_NAME)
    ''' <summary>
    ''' Built from the local application data folder, e.g.
    ''' &lt;LocalAppData&gt;\&lt;cDEFAULT_APP_DATA_FOLDER_NAME&gt;\default.layout.
    ''' </summary>
    Friend ReadOnly cDEFAULT_LAYOUT_FILE_FULLPATH = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), cDEFAULT_APP_DATA_FOLDER_NAME, cDEFAULT_LAYOUT_FILE)
    Friend ReadOnly cDEFAULT_DLLWORKING_FOLDER = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), cDEFAULT_APP_DATA_FOLDER_NAME, "work")
    Friend ReadOnly cDEFAULT_AUDIO_FILES_FOLDER = Environment.GetFolderPath(Environment.SpecialFolder.MyMusic)
    Friend ReadOnly cDEFAULT_USER_FILES_FOLDER = Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)

    ''' <summary>
    ''' Used for the data grid row selection color at startup and as the default selectionColor of
    ''' clsLayoutParameters.
    ''' </summary>
    Friend defaultSelectionColor As Color = Color.FromArgb(215, 215, 255)

    Friend sLanguageSelected As String
    Friend aLanguageOptions() As String
    ''' <summary>
    ''' Parallel to aLanguageOptions: text i names culture i, so both arrays must keep the same
    ''' order.
    ''' </summary>
    Friend aLanguageOptionsTexts() As String

    Friend _license As License.License = Nothing
    Friend nctrlmtx As Mutex = Nothing
    Private startmtx As Mutex = Nothing

    <STAThread()>
    Friend Sub Main()

        Try
            nctrlmtx = New Mutex(False, "nctrlmtx")
            startmtx = New Mutex(False, "nctrlstartmtx")
            ' Waits only 1 ms. If another instance holds the start mutex, this one skips
            ' everything and exits. The mutex is released before the main form runs, so only the
            ' startup phase is exclusive.
            If startmtx.WaitOne(1) Then
                aLanguageOptions = New String() {"en-US", "es-ES", "fr-FR", "de-DE", "it-IT", "tr-TR", "sk-SK", "ru-RU"}
                sLanguageSelected = My.Settings.Language
                ' A missing or unknown saved language, e.g. an empty setting, falls back to
                ' "en-US".
                If Array.IndexOf(aLanguageOptions, sLanguageSelected) < 0 Then sLanguageSelected = aLanguageOptions(0)
                ' The culture is set before the language texts are read, so those resources
                ' resolve in the selected language.
                Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo(sLanguageSelected)
                aLanguageOptionsTexts = New String() {My.Resources.LanguageEnglish, My.Resources.LanguageSpanish, My.Resources.LanguageFrench, My.Resources.LanguageGerman, My.Resources.LanguageItalian, My.Resources.LanguageTurkish, My.Resources.LanguageSlovak, My.Resources.LanguageRussian}

                Application.EnableVisualStyles()
                AddHandler Application.ThreadException, New ThreadExceptionEventHandler(AddressOf Application_ThreadException)

                pProcessOEMdataFiles()

                _license = New License.License
                AddHandler _license.evLicenseExpired, AddressOf hLicenseExpired
                If Not _license.isLicensed And _license.InstallationCode <> String.Empty Then
                    _license.GenerateSerial(1)
                End If
                If _license.RegistryError Then
                    MsgBox(My.Resources.ErrorLicensingNeedReinstall)
                    startmtx.ReleaseMutex()
                    Application.Exit()
                End If

                frmSpWindow = New frmSplashWindow With {.Icon = cIMG_APP_ICON}
                ' ShowDialog blocks until the splash sets a result. pLicenseExpiredActions can set
                ' Abort here, which sends Main to the Else branch.
                frmSpWindow.ShowDialog()
                If frmSpWindow.DialogResult = DialogResult.Yes Then
                    ' The mutex is released on both branches because Finally does not release it,
                    ' and ReleaseMutex must run on the owning thread.
                    startmtx.ReleaseMutex()
                    DatagridUtils.cBACKCOLOR_DGV_ROW_SELECTED = defaultSelectionColor
                    frmMain = New MainForm With {.Icon = cIMG_APP_ICON}
                    AddHandler frmMain.Deactivate, AddressOf hFrmMainDeactivated
                    Application.Run(frmMain)
                Else
                    startmtx.ReleaseMutex()
                End If
            End If

        Catch ex As Exception
            pLogException(ex.Message, ex.StackTrace)
        Finally
            ' Runs after Application.Run returns or after any logged exception, so the license
            ' object is disposed in both cases.
            If Not _license Is Nothing Then _license.Dispose()
            Application.Exit()
        End Try

    End Sub

    Private Sub Application_ThreadException(sender As Object, e As ThreadExceptionEventArgs)
        pLogException(e.Exception.Message, e.Exception.StackTrace)
    End Sub

    Friend Sub pLogException(ByVal exMsg As String, ByVal exTrc As String)
        ' Produces "[ name vversion ] -> message", then the stack trace on the next line, logged
        ' at Error level.
        Dim sLine As String = "[ " & cAPP_NAME & " v" & Application.ProductVersion & " ] -> " & exMsg & vbNewLine & exTrc & vbNewLine
        Dim appLogger As ILog = LogManager.GetLogger("AppLogger")
        appLogger.Error(sLine)
    End Sub

    ''' <summary>
    ''' Child forms may not exist yet, hence the null checks before stopping gain timers and
    ''' cancelling the zone map selection rectangle.
    ''' </summary>
    Private Sub hFrmMainDeactivated()
        If Not frmMain Is Nothing Then
            frmMain.pStopRunningGainTimers()
            If Not frmMain.frmSources Is Nothing Then frmMain.frmSources.pStopRunningGainTimers()
            If Not frmMain.frmZoneMaps Is Nothing Then frmMain.frmZoneMaps.pCancelSelectionRectangle()
        End If
    End Sub

    ''' <summary>
    ''' Expiry can be raised during the splash, before frmMain exists, or later from another thread,
    ''' so the handler routes to the matching path.
    ''' </summary>
    Private Sub hLicenseExpired()
        If Not frmMain Is Nothing Then
            pLicenseExpiredCallback()
        Else
            pLicenseExpiredActions()
        End If
    End Sub

    Public Delegate Sub pLicenseExpired()
    Private Sub pLicenseExpiredCallback()
        ' Re-enters itself on the UI thread through Invoke, where InvokeRequired is False and the
        ' actions run directly.
        If frmMain.InvokeRequired Then
            Dim d As New pLicenseExpired(AddressOf pLicenseExpiredCallback)
            frmMain.Invoke(d, New Object() {})
        Else
            pLicenseExpiredActions()
        End If
    End Sub

    Private Sub pLicenseExpiredActions()
        If Not frmMain Is Nothing Then
            MsgBox(My.Resources.WarningTemporaryLicenseExpired)
            frmMain.Close()
        Else
            If Not frmSpWindow Is Nothing Then
                MsgBox(My.Resources.WarningTemporaryLicenseExpired)
                frmSpWindow.DialogResult = DialogResult.Abort
            End If
        End If
    End Sub

End Module
