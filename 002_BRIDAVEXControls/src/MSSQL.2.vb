''' <summary>
''' User control whose only settings come from its designer file.
''' </summary>
Friend Class MSSQL

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
