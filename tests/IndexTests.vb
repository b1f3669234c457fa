Imports System.IO

Public Class IndexTests
    Inherits OnThePc

    <Fact>
    Sub CreateNewIndexListsTheDrivesFiles()
        Dim dir = NewFolder("report.txt")
        MakeIndex("/gone.txt")
        Dim f = StartMain()
        Dim seen = Answer("Yes")
        f.CreateNewIndexToolStripMenuItem.PerformClick()
        Assert.Equal({"Do you want to create a new index?"}, seen)
        Assert.False(f.Visible)
        Assert.True(f.indexing)
        File.WriteAllText(dir & "/during.txt", "")
        Dim indexer = Forms.frmIndexer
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
        f.txtFile.Text = "*rep?rt*"
        Raise(f.txtFile, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Pump(Function() f.Text.StartsWith("Search Complete: "))
        Assert.EndsWith("s, found: 3 elements.", f.Text)
        Assert.Equal({"/docs/REPORT.log", "/docs/repart.txt", "/docs/report.txt"}, f.l.Items.Cast(Of String)().OrderBy(Function(s) s, StringComparer.Ordinal))

        f.txtFile.Text = "other.txt"
        f.StartSearchToolStripMenuItem.PerformClick()
        Pump(Function() f.l.Items.Count = 1)
        Assert.Equal("/docs/other.txt", f.l.Items(0))
    End Sub

    <Fact>
    Sub NewFilesReachTheIndexOnTheNextTick()
        Dim dir = NewFolder()
        MakeIndex()
        Dim f = StartMain()
        File.WriteAllText(dir & "/fresh.txt", "")
        Pump(Function() ReadIndex().Contains(dir & "/fresh.txt"), 15)
        Wait(6000)
        Assert.Equal({dir & "/fresh.txt"}, ReadIndex())
    End Sub
End Class
