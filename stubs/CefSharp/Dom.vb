' Stands in for the objects Chromium gives a page's scripts, in the CefSharp stand-in: document,
' its elements, location, XMLHttpRequest and a bound .NET object. Jint wraps the first four (member
' names are reached camel-cased, e.g. getElementById); Page.vb adds window, timers and the rest.
Imports Jint
Imports Jint.Native
Imports Jint.Native.Object
Imports Jint.Runtime
Imports Jint.Runtime.Descriptors
Imports Jint.Runtime.Interop

Namespace CefSharp

''' <summary>The page's elements as a flat list, and its title.</summary>
Friend NotInheritable Class Document
    Private ReadOnly _page As Page
    Private ReadOnly _elements As List(Of Element)

    Friend Sub New(page As Page, elements As List(Of Element))
        _page = page
        _elements = elements
    End Sub

    Public Function GetElementById(id As String) As Element
        Return _elements.FirstOrDefault(Function(e) e.GetAttribute("id") = id)
    End Function

    ''' <summary>The elements that have every one of the space-separated class names.</summary>
    Public Function GetElementsByClassName(names As String) As JsArray
        Dim wanted = names.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
        Return New JsArray(_page.Engine, _elements.Where(Function(e) wanted.Except(If(e.GetAttribute("class"), "").Split(" "c)).Count() = 0).
            Select(Function(e) JsValue.FromObject(_page.Engine, e)).ToArray())
    End Function

    ''' <summary>Setting it raises the browser's TitleChanged.</summary>
    Public Property Title As String
        Get
            Return _page.Title
        End Get
        Set(value As String)
            _page.Title = value
            _page.Owner.OnPageTitle(value)
        End Set
    End Property
End Class

''' <summary>An element: attributes (names in lower case), an inline style object, text and an onclick handler.</summary>
Friend NotInheritable Class Element
    Private ReadOnly _page As Page
    Private ReadOnly _attributes As Dictionary(Of String, String)

    Public ReadOnly Property Style As JsObject
    Public Property TextContent As String = ""
    Public Property Onclick As JsValue = JsValue.Null

    Friend Sub New(page As Page, attributes As Dictionary(Of String, String))
        _page = page
        _attributes = attributes
        Style = New JsObject(page.Engine)
    End Sub

    Public Function GetAttribute(name As String) As String
        Dim value As String = Nothing
        _attributes.TryGetValue(name.ToLowerInvariant(), value)
        Return value
    End Function

    Public Sub SetAttribute(name As String, value As JsValue)
        _attributes(name.ToLowerInvariant()) = TypeConverter.ToString(value)
    End Sub

    Public Sub Click()
        If Onclick.IsObject() AndAlso Onclick.AsObject().IsCallable Then _page.Engine.Invoke(Onclick, Me, {})
    End Sub
End Class

''' <summary>location.href: the page's address; assigning it navigates.</summary>
Friend NotInheritable Class Location
    Private ReadOnly _page As Page

    Friend Sub New(page As Page)
        _page = page
    End Sub

    Public Property Href As String
        Get
            Return _page.Url
        End Get
        Set(value As String)
            _page.Owner.Load(_page.Resolve(value))
        End Set
    End Property
End Class

''' <summary>
''' A request with the browser's cookies. Every request is synchronous (the async argument is
''' ignored); a failed connection leaves status 0 and throws a NetworkError.
''' </summary>
Friend NotInheritable Class XmlHttpRequest
    Private ReadOnly _page As Page
    Private ReadOnly _headers As New Dictionary(Of String, String)
    Private _method, _url As String

    Public ReadOnly Property Status As Integer
    Public ReadOnly Property ResponseText As String = ""

    Friend Sub New(page As Page)
        _page = page
    End Sub

    Public Sub Open(method As String, url As String, Optional async As Boolean = True)
        _method = method.ToUpperInvariant()
        _url = url
    End Sub

    Public Sub SetRequestHeader(name As String, value As String)
        _headers(name) = value
    End Sub

    Public Sub Send(Optional body As String = Nothing)
        Try
            Dim response = _page.Owner.Fetch(_page.Resolve(_url), _method, _headers, body, False, _page.Owner.GetBrowser())
            _Status = response.Status
            _ResponseText = response.Text
        Catch ex As CefLoadException
            Throw New JavaScriptException(_page.Engine.Intrinsics.Error, "NetworkError: Failed to execute 'send' on 'XMLHttpRequest': " & ex.Message)
        End Try
    End Sub
End Class

''' <summary>
''' What CefSharp.BindObjectAsync puts in the page: every name matching one of the .NET object's
''' public methods, in any case, is a function that queues the call (Page.CallBound).
''' </summary>
Friend NotInheritable Class BoundObject
    Inherits ObjectInstance
    Private ReadOnly _methods As New Dictionary(Of String, JsValue)(StringComparer.OrdinalIgnoreCase)

    Friend Sub New(page As Page, name As String, target As Object)
        MyBase.New(page.Engine)
        For Each methodName In Page.PublicMethods(target).Select(Function(m) m.Name).Distinct()
            Dim method = methodName
            _methods(method) = New ClrFunction(page.Engine, method, Function(thisObject, args) page.CallBound(name, method, args))
        Next
    End Sub

    Public Overrides Function GetOwnProperty([property] As JsValue) As PropertyDescriptor
        Dim method As JsValue = Nothing
        If [property].IsString() AndAlso _methods.TryGetValue([property].AsString(), method) Then Return New PropertyDescriptor(method, PropertyFlag.None)
        Return MyBase.GetOwnProperty([property])
    End Function

    Public Overrides Function [Get]([property] As JsValue, receiver As JsValue) As JsValue
        Dim method As JsValue = Nothing
        If [property].IsString() AndAlso _methods.TryGetValue([property].AsString(), method) Then Return method
        Return MyBase.Get([property], receiver)
    End Function
End Class

End Namespace
