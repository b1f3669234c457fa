''' <summary>
''' Drive watcher. Fmain_Load makes one per ready fixed drive, sets path to the drive's root and
''' shows it. The form stays out of sight; each file created under path, subfolders included, is
''' queued in Fmain.toBePushedToIndex unless the indexer is rebuilding db.tsm.
''' </summary>
Public Class frmDriveWatcher
    Public path As String

    Private Sub frmDriveWatcher_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The handle exists from here on, so the watcher's events reach the UI thread's Fmain.
        watcher.Path = path
        watcher.EnableRaisingEvents = True
    End Sub

    Private Sub frmDriveWatcher_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Me.Hide()
    End Sub

    Private Sub frmDriveWatcher_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        watcher.Dispose()
    End Sub

    Private Sub watcher_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles watcher.Created
        If Not Fmain.indexing Then
            Fmain.toBePushedToIndex.Add(e.FullPath)
        End If
    End Sub
End Class
