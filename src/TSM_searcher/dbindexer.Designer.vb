Namespace TSM_searcher
Partial Class dbindexer
    Inherits System.Windows.Forms.Control

    'NOTA: la procedura che segue è richiesta da Progettazione componenti
    'Può essere modificata tramite Progettazione componenti.  
    'Non modificarla tramite l'editor del codice.
    Private Sub InitializeComponent()
        SuspendLayout()
        ResumeLayout(False)
    End Sub
End Class
End Namespace
