Imports System.IO
Imports System.Data
Imports System.Data.sqlite
Namespace TSM_searcher
''' <summary>
''' Control that builds the index. It recreates the database, starts one worker per ready drive,
''' inserts every path found inside one transaction, and commits once all workers have finished.
''' </summary>
Public Class dbindexer
    Inherits Control


    Private watch As New Stopwatch
    Public searchdone As Boolean = False

    Dim getcount As Long
    Dim errorCounts As Long


    Public SEARCHALLDRIVES As Boolean = False


    Dim thrd() As System.Threading.Thread

    Private _searchCriteria As String
    Private _searching As [Boolean]
    Private _deferSearch As [Boolean]

    Private _fileListDelegate As New FileListDelegate(AddressOf AddFiles)
    Private _onSearchComplete As New EventHandler(AddressOf OnSearchComplete)

    Dim strfiles() As String = {}
    Dim strfilescount As Long
    Dim threadcount As Integer
    Dim finishedthreads As Integer

    Dim cn As SQLiteConnection
    Dim cmd As SQLiteCommand
    Dim fileName As String = Fmain.dbFileName
    Dim connectString As String = "Data Source=" & fileName & ";"

    ''' <summary>
    ''' Deleting the file makes each index run start from an empty table. The insert command is
    ''' prepared once and then reused, with only parameter 0 changing.
    ''' </summary>
    Public Sub createdb()

        ' elimino il database
        If File.Exists(fileName) Then
            File.Delete(fileName)
        End If

        ' inizializzo connessione database
        cn = New SQLiteConnection()
        cn.ConnectionString = connectString
        cn.Open()

        cmd = New SQLiteCommand(cn)
        cmd.CommandText = "create table if not exists files(path text(260));"
        cmd.ExecuteNonQuery()

        cmd = New SQLiteCommand("insert into files values (@file)", cn)
        cmd.CommandType = CommandType.Text

        cmd.Parameters.Add(New SQLiteParameter("@file", DbType.String, "path"))
        cmd.Prepare()

    End Sub


    Property SearchCriteria() As [String]
        Get
            Return _searchCriteria
        End Get
        Set(ByVal Value As [String])
            Dim wasSearching As [Boolean] = Searching
            If wasSearching Then
                StopSearch()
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
    ''' This runs on the UI thread, so inserts from all drive threads go through the single
    ''' connection one at a time. A failed insert shows its exception text in the list unless that
    ''' text matches an entry of strfiles.
    ''' </summary>
    Private Sub AddFiles(ByVal files As [String](), ByVal startIndex As Integer, ByVal count As Integer)
        ' This method runs on the primary thread even though a worker thread invoked it
        Me.getcount = getcount + count

        While (count > 0)
            count -= 1
            Try
                cmd.Parameters(0).Value = files(startIndex + count)
                cmd.ExecuteNonQuery()

            Catch ex As Exception

                Dim find As Boolean = False

                For Each once As String In strfiles
                    If ex.ToString = once Then
                        find = True
                    End If
                Next

                If Not find Then
                    Fmain.lstResults.Items.Add(ex.ToString)
                End If

                Me.errorCounts += 1

            End Try
        End While
    End Sub

    Sub BeginSearch(ByVal str As String)

        If Searching Then
            Return
        End If

        Me._searchCriteria = str
        If Me.IsHandleCreated Then
            ' If the window handle isn't created yet, calling BeginInvoke might throw an exception.
            ' Instead, don't start the search now but set a flag. The search will be begun in the 
            ' OnHandleCreated method.

            Call createdb()

            ' The transaction must exist before the workers post any inserts, so every row falls
            ' inside it. Without it, SQLite commits each insert on its own.
            trans = cn.BeginTransaction()
            Call indexall()

            _searching = True
            watch.Start()
            Fmain.Text = "starting || " & watch.ElapsedMilliseconds / 1000 & " "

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

    Dim trans As SQLiteTransaction

    ''' <summary>
    ''' This runs once for each drive thread that finishes. The progress bar advances every time,
    ''' but commit, close and the final report happen only once every drive thread has posted it.
    ''' </summary>
    Private Overloads Sub OnSearchComplete(ByVal sender As Object, ByVal e As EventArgs)

        ' registrazione ultima lettera di unità

        Try

            ' Progress errors are ignored so the completion check below still runs.
            frmIndexer.pbar.Value += 1
            frmIndexer.lblStatus.Text = "Indexed: " & frmIndexer.pbar.Value & " drives of total " & frmIndexer.pbar.Maximum

        Catch ex As Exception

        End Try

        ' controllo stato thread
        ' A thread posts this as its last step and may still be alive here, so the posts are
        ' counted: threadcount - 1 threads were started.
        finishedthreads += 1

        If finishedthreads = threadcount - 1 Then

            ' ripristinamento aggiornamento lista
            Fmain.lstResults.EndUpdate()

            ' The commit comes after EndUpdate and before the connection closes; all pending
            ' inserts were queued ahead of this call on the UI thread.
            trans.Commit()
            trans.Dispose()
            cn.Close()

            watch.Stop()
            Fmain.usercomm.Text = "Indexed in " & watch.ElapsedMilliseconds / 1000 & "s ,files count: " & getcount & " with errors " & errorCounts
            frmIndexer.lblStatus.Text = "Indexed all drives: " & (watch.ElapsedMilliseconds / 1000) & "s"
            getcount = 0
            errorCounts = 0

            ' threadcount includes the empty entry after the final comma, so threadcount - 2 is
            ' the last assigned index.
            For i = 0 To threadcount - 2
                Try
                    If thrd(i).IsAlive = True Then
                        thrd(i).Abort()
                        thrd(i).Join()
                    End If
                Catch ex As Exception

                End Try
            Next

            Fmain.indexing = False
            Beep()
            frmIndexer.indexed = True
            frmIndexer.can_ind.Enabled = True
            frmIndexer.can_ind.Text = "Indexing done. Click to close this window."
            Fmain.radioIndex.Enabled = True

            RaiseEvent SearchComplete(sender, e)

        End If

    End Sub

    Sub StopSearch()

        If Not (_searching) Then
            Return
        End If

    End Sub

    Private Sub RecurseDirectory(ByVal searchPath As String)
        Dim searchDir As String
        Dim searchPattern As String
        Dim files() As String
        Dim directories() As String

        searchDir = (Path.GetDirectoryName(searchPath))

        searchPattern = (Path.GetFileName(searchPath))

        If searchDir Is Nothing Or searchPattern is Nothing then Exit Sub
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
        While (fileIndex < files.Length)
            fileCount = 20
            If fileCount + fileIndex >= files.Length Then
                fileCount = files.Length - fileIndex
            End If

            BeginInvoke(_fileListDelegate, New Object() {files, fileIndex, fileCount})

            fileIndex += fileCount
        End While

        directories = Directory.GetDirectories(searchDir)
        For Each d As String In directories

            ' Now call this method to find all subfolders under searchDir
            Me.RecurseDirectory(Path.Combine(d, searchPattern))
        Next

    End Sub

    Private Sub ThreadProcedure(ByVal s As String)
        ' This method runs on a worker thread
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


    Private Sub indexall()

        Dim alldrives As String = ""
        Dim drivescounter As Integer = 0

        ' Drive names end in a backslash, so "C:\" joined with "*.txt" gives "C:\*.txt", which
        ' RecurseDirectory splits back into folder and pattern.
        For p = 0 To My.Computer.FileSystem.Drives.Count - 1
            If My.Computer.FileSystem.Drives.Item(p).IsReady Then
                alldrives += My.Computer.FileSystem.Drives.Item(p).Name & ","
                drivescounter += 1
            End If
        Next

        ' The trailing comma leaves an empty last element. Two ready drives give "C:\,D:\," and
        ' three elements, so only Count - 2 of them start threads.
        Dim strdrives() As String = alldrives.Split(",")

        ' This gives drivescounter + 1 slots, one more than the number of threads started.
        ReDim thrd(drivescounter)
        threadcount = strdrives.Count


        Fmain.lstResults.BeginUpdate()

        For p = 0 To strdrives.Count - 2
            thrd(p) = New System.Threading.Thread(AddressOf ThreadProcedure)
            thrd(p).Start(strdrives(p) & _searchCriteria)
        Next

    End Sub


End Class
End Namespace
