Imports System.IO
Namespace TSM_searcher
''' <summary>
''' Control that searches the file system on one worker thread and fills Fmain.lstResults in
''' batches posted to the UI thread. It disposes itself when the search ends, so each instance
''' serves a single search.
''' </summary>
Public Class search_em_all
    Inherits Control

    ' The possible states of a object searching for files:
    ' 1) it isn't searching and isn't able to search
    ' 2) it isn't searching and is able to search
    ' There is no IsSearching state because that's immediately followed by either    
    ' state 1 or state 3
    ' 3) it is searching
    '  -- there is no IsStopping state because that's immediately followed by state 1        
    ' From state 2, if a new search is requested, the object transitions to the stopped
    ' state then immediately transitions to start searching.

    Private watch As New Stopwatch
    Public searchdone As Boolean = False
    Public getcount As Long

    Public errorCounts As Long

    Public SEARCHALLDRIVES As Boolean = False

    Dim thrd As System.Threading.Thread

    Private _searchCriteria As String
    Private _searching As [Boolean]
    Private _deferSearch As [Boolean]
    ' Completions still to come from walks that SearchCriteria aborted to start again.
    Private _abortedForRestart As Integer

    Private _fileListDelegate As New FileListDelegate(AddressOf AddFiles)
    Private _onSearchComplete As New EventHandler(AddressOf OnSearchComplete)

    Property SearchCriteria() As [String]
        Get
            Return _searchCriteria
        End Get
        Set(ByVal Value As [String])
            ' The search restarts with the new criteria only when one was running; otherwise the
            ' value is just stored for the next BeginSearch.
            Dim wasSearching As [Boolean] = Searching
            If wasSearching Then
                StopSearch()
                _abortedForRestart += 1
            End If
            _searchCriteria = Value
            If wasSearching Then
                BeginSearch(_searchCriteria)
            End If
        End Set
    End Property

    ReadOnly Property Searching() As [Boolean]
        Get
            Return _searching
        End Get
    End Property

    Event SearchComplete As EventHandler


    Event ListDblClick As EventHandler
    Event ListClick As EventHandler

    Delegate Sub FileListDelegate(ByVal files As [String](), ByVal startIndex As Integer, ByVal count As Integer)


    ''' <summary>
    ''' Items in a batch are added in reverse: count counts down, so startIndex 40 and count 20 adds
    ''' files(59) first and files(40) last. getcount grows by the whole batch even when some Add
    ''' calls fail; those failures go to errorCounts.
    ''' </summary>
    Private Sub AddFiles(ByVal files As [String](), ByVal startIndex As Integer, ByVal count As Integer)
        ' This method runs on the primary thread even though the worker thread invoked it
        Me.getcount = getcount + count

        While (count > 0)
            count -= 1
            Try
                Fmain.lstResults.Items.Add(files(startIndex + count))
            Catch ex As Exception
                Me.errorCounts += 1
            End Try
        End While
    End Sub


    ''' <summary>
    ''' While a search runs, a new request is ignored and str is dropped. The BeginUpdate here is
    ''' matched by the EndUpdate in OnSearchComplete.
    ''' </summary>
    Sub BeginSearch(ByVal str As String)
        If Searching Then
            Return
        End If
        Me._searchCriteria = str
        If Me.IsHandleCreated Then
            ' If the window handle isn't created yet, calling BeginInvoke might throw an exception.
            ' Instead, don't start the search now but set a flag. The search will be begun in the 
            ' OnHandleCreated method.
            Fmain.lstResults.Items.Clear()

            Fmain.lstResults.BeginUpdate()
            thrd = New System.Threading.Thread(AddressOf ThreadProcedure)
            thrd.Start(str)
            _searching = True

            watch.Reset()
            watch.Start()
            Fmain.Text = "starting || " & watch.ElapsedMilliseconds / 1000

        Else
            _deferSearch = True
        End If
    End Sub


    Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
        ' If the handle is being recreated, the component shouldn't be searching.
        If Not RecreatingHandle Then
            StopSearch()
        End If
        MyBase.OnHandleDestroyed(e)
    End Sub


    Protected Overrides Sub OnHandleCreated(ByVal e As EventArgs)
        MyBase.OnHandleCreated(e)
        If _deferSearch Then
            _deferSearch = False
            Me.BeginSearch(_searchCriteria)
        End If
    End Sub


    Private Overloads Sub OnSearchComplete(ByVal sender As Object, ByVal e As EventArgs)
        ' This method runs on the primary thread


        ' Make the GUI immediately available to accept more user input
        Fmain.lstResults.EndUpdate()
        ' A walk aborted by SearchCriteria ends here; the control goes on with the new walk.
        If _abortedForRestart > 0 Then
            _abortedForRestart -= 1
            Return
        End If
        ' getcount and errorCounts are read for the title before they are reset below.
        Fmain.Text = "done in [" & watch.ElapsedMilliseconds / 1000 & " s], count: " & Me.getcount & " || " & _searchCriteria & " with errors " & Me.errorCounts

        populateARR()
        Me.getcount = 0
        Me.errorCounts = 0

        RaiseEvent SearchComplete(sender, e)

        ' This disposes the control, so it cannot be used for another search.
        Me.Dispose()

    End Sub

    Sub StopSearch()
        If Not (_searching) Then
            Return
        End If
        ' Join waits for the aborted worker to end before the thread reference is cleared.
        If thrd.IsAlive = True Then
            thrd.Abort()
            thrd.Join()
        End If

        thrd = Nothing
        _searching = False

    End Sub


    Private Sub RecurseDirectory(ByVal searchPath As String)
        Dim searchDir As String
        Dim searchPattern As String
        Dim files() As String
        Dim directories() As String

        ' searchPath is a folder plus a pattern. "C:\Users\*.txt" gives searchDir "C:\Users" and
        ' searchPattern "*.txt". A bare root has no directory part, so searchDir is Nothing and
        ' the method exits.
        searchDir = (Path.GetDirectoryName(searchPath))

        searchPattern = (Path.GetFileName(searchPath))

        If searchDir Is Nothing Or searchPattern is Nothing then Exit Sub
        ' If the files in this folder cannot be listed, its subfolders are skipped as well.
        Try
            files = Directory.GetFiles(searchDir, searchPattern)
        Catch e As UnauthorizedAccessException
            ' A folder was encountered for which the current user doesn't have 
            ' access rights but execution can continue without it.
            Exit sub
        Catch e As IO.IOException
            Exit Sub
        End Try


        Dim fileIndex As Integer
        Dim fileCount As Integer

        fileIndex = 0
        ' The files go out in batches of 20. With 45 files, the batches are (0,20), (20,20) and
        ' (40,5).
        While (fileIndex < files.Length)
            fileCount = 20
            If fileCount + fileIndex >= files.Length Then
                fileCount = files.Length - fileIndex
            End If

            ' BeginInvoke queues the batch without waiting. Every batch shares the same files
            ' array.
            BeginInvoke(_fileListDelegate, New Object() {files, fileIndex, fileCount})

            fileIndex += fileCount
        End While

        directories = Directory.GetDirectories(searchDir)
        For Each d As String In directories

            ' Now call this method to find all subfolders under searchDir
            Me.RecurseDirectory(Path.Combine(d, searchPattern))
        Next

    End Sub


    ''' <summary>
    ''' The Finally block posts the completion even when the recursion throws or the thread is
    ''' aborted.
    ''' </summary>
    Private Sub ThreadProcedure(ByVal s As String)
        ' This method runs on the worker thread
        Try
            RecurseDirectory(s)
        Finally
            ' Not doing searching anymore
            _searching = False
            searchdone = True

            ' Notify the primary thread that the search is complete
            BeginInvoke(_onSearchComplete, New Object() {Me, EventArgs.Empty})

        End Try

    End Sub


    Public Sub populateARR()

        ' With an empty list this is ReDim (-1), which gives a zero-length array. Items are stored
        ' lowercased and in list order.
        ReDim Fmain.searchWithinArr(Fmain.lstResults.Items.Count - 1)

        For i = 0 To Fmain.lstResults.Items.Count - 1
            Fmain.searchWithinArr(i) = Fmain.lstResults.Items.Item(i).ToString.ToLower
        Next

    End Sub

End Class
End Namespace
