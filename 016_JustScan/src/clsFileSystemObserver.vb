' Wraps a FileSystemWatcher on one folder, without subfolders, for files matching "*.TIFF". It
' funnels change, create, delete and rename notifications into the single FileSystemChanged event,
' which carries the affected full path. Nothing is raised until EnableEvents(True) is called,
' because a new FileSystemWatcher starts with raising disabled. The watcher raises its events on a
' thread-pool thread, so subscribers that update the UI must marshal to it.
Imports System.IO
Public Class clsFileSystemObserver
    Dim _watcher As FileSystemWatcher
    Public Event FileSystemChanged(ByVal strDirectory As String)

    Public Sub New(ByVal strPath As String)
        _watcher = New FileSystemWatcher()
        _watcher.Path = strPath
        _watcher.Filter = "*.TIFF"
        _watcher.IncludeSubdirectories = False

        ' LastAccess and Size are included, so a single save may raise several Changed events for
        ' the same path.
        SetNotifyFilter()

        'register for wie viele events ich interessiert bin
        AddHandler _watcher.Changed, AddressOf _change
        AddHandler _watcher.Created, AddressOf _new
        AddHandler _watcher.Deleted, AddressOf _delete
        AddHandler _watcher.Renamed, AddressOf _name
    End Sub

    ''' <summary>
    ''' Any exception from toggling, for example a folder that has since been removed, is discarded
    ''' without notice to the caller.
    ''' </summary>
    Public Sub EnableEvents(enabled As Boolean)
        Try
            _watcher.EnableRaisingEvents = enabled
        Catch ex As Exception
        End Try
    End Sub
    Private Sub SetNotifyFilter()
        _watcher.NotifyFilter = (NotifyFilters.LastAccess _
                     Or NotifyFilters.LastWrite _
                     Or NotifyFilters.FileName _
                     Or NotifyFilters.Size)
    End Sub

    Private Sub _change(ByVal source As Object, ByVal e As FileSystemEventArgs)
        'https://msdn.microsoft.com/en-us/library/system.io.filesystemeventargs.aspx
        RaiseEvent FileSystemChanged(e.FullPath)
    End Sub

    Private Sub _new(ByVal source As Object, ByVal e As FileSystemEventArgs)
        'https://msdn.microsoft.com/en-us/library/system.io.filesystemeventargs.aspx
        RaiseEvent FileSystemChanged(e.FullPath)
    End Sub

    Private Sub _delete(ByVal source As Object, ByVal e As FileSystemEventArgs)
        'https://msdn.microsoft.com/en-us/library/system.io.filesystemeventargs.aspx
        RaiseEvent FileSystemChanged(e.FullPath)
    End Sub

    ''' <summary>
    ''' For a rename only the new path is passed on; the old path in e.OldFullPath is dropped.
    ''' </summary>
    Private Sub _name(ByVal source As Object, ByVal e As RenamedEventArgs)
        RaiseEvent FileSystemChanged(e.FullPath)
    End Sub

End Class
