'------------------------------------------------------------------------------
' Strongly typed access to My Project/Resources.resx (the images of the main window's loading and
' page-refresh panels and of its settings menu).
'------------------------------------------------------------------------------

Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up the program's images.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("DraraLia.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all resource lookups.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = Value
            End Set
        End Property

        Friend ReadOnly Property loading_anim() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("loading_anim", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property loading_loading() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("loading_loading", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property loading_logo() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("loading_logo", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property output_onlinepngtools() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("output_onlinepngtools", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property page_refresh_button() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("page_refresh_button", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property page_refresh_text() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("page_refresh_text", resourceCulture), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
