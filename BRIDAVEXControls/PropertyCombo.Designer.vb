Partial Class PropertyCombo
    Inherits System.Windows.Forms.ComboBox

    'UserControl переопределяет метод Dispose для очистки списка компонентов.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows. 
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    End Sub

End Class
