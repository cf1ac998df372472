Partial Public Class frmDBCreator

    ''' <summary>
    ''' The OK button closes with DialogResult OK; Enter triggers it too.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

End Class
