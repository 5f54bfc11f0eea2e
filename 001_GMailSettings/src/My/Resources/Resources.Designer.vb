Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GMailSettings.Resources", GetType(Resources).Assembly)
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
        
        Friend ReadOnly Property CI_GSuite_exe() As String
            Get
                Return ResourceManager.GetString("CI_GSuite_exe", resourceCulture)
            End Get
        End Property
        
        Friend ReadOnly Property ci_solution_58440b868582() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("ci_solution_58440b868582", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Google_Apis() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Google_Apis", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Google_Apis_Admin_Directory_directory_v1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Google_Apis_Admin_Directory_directory_v1", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Google_Apis_Auth() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Google_Apis_Auth", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Google_Apis_Auth_PlatformServices() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Google_Apis_Auth_PlatformServices", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Google_Apis_Core() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Google_Apis_Core", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Google_Apis_Gmail_v1() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Google_Apis_Gmail_v1", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Google_Apis_PlatformServices() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Google_Apis_PlatformServices", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Google_GData_Apps() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Google_GData_Apps", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Google_GData_Client() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Google_GData_Client", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Google_GData_Extensions() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Google_GData_Extensions", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Microsoft_Threading_Tasks() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Microsoft_Threading_Tasks", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Microsoft_Threading_Tasks_Extensions() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Microsoft_Threading_Tasks_Extensions", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Microsoft_Threading_Tasks_Extensions_Desktop() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Microsoft_Threading_Tasks_Extensions_Desktop", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Newtonsoft_Json() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Newtonsoft_Json", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property System_Configuration() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("System_Configuration", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property System_Net_Http() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("System_Net_Http", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property System_Net_Http_Extensions() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("System_Net_Http_Extensions", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property System_Net_Http_Primitives() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("System_Net_Http_Primitives", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property System_Net_Http_WebRequest() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("System_Net_Http_WebRequest", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property System_Runtime() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("System_Runtime", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property System_Threading_Tasks() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("System_Threading_Tasks", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        Friend ReadOnly Property Zlib_Portable() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("Zlib_Portable", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
    End Module
End Namespace
