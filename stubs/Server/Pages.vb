' Stands in for the chat service's pages: the old operator panel (/evlatro/console/), the new one
' (/evlatro/app/) and plain pages. The panels carry only the elements and script functions the
' DraraLia program reads and calls, and keep their state in element attributes so it can be read.
Imports System.Net

Module Pages

    Public Function Plain(title As String, text As String) As String
        Return "<!DOCTYPE html><html><head><meta charset=""utf-8""><title>" & WebUtility.HtmlEncode(title) &
            "</title></head><body><h1>" & WebUtility.HtmlEncode(title) & "</h1><p>" & WebUtility.HtmlEncode(text) & "</p></body></html>"
    End Function

    ''' <summary>
    ''' status is the stored "1" (online) or "0"; base is the server's address, for the scripts' requests.
    ''' </summary>
    Public Function Panel(isNew As Boolean, user As String, status As String, base As String) As String
        Dim statusText = If(status = "1", "Online", "Offline")
        Return (Head & If(isNew, NewHeader, OldHeader) & Body & "<script>" & If(isNew, NewScript, OldScript) & CommonScript & "</script></body></html>") _
            .Replace("@USER@", WebUtility.HtmlEncode(user)).Replace("@STATUS@", status).Replace("@STATUSTEXT@", statusText) _
            .Replace("@ONLINE@", If(status = "1", "true", "false")).Replace("@BASE@", base)
    End Function

    Private Const Head As String = "<!DOCTYPE html>
<html><head><meta charset=""utf-8""><title>Main Operator Panel</title></head>
<body>
"

    ''' <summary>Old panel: the status is #aOnlineOffline's rel, the grid pause #bRefreshGrid's rel ("2").</summary>
    Private Const OldHeader As String = "<div id=""header"">Operator <span id=""operatorName"">@USER@</span>
  <a id=""aOnlineOffline"" rel=""@STATUS@"" href=""#"">@STATUSTEXT@</a>
  <a id=""bRefreshGrid"" rel=""1"" href=""#"">Refresh grid</a>
  <a id=""aDownload"" href=""#"">Download transcript</a>
</div>
"

    ''' <summary>New panel: the status is Operator.properties.is_online (and #operatorStatus's data-online).</summary>
    Private Const NewHeader As String = "<div class=""header_right"" id=""headerRight"">Operator <span id=""operatorName"">@USER@</span>
  <a id=""operatorStatus"" data-online=""@STATUS@"" href=""#"">@STATUSTEXT@</a>
  <a id=""aDownload"" href=""#"">Download transcript</a>
</div>
"

    ''' <summary>
    ''' #visitors: data-refreshed counts quickGridRefresh calls, data-ticks the grid's own refreshes
    ''' (paused while the program says so); #callbacks: data-opened counts clicks, data-call and
    ''' data-popup hold the last EVLATRO_Forms.call.init; #events: data-shown counts events handed over.
    ''' </summary>
    Private Const Body As String = "<div id=""visitors"" data-refreshed=""0"" data-ticks=""0"">Visitors</div>
<div id=""callbacks"" data-opened=""0"" data-call="""" data-popup="""">Callbacks</div>
<div id=""events"" data-shown=""0"">Events</div>
"

    Private Const OldScript As String = "
var STATUS_ID = 'aOnlineOffline', OFFLINE_CODE = 2;
function currentStatus() { return el('aOnlineOffline').getAttribute('rel'); }
function showStatus(s) { var a = el('aOnlineOffline'); a.setAttribute('rel', s); a.textContent = s === '1' ? 'Online' : 'Offline'; }
function gridOn() { return el('bRefreshGrid').getAttribute('rel') !== '2'; }
"

    Private Const NewScript As String = "
var Operator = { properties: { is_online: @ONLINE@ } };
var Console = { properties: { refresh_grid: true } };
var STATUS_ID = 'operatorStatus', OFFLINE_CODE = 0;
function currentStatus() { return Operator.properties.is_online ? '1' : '0'; }
function showStatus(s) { Operator.properties.is_online = s === '1'; var a = el('operatorStatus'); a.setAttribute('data-online', s); a.textContent = s === '1' ? 'Online' : 'Offline'; }
function gridOn() { return Console.properties.refresh_grid === true; }
"

    ''' <summary>
    ''' SmartStatusSwitcher stores the status on the server; toggleStatus (the operator's click on the
    ''' status link) also tells the program. The poll hands queued events to winApp once it is bound.
    ''' </summary>
    Private Const CommonScript As String = "
var BASE = '@BASE@';
function el(id) { return document.getElementById(id); }
function $(selector) { var e = el(String(selector).replace(/^#/, '')); return { click: function () { if (e) e.click(); } }; }
function request(method, path, body) {
  var x = new XMLHttpRequest(); x.open(method, BASE + path, false);
  if (body) x.setRequestHeader('Content-Type', 'application/x-www-form-urlencoded');
  x.send(body || null); return x;
}
function bump(id, attr) { var e = el(id); e.setAttribute(attr, String(Number(e.getAttribute(attr) || '0') + 1)); }
function SmartStatusSwitcher(s) {
  var x = request('POST', '/evlatro/webservices/status.aspx', 's=' + (String(s) === '1' ? '1' : '0'));
  if (x.status === 200) showStatus(x.responseText);
}
function toggleStatus() {
  var s = currentStatus() === '1' ? '0' : '1';
  SmartStatusSwitcher(s);
  if (typeof winApp !== 'undefined') winApp.onlineStatus(s === '1' ? 1 : OFFLINE_CODE);
}
function quickGridRefresh() { bump('visitors', 'data-refreshed'); }
var EVLATRO_Forms = { call: { init: function (a, b) {
  var byObject = a !== null && typeof a === 'object';
  el('callbacks').setAttribute('data-popup', String(byObject ? a.pop_up_type : a));
  el('callbacks').setAttribute('data-call', String(byObject ? a.inquiry_id : b));
} } };
function pollEvents() {
  if (typeof winApp === 'undefined') return;
  var x = request('GET', '/evlatro/webservices/events.aspx');
  if (x.status !== 200) return;
  var list = JSON.parse(x.responseText);
  for (var i = 0; i < list.length; i++) {
    try { winApp.showMessage(JSON.stringify(list[i])); bump('events', 'data-shown'); } catch (e) { console.log('showMessage: ' + e); }
  }
}
el(STATUS_ID).onclick = toggleStatus;
el('callbacks').onclick = function () { bump('callbacks', 'data-opened'); };
el('aDownload').onclick = function () { window.open(BASE + '/evlatro/console/download.aspx'); };
setInterval(function () { pollEvents(); if (gridOn()) bump('visitors', 'data-ticks'); }, 1000);
"

End Module
