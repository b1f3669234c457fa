Imports System.IO
Imports System.Data.SQLite

''' <summary>
''' Each test works on db.tsm beside the program, written and read directly through SQLite by
''' MakeIndex and ReadIndex, while the program's own code fills or queries it.
''' </summary>
Public Class IndexTests
    Inherits OnThePc

    <Fact>
    Sub CreateNewIndexListsTheDrivesFiles()
        Dim dir = NewFolder("report.txt")
        ' This path must vanish from the new index: createdb deletes the old file before making
        ' the table, so nothing from it survives.
        MakeIndex("/gone.txt")
        Dim f = StartMain()
        Dim seen = Answer("Yes")
        f.CreateNewIndexToolStripMenuItem.PerformClick()
        Assert.Equal({"Do you want to create a new index?"}, seen)
        Assert.False(f.Visible)
        Assert.True(f.indexing)
        ' While indexing is True the drive watcher skips new files, so a file written now must not
        ' reach the queue checked below.
        File.WriteAllText(dir & "/during.txt", "")
        Dim indexer = Forms.frmIndexer
        ' The indexer sets this text only after the last drive thread has reported, the
        ' transaction is committed and the connection closed.
        Pump(Function() indexer.can_ind.Text = "Indexing done. Click to close this window.")
        Assert.False(f.indexing)
        Assert.DoesNotContain(dir & "/during.txt", f.toBePushedToIndex)

        indexer.can_ind.PerformClick()
        Pump(Function() f.Visible)
        Assert.True(f.radioIndex.Enabled)
        Dim index = ReadIndex()
        Assert.Contains(dir & "/report.txt", index)
        Assert.Contains("/etc/passwd", index)
        Assert.DoesNotContain("/gone.txt", index)
    End Sub

    <Fact>
    Sub NoLeavesTheIndexAsItWas()
        MakeIndex("/kept.txt")
        Dim f = StartMain()
        Dim seen = Answer("No")
        f.CreateNewIndexToolStripMenuItem.PerformClick()
        Assert.Equal({"Do you want to create a new index?"}, seen)
        Assert.False(f.indexing)
        Wait(500)
        Assert.Equal({"/kept.txt"}, ReadIndex())
    End Sub

    <Fact>
    Sub IndexSearchTurnsWildcardsIntoALikePattern()
        MakeIndex("/docs/report.txt", "/docs/REPORT.log", "/docs/repart.txt", "/docs/reprt.txt", "/docs/other.txt")
        Dim f = StartMain()
        Assert.True(f.radioIndex.Checked)
        ' The star matches any run and the question mark exactly one character, ignoring case:
        ' report, REPORT and repart fit, reprt has nothing between p and r, other lacks rep.
        f.txtFile.Text = "*rep?rt*"
        Raise(f.txtFile, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Pump(Function() f.Text.StartsWith("Search Complete: "))
        Assert.EndsWith("s, found: 3 elements.", f.Text)
        ' Ordinal order puts the upper-case REPORT first, since capitals sort before small
        ' letters.
        Assert.Equal({"/docs/REPORT.log", "/docs/repart.txt", "/docs/report.txt"}, f.lstResults.Items.Cast(Of String)().OrderBy(Function(s) s, StringComparer.Ordinal))

        f.txtFile.Text = "other.txt"
        f.StartSearchToolStripMenuItem.PerformClick()
        Pump(Function() f.lstResults.Items.Count = 1)
        Assert.Equal("/docs/other.txt", f.lstResults.Items(0))
    End Sub

    <Fact>
    Sub NewFilesReachTheIndexOnTheNextTick()
        Dim dir = NewFolder()
        MakeIndex()
        Dim f = StartMain()
        File.WriteAllText(dir & "/fresh.txt", "")
        Pump(Function() ReadIndex().Contains(dir & "/fresh.txt"), 15)
        ' Six seconds later the index must still hold the path just once, so a pushed queue is not
        ' written again on later ticks.
        Wait(6000)
        Assert.Equal({dir & "/fresh.txt"}, ReadIndex())
    End Sub

    <Fact>
    Sub APushThatFailsPartWayWritesNothingAndKeepsTheQueue()
        MakeIndex()
        Using cn As New SQLiteConnection("Data Source=" & dbFile & ";")
            cn.Open()
            ' The trigger refuses only /b.txt, so /a.txt can go in before the push fails.
            Call New SQLiteCommand("create trigger refuse before insert on files when new.path like '%b.txt' begin select raise(abort, 'refused'); end", cn).ExecuteNonQuery()
        End Using
        Dim f = StartMain()
        f.toBePushedToIndex.AddRange({"/a.txt", "/b.txt"})
        f.pushIntoIndex()
        ' An empty table shows the row already inserted was rolled back with the failed one, and
        ' the queue is kept for a later try.
        Assert.Empty(ReadIndex())
        Assert.Equal({"/a.txt", "/b.txt"}, f.toBePushedToIndex)
        Assert.Contains("refused", f.usercomm.Text)
    End Sub

    <Fact>
    Sub AnInsertThatFailsWhileIndexingListsItsError()
        Dim f = StartMain()
        Dim indexer As New Global.TheSearcher.TSM_searcher.dbindexer
        indexer.createdb()
        Using cn As New SQLiteConnection("Data Source=" & dbFile & ";")
            cn.Open()
            Call New SQLiteCommand("drop table files", cn).ExecuteNonQuery()
        End Using
        ' createdb left its connection open with the insert prepared; with the table dropped
        ' underneath, the call fails inside AddFiles, which lists the exception text because no
        ' entry of the empty strfiles matches it.
        indexer.GetType().GetMethod("AddFiles", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(indexer, {New String() {"/a.txt"}, 0, 1})
        Assert.Contains("no such table: files", f.lstResults.Items.Cast(Of String)().Single())
    End Sub

    <Fact>
    Sub AReadOfAMissingIndexSaysSoOnTheMainWindow()
        Dim f = StartMain()
        Dim reader As New Global.TheSearcher.TSM_searcher.dbreader
        f.Controls.Add(reader)
        reader.readDB("%")
        Pump(Function() f.usercomm.Text = "Index not found. Please create a new one.")
    End Sub
End Class
