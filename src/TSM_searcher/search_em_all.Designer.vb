Namespace TSM_searcher
Partial Class search_em_all
    Inherits System.Windows.Forms.Control

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    Private Sub InitializeComponent()
        SuspendLayout()
        ResumeLayout(False)
    End Sub
End Class
End Namespace
