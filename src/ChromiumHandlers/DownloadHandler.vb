Imports System.Diagnostics
Imports System.IO
Imports System.Windows.Forms
Imports CefSharp

Namespace ChromiumHandlers
''' <summary>
''' Handles CefSharp download callbacks: it auto-saves each download, then closes popup browsers
''' whose only purpose was the download.
''' </summary>
Public Class DownloadHandler : Implements IDownloadHandler

  ''' <summary>
  ''' Both events are raised before any other handling, with this handler as sender, so subscribers
  ''' see each item first.
  ''' </summary>
  Public Event OnBeforeDownloadFired As EventHandler(Of DownloadItem)
  Public Event OnDownloadUpdatedFired As EventHandler(Of DownloadItem)

  Public Sub OnBeforeDownload(chromiumWebBrowser As IWebBrowser, browser As IBrowser, downloadItem As DownloadItem, callback As IBeforeDownloadCallback) Implements IDownloadHandler.OnBeforeDownload
    RaiseEvent OnBeforeDownloadFired(Me, downloadItem)
    ' The callback is continued only if it isn't already disposed; the Using block disposes it
    ' once the save path is given.
    If callback.IsDisposed = False Then
      Using callback
        ' Saves under the suggested file name; True asks CEF to show the save dialog.
        callback.Continue(downloadItem.SuggestedFileName, True)
      End Using
    End If
  End Sub

  Public Sub OnDownloadUpdated(chromiumWebBrowser As IWebBrowser, browser As IBrowser, downloadItem As DownloadItem, callback As IDownloadItemCallback) Implements IDownloadHandler.OnDownloadUpdated
    RaiseEvent OnDownloadUpdatedFired(Me, downloadItem)

    ' A finished or stopped download from a popup that holds no document closes that popup and
    ' disposes its host.
    If downloadItem.IsInProgress = False And browser.IsPopup = True And browser.HasDocument = False Then
      browser.GetHost.CloseBrowser(False)
      browser.GetHost.Dispose()

      ' The folder opens only when Main's shared flag is set and the full path is known.
      If Main.gOpenDownloadFolder = True Then
        If String.IsNullOrEmpty(downloadItem.FullPath) = False Then
          WebService.LaunchBrowseWindow(Path.GetDirectoryName(downloadItem.FullPath), "")

          ' Every Explorer process whose main window is minimized gets restored (9 is SW_RESTORE)
          ' and brought to the front.
          Dim p = Process.GetProcessesByName("explorer")
          For Each p2 As Process In p
            Dim h As IntPtr = p2.MainWindowHandle
            If IsIconic(h) Then
              DownloadHandler.ShowWindow(h, 9)
              DownloadHandler.SetForegroundWindow(h)
            End If
          Next
        End If
      End If
    End If
  End Sub

  Public Declare Auto Function ShowWindow Lib "User32.dll" (ByVal handle As IntPtr, ByVal nCmdShow As Integer) As Boolean

  Public Declare Auto Function SetForegroundWindow Lib "User32.dll" (Hwnd As IntPtr) As Boolean

  Public Declare Auto Function IsIconic Lib "User32.dll" (Hwnd As IntPtr) As Boolean

End Class
End Namespace
