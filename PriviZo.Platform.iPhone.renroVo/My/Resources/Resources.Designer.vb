Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "2.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Public Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("My.Resources.Resources", GetType(Resources).Assembly)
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
        Public WriteOnly Property Culture() As Global.System.Globalization.CultureInfo
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Byte[].
        '''</summary>
        Public ReadOnly Property debPackages() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("debPackages", resourceCulture)
                Return CType(obj,Byte())
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;UTF-8&quot;?&gt;
        '''&lt;!DOCTYPE plist PUBLIC &quot;-//Apple Computer//DTD PLIST 1.0//EN&quot; &quot;http://www.apple.com/DTDs/PropertyList-1.0.dtd&quot;&gt;
        '''&lt;plist version=&quot;1.0&quot;&gt;
        '''&lt;dict&gt;
        '''	&lt;key&gt;Label&lt;/key&gt;
        '''	&lt;string&gt;ndPickup.app.scripts.Info-Mitm&lt;/string&gt;
        '''	&lt;key&gt;ProgramArguments&lt;/key&gt;
        '''	&lt;array&gt;
        '''		&lt;string&gt;$pxl-pickup\ndPickup.app\scripts\pxl-ratel.py&lt;/string&gt;
        '''		&lt;string&gt;install&lt;/string&gt;
        '''	&lt;/array&gt;
        '''	&lt;key&gt;RunAtLoad&lt;/key&gt;
        '''	&lt;true/&gt;
        '''&lt;/dict&gt;
        '''&lt;/plist&gt;
        '''.
        '''</summary>
        Public ReadOnly Property pxlpickup_install() As String
            Get
                Return ResourceManager.GetString("pxlpickup install", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to &lt;?xml version=&quot;1.0&quot; encoding=&quot;UTF-8&quot;?&gt;
        '''&lt;!DOCTYPE plist PUBLIC &quot;-//Apple Computer//DTD PLIST 1.0//EN&quot; &quot;http://www.apple.com/DTDs/PropertyList-1.0.dtd&quot;&gt;
        '''&lt;plist version=&quot;1.0&quot;&gt;
        '''&lt;dict&gt;
        '''	&lt;key&gt;Label&lt;/key&gt;
        '''	&lt;string&gt;ndPickup.app.scripts.Info-Mitm&lt;/string&gt;
        '''	&lt;key&gt;ProgramArguments&lt;/key&gt;
        '''	&lt;array&gt;
        '''		&lt;string&gt;$pxl-pickup\ndPickup.app\scripts\pxl-ratel.py&lt;/string&gt;
        '''		&lt;string&gt;uninstall&lt;/string&gt;
        '''	&lt;/array&gt;
        '''	&lt;key&gt;RunAtLoad&lt;/key&gt;
        '''	&lt;true/&gt;
        '''&lt;/dict&gt;
        '''&lt;/plist&gt;
        '''.
        '''</summary>
        Public ReadOnly Property pxlpickup_uninstall() As String
            Get
                Return ResourceManager.GetString("pxlpickup uninstall", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
