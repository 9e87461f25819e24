' Stands in for a Chromium render process in the CefSharp stand-in: one loaded document with its
' own Jint engine, elements, scripts and timers, and the window functions its scripts call
' (Dom.vb holds the document, elements, location, XMLHttpRequest and bound objects). Used only
' from its browser's worker thread.
Imports System.Net
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Threading
Imports Jint
Imports Jint.Native
Imports Jint.Native.Json
Imports Jint.Runtime
Imports Jint.Runtime.Interop
Imports Newtonsoft.Json.Linq

Namespace CefSharp

Friend NotInheritable Class Page

#Region " Parsing "
    Private Shared ReadOnly HiddenRx As New Regex("<!--[\s\S]*?-->|<style\b[^>]*>[\s\S]*?</style\s*>", RegexOptions.IgnoreCase)
    Private Shared ReadOnly ScriptRx As New Regex("<script\b([^>]*)>([\s\S]*?)</script\s*>", RegexOptions.IgnoreCase)
    Private Shared ReadOnly TitleRx As New Regex("<title\b[^>]*>([\s\S]*?)</title\s*>", RegexOptions.IgnoreCase)
    Private Shared ReadOnly TagRx As New Regex("<[a-zA-Z][\w:-]*((?:\s+[^\s=>/]+(?:\s*=\s*(?:""[^""]*""|'[^']*'|[^\s>]+))?)*)\s*/?>")
    Private Shared ReadOnly AttrRx As New Regex("([^\s=>/]+)(?:\s*=\s*(?:""([^""]*)""|'([^']*)'|([^\s>]+)))?")

    ''' <summary>Attributes of a start tag, names in lower case, values decoded.</summary>
    Private Shared Function ParseAttributes(text As String) As Dictionary(Of String, String)
        Dim attrs As New Dictionary(Of String, String)
        For Each m As Match In AttrRx.Matches(text)
            Dim name = m.Groups(1).Value.ToLowerInvariant()
            If Not attrs.ContainsKey(name) Then attrs(name) = WebUtility.HtmlDecode(m.Groups(2).Value & m.Groups(3).Value & m.Groups(4).Value)
        Next
        Return attrs
    End Function
#End Region

#Region " Members "
    Friend ReadOnly Owner As WinForms.ChromiumWebBrowser
    Friend ReadOnly Engine As Engine
    Private ReadOnly _scripts As New List(Of Match)
    Private ReadOnly _timers As New List(Of PageTimer)
    Private _nextTimerId As Integer

    Friend ReadOnly Property Url As String
    Friend Property Title As String

    Private NotInheritable Class PageTimer
        Friend Id As Integer
        Friend Callback As JsValue
        Friend Arguments As JsValue()
        Friend Due As DateTime
        Friend Interval As Double
        Friend Repeat As Boolean
    End Class
#End Region

    ''' <summary>
    ''' Builds the document (each start tag outside scripts, styles and comments is an element) and
    ''' the globals: window (the global object), document, location, console.log, XMLHttpRequest,
    ''' the timer functions, open and CefSharp.BindObjectAsync. The page's scripts run in RunScripts.
    ''' </summary>
    Friend Sub New(owner As WinForms.ChromiumWebBrowser, url As String, html As String)
        Me.Owner = owner
        Me.Url = url
        Engine = New Engine(Sub(o) o.Interop.CreateTypeReferenceObject = Function(e, type, args) New XmlHttpRequest(Me))
        Title = WebUtility.HtmlDecode(TitleRx.Match(html).Groups(1).Value).Trim()
        Dim markup = HiddenRx.Replace(html, "")
        For Each s As Match In ScriptRx.Matches(markup)
            Dim type = Regex.Match(s.Groups(1).Value, "type\s*=\s*[""']?([^""'\s>]*)", RegexOptions.IgnoreCase).Groups(1).Value.ToLowerInvariant()
            ' A script typed "module" is queued as a classic script and runs in document order
            ' with the rest, whereas Chromium defers module scripts and gives them import support.
            If type = "" OrElse type.Contains("javascript") OrElse type = "module" Then _scripts.Add(s)
        Next
        ' Every start tag outside scripts becomes an element in one flat list, with no parent,
        ' children or end tags, unlike Chromium's DOM tree. Text between tags is not kept as
        ' TextContent.
        Dim elements = TagRx.Matches(ScriptRx.Replace(markup, "")).Cast(Of Match)().Select(Function(m) New Element(Me, ParseAttributes(m.Groups(1).Value))).ToList()

        Dim console As New JsObject(Engine), cef As New JsObject(Engine)
        ' Only console.log is defined here, so console.error, console.warn and the other console
        ' methods are undefined, whereas Chromium provides them.
        console.Set("log", Fn("log", AddressOf ConsoleLog))
        cef.Set("BindObjectAsync", Fn("BindObjectAsync", AddressOf BindObjectAsync))
        Engine.SetValue("window", Engine.Global)
        Engine.SetValue("document", New Document(Me, elements))
        Engine.SetValue("location", New Location(Me))
        Engine.SetValue("console", console)
        Engine.SetValue("CefSharp", cef)
        Engine.SetValue("XMLHttpRequest", TypeReference.CreateTypeReference(Engine, GetType(XmlHttpRequest)))
        Engine.SetValue("setTimeout", Fn("setTimeout", Function(this, args) AddTimer(args, False)))
        Engine.SetValue("setInterval", Fn("setInterval", Function(this, args) AddTimer(args, True)))
        Engine.SetValue("clearTimeout", Fn("clearTimeout", AddressOf ClearTimer))
        Engine.SetValue("clearInterval", Fn("clearInterval", AddressOf ClearTimer))
        Engine.SetValue("open", Fn("open", AddressOf OpenWindow))
    End Sub

    Private Function Fn(name As String, body As Func(Of JsValue, JsValue(), JsValue)) As ClrFunction
        Return New ClrFunction(Engine, name, body)
    End Function

    Friend Function Resolve(relative As String) As String
        Dim result As Uri = Nothing
        If Url.Contains("://") AndAlso Uri.TryCreate(New Uri(Url), relative, result) Then Return result.AbsoluteUri
        Return relative
    End Function

    ''' <summary>JSON.stringify of the value, or Nothing where that gives undefined.</summary>
    Private Function ToJson(value As JsValue) As String
        Dim text = New JsonSerializer(Engine).Serialize(value, JsValue.Undefined, JsValue.Undefined)
        Return If(text.IsString(), text.AsString(), Nothing)
    End Function

    ''' <summary>console.log: strings as they are, other values as JSON, logged at Info.</summary>
    Private Function ConsoleLog(this As JsValue, args As JsValue()) As JsValue
        Dim parts = args.Select(
            Function(a)
                If a.IsString() Then Return a.AsString()
                Try
                    Return If(ToJson(a), a.ToString())
                Catch ex As JavaScriptException
                    Return a.ToString()
                End Try
            End Function)
        Cef.Log(LogSeverity.Info, "CONSOLE(log): " & String.Join(" ", parts) & " @ " & Url)
        Return JsValue.Undefined
    End Function

    ''' <summary>window.open(url): a pop-up of the browser, queued on its worker.</summary>
    Private Function OpenWindow(this As JsValue, args As JsValue()) As JsValue
        Dim target = If(args.Length = 0 OrElse args(0).IsNull() OrElse args(0).IsUndefined(), "", TypeConverter.ToString(args(0)))
        Owner.QueuePopup(If(target = "", "about:blank", Resolve(target)))
        ' window.open gives null here, so a page cannot use the result, whereas Chromium returns
        ' the new window's proxy unless the pop-up is blocked.
        Return JsValue.Null
    End Function

#Region " Scripts "
    ''' <summary>Runs the page's scripts in document order; a src script is fetched with the browser's cookies.</summary>
    Friend Sub RunScripts()
        ' Scripts run only after every element has been built, so an inline script can find
        ' elements that come later in the markup, whereas Chromium runs a classic script as soon
        ' as it is parsed.
        For Each s In _scripts
            Dim src = Regex.Match(s.Groups(1).Value, "src\s*=\s*[""']?([^""'\s>]+)", RegexOptions.IgnoreCase)
            If Not src.Success Then
                Execute(s.Groups(2).Value, Url)
                Continue For
            End If
            Dim address = Resolve(WebUtility.HtmlDecode(src.Groups(1).Value))
            Try
                Execute(Owner.Fetch(address, "GET", Nothing, Nothing, False, Owner.GetBrowser()).Text, address)
            Catch ex As CefLoadException
                Cef.Log(LogSeverity.Error, "CONSOLE: Failed to load resource " & address & ": " & ex.Message)
            End Try
        Next
    End Sub

    ''' <summary>Runs a script; an uncaught error is logged and handed to window.onerror.</summary>
    Friend Sub Execute(script As String, source As String)
        Try
            Engine.Execute(script, source)
        Catch ex As Exception
            ReportError(ex, source)
        End Try
    End Sub

    Friend Function Evaluate(script As String) As JavascriptResponse
        Try
            Dim v = Engine.Evaluate(script)
            Dim result As Object = Nothing
            If v.IsBoolean() Then
                result = v.AsBoolean()
            ElseIf v.IsString() Then
                result = v.AsString()
            ElseIf v.IsNumber() Then
                Dim d = v.AsNumber()
                result = If(d = Math.Floor(d) AndAlso Math.Abs(d) <= Integer.MaxValue, CObj(CInt(d)), d)
            ElseIf Not v.IsNull() AndAlso Not v.IsUndefined() Then
                result = v.ToObject()
            End If
            Return New JavascriptResponse With {.Success = True, .Result = result}
        Catch ex As Exception
            Return New JavascriptResponse With {.Success = False, .Message = Describe(ex)}
        End Try
    End Function

    ''' <summary>As Chromium words it, e.g. "Uncaught ReferenceError: x is not defined".</summary>
    Private Shared Function Describe(ex As Exception) As String
        Dim jex = TryCast(ex, JavaScriptException)
        If jex IsNot Nothing AndAlso jex.Error.IsObject() Then Return "Uncaught " & jex.Error.AsObject().Get("name").ToString() & ": " & jex.Message
        Return "Uncaught " & ex.Message
    End Function

    Private Sub ReportError(ex As Exception, source As String)
        Dim jex = TryCast(ex, JavaScriptException)
        Dim at = Regex.Match(If(jex?.JavaScriptStackTrace, ""), ":(\d+):\d+")
        Dim line = If(at.Success, CInt(at.Groups(1).Value), 0)
        Dim message = Describe(ex)
        Cef.Log(LogSeverity.Error, "CONSOLE: " & message & " @ " & source & ":" & line)
        Dim handler = Engine.GetValue("onerror")
        If Not handler.IsObject() OrElse Not handler.AsObject().IsCallable Then Return
        Try
            ' onerror gets column 0 and no fifth argument, whereas Chromium passes the column and
            ' the error object as well.
            Engine.Invoke(handler, message, source, line, 0)
        Catch inner As Exception
            Cef.Log(LogSeverity.Error, "CONSOLE: window.onerror: " & Describe(inner))
        End Try
    End Sub
#End Region

#Region " Timers "
    ''' <summary>setTimeout/setInterval(callback or code, ms, ...arguments): the timer's id.</summary>
    Private Function AddTimer(args As JsValue(), repeat As Boolean) As JsValue
        Dim ms = If(args.Length > 1, TypeConverter.ToNumber(args(1)), 0)
        If Double.IsNaN(ms) Then ms = 0
        _nextTimerId += 1
        _timers.Add(New PageTimer With {.Id = _nextTimerId, .Callback = If(args.Length > 0, args(0), JsValue.Undefined), .Arguments = args.Skip(2).ToArray(),
            .Interval = Math.Max(1, ms), .Repeat = repeat, .Due = DateTime.UtcNow.AddMilliseconds(Math.Max(0, ms))})
        Return _nextTimerId
    End Function

    Private Function ClearTimer(this As JsValue, args As JsValue()) As JsValue
        If args.Length > 0 AndAlso Not args(0).IsNull() AndAlso Not args(0).IsUndefined() Then
            Dim id = TypeConverter.ToNumber(args(0))
            _timers.RemoveAll(Function(x) x.Id = id)
        End If
        Return JsValue.Undefined
    End Function

    ''' <summary>Milliseconds until the next timer is due: -1 when none, 0 when one is due.</summary>
    Friend Function MillisecondsToNextTimer() As Integer
        If _timers.Count = 0 Then Return -1
        Return CInt(Math.Min(Integer.MaxValue, Math.Max(0, Math.Ceiling((_timers.Min(Function(x) x.Due) - DateTime.UtcNow).TotalMilliseconds))))
    End Function

    ''' <summary>Runs each due timer, earliest first; an interval is due again one interval later.</summary>
    Friend Sub RunDueTimers()
        Dim now = DateTime.UtcNow
        For Each t In _timers.Where(Function(x) x.Due <= now).OrderBy(Function(x) x.Due).ThenBy(Function(x) x.Id).ToList()
            If Not _timers.Contains(t) Then Continue For
            If t.Repeat Then t.Due = DateTime.UtcNow.AddMilliseconds(t.Interval) Else _timers.Remove(t)
            Try
                If t.Callback.IsObject() AndAlso t.Callback.AsObject().IsCallable Then Engine.Invoke(t.Callback, t.Arguments) Else Engine.Execute(t.Callback.ToString())
            Catch ex As Exception
                ReportError(ex, Url)
            End Try
        Next
    End Sub
#End Region

#Region " Bound objects "
    Friend Shared Function PublicMethods(target As Object) As IEnumerable(Of MethodInfo)
        Return target.GetType().GetMethods(BindingFlags.Public Or BindingFlags.Instance).Where(Function(m) Not m.IsSpecialName AndAlso m.DeclaringType IsNot GetType(Object))
    End Function

    Private Function Resolved(value As JsValue) As JsValue
        Dim promise = Engine.Advanced.RegisterPromise()
        promise.Resolve.Invoke(value)
        Return promise.Promise
    End Function

    ''' <summary>
    ''' CefSharp.BindObjectAsync(name, ...): each name that JavascriptObjectRepository holds becomes a
    ''' global BoundObject; resolves to {Success, Count, Message}.
    ''' </summary>
    Private Function BindObjectAsync(this As JsValue, args As JsValue()) As JsValue
        Dim count = 0
        For Each name In args.Where(Function(a) a.IsString()).Select(Function(a) a.AsString()).ToList()
            Dim target = Owner.Repository.Find(name)
            If target Is Nothing Then Continue For
            Engine.SetValue(name, New BoundObject(Me, name, target))
            count += 1
        Next
        Return Resolved(JsValue.FromObject(Engine, New With {.Success = count > 0, .Count = count, .Message = If(count > 0, "OK", "No object bound")}))
    End Function

    ''' <summary>
    ''' Queues the .NET method on the thread pool with the JavaScript arguments converted (through
    ''' JSON) to its parameter types, missing ones getting their defaults; the page does not wait
    ''' for it and gets a resolved promise.
    ''' </summary>
    Friend Function CallBound(name As String, methodName As String, jsArgs As JsValue()) As JsValue
        Dim target = Owner.Repository.Find(name)
        Dim args = JArray.Parse(ToJson(New JsArray(Engine, jsArgs.ToArray())))
        Dim candidates = PublicMethods(target).Where(Function(m) m.Name = methodName).ToList()
        Dim method = If(candidates.FirstOrDefault(Function(m) m.GetParameters().Length = args.Count), candidates.First())
        Dim values = method.GetParameters().Select(
            Function(p, i)
                Dim type = p.ParameterType
                If i >= args.Count AndAlso p.IsOptional Then Return p.DefaultValue
                If i >= args.Count OrElse args(i).Type = JTokenType.Null Then Return If(type.IsValueType, Activator.CreateInstance(type), Nothing)
                If TypeOf args(i) Is JValue AndAlso type Is GetType(Object) Then Return DirectCast(args(i), JValue).Value
                If Not TypeOf args(i) Is JValue AndAlso (type Is GetType(String) OrElse type Is GetType(Object)) Then Return args(i).ToString(Newtonsoft.Json.Formatting.None)
                Return args(i).ToObject(type)
            End Function).ToArray()
        ThreadPool.QueueUserWorkItem(
            Sub(state)
                Try
                    method.Invoke(target, values)
                Catch ex As Exception
                    Cef.Log(LogSeverity.Error, "Bound method " & name & "." & methodName & ": " & If(ex.InnerException, ex).ToString())
                End Try
            End Sub)
        ' The promise resolves at once to undefined without waiting for the method. In CefSharp
        ' the promise resolves with the method's return value once the call has finished.
        Return Resolved(JsValue.Undefined)
    End Function
#End Region

End Class

End Namespace
