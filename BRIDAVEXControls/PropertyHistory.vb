''' <summary>
''' Keeps, per property key, a short list of recent string values in typed dataset tables.
''' UpdateItems finds or creates the key's history row, moves the value to the newest position and
''' trims the oldest entry past MaxItems. GetItems returns that list newest first.
''' </summary>
Public Class PropertyHistory
    Inherits PropertyHistorySet

    Protected mMaxItems As Integer = 10

    <ComponentModel.DefaultValue(10)>
    Public Property MaxItems As Integer
        Get
            Return mMaxItems
        End Get
        Set(ByVal value As Integer)
            mMaxItems = value
        End Set
    End Property

    Public Function GetItems(key As BRIDAVEX.Base.Core.PropertyKey) As String()

        If key IsNot Nothing Then

            Dim history As PropertyHistorySet.HistoryRow = Me.History.FindByNameSMAP_TypenUnitClassnUnit(key.Name, key.SMAPType, key.UnitClass, key.Unit)

            If history IsNot Nothing Then
                Dim items() As PropertyHistorySet.HistoryItemRow = history.GetHistoryItemRows
                Dim max As Integer = items.GetUpperBound(0)
                Dim aItems(max) As String
                For index As Integer = 0 To max
                    ' This reverses the row order, so rows a, b, c come back as c, b, a.
                    aItems(max - index) = items(index).value
                Next
                Return aItems
            End If

        End If

        Return Nothing

    End Function

    Public Sub UpdateItems(key As BRIDAVEX.Base.Core.PropertyKey, value As String)
        ' A missing key, or a null or empty value, records nothing.
        If key Is Nothing Or value Is Nothing OrElse value = "" Then Exit Sub

        Dim history As PropertyHistorySet.HistoryRow = Me.History.FindByNameSMAP_TypenUnitClassnUnit(key.Name, key.SMAPType, key.UnitClass, key.Unit)
        If history Is Nothing Then
            ' The new row's id is the table's current row count.
            history = Me.History.AddHistoryRow(Me.History.Count, key.Name, key.SMAPType, key.UnitClass, key.Unit)
        End If

        Dim item As PropertyHistorySet.HistoryItemRow = Me.HistoryItem.FindByid_historyvalue(history.id, value)
        ' Removing a matching value before re-adding it moves it to the newest position without
        ' duplicating it.
        If item IsNot Nothing Then Me.HistoryItem.RemoveHistoryItemRow(item)

        Me.HistoryItem.AddHistoryItemRow(history, value)

        Dim items() As PropertyHistorySet.HistoryItemRow = history.GetHistoryItemRows
        ' Only one row is removed per call.
        If items.Length > MaxItems Then
            Me.HistoryItem.RemoveHistoryItemRow(items(0))
        End If

    End Sub

End Class
