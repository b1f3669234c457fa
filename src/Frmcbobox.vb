''' <summary>
''' A form that filters Fmain.searchWithinArr by the text typed into txtSearch and lists the
''' case-insensitive substring matches in lstResults. Clicking a result copies it into
''' Fmain.usercomm, and double-clicking passes it to Process.Start to open it. The public available
''' flag becomes False once the form is disposed. On load, the results list takes Fmain's context
''' menu.
''' </summary>
Public Class Frmcbobox
    Public available As Boolean = True
    Public ind() As Integer

    Private Sub lstResults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstResults.Click
        Fmain.usercomm.Text = Me.lstResults.Text
    End Sub

    Private Sub lstResults_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstResults.DoubleClick
        Try
            ' Any exception lands in the Catch below and shows the same message, including when
            ' nothing is selected or nothing can open the path.
            Process.Start(Me.lstResults.SelectedItem.ToString())
        Catch
            MsgBox("TheSearcher cannot find any application to open this file")
        End Try

    End Sub

    Private Sub Frmcbobox_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        available = False
    End Sub

    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub txtSearch_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSearch.TextChanged
        Dim p As String = Me.txtSearch.Text.Trim.ToLower
        Try

            ' An empty or whitespace-only entry leaves the previous results and title in place
            ' rather than listing everything.
            If Not p = "" Then
                Me.lstResults.Items.Clear()
                Me.lstResults.BeginUpdate()

                For i As Integer = 0 To Fmain.searchWithinArr.Count - 1
                    ' InStr returns 0 when p is absent, and CompareMethod.Text ignores case, so p
                    ' = "doc" matches "Report.DOC".
                    If Not InStr(1, Fmain.searchWithinArr(i), p, CompareMethod.Text) = 0 Then

                        Me.lstResults.Items.Add(Fmain.searchWithinArr(i))
                    End If
                Next
                Me.lstResults.EndUpdate()
                Me.Text = "Search with-in search: Showing " & Me.lstResults.Items.Count & " elements."

            End If

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub

    Private Sub Frmcbobox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        Me.txtSearch.Focus()
    End Sub

    Private Sub Frmcbobox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.lstResults.ContextMenuStrip = Fmain.listContxtMnu
    End Sub
End Class
