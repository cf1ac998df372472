' Stores CatNode values under string keys folded to upper case, so every lookup, add, remove and
' membership test ignores the case of the key it is given.
Imports BRIDAVEX.Base

Public Class CatHT
    Inherits System.Collections.DictionaryBase

    Public Sub New()
        MyBase.New()
    End Sub

    Default Public Property Item(ByVal key As String) As CatNode
        Get
            ' A missing key gives Nothing rather than an error, and a Nothing key throws when
            ' ToUpper is called on it.
            Return CType(Dictionary.Item(key.ToUpper), CatNode)
        End Get
        Set(ByVal Value As CatNode)
            Dictionary.Item(key.ToUpper) = Value
        End Set
    End Property

    ReadOnly Property Keys() As System.Collections.ICollection
        Get
            Return Dictionary.Keys
        End Get
    End Property

    ReadOnly Property Values() As System.Collections.ICollection
        Get
            Return Dictionary.Values
        End Get
    End Property

    Public Sub Add(ByVal key As String, ByVal value As CatNode)
        ' Keys that differ only in case collide here as duplicates.
        Dictionary.Add(key.ToUpper, value)
    End Sub

    Public Function Contains(ByVal key As String) As Boolean
        Return Dictionary.Contains(key.ToUpper)
    End Function

    Public Sub Remove(ByVal key As String)
        Dictionary.Remove(key.ToUpper)
    End Sub

End Class
