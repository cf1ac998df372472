' Defines what a documents view exposes: the selected document ID or IDs, the document source and
' list, a menu, and events for selection and source changes.
Imports BRIDAVEX.Base

Public Interface I_DocumentsView

    ReadOnly Property SelectedDocumentID() As Integer
    ReadOnly Property SelectedDocumentIDs() As Integer()

    Event SelectedDocumentChanged As EventHandler
    Event DocumentSourceChanged As EventHandler

    ReadOnly Property DocumentSource() As I_DocEnumerable

    Property SelectedListIndex() As Integer

    ReadOnly Property DocumentList() As IReadList
    ReadOnly Property DocumentMenu() As DocumentsViewMenu

End Interface
