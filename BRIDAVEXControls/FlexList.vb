' Presents the rows of a C1FlexGrid as a read-only list. Only rows below the fixed header rows are
' counted, and subclasses supply item access and membership tests. The nested enumerator walks
' indexes 0 to Count-1 through the subclass indexer, rereading Count on each step.
Imports C1.Win.C1FlexGrid

''' <exclude/>
Public MustInherit Class FlexList
	Implements Base.IReadList

	Private flex As C1FlexGrid

	Public Sub New(flex As C1FlexGrid)
		Me.flex = flex
	End Sub

	Public Overridable ReadOnly Property Count As Integer Implements Base.IReadList.Count
		Get
			' A missing grid counts as empty; for example, 1 fixed row plus 5 data rows gives 6 -
			' 1 = 5 items.
			Return If(flex Is Nothing, 0, flex.Rows.Count - flex.Rows.Fixed)
		End Get
	End Property

	Default Public MustOverride ReadOnly Property Item(index As Integer) As Object Implements Base.IReadList.Item
	Public MustOverride Function Contains(value As Object) As Boolean Implements Base.IReadList.Contains

	Public Overridable Function GetEnumerator() As System.Collections.IEnumerator Implements Base.IReadList.GetEnumerator
		Return New FlexEnumerator(Me)
	End Function

	Public Class FlexEnumerator
		Implements System.Collections.IEnumerator


		Protected list As FlexList, idx As Integer

		Public Sub New(list As FlexList)
			Me.list = list
			' Starting at -1 makes the first MoveNext land on index 0.
			idx = -1
		End Sub

		Public ReadOnly Property Current As Object Implements System.Collections.IEnumerator.Current
			Get
				Return list(idx)
			End Get
		End Property

		Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
			' With Count 0 this is -1 >= -1, so enumeration ends at once.
			If idx >= list.Count - 1 Then
				Return False
			Else
				idx += 1
				Return True
			End If
		End Function
		Public Sub Reset() Implements System.Collections.IEnumerator.Reset
			idx = -1
		End Sub
	End Class

End Class
