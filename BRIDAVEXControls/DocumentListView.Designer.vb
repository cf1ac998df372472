partial Class DocumentListView
    Inherits BRIDAVEX.Controls.ReportGrid

    Private components As System.ComponentModel.IContainer
    Protected Friend WithEvents dvmMenu As DocumentsViewMenu

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Me.dvmMenu = New BRIDAVEX.Controls.DocumentsViewMenu
    CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
    '
    'dvmMenu
    '
    Me.dvmMenu.Name = "dvmMenu"
    '
    'DocumentListView
    '
    Me.ContextMenuStrip = Me.dvmMenu
    Me.IDColumnName = "id_doc"
    CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

  End Sub

End Class
