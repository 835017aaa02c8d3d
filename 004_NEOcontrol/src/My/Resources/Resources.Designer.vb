Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NEOcontrol.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AllFiles() As String
            Get
                Return ResourceManager.GetString("AllFiles", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Century_Gothic() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Century_Gothic", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        Friend ReadOnly Property Century_Gothic_Bold() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Century_Gothic_Bold", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property

        Friend ReadOnly Property checker() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("checker", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ErrorFileDoesntExist() As String
            Get
                Return ResourceManager.GetString("ErrorFileDoesntExist", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorImgMapFileNotValid() As String
            Get
                Return ResourceManager.GetString("ErrorImgMapFileNotValid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorLayoutFileReadError() As String
            Get
                Return ResourceManager.GetString("ErrorLayoutFileReadError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorLicensingNeedReinstall() As String
            Get
                Return ResourceManager.GetString("ErrorLicensingNeedReinstall", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorMapNameMaxLength() As String
            Get
                Return ResourceManager.GetString("ErrorMapNameMaxLength", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorMapNameUsed() As String
            Get
                Return ResourceManager.GetString("ErrorMapNameUsed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorOpeningURL() As String
            Get
                Return ResourceManager.GetString("ErrorOpeningURL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorWrongIPAddress() As String
            Get
                Return ResourceManager.GetString("ErrorWrongIPAddress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorWrongURL() As String
            Get
                Return ResourceManager.GetString("ErrorWrongURL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorWrongValues() As String
            Get
                Return ResourceManager.GetString("ErrorWrongValues", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FullScreenMode() As String
            Get
                Return ResourceManager.GetString("FullScreenMode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ico_emg() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_emg", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_flt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_flt", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_led_green() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_led_green", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_led_off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_led_off", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_led_red() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_led_red", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_led_yellow() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_led_yellow", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_list3_16x16() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_list3_16x16", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_map_delete() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_map_delete", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_map_edit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_map_edit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_map_new() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_map_new", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_map_zones_add() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_map_zones_add", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_map_zones_remove() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_map_zones_remove", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_map_zones_tab() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_map_zones_tab", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_map_zones_tab_emg() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_map_zones_tab_emg", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_map_zones_tab_flt() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_map_zones_tab_flt", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_menu_archive_exit() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_menu_archive_exit", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_menu_archive_new() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_menu_archive_new", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_menu_archive_open() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_menu_archive_open", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_menu_archive_save() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_menu_archive_save", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_menu_help_about() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_menu_help_about", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_menu_help_help() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_menu_help_help", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_menu_help_support() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_menu_help_support", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_menu_help_update() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_menu_help_update", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_menu_tools_discover() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_menu_tools_discover", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_menu_tools_preferences() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_menu_tools_preferences", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_menu_view_events() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_menu_view_events", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_menu_view_sources() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_menu_view_sources", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_menu_view_zones() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_menu_view_zones", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_mute_off() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_mute_off", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_mute_on() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_mute_on", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_select_all() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_select_all", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_source_route() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_source_route", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_source_routed_zones() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_source_routed_zones", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_source_unroute() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_source_unroute", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_unselect_all() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_unselect_all", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_volume_down() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_volume_down", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property ico_volume_up() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_volume_up", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property InstallationCodeInput() As String
            Get
                Return ResourceManager.GetString("InstallationCodeInput", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanguageEnglish() As String
            Get
                Return ResourceManager.GetString("LanguageEnglish", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanguageFrench() As String
            Get
                Return ResourceManager.GetString("LanguageFrench", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanguageGerman() As String
            Get
                Return ResourceManager.GetString("LanguageGerman", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanguageItalian() As String
            Get
                Return ResourceManager.GetString("LanguageItalian", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanguageRussian() As String
            Get
                Return ResourceManager.GetString("LanguageRussian", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanguageSlovak() As String
            Get
                Return ResourceManager.GetString("LanguageSlovak", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanguageSpanish() As String
            Get
                Return ResourceManager.GetString("LanguageSpanish", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LanguageTurkish() As String
            Get
                Return ResourceManager.GetString("LanguageTurkish", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LayoutFiles() As String
            Get
                Return ResourceManager.GetString("LayoutFiles", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LicenseDayLeft() As String
            Get
                Return ResourceManager.GetString("LicenseDayLeft", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LicenseDaysLeft() As String
            Get
                Return ResourceManager.GetString("LicenseDaysLeft", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LicenseValidFrom() As String
            Get
                Return ResourceManager.GetString("LicenseValidFrom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LicenseValidTo() As String
            Get
                Return ResourceManager.GetString("LicenseValidTo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property loadig_gif() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("loadig_gif", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property LoadingLayout() As String
            Get
                Return ResourceManager.GetString("LoadingLayout", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MapStatusMapSize() As String
            Get
                Return ResourceManager.GetString("MapStatusMapSize", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MapStatusNumZones() As String
            Get
                Return ResourceManager.GetString("MapStatusNumZones", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MapStatusSelectedZones() As String
            Get
                Return ResourceManager.GetString("MapStatusSelectedZones", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MonitorConnectedToSystem() As String
            Get
                Return ResourceManager.GetString("MonitorConnectedToSystem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MonitorConnectionCancelled() As String
            Get
                Return ResourceManager.GetString("MonitorConnectionCancelled", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MonitorDisconnectedFromSystem() As String
            Get
                Return ResourceManager.GetString("MonitorDisconnectedFromSystem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MonitorWaitingForConnectionTo() As String
            Get
                Return ResourceManager.GetString("MonitorWaitingForConnectionTo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoticeSynchronizingDataWithSystem() As String
            Get
                Return ResourceManager.GetString("NoticeSynchronizingDataWithSystem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NoticeWaitingForConnectionWithSystem() As String
            Get
                Return ResourceManager.GetString("NoticeWaitingForConnectionWithSystem", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NotLicensed() As String
            Get
                Return ResourceManager.GetString("NotLicensed", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PermanentLicense() As String
            Get
                Return ResourceManager.GetString("PermanentLicense", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PuntosSuspensivos() As String
            Get
                Return ResourceManager.GetString("PuntosSuspensivos", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RoutedZones() As String
            Get
                Return ResourceManager.GetString("RoutedZones", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TemporaryLicense() As String
            Get
                Return ResourceManager.GetString("TemporaryLicense", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UnroutedZones() As String
            Get
                Return ResourceManager.GetString("UnroutedZones", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WarningAllMapsRemoval() As String
            Get
                Return ResourceManager.GetString("WarningAllMapsRemoval", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WarningChangeLanguageReset() As String
            Get
                Return ResourceManager.GetString("WarningChangeLanguageReset", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WarningMapNameCantBeEmptyString() As String
            Get
                Return ResourceManager.GetString("WarningMapNameCantBeEmptyString", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WarningMapRemoval() As String
            Get
                Return ResourceManager.GetString("WarningMapRemoval", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WarningTemporaryLicenseExpired() As String
            Get
                Return ResourceManager.GetString("WarningTemporaryLicenseExpired", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WindowMode() As String
            Get
                Return ResourceManager.GetString("WindowMode", resourceCulture)
            End Get
        End Property

        'Zones, events and discover panes
        Friend ReadOnly Property PaneZones() As String
            Get
                Return ResourceManager.GetString("PaneZones", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PaneEvents() As String
            Get
                Return ResourceManager.GetString("PaneEvents", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PaneDiscover() As String
            Get
                Return ResourceManager.GetString("PaneDiscover", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListColumnId() As String
            Get
                Return ResourceManager.GetString("ListColumnId", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListColumnZone() As String
            Get
                Return ResourceManager.GetString("ListColumnZone", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListColumnName() As String
            Get
                Return ResourceManager.GetString("ListColumnName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListColumnDescription() As String
            Get
                Return ResourceManager.GetString("ListColumnDescription", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListColumnSourceId() As String
            Get
                Return ResourceManager.GetString("ListColumnSourceId", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListColumnSource() As String
            Get
                Return ResourceManager.GetString("ListColumnSource", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListColumnGain() As String
            Get
                Return ResourceManager.GetString("ListColumnGain", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListColumnMute() As String
            Get
                Return ResourceManager.GetString("ListColumnMute", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListColumnState() As String
            Get
                Return ResourceManager.GetString("ListColumnState", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListColumnLevel() As String
            Get
                Return ResourceManager.GetString("ListColumnLevel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListColumnCommand() As String
            Get
                Return ResourceManager.GetString("ListColumnCommand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListColumnAddress() As String
            Get
                Return ResourceManager.GetString("ListColumnAddress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListColumnMAC() As String
            Get
                Return ResourceManager.GetString("ListColumnMAC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListColumnModel() As String
            Get
                Return ResourceManager.GetString("ListColumnModel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListColumnPlace() As String
            Get
                Return ResourceManager.GetString("ListColumnPlace", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ZoneStateEMG() As String
            Get
                Return ResourceManager.GetString("ZoneStateEMG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ZoneStateFLT() As String
            Get
                Return ResourceManager.GetString("ZoneStateFLT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ZoneStateDIS() As String
            Get
                Return ResourceManager.GetString("ZoneStateDIS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ZoneSourceRemote() As String
            Get
                Return ResourceManager.GetString("ZoneSourceRemote", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EventsActive() As String
            Get
                Return ResourceManager.GetString("EventsActive", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EventsRunning() As String
            Get
                Return ResourceManager.GetString("EventsRunning", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EventsSendTrigger() As String
            Get
                Return ResourceManager.GetString("EventsSendTrigger", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DiscoverSearch() As String
            Get
                Return ResourceManager.GetString("DiscoverSearch", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DiscoverConnect() As String
            Get
                Return ResourceManager.GetString("DiscoverConnect", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DiscoverDisconnect() As String
            Get
                Return ResourceManager.GetString("DiscoverDisconnect", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DiscoverAddress() As String
            Get
                Return ResourceManager.GetString("DiscoverAddress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DiscoverSearching() As String
            Get
                Return ResourceManager.GetString("DiscoverSearching", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DiscoverDevicesFound() As String
            Get
                Return ResourceManager.GetString("DiscoverDevicesFound", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
