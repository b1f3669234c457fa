' Runs a LIKE query against the SQLite index on a background thread and shows the matching paths
' in Fmain.lstResults. readDB starts a thread on read, which collects every row into lst and then
' posts a single AddFiles call to the UI thread. AddFiles fills the list, reports the time
' measured by stp, and disposes the control, so each instance serves one query.
Imports System.Data
Imports System.Data.sqlite
Imports System.IO

Namespace TSM_searcher
    Public Class dbreader
        Inherits Control

        Dim fileName As String = Fmain.dbFileName
        Dim thrd As System.Threading.Thread

        Delegate Sub FileListDelegate(ByVal files As [String](), ByVal startIndex As Integer, ByVal count As Integer)
        Private _fileListDelegate As New FileListDelegate(AddressOf AddFiles)
        Dim lst As New List(Of String)
        Dim stp As Stopwatch

        Private Sub read(ByVal query As String)

            If File.Exists(fileName) Then
                Dim srcommand As SQLiteCommand
                Dim srreader As SQLiteDataReader = Nothing
                Dim connectString As String = "Data Source=" & fileName & ";"

                stp = New Stopwatch
                stp.Start()

                Dim cn As New SQLiteConnection(connectString)

                'apertura connessione
                If cn.State = ConnectionState.Closed Then
                    cn.Open()
                End If

                'comando da eseguire
                Dim cmd As String = "select path from files where path like @query"

                srcommand = New SQLiteCommand(cmd, cn)
                ' The text is bound as a parameter, so any % or _ wildcards come from the caller;
                ' for example "%report%" matches every path containing report.
                srcommand.Parameters.AddWithValue("@query", query)

                Try 'lettura dati

                    srreader = srcommand.ExecuteReader
                    While srreader.Read
                        lst.Add(srreader.GetString(0))


                    End While
                    ' Rows are sent in one batch only after reading ends, and AddFiles reads
                    ' lst.Count again for its status text.
                    BeginInvoke(_fileListDelegate, New Object() {lst.ToArray(), 0, lst.Count})
                Finally

                    If srreader IsNot Nothing Then srreader.Close()
                    cn.Close()

                End Try

            Else
                ' This runs on the reading thread, so the message goes to the main window's thread.
                BeginInvoke(New MethodInvoker(Sub() Fmain.usercomm.Text = "Index not found. Please create a new one."))
            End If

        End Sub

        Private Sub AddFiles(ByVal files As [String](), ByVal startIndex As Integer, ByVal count As Integer)
            ' This method runs on the primary thread even though the reading thread invoked it

            Dim errorCounts As Long

            Fmain.lstResults.BeginUpdate()

            ' Counting count down adds entries from the last one back to startIndex; with
            ' startIndex 0 and count 3 the order is files(2), files(1), files(0).
            While (count > 0)
                count -= 1
                Try
                    Fmain.lstResults.Items.Add(files(startIndex + count))
                Catch ex As Exception
                    errorCounts += 1
                End Try
            End While

            Fmain.lstResults.EndUpdate()
            stp.Stop()

            ' The time covers everything from before the connection opened to after the list was
            ' filled.
            Fmain.Text = "Search Complete: " & stp.ElapsedMilliseconds / 1000 & "s, found: " & lst.Count & " elements."
            ' Each index search adds a new reader to Fmain; this one's work is done.
            Me.Dispose()

        End Sub

        Public Sub readDB(ByVal s As String)
            Try
                ' The query string s reaches read as its argument through Start.
                thrd = New System.Threading.Thread(AddressOf read)
                thrd.Start(s)
            Catch
                MsgBox("Error while reading.")
            End Try
        End Sub

    End Class

End Namespace
