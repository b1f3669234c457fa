Imports System.IO
Imports System.Data.Oledb
Imports System.ComponentModel
Imports System.Data.SQLite

''' <summary>
''' Main window. Normal search walks a folder with a search_em_all control on backySearcher. Index
''' search passes a LIKE pattern to dbreader.readDB against db.tsm.
''' </summary>
Public Class Fmain
    Private activeSearcher As TSM_searcher.search_em_all
    Public indexing As Boolean = False
    Private searchIndex As TSM_searcher.dbreader
    Public strFile As String
    Public strFolder As String
    Public indexes As String
    Public windir As String
    Public str_copyFile As String
    Public dbFileName As String = IO.Path.Combine(My.Application.Info.DirectoryPath, "db.tsm")
    Public indexarr() As String
    Public toBePushedToIndex As New List(Of String)()
    Public searchWithinArr() As String
    Public indexcount As Integer = 0
    Public Delegate Sub notify(ByVal text As String, ByVal msg As String)
    Public sendTEXT As notify
    Dim n(3) As Integer 'for sniffer ff format with w in it
    Dim loc As Point
    Dim indexloaded As Boolean = False
    Dim Sniff() As frmDriveWatcher
    Dim toWatch As Boolean = True
    Public EXTENSIVESEARCH As Boolean = False
    
    ''' <summary>
    ''' Both text boxes are multiline, so pasted text can end in a line break, which is dropped
    ''' whole. Only strings longer than one character are checked.
    ''' </summary>
    Private Function RemoveNewLine(ByVal s As String) As String
        ' dealing with texts that contain newline and the
        ' streamreader.line thing, to work with sqlite
        If (s.Length > 1) AndAlso (Mid(s, s.Length - 1, s.Length) = vbCrLf) Then
            Return Mid(s, 1, s.Length - 2)
        Else
            Return s
        End If
    End Function
    Private Sub selectFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selectFolder.Click
        'for getting the search folder on the first box
        ' this is a temporary solution for getting the
        ' start directories for searching
        Me.Hide()
        ' The form stays hidden while the dialog is open and is faded back in by showme.
        FolderBrowser.ShowDialog()
        txtFolder.Text = FolderBrowser.SelectedPath
        showme()
    End Sub
    Private Sub txtFolder_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFolder.KeyDown
        ' Both text boxes are multiline. Suppressing the key keeps Enter from adding a line break
        ' to the text.
        If e.KeyCode = Keys.Enter Then
            'if enter is been pushed, then
            'focus will now be in the txtBox
            e.SuppressKeyPress = True
            txtFile.Focus()
        ElseIf e.KeyCode = Keys.Escape Then
            ShowIcon = False
            ShowInTaskbar = False
            Me.Hide()
        End If
    End Sub
    Private Sub NORMAL_START()
        Dim STR As String = ""
        Try
            ' A single letter is taken as a drive, so "C" becomes "C:\".
            If txtFolder.TextLength = 1 Then
                strFolder = strFolder + ":\"
                STR = strFolder + strFile
            ElseIf Mid(txtFolder.Text, txtFolder.TextLength, 1) = "\" Then
                STR = strFolder + strFile
            Else
                strFolder = strFolder + "\"
                STR = strFolder + strFile
            End If
            Me.Text = "Querying " + strFile + " in " + strFolder
            lstResults.Items.Clear()

            ' A new search_em_all control is created for every search and added to the form, once
            ' the walk of the previous one is stopped. backySearcher hands STR to its BeginSearch
            ' on the UI thread, which touches this form's list; the walk itself runs on the
            ' control's own thread.
            If activeSearcher IsNot Nothing Then activeSearcher.StopSearch()
            activeSearcher = New TSM_searcher.search_em_all
            Me.Controls.Add(activeSearcher)
            ' RunWorkerAsync throws InvalidOperationException while backySearcher is still busy,
            ' and the empty Catch ignores it.
            backySearcher.RunWorkerAsync(STR)
        Catch
        End Try
    End Sub
    Private Sub Fmain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        NotifyIcon1.Icon = Me.Icon
        NotifyIcon1.Visible = True
        ' ProgramFiles(0) is the first character of the path, so windir holds only the drive
        ' letter, e.g. "C" for "C:\Program Files".
        windir = My.Computer.FileSystem.SpecialDirectories.ProgramFiles(0)
        ' The timer ticks every 5000 ms instead of the designer's 60000.
        tmrPushToIndex.Interval = 5000
        If toWatch Then
            Dim i As Integer
            ' One frmDriveWatcher is created for each drive that is both ready and fixed. Sniff
            ' grows by one each time, so i counts matching drives only and Sniff has no gaps. path
            ' gets the drive root, e.g. "C:\".
            For drv = 0 To My.Computer.FileSystem.Drives.Count - 1
                Try
                    If My.Computer.FileSystem.Drives(drv).IsReady And My.Computer.FileSystem.Drives(drv).DriveType = IO.DriveType.Fixed Then
                        ReDim Preserve Sniff(i)
                        Sniff(i) = New frmDriveWatcher
                        Sniff(i).path = My.Computer.FileSystem.Drives(drv).Name
                        Sniff(i).Show()
                        i += 1
                    End If
                Catch ex As Exception
                    MsgBox(ex.ToString)
                End Try
            Next
        End If
        ' The index option is offered only when db.tsm exists next to the executable, and it is
        ' then preselected.
        If Not My.Computer.FileSystem.FileExists(dbFileName) Then
            radioIndex.Enabled = False
        Else
            radioIndex.Enabled = True
            radioIndex.Checked = True
        End If

    End Sub
  
    Private Sub txtFile_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtFile.KeyDown
        'start searching in the specified dirs
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            setstrings()
            Me.Text = "Searching..."
            If radioIndex.Checked = True Then
                INDEX_START(toLikePattern(strFile))
            ElseIf radioActive.Checked = True Then
                NORMAL_START()
            End If

        ElseIf e.KeyCode = Keys.Escape Then
            ShowIcon = False
            ShowInTaskbar = False
            Me.Hide()
        End If
    End Sub
    Private Sub INDEX_START(ByVal s As String)
        If My.Computer.FileSystem.FileExists(dbFileName) = True Then

            lstResults.Items.Clear()
            ' Pending paths are written first so the query below already sees them.
            pushIntoIndex()
            Dim reader As New TSM_searcher.dbreader
            Me.Controls.Add(reader)
            reader.readDB(s)

        Else
            usercomm.Text = "No Index found. Please create an index."
            radioActive.Checked = True
            indexloaded = False
        End If


    End Sub
    ''' <summary>
    ''' Turns the typed wildcards into SQL LIKE wildcards for the index query. "*" becomes "%" and
    ''' "?" becomes "_", so "*rep?rt.*" becomes "%rep_rt.%". A "%" or "_" typed by the user passes
    ''' through unchanged and also acts as a wildcard.
    ''' </summary>
    Private Function toLikePattern(ByVal s As String) As String
        Dim st As String = ""
        For ss = 1 To s.Length 'kasazeis me % kai me _ ( * -> % , ? -> _)
            If Mid(s, ss, 1) = "*" Then
                st = st & "%"
            ElseIf Mid(s, ss, 1) = "?" Then
                st = st & "_"
            Else
                st = st & Mid(s, ss, 1)
            End If
        Next
        Return st
    End Function
    Private Sub radioIndex_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioIndex.CheckedChanged
        'selecting the index checkbox. If there is no indexDB
        'file then it disabled
        If radioIndex.Checked = True Then
            If IO.File.Exists(dbFileName) = True Then
                txtFolder.Enabled = False

                txtFile.Focus()
            Else
                radioIndex.Enabled = False
                usercomm.Text = "Index not found. Please create a new one."
            End If
        End If
    End Sub
    ''' <summary>
    ''' Turns txtFile into a wildcard pattern in strFile. A name without a dot is wrapped, so
    ''' "report" becomes "*report*.*" while "rep*" becomes "*rep*". A name with a dot only gets a
    ''' leading "*", so "a.txt" becomes "*a.txt". Always returns True. On missing input both strings
    ''' stay empty and both boxes are cleared.
    ''' </summary>
    Private Function setstrings()

        strFile = "" : strFolder = ""
        If txtFolder.Enabled Then
            If txtFile.TextLength > 0 And txtFolder.TextLength > 0 Then
                strFolder = RemoveNewLine(Trim(txtFolder.Text))
                strFile = RemoveNewLine(Trim(txtFile.Text))
                If InStr(strFile, ".", CompareMethod.Text) > 0 Then
                    If Mid(strFile, 1, 1) = "*" Then
                    Else
                        strFile = "*" & strFile
                    End If
                    'FOR POSSIBLE EXTENSIVE SEARCH
                    If EXTENSIVESEARCH Then
                        Dim q As Integer = InStr(1, strFile, ".", CompareMethod.Text)
                        If Mid(strFile, q - 1, 1) = "*" Then
                        Else
                            strFile = Mid(strFile, 1, q - 1) & "*" & Mid(strFile, q, strFile.Length)
                        End If
                    End If
                Else
                    If Mid(strFile, 1, 1) = "*" Then
                    Else
                        strFile = "*" & strFile
                    End If
                    If Mid(strFile, strFile.Length, strFile.Length) = "*" Then
                    Else
                        strFile = strFile + "*.*"
                    End If
                End If

            Else
                MsgBox("Please check that the Folder Name and/or File Name are correctly placed.")
                txtFile.Text = ""
                txtFolder.Text = ""
            End If
        Else
            If txtFile.TextLength > 0 Then
                strFile = RemoveNewLine(Trim(txtFile.Text))
                If InStr(strFile, ".", CompareMethod.Text) > 0 Then
                    If Mid(strFile, 1, 1) = "*" Then
                    Else
                        strFile = "*" & strFile
                    End If
                    'FOR POSSIBLE EXTENSIVE SEARCH
                    If EXTENSIVESEARCH Then
                        Dim q As Integer = InStr(1, strFile, ".", CompareMethod.Text)
                        If Mid(strFile, q - 1, 1) = "*" Then
                        Else
                            strFile = Mid(strFile, 1, q - 1) & "*" & Mid(strFile, q, strFile.Length)
                        End If
                    End If
                Else
                    If Mid(strFile, 1, 1) = "*" Then
                    Else
                        strFile = "*" & strFile
                    End If
                    If Mid(strFile, strFile.Length, strFile.Length) = "*" Then
                    Else
                        strFile = strFile + "*.*"
                    End If
                End If
            Else
                MsgBox("Please check that the and/or File Name are correctly placed.")
                txtFile.Text = ""
                txtFolder.Text = ""
            End If
        End If

        Return True

    End Function
    Private Sub radioActive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radioActive.CheckedChanged
        If radioActive.Checked Then
            txtFolder.Enabled = True
            txtFolder.Focus()
        End If
    End Sub
    Private Sub NotifyIcon1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        'showing the form after minimizing
        ShowIcon = True
        ShowInTaskbar = True
        showme()

    End Sub
    ''' <summary>
    ''' fadePercent is the opacity in percent. It rises by 10 on each 25 ms tick, so the fade-in
    ''' ends after 10 ticks, about 250 ms, and fadePercent is reset for the next fade.
    ''' </summary>
    Dim fadePercent As Integer
    Private Sub tmrVisualEffects_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrVisualEffects.Tick
        'Visual Fade Effects-on-Off
        Opacity = fadePercent / 100
        fadePercent += 10
        If fadePercent >= 100 Then
            tmrVisualEffects.Stop()
            fadePercent = 0
            tmrVisualEffects.Enabled = False
            Opacity = 1
        End If
    End Sub
    ''' <summary>
    ''' loc is updated by Fmain_LocationChanged, so the form comes back where it was last moved.
    ''' </summary>
    Public Sub showme()
        'sub for showing the form ABOVE ALL the windows
        'and fading the form in
        Location = loc
        Try
            Opacity = 0
            Show()
            tmrVisualEffects.Enabled = True
            tmrVisualEffects.Start()
        Catch
            Opacity = 1
            Show()
        End Try
        Me.Activate()
    End Sub
    Private Sub Fmain_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        loc = Location
    End Sub
    ''' <summary>
    ''' Reads index.mdb through Jet from the current working directory, not db.tsm. Rows whose file
    ''' is gone are dropped from the in-memory DataSet.
    ''' </summary>
    Private Sub bkwIndexUPDTR_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bkwIndexUPDTR.DoWork
        Dim constr As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data " & _
      "Source=index.mdb;Persist Security Info=False"
        ' Create database command string.
        Dim str4adapter As String = "Select path from indexes"
        ' Create the data adapter.
        Dim dataAD As New OleDbDataAdapter(str4adapter, constr)
        ' Create a dataset object (virtual database set).
        Dim vDataSet As New DataSet
        ' Retrieve database records and enter them locally into the vDataSet object.
        dataAD.Fill(vDataSet)
        'now checking the rows for non-existing paths
        For rws As Integer = 0 To vDataSet.Tables(0).Rows.Count - 1
            ' Delete only marks the row, so the row count and the indexes stay the same during the
            ' loop. AcceptChanges below then removes the marked rows from the DataSet.
            If Not My.Computer.FileSystem.FileExists(vDataSet.Tables(0).Rows(rws).Item(0).ToString) Then
                vDataSet.Tables(0).Rows(rws).Delete()
            End If
        Next
        vDataSet.Tables(0).AcceptChanges()
    End Sub


    Private Sub backySearcher_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles backySearcher.DoWork
        activeSearcher.Invoke(New Action(Of String)(AddressOf activeSearcher.BeginSearch), e.Argument.ToString)
    End Sub

    Private Sub StartSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StartSearchToolStripMenuItem.Click
        setstrings()
        Me.Text = "Searching..."
        If radioIndex.Checked = True Then
            INDEX_START(toLikePattern(strFile))
        ElseIf radioActive.Checked = True Then
            NORMAL_START()
        End If

    End Sub
    ''' <summary>
    ''' Copies the results, lower-cased, into searchWithinArr. In normal mode the copy is made only
    ''' when searchdone is True; otherwise the previous array stays. Before any normal search
    ''' activeSearcher is Nothing, and the Catch absorbs that.
    ''' </summary>
    Private Sub SearchWithinSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SearchWithinSearchToolStripMenuItem.Click
        Try
            If radioActive.Checked = True Then
                If activeSearcher.searchdone = True Then
                    ReDim searchWithinArr(lstResults.Items.Count - 1)
                    For i = 0 To lstResults.Items.Count - 1
                        searchWithinArr(i) = lstResults.Items(i).ToString.ToLower
                    Next
                End If
                ' Gives Frmcbobox half the form width, centred horizontally at mid height. For
                ' Left 100 and Width 905 it gets Width 452 and Left 326.
                Frmcbobox.Width = (Me.Width / 2)
                Frmcbobox.Left = Me.Left + (Me.Width / 4)
                Frmcbobox.Top = (Me.Top + (Me.Height / 2))
                Frmcbobox.Show()
            ElseIf radioIndex.Checked = True And lstResults.Items.Count > 0 Then
                ReDim searchWithinArr(lstResults.Items.Count - 1)
                For i = 0 To lstResults.Items.Count - 1
                    searchWithinArr(i) = lstResults.Items(i).ToString.ToLower
                Next
                Frmcbobox.Width = (Me.Width / 2)
                Frmcbobox.Left = Me.Left + (Me.Width / 4)
                Frmcbobox.Top = (Me.Top + (Me.Height / 2))
                Frmcbobox.Show()
            End If
        Catch ex As Exception
            'normal exception
        End Try
    End Sub
    Private Sub HideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideToolStripMenuItem.Click
        If Me.Disposing Then
        Else
            ShowIcon = False
            ShowInTaskbar = False
            Me.Hide()
        End If

    End Sub

    Private Sub lstResults_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstResults.Click
        Try
            If lstResults.Items.Count > 0 Then
                usercomm.Text = lstResults.SelectedItem.ToString
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub lstResults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstResults.DoubleClick
        ' Process.Start throws when no application is associated with the file type, and On Error
        ' turns that into the message below. An empty selection ends up there too.
        On Error GoTo err
        If My.Computer.FileSystem.FileExists(lstResults.SelectedItem.ToString) Then
            Process.Start(lstResults.SelectedItem.ToString)
        Else
            MsgBox("This file doesn't exists")
        End If
        Exit Sub
err:
        MsgBox("TheSearcher cannot find any application to open this file")
    End Sub

    Private Sub StopSearchToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopSearchToolStripMenuItem.Click
        If activeSearcher IsNot Nothing Then activeSearcher.StopSearch()
    End Sub
    Private Sub cpyAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpyAdd.Click
        Try
            ' usercomm.Text holds the path set by lstResults_Click, so these actions only run after a
            ' click has put an existing file there.
            If lstResults.Items.Count > 0 And IO.File.Exists(usercomm.Text) Then
                Clipboard.Clear()
                Clipboard.SetText(lstResults.SelectedItem.ToString)
                usercomm.Text = "Address copied: " + lstResults.SelectedItem.ToString
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub opnFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles opnFolder.Click
        Try
            If lstResults.Items.Count > 0 And IO.File.Exists(usercomm.Text) Then
                ' The quotes keep paths with spaces intact for explorer /select.
                Shell("explorer /select,""" + lstResults.SelectedItem.ToString + """", AppWinStyle.NormalFocus)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub cpyFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cpyFile.Click
        Try
            If lstResults.Items.Count > 0 And IO.File.Exists(usercomm.Text) Then
                If copyDiolog.ShowDialog() = DialogResult.OK Then
                    str_copyFile = copyDiolog.FileName
                    bckCopy.RunWorkerAsync(usercomm.Text)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub bckCopy_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bckCopy.DoWork
        ' Runs on the worker thread. The source is the path usercomm.Text held when Copy was
        ' clicked and the target is the name picked in copyDiolog.
        FileCopy(e.Argument, str_copyFile)
    End Sub

    Private Sub bckCopy_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bckCopy.RunWorkerCompleted
        If e.Error Is Nothing Then
            NotifyIcon1.ShowBalloonTip(1000, "Copy File", "File copied." + vbCrLf + "New file is:" + vbCrLf + str_copyFile, ToolTipIcon.Info)
        Else
            NotifyIcon1.ShowBalloonTip(1000, "Copy File", e.Error.Message, ToolTipIcon.Error)
        End If
        Beep()
    End Sub

    Private Sub ClearToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ClearToolStripMenuItem.Click
        lstResults.Items.Clear()
    End Sub

    Private Sub CreateNewIndexToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles CreateNewIndexToolStripMenuItem.Click
        frmIndexer.Show()
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Writes the queued paths into the files table of db.tsm inside one transaction, so SQLite
    ''' commits once instead of once per row. Nothing happens when the file is missing or the queue
    ''' is empty.
    ''' </summary>
    Public Sub pushIntoIndex()     
        If IO.File.Exists(dbFileName) And toBePushedToIndex.Count > 0 Then
            Try
                usercomm.Text = "Updating index..."
                'open the sqlite index database file
                Dim strSQLiteConnection As String = "Data Source=" & dbFileName + ";"
                Dim SQLiteConnection As New SQLite.SQLiteConnection(strSQLiteConnection)
                If SQLiteConnection.State = ConnectionState.Closed Then
                    SQLiteConnection.Open()
                End If

                'Now create a command for adding parameterized 
                'insert commands 
                Dim SQLiteInsertCommand As New SQLite.SQLiteCommand("insert into files values (@file)", SQLiteConnection)
                SQLiteInsertCommand.CommandType = CommandType.Text

                'And indicate the type of the arguments 
                SQLiteInsertCommand.Parameters.Add(New SQLite.SQLiteParameter("@file", DbType.String, "path"))

                'Prepare the command for iterative style execution 
                SQLiteInsertCommand.Prepare()

                Dim SQLiteTransaction As SQLite.SQLiteTransaction = SQLiteConnection.BeginTransaction()
                Try
                    For Each s In toBePushedToIndex
                        ' SQLite keeps its rollback journal beside the database as db.tsm-journal.
                        ' That path is skipped so the index never lists its own temporary file.
                        ' Empty strings are skipped as well.
                        If s.Length > 0 And s <> dbFileName + "-journal" Then
                            SQLiteInsertCommand.Parameters(0).Value = s
                            SQLiteInsertCommand.ExecuteNonQuery()
                        End If
                    Next
                    ' The rows are committed and the queue emptied only when every insert succeeded;
                    ' after a failure nothing is written and the queue is kept for the next push.
                    SQLiteTransaction.Commit()
                    toBePushedToIndex.RemoveRange(0, toBePushedToIndex.Count)
                    usercomm.Text = "Updated."
                Catch e As Exception
                    SQLiteTransaction.Rollback()
                    usercomm.Text = "Index not updated: " & e.Message
                Finally
                    SQLiteTransaction.Dispose()
                    SQLiteConnection.Close()
                End Try
            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub tmrPushToIndex_Tick(sender As Object, e As System.EventArgs) Handles tmrPushToIndex.Tick
        pushIntoIndex()
    End Sub
End Class
