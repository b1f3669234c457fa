Imports System.IO

''' <summary>
''' Each test drives the main window through its menus, keys and clicks and checks what a user would
''' see: the title, the result list, message boxes and files on disk.
''' </summary>
Public Class SearchTests
    Inherits OnThePc

    <Fact>
    Sub StartLeavesAHiddenWatcherOnTheDriveThatQueuesNewFiles()
        Dim dir = NewFolder()
        Dim f = StartMain()
        Assert.False(f.radioIndex.Enabled)
        ' Only / is a drive here, so exactly one watcher form is expected, rooted at it.
        Dim watcher = Application.OpenForms.OfType(Of Global.TheSearcher.frmDriveWatcher)().Single()
        Assert.Equal("/", watcher.path)
        Pump(Function() Not watcher.Visible)
        Assert.False(watcher.ShowInTaskbar)

        File.WriteAllText(dir & "/new.txt", "")
        Pump(Function() f.toBePushedToIndex.Contains(dir & "/new.txt"))
        f.indexing = True
        File.WriteAllText(dir & "/later.txt", "")
        ' A second of pumping lets the watcher's event arrive, so its absence from the queue comes
        ' from the indexing check, not from timing.
        Wait(1000)
        Assert.DoesNotContain(dir & "/later.txt", f.toBePushedToIndex)
    End Sub

    <Fact>
    Sub NormalSearchListsExactlyTheMatchingFiles()
        Dim dir = NewFolder("a.txt", "b.log", "sub/c.txt", "report.doc", "reports", "old report.txt")
        Dim f = SearchIn(dir, "*.txt")
        ' Three .txt files match, one of them in sub, so the walk goes into subfolders; the title
        ' joins folder and pattern with a backslash.
        Assert.Contains("count: 3 || " & dir & "\*.txt with", f.Text)
        Assert.Equal({dir & "/a.txt", dir & "/old report.txt", dir & "/sub/c.txt"}, f.lstResults.Items.Cast(Of String)().OrderBy(Function(s) s))

        f.txtFile.Text = "report"
        Raise(f.txtFile, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        ' A bare word with no wildcard is wrapped to match any name containing it, with or without
        ' an extension.
        Assert.Equal("*report*.*", f.strFile)
        Pump(Function() f.Text.StartsWith("done in ["))
        Assert.Equal({dir & "/old report.txt", dir & "/report.doc", dir & "/reports"}, f.lstResults.Items.Cast(Of String)().OrderBy(Function(s) s))

        ' A folder that already ends in "\" gets no second one.
        SearchIn(dir & "\", "report")
        Assert.EndsWith("|| " & dir & "\*report*.* with errors 0", f.Text)

        ' A line break pasted at the end of either box is no part of the search.
        SearchIn(dir & vbCrLf, "*.txt" & vbCrLf)
        Assert.Equal({dir & "/a.txt", dir & "/old report.txt", dir & "/sub/c.txt"}, f.lstResults.Items.Cast(Of String)().OrderBy(Function(s) s))
    End Sub

    <Fact>
    Sub AnEmptyFolderBoxIsRefusedAndNothingIsSearched()
        Dim f = StartMain()
        f.lstResults.Items.Add("earlier result")
        f.txtFile.Text = "*.txt"
        Dim seen = Answer("OK")
        f.StartSearchToolStripMenuItem.PerformClick()
        Wait(500)
        ' The folder box was left empty, which brings up this message instead of a search.
        Assert.Equal({"Please check that the Folder Name and/or File Name are correctly placed."}, seen)
        Assert.Equal("", f.txtFile.Text & f.txtFolder.Text)
        Assert.Equal({"earlier result"}, f.lstResults.Items.Cast(Of String)())
    End Sub

    <Fact>
    Sub StopSearchEndsALongWalkEarly()
        ' Counting every file under /usr first gives the size of a full walk, so a smaller count
        ' below proves the stop took effect.
        Dim all = Directory.GetFiles("/usr", "*.*", SearchOption.AllDirectories).Length
        Dim f = StartMain()
        ' Before any search there is nothing to stop.
        f.StopSearchToolStripMenuItem.PerformClick()
        f.txtFolder.Text = "/usr"
        f.txtFile.Text = "*.*"
        ' Stop is clicked 1 ms after the walk has started.
        AddHandler f.TextChanged, Sub()
                                      If f.Text.StartsWith("starting") Then
                                          Threading.Thread.Sleep(1)
                                          f.StopSearchToolStripMenuItem.PerformClick()
                                      End If
                                  End Sub
        f.StartSearchToolStripMenuItem.PerformClick()
        Pump(Function() f.Text.StartsWith("done in ["))
        ' The count sits between "count: " and the next space in the title; a title holding
        ' "count: 42 || /usr\*.*" yields 42.
        Dim found = CInt(f.Text.Split({"count: "}, StringSplitOptions.None)(1).Split(" "c)(0))
        Assert.InRange(found, 0, all - 1)
        Assert.Equal(found, f.lstResults.Items.Count)
    End Sub

    <Fact>
    Sub ANewSearchStopsTheOneStillRunning()
        Dim dir = NewFolder("a.txt")
        Dim f = StartMain()
        f.txtFolder.Text = "/usr"
        f.txtFile.Text = "*.*"
        f.StartSearchToolStripMenuItem.PerformClick()
        ' This waits for the title to show the /usr search started and for backySearcher to be
        ' free, so the second click comes while the /usr walk can still be running.
        Pump(Function() f.Text.StartsWith("starting") And Not f.backySearcher.IsBusy)
        f.txtFolder.Text = dir
        f.StartSearchToolStripMenuItem.PerformClick()
        Pump(Function() f.Text.StartsWith("done in [") And f.Text.Contains(dir))
        ' Half a second more lets any late results from the /usr walk arrive, so a list holding
        ' only a.txt shows that walk was stopped.
        Wait(500)
        Assert.Equal({dir & "/a.txt"}, f.lstResults.Items.Cast(Of String)())
    End Sub

    <Fact>
    Sub ASearchControlWalksWithTheCriteriaItWasLastGiven()
        Dim dir = NewFolder("a.txt")
        Dim dlls = Directory.GetFiles("/usr", "*.dll", SearchOption.AllDirectories)
        Dim f = StartMain()
        ' Asked before it has a window, the control searches once the window is made.
        Dim early As New Global.TheSearcher.TSM_searcher.search_em_all
        early.BeginSearch(dir & "\*.txt")
        early.CreateControl()
        Pump(Function() f.Text.StartsWith("done in ["))
        Assert.Equal({dir & "/a.txt"}, f.lstResults.Items.Cast(Of String)())

        ' New criteria during a walk start it again; the aborted walk's end leaves the new one be.
        Dim searcher As New Global.TheSearcher.TSM_searcher.search_em_all
        f.Controls.Add(searcher)
        searcher.BeginSearch("/usr\*.none")
        Wait(10)
        searcher.SearchCriteria = "/usr\*.dll"
        ' The pump ends only once the control has disposed itself, which the test takes as the end
        ' of the walk.
        Pump(Function() searcher.IsDisposed)
        ' Only .dll files are expected, so nothing from the *.none walk and no repeated entries
        ' from the restart reach the list.
        Assert.Equal(dlls.OrderBy(Function(s) s), f.lstResults.Items.Cast(Of String)().OrderBy(Function(s) s))
    End Sub

    <Fact>
    Sub SearchWithinResultsKeepsThoseHoldingTheText()
        Dim dir = NewFolder("Alpha.txt", "alphabet.log", "beta.txt")
        Dim f = SearchIn(dir, "*.*")
        f.SearchWithinSearchToolStripMenuItem.PerformClick()
        Dim within = Forms.Frmcbobox
        Assert.True(within.Visible)
        within.txtSearch.Text = "ALPHA"
        ' Matching ignores case and the list shows paths in lower case, so Alpha.txt appears as
        ' alpha.txt; beta.txt lacks the text.
        Assert.Equal({dir & "/alpha.txt", dir & "/alphabet.log"}, within.lstResults.Items.Cast(Of String)().OrderBy(Function(s) s))
        Assert.Equal("Search with-in search: Showing 2 elements.", within.Text)
    End Sub

    <Fact>
    Sub AClickedResultCanBeCopiedAndTheListCleared()
        Dim dir = NewFolder("a.txt")
        Dim f = SearchIn(dir, "a.txt")
        f.lstResults.SelectedIndex = 0
        Raise(f.lstResults, "OnClick", EventArgs.Empty)
        Assert.Equal(dir & "/a.txt", f.usercomm.Text)

        f.cpyAdd.PerformClick()
        Assert.Equal(dir & "/a.txt", Clipboard.GetText())
        Assert.Equal("Address copied: " & dir & "/a.txt", f.usercomm.Text)

        Raise(f.lstResults, "OnClick", EventArgs.Empty)
        ' The save dialog is answered with a target in the same folder; NewFolder wrote each
        ' file's own name into it, so the copy must read a.txt.
        Answer("OK", f.copyDiolog, dir & "/copy.txt")
        Dim copied = False
        AddHandler f.bckCopy.RunWorkerCompleted, Sub() copied = True
        f.cpyFile.PerformClick()
        Pump(Function() copied)
        Assert.Equal("a.txt", File.ReadAllText(dir & "/copy.txt"))

        ' Cancel copies nothing, though an earlier copy chose a target.
        File.Delete(dir & "/copy.txt")
        Answer("OK", f.copyDiolog, Nothing)
        f.cpyFile.PerformClick()
        ' The worker is not busy right after the click, so no copy was started with the earlier
        ' target.
        Assert.False(f.bckCopy.IsBusy)
        Assert.False(File.Exists(dir & "/copy.txt"))

        ' A copy that fails says why, not that the file was copied.
        AddHandler f.copyDiolog.FileOk, Sub() File.Delete(dir & "/a.txt")
        Answer("OK", f.copyDiolog, dir & "/copy.txt")
        copied = False
        f.cpyFile.PerformClick()
        Pump(Function() copied)
        ' The tray balloon is found among the open forms by its Mono type name; its text must name
        ' the file but not report success.
        Dim balloons = Application.OpenForms.Cast(Of Form)().Where(Function(b) b.GetType().Name = "BalloonWindow").Select(Function(b) b.Text)
        Assert.Contains(balloons, Function(b) b.Contains(dir & "/a.txt") And Not b.StartsWith("File copied."))

        f.ClearToolStripMenuItem.PerformClick()
        Assert.Empty(f.lstResults.Items)
    End Sub

    Declare Function chmod Lib "libc" (ByVal path As String, ByVal mode As Integer) As Integer

    <Fact>
    Sub OpenFolderHandsExplorerTheClickedResult()
        Dim dir = NewFolder("a b.txt")
        ' An explorer on PATH that records its arguments, one per line.
        File.WriteAllText("/tmp/explorer", "#!/bin/sh" & vbLf & "printf '%s\n' ""$@"" > /tmp/explorer.args" & vbLf)
        ' Mode 755 octal gives the owner read, write and execute and everyone else read and
        ' execute, so the script can be run.
        chmod("/tmp/explorer", &O755)
        File.Delete("/tmp/explorer.args")
        Environment.SetEnvironmentVariable("PATH", "/tmp:" & Environment.GetEnvironmentVariable("PATH"))
        Dim f = SearchIn(dir, "*.txt")
        f.lstResults.SelectedIndex = 0
        Raise(f.lstResults, "OnClick", EventArgs.Empty)
        f.opnFolder.PerformClick()
        ' The pump waits for the file to end in a line break, so it is read only after the script
        ' has finished writing it.
        Pump(Function() File.Exists("/tmp/explorer.args") AndAlso File.ReadAllText("/tmp/explorer.args").EndsWith(vbLf))
        ' A single line shows /select and the path arrive as one argument, even though the file
        ' name holds a space.
        Assert.Equal("/select," & dir & "/a b.txt" & vbLf, File.ReadAllText("/tmp/explorer.args"))
    End Sub

    <Fact>
    Sub DoubleClickOnAResultWhoseFileIsGoneSaysSo()
        Dim dir = NewFolder("a.txt")
        Dim f = SearchIn(dir, "*.txt")
        f.lstResults.SelectedIndex = 0
        File.Delete(dir & "/a.txt")
        Dim seen = Answer("OK")
        Raise(f.lstResults, "OnDoubleClick", EventArgs.Empty)
        Assert.Equal({"This file doesn't exists"}, seen)
    End Sub

    <Fact>
    Sub HideTakesTheWindowOffTheScreenAndTheTrayIconShowsItWhereItWas()
        Dim f = StartMain()
        Dim was = f.Location
        ' Mono's own record of whether X shows the window; Visible can be False while it does.
        Dim onScreen = Function() CBool(GetType(Form).Assembly.GetType("System.Windows.Forms.Hwnd").GetMethod("ObjectFromHandle").Invoke(Nothing, {f.Handle}).Mapped)
        f.HideToolStripMenuItem.PerformClick()
        ' Hidden means not visible, not in the taskbar and not mapped by X, all three at once.
        Assert.False(f.Visible Or f.ShowInTaskbar Or onScreen())
        Raise(f.NotifyIcon1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Pump(Function() f.Visible And f.Opacity = 1 And onScreen())
        Assert.True(f.ShowInTaskbar)
        Assert.Equal(was, f.Location)

        Raise(f.txtFile, "OnKeyDown", New KeyEventArgs(Keys.Escape))
        Assert.False(f.Visible Or f.ShowInTaskbar Or onScreen())
    End Sub
End Class
