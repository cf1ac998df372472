Imports CADTeam.Common.Streams.Datasets

Namespace CADTeam.Common.Streams

    ''' <summary>
    ''' The properties of a metadata stream (SMAPInfo.pm): property i has its definition, its name in each
    ''' language, and its value or values for each part.
    ''' </summary>
    Public Class PropItemMan

        Public ReadOnly pds As New PropSet

        ''' <summary>The number of properties.</summary>
        Public ReadOnly Property nPropSum() As Integer
            Get
                Return pds.Prop.Rows.Count
            End Get
        End Property

        ''' <summary>Property <paramref name="index"/> of part <paramref name="iPart"/>, named in <paramref name="lang"/>; Nothing when there is no such property.</summary>
        Default Public ReadOnly Property Item(ByVal index As Integer, ByVal iPart As Integer, ByVal lang As Language) As PropItem
            Get
                Dim d As DataRow = PropRow(index)
                If d Is Nothing Then Return Nothing
                Dim pi As New PropItem(index, iPart, UNIT.UN_DEFAULT_UNIT)
                pi.strVariable = d("strVariable").ToString()
                pi.strUnitClass = d("strUnitClass").ToString()
                pi.strUnit = d("strUnit").ToString()
                pi.strLabel = d("strLabel").ToString()
                pi.nFlags = CType(d("nFlags"), PROP_FLAG)
                pi.nMultiValClass = CType(d("nMultiValClass"), MULTI_VAL_CLASS)
                pi.strName = strName(lang, index)
                For Each v As DataRow In pds.Val.Select("iProp=" & index & " AND iPart=" & iPart, "iVal")
                    pi.Values.Add(If(v.IsNull("numVal"), v("strVal"), v("numVal")))
                Next
                Return pi
            End Get
        End Property

        Private Function PropRow(ByVal ip As Integer) As DataRow
            Dim rows As DataRow() = pds.Prop.Select("iProp=" & ip)
            If rows.Length = 0 Then Return Nothing
            Return rows(0)
        End Function

        ''' <summary>Adds a property, with the item's value for its part; the item gets the new property's index.</summary>
        Public Sub AddItem(ByVal pi As PropItem)
            pi.iProp = nPropSum
            SetItem(pi)
        End Sub

        ''' <summary>Sets the definition of property pi.iProp (adding it when new) and its value for part pi.iPart.</summary>
        Public Sub SetItem(ByVal pi As PropItem)
            Dim d As DataRow = PropRow(pi.iProp)
            If d Is Nothing Then d = pds.Prop.Rows.Add(pi.iProp, "", "", "", "", 0, 0, "")
            d("strVariable") = pi.strVariable
            d("strUnitClass") = pi.strUnitClass
            d("strUnit") = pi.strUnit
            d("strLabel") = pi.strLabel
            d("nFlags") = CInt(pi.nFlags)
            d("nMultiValClass") = CInt(pi.nMultiValClass)
            For Each v As DataRow In pds.Val.Select("iProp=" & pi.iProp & " AND iPart=" & pi.iPart)
                pds.Val.Rows.Remove(v)
            Next
            For i As Integer = 0 To pi.Values.Count - 1
                Dim v As Object = pi.Values(i)
                pds.Val.Rows.Add(pi.iProp, pi.iPart, i, If(TypeOf v Is Double, Nothing, v), If(TypeOf v Is Double, v, Nothing))
            Next
        End Sub

        ''' <summary>The index of the property with this GUID; -1 when there is none.</summary>
        Public Function FindPropGUID(ByVal guid As String) As Integer
            For Each d As DataRow In pds.Prop.Rows
                If SameGuid(d("guidProp").ToString(), guid) Then Return CInt(d("iProp"))
            Next
            Return -1
        End Function

        Private Shared Function SameGuid(ByVal a As String, ByVal b As String) As Boolean
            Dim ga, gb As System.Guid
            If System.Guid.TryParse(a, ga) AndAlso System.Guid.TryParse(b, gb) Then Return ga = gb
            Return False
        End Function

        ''' <summary>The name of property <paramref name="ip"/> in a language; empty when it has none.</summary>
        Public Function strName(ByVal lang As Language, ByVal ip As Integer) As String
            Dim rows As DataRow() = pds.Lang.Select("iProp=" & ip & " AND idLang=" & CInt(lang))
            If rows.Length = 0 Then Return ""
            Return rows(0)("strName").ToString()
        End Function

        ''' <summary>Sets the name of property <paramref name="ip"/> in a language.</summary>
        Public Sub setName(ByVal lang As Language, ByVal ip As Integer, ByVal s As String)
            Dim rows As DataRow() = pds.Lang.Select("iProp=" & ip & " AND idLang=" & CInt(lang))
            If rows.Length = 0 Then pds.Lang.AddLangRow(ip, lang, s) Else rows(0)("strName") = s
        End Sub

        ''' <summary>The class of property <paramref name="ip"/>: variable when it is bound to a variable, else specific.</summary>
        Public Function nPropClass(ByVal ip As Integer) As PROP_CLASS
            If Len(PropRow(ip)("strVariable").ToString()) > 0 Then Return PROP_CLASS.PCLS_VARIABLE
            Return PROP_CLASS.PCLS_SPECIFIC
        End Function

        ''' <summary>The GUID of property <paramref name="ip"/>.</summary>
        Public Property guidProp(ByVal ip As Integer) As String
            Get
                Return PropRow(ip)("guidProp").ToString()
            End Get
            Set(ByVal value As String)
                PropRow(ip)("guidProp") = value
            End Set
        End Property

        ''' <summary>True when every property has a name in some language.</summary>
        Public Function Check() As Boolean
            For ip As Integer = 0 To nPropSum - 1
                If Not pds.Lang.Select("iProp=" & ip).Any(Function(r) Len(r("strName").ToString()) > 0) Then Return False
            Next
            Return True
        End Function

    End Class

End Namespace
