Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("MELDAREL.Device.VASbridge.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The device has no zone list..
        '''</summary>
        Friend ReadOnly Property ExTxtNoZones() As String
            Get
                Return ResourceManager.GetString("ExTxtNoZones", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The zone does not exist..
        '''</summary>
        Friend ReadOnly Property ExTxtZoneDoesntExist() As String
            Get
                Return ResourceManager.GetString("ExTxtZoneDoesntExist", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The device has no source list..
        '''</summary>
        Friend ReadOnly Property ExTxtNoSources() As String
            Get
                Return ResourceManager.GetString("ExTxtNoSources", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The source does not exist..
        '''</summary>
        Friend ReadOnly Property ExTxtSourceDoesntExist() As String
            Get
                Return ResourceManager.GetString("ExTxtSourceDoesntExist", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The device has no CobraNet source list..
        '''</summary>
        Friend ReadOnly Property ExTxtNoCobranetSources() As String
            Get
                Return ResourceManager.GetString("ExTxtNoCobranetSources", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The CobraNet source does not exist..
        '''</summary>
        Friend ReadOnly Property ExTxtCobranetSourceDoesntExist() As String
            Get
                Return ResourceManager.GetString("ExTxtCobranetSourceDoesntExist", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
