' Dialog that collects a new database name. OK is enabled only while the name is non-empty.
' Accepting checks the characters and the prefix, then sets IsOK and closes, and the caller reads
' IsOK afterwards.
Imports System.Text.RegularExpressions
Imports AlleVia.Common
Imports BRIDAVEX.Base

Public Class NewDB
    ''' <summary>
    ''' Matches any character except ASCII letters, digits, underscore and space, so "My DB" passes
    ''' but "a-b" is rejected.
    ''' </summary>
    Public Const DB_Pattern As String = "[^a-zA-Z_0-9 _]"
    Public IsOK As Boolean = False
    ''' <summary>
    ''' Проверка правильности набора базы
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateData() As Boolean
        If Me.txtDBName.Text.Length = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    Private Sub txtDBName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDBName.TextChanged
        Me.btnOK.Enabled = ValidateData()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If Regex.IsMatch(Me.txtDBName.Text, DB_Pattern) Then
            MessageBox.Show(Singleton(Of LRS).Instance("DBNameWrongChars", "#<DBNameWrongChars>"), Me.FindForm.Text, MessageBoxButtons.OK, MessageBoxIcon.None)
            Exit Sub
        End If
        ' Spaces become underscores only after the character check, so "My DB" becomes "My_DB";
        ' the box keeps this text even if the prefix check then fails.
        Me.txtDBName.Text = Me.txtDBName.Text.Replace(" ", "_")
        Dim reservedPrefix As String = "xse221_".ToUpper()
        ' The comparison ignores case, so "XSE221_a" is rejected too.
        If Me.txtDBName.Text.ToUpper.StartsWith(reservedPrefix) Then
            MessageBox.Show(Singleton(Of LRS).Instance("DBNameWrongPrefix", "#<DBNameWrongPrefix>"), Me.FindForm.Text, MessageBoxButtons.OK, MessageBoxIcon.None)
            Exit Sub
        End If
        IsOK = True
        Me.Close()
    End Sub

    Private Sub txtDBName_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtDBName.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' The button is enabled only for a non-empty name, so Enter on an empty name does
            ' nothing.
            If Me.btnOK.Enabled Then btnOK_Click(Nothing, Nothing)
        End If
    End Sub

    Public Sub New()
        ' Этот вызов является обязательным для конструктора форм Windows Forms.
        InitializeComponent()

        ' Добавьте все инициализирующие действия после вызова InitializeComponent().
        FormSet.GetSet(Me, "NewDB")
        Me.btnOK.Enabled = ValidateData()
    End Sub
End Class
