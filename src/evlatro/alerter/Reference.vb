' Defines event-argument classes and handler delegates for the asynchronous completion of the two
' GetAlerterProperties web service calls. The second set has the suffix 1. Each args class keeps
' the results array passed to it and exposes its two outputs by position. Reading either property
' first calls RaiseExceptionIfNecessary, so a failed or cancelled call throws instead of returning
' values.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml.Serialization

Namespace evlatro.alerter
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetAlerterPropertiesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Index 0 holds the version and index 1 holds the URL. This order must match the output
        ''' order of the service method.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' The constructor is Friend, so only code in this assembly creates these args. The error,
        ''' cancel flag and user state go to the base class.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property sVersion() As String
            Get
                ' This throws a TargetInvocationException that wraps Error if the call failed, or
                ' an InvalidOperationException if it was cancelled.
                Me.RaiseExceptionIfNecessary
                ' CType converts the Object element to String. A Nothing element returns Nothing.
                Return CType(Me.results(0),String)
            End Get
        End Property
        
        Public ReadOnly Property sPokeINURL() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code")>  _
    Partial Public Class GetAlerterProperties1CompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' The layout and index order are the same as in GetAlerterPropertiesCompletedEventArgs.
        ''' </summary>
        Private results() As Object
        
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property sVersion() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
        
        Public ReadOnly Property sPokeINURL() As String
            Get
                ' The same check applies here, so a failed call throws on either property.
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(1),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Handlers with this signature receive the completion of the suffixed call.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Delegate Sub GetAlerterProperties1CompletedEventHandler(ByVal sender As Object, ByVal e As GetAlerterProperties1CompletedEventArgs)
    
    ''' <summary>
    ''' Handlers with this signature receive the completion of the unsuffixed call, with its own
    ''' args type.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.0.30319.34209")>  _
    Public Delegate Sub GetAlerterPropertiesCompletedEventHandler(ByVal sender As Object, ByVal e As GetAlerterPropertiesCompletedEventArgs)
End Namespace
