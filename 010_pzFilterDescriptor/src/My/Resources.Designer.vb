Option Explicit On
Option Infer Off
Option Strict On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("pzFilterDescriptor.Resources", GetType(Resources).Assembly)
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
        '''  Looks up a localized string similar to The filter descriptor checksum is invalid..
        '''</summary>
        Friend ReadOnly Property ExceptionFilterDescriptorChecksumInvalid() As String
            Get
                Return ResourceManager.GetString("ExceptionFilterDescriptorChecksumInvalid", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The filter descriptor could not be decoded: re-encoding it does not give the same bytes..
        '''</summary>
        Friend ReadOnly Property ExceptionFilterDescriptorInternal() As String
            Get
                Return ResourceManager.GetString("ExceptionFilterDescriptorInternal", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Filter descriptor revision {0} is not supported (supported revision: {1})..
        '''</summary>
        Friend ReadOnly Property ExceptionFilterDescriptorRevisionNotSupported() As String
            Get
                Return ResourceManager.GetString("ExceptionFilterDescriptorRevisionNotSupported", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The filter descriptor does not have the expected size..
        '''</summary>
        Friend ReadOnly Property ExceptionFilterDescriptorUnexpectedSize() As String
            Get
                Return ResourceManager.GetString("ExceptionFilterDescriptorUnexpectedSize", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
