Imports System.IO
Imports System.Reflection
Imports System.Data.SQLite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share. They run inside the stand-in PC, where "/" is the one drive. The forms are
''' the program's own default instances, which belong to the test's thread.
''' </summary>
Public MustInherit Class OnThePc
    Implements IDisposable

    Friend ReadOnly Property Forms As Global.TheSearcher.My.MyProject.MyForms
        Get
            Return Global.TheSearcher.My.MyProject.Forms
        End Get
    End Property

    Protected ReadOnly dbFile As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "db.tsm")

    ''' <summary>Each test starts with no index beside the program.</summary>
    Sub New()
        File.Delete(dbFile)
    End Sub

    ''' <summary>A new folder on the drive holding the given files, each holding its own name.</summary>
    Protected Function NewFolder(ParamArray files() As String) As String
        Dim dir = "/home/t" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Directory.CreateDirectory(dir)
        For Each f In files
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(dir, f)))
            File.WriteAllText(Path.Combine(dir, f), f)
        Next
        Return dir
    End Function

    ''' <summary>Shows Fmain as the program does at start, and returns it.</summary>
    Protected Function StartMain() As Global.TheSearcher.Fmain
        ' As under Application.Run, background workers report back on this thread.
        Threading.SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        Dim f = Forms.Fmain
        started.Add(f)
        f.Show()
        Pump(Function() f.Visible)
        Return f
    End Function

    ''' <summary>Starts Fmain and runs a normal search from the menu; returns once it is done.</summary>
    Protected Function SearchIn(ByVal folder As String, ByVal pattern As String) As Global.TheSearcher.Fmain
        Dim f = StartMain()
        f.txtFolder.Text = folder
        f.txtFile.Text = pattern
        f.StartSearchToolStripMenuItem.PerformClick()
        Pump(Function() f.Text.StartsWith("done in ["))
        Return f
    End Function

    ''' <summary>Pumps the UI thread until the condition holds; fails after the time limit.</summary>
    Protected Sub Pump(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 30, <Runtime.CompilerServices.CallerLineNumber> Optional ByVal line As Integer = 0)
        Dim watch = Stopwatch.StartNew()
        While Not done() And watch.Elapsed.TotalSeconds < seconds
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Assert.True(done(), "timed out at line " & line)
    End Sub

    Protected Sub Wait(ByVal milliseconds As Integer)
        Dim watch = Stopwatch.StartNew()
        Pump(Function() watch.ElapsedMilliseconds >= milliseconds)
    End Sub

    ''' <summary>Calls a control's protected On... method, as a user's click or key would.</summary>
    Protected Sub Raise(ByVal target As Object, ByVal onEvent As String, ByVal e As EventArgs)
        target.GetType().GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(target, {e})
    End Sub

    ''' <summary>
    ''' Answers each message box that shows from now on with the named button, and each file dialog
    ''' with fileName, or with Cancel where fileName is Nothing. The list collects the messages'
    ''' texts. A new call replaces the earlier answers.
    ''' </summary>
    Protected Function Answer(ByVal button As String, Optional ByVal dialog As FileDialog = Nothing, Optional ByVal fileName As String = "") As List(Of String)
        Dim seen As New List(Of String)
        timers.ForEach(Sub(earlier) earlier.Stop())
        Dim t As New Timer With {.Interval = 100}
        timers.Add(t)
        AddHandler t.Tick, Sub()
                               For Each form As Form In Application.OpenForms
                                   If form.GetType().Name = "MessageBoxForm" Then
                                       seen.Add(Field(form, "msgbox_text"))
                                       CType(Field(form, "buttons"), Button()).First(Function(b) b IsNot Nothing AndAlso b.Text = button).PerformClick()
                                       Exit For
                                   ElseIf dialog IsNot Nothing AndAlso form.GetType().Name = "DialogForm" Then
                                       If fileName Is Nothing Then
                                           Field(dialog, "cancelButton").PerformClick()
                                       Else
                                           Field(dialog, "fileNameComboBox").Text = fileName
                                           Field(dialog, "openSaveButton").PerformClick()
                                       End If
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Return seen
    End Function

    Private ReadOnly timers As New List(Of Timer)
    Private ReadOnly started As New List(Of Global.TheSearcher.Fmain)

    Private Function Field(ByVal target As Object, ByVal name As String) As Object
        Dim t = target.GetType()
        While t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance) Is Nothing
            t = t.BaseType
        End While
        Return t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(target)
    End Function

    ''' <summary>Writes db.tsm as the indexer does: a files table holding the given paths.</summary>
    Protected Sub MakeIndex(ParamArray paths() As String)
        File.Delete(dbFile)
        Using cn As New SQLiteConnection("Data Source=" & dbFile & ";")
            cn.Open()
            Dim cmd As New SQLiteCommand("create table files(path text(260));", cn)
            cmd.ExecuteNonQuery()
            cmd.CommandText = "insert into files values (@file)"
            For Each p In paths
                cmd.Parameters.AddWithValue("@file", p)
                cmd.ExecuteNonQuery()
            Next
        End Using
    End Sub

    Protected Function ReadIndex() As List(Of String)
        Dim paths As New List(Of String)
        Using cn As New SQLiteConnection("Data Source=" & dbFile & ";")
            cn.Open()
            Dim reader = New SQLiteCommand("select path from files", cn).ExecuteReader()
            While reader.Read()
                paths.Add(reader.GetString(0))
            End While
        End Using
        Return paths
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        timers.ForEach(Sub(t) t.Dispose())
        ' Under Mono a tray icon still showing when its form goes can crash the exit.
        started.ForEach(Sub(f) f.NotifyIcon1.Visible = False)
        For Each form In Application.OpenForms.Cast(Of Form)().Concat(started).ToArray()
            form.Dispose()
        Next
    End Sub
End Class
