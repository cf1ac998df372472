''' <summary>
''' The window enabling new users to select multiple files and add them to the database as parts
''' Additionally, it can be used to extend the data of existing parts
''' </summary>
Public Class BulkPartApp
    Inherits Base.LogBase
    Public Sub New()
        MyBase.New()
        Me.lm = New Base.MessageLogMan(True)

    End Sub

    Private frm As MainForm

    Public Enum BulkAddResult
        Cancel
        Finish
        GoBack
    End Enum

    ''' <summary>
    ''' The running instance of the BulkPartAdd application
    ''' </summary>
    Public Shared bpa As BulkPartApp

    ''' <summary>
    ''' Shows the dialog for adding new parts
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddParts(ByVal parent As Form) As BulkAddResult
        ' Published before the form is built, so BulkPartApp.bpa refers to this instance while the
        ' dialog is open.
        bpa = Me
        frm = New MainForm
        Base.FormSet.GetSet(frm, "BulkPartAdd")
        If Not parent Is Nothing Then
            frm.InitFrom(parent)
        End If
        frm.Init()
        frm.ShowDialog(parent)
        Dim bar As BulkAddResult

        ' Any result other than OK, Cancel or Retry leaves bar at its default value, Cancel.
        Select Case frm.DialogResult
            Case DialogResult.OK
                bar = BulkAddResult.Finish
            Case DialogResult.Cancel
                bar = BulkAddResult.Cancel
            Case DialogResult.Retry
                bar = BulkAddResult.GoBack
        End Select
        ' ShowDialog does not dispose the form, so it is disposed here, after DialogResult has
        ' been read.
        frm.Dispose()
        Return bar

    End Function

    Public Function ExtendParts(ByVal parent As Form, ByVal cnode As Base.CatNode, ByVal id_docs() As Integer) As BulkAddResult
        bpa = Me
        frm = New MainForm
        Base.FormSet.GetSet(frm, "BulkPartAdd")
        If Not parent Is Nothing Then
            frm.InitFrom(parent)
        End If
        frm.InitExt(cnode, id_docs)
        frm.ShowDialog(parent)
        Dim bar As BulkAddResult

        Select Case frm.DialogResult
            Case DialogResult.OK
                bar = BulkAddResult.Finish
            Case DialogResult.Cancel
                bar = BulkAddResult.Cancel
            Case DialogResult.Retry
                bar = BulkAddResult.GoBack
        End Select
        frm.Dispose()

        'Clean up
        GC.Collect()

        Return bar

    End Function

    Public ReadOnly Property FilesToAdd() As String()
        Get
            ' Reads the form of the last AddParts or ExtendParts call; before either call frm is
            ' Nothing and this throws.
            Return Me.frm.FilesToLoad
        End Get
    End Property 'Filesretriever



End Class 'BPAdder
