' On load, this form asks whether to build a new index. If the answer is yes, it creates a
' dbindexer control, adds it to the form, sets Fmain.indexing and starts bckINdexer. The
' constructor runs first: it sets the progress bar's maximum to the number of ready drives, which
' the status text then reports, and it disables can_ind. DoWork marshals dbindexer.BeginSearch
' back onto the UI thread. can_ind closes this form and shows Fmain only once indexed is True.
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Security.AccessControl
Imports TheSearcher.TSM_searcher
Public Class frmIndexer
    Private longnameErr As Boolean = False
    Private longnameErrCount As Integer = 0
    Private Event searchcomp As EventHandler
    Public Event searchcomplete As EventHandler
    Public wat As New Stopwatch
    Dim indexer As dbindexer
    Public indexed As Boolean = False
    Private Sub frmIndexer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If MsgBox("Do you want to create a new index?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then

            indexer = New dbindexer()
            Me.Controls.Add(indexer)
            ' Calling RunWorkerAsync on a worker that is already running throws
            ' InvalidOperationException, so it is started only when idle.
            If Not Me.bckINdexer.IsBusy Then
                Fmain.indexing = True
                Me.lblStatus.Text = "Indexing started in " & Me.pbar.Maximum & " drives."
                Me.bckINdexer.RunWorkerAsync()
            End If

        Else
            Me.Close()
        End If
    End Sub

    Public Sub New()
        InitializeComponent()
        Dim drivesReadycount As Integer = 0
        For s As Integer = 0 To My.Computer.FileSystem.Drives.Count - 1
            If My.Computer.FileSystem.Drives(s).IsReady Then
                drivesReadycount += 1
            End If
        Next
        pbar.Maximum = drivesReadycount
        pbar.Value = 0
        Me.can_ind.Enabled = False
    End Sub

    Private Sub bckINdexer_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bckINdexer.DoWork
        ' Runs on the worker thread, so it must not touch form controls directly: BeginSearch,
        ' which touches Fmain's list and title, runs on the UI thread and starts the walk.
        indexer.Invoke(New Action(Of String)(AddressOf indexer.BeginSearch), "*.*")
    End Sub

    Private Sub can_ind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles can_ind.Click
        If Me.indexed = True Then
            Me.Close()
            Fmain.showme()
        End If
    End Sub

End Class
