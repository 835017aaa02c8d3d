Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  Een sterk getypte resourceklasse voor het zoeken naar gelokaliseerde tekenreeksen enz.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Class OEM
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Retourneert de in de cache opgeslagen ResourceManager-instantie die wordt gebruikt door deze klasse.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NEOcontrol.OEM", GetType(OEM).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overschrijft de CurrentUICulture-eigenschap van de huidige draad voor alle
        '''  resource lookups die met behulp van deze sterk getypte resourceklasse worden uitgevoerd.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        Friend Shared ReadOnly Property APP_NAME() As String
            Get
                Return ResourceManager.GetString("APP_NAME", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property APP_NAME_SHORT() As String
            Get
                Return ResourceManager.GetString("APP_NAME_SHORT", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COMMON_FILE_EXTENSION() As String
            Get
                Return ResourceManager.GetString("COMMON_FILE_EXTENSION", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property company_logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("company_logo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COMPANY_NAME() As String
            Get
                Return ResourceManager.GetString("COMPANY_NAME", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property COPYRIGHT() As String
            Get
                Return ResourceManager.GetString("COPYRIGHT", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DEFAULT_APP_DATA_FOLDER_NAME() As String
            Get
                Return ResourceManager.GetString("DEFAULT_APP_DATA_FOLDER_NAME", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property DEFAULT_BACKUP_LAYOUT_FILE() As String
            Get
                Return ResourceManager.GetString("DEFAULT_BACKUP_LAYOUT_FILE", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property ico_oem() As System.Drawing.Icon
            Get
                Dim obj As Object = ResourceManager.GetObject("ico_oem", resourceCulture)
                Return CType(obj,System.Drawing.Icon)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LICENSING_URL() As String
            Get
                Return ResourceManager.GetString("LICENSING_URL", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property LICENSING_URL_PARAMETER() As String
            Get
                Return ResourceManager.GetString("LICENSING_URL_PARAMETER", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MAP_FILE_EXTENSION() As String
            Get
                Return ResourceManager.GetString("MAP_FILE_EXTENSION", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MASTER_PLUS_SCREEN_NAME() As String
            Get
                Return ResourceManager.GetString("MASTER_PLUS_SCREEN_NAME", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MASTER_PREFIX() As String
            Get
                Return ResourceManager.GetString("MASTER_PREFIX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MASTER_SCREEN_NAME() As String
            Get
                Return ResourceManager.GetString("MASTER_SCREEN_NAME", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MATRIX22_NAME() As String
            Get
                Return ResourceManager.GetString("MATRIX22_NAME", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property MATRIX22_PREFIX() As String
            Get
                Return ResourceManager.GetString("MATRIX22_PREFIX", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property product_logo() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("product_logo", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        Friend Shared ReadOnly Property SUPPORT_URL() As String
            Get
                Return ResourceManager.GetString("SUPPORT_URL", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property UPDATE_URL() As String
            Get
                Return ResourceManager.GetString("UPDATE_URL", resourceCulture)
            End Get
        End Property
        
        Friend Shared ReadOnly Property window_icon() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("window_icon", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
    End Class
End Namespace
