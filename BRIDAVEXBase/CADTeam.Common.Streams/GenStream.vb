Imports CADTeam.Common.Streams.Datasets
Imports BRIDAVEX.Base
Imports BRIDAVEX.Document

Namespace CADTeam.Common.Streams

    ''' <summary>
    ''' The generic stream of the parts of a family: per part (variant) the values of the model's variables, the
    ''' threads, and the file, CAD and custom properties of the part's own source file.
    ''' </summary>
    Public Class GenStream

        ''' <summary>
        ''' Name under which the part file holds this stream; HasStream, Read and Write all pass it
        ''' to StreamFile, so it must match what SMAPInfo.Read expects to find.
        ''' </summary>
        Public Const STREAM_NAME As String = "GenStream"
        ''' <summary>
        ''' One set holds the rows of every variant; each table keys its rows by idVariant.
        ''' </summary>
        Public ReadOnly gds As New GenStreamSet

        ''' <summary>Keeps the properties of <paramref name="pm"/> as those of part <paramref name="iVariant"/>.</summary>
        Public Sub SetPropsFrom(ByVal pm As PropMan, ByVal iVariant As Integer)
            ' Removing the variant's earlier rows first makes repeated calls replace its
            ' properties instead of adding duplicates; rows of other variants are left alone.
            For Each r As DataRow In gds.Props.Select("idVariant=" & iVariant)
                gds.Props.Rows.Remove(r)
            Next
            For Each p As PropValTwin In pm
                ' Custom properties are keyed by name, the others by their id less the class
                ' value: idProp 352 with SmapTyp 350 gives the key "2".
                Dim key As String = If(p.SmapTyp = PROP_CLASS.PCLS_CUSTOM, p.Name, CStr(p.idProp - p.SmapTyp))
                ' The class is stored as an integer so AddPropsTo can choose the way back from the
                ' key.
                gds.Props.Rows.Add(iVariant, CInt(p.SmapTyp), key, p.strVal)
            Next
        End Sub

        ''' <summary>Sets the kept properties of part <paramref name="iVariant"/> into <paramref name="pm"/>.</summary>
        Public Sub AddPropsTo(ByVal pm As PropMan, ByVal iVariant As Integer)
            ' Rows come back in the order the table holds them, which is the order SetPropsFrom
            ' added them.
            For Each r As DataRow In gds.Props.Select("idVariant=" & iVariant)
                Dim key As String = r("strKey").ToString()
                Select Case CType(r("nPropClass"), PROP_CLASS)
                    ' The key must be numeric text, as SetPropsFrom writes it: key "3" in class
                    ' 300 becomes FILE_ID.AUTHOR.
                    Case PROP_CLASS.PCLS_FILEPROPS : pm.NewStd(CType(CInt(key), FILE_ID), r("strVal").ToString())
                    Case PROP_CLASS.PCLS_CADPROPS : pm.NewCad(CType(CInt(key), CAD_ID), r("strVal").ToString())
                    ' Any class other than file or CAD properties is set as a custom property
                    ' named by the key.
                    Case Else : pm.Custom(key) = r("strVal").ToString()
                End Select
            Next
        End Sub

        Public Function HasStream(ByVal path As String) As Boolean
            Return StreamFile.HasStream(path, STREAM_NAME)
        End Function

        Public Sub Read(ByVal path As String)
            ' Clearing first keeps rows of a previously read file from mixing with the new ones.
            gds.Clear()
            StreamFile.ReadDataSet(path, STREAM_NAME, gds)
        End Sub

        Public Sub Write(ByVal path As String)
            ' Writes all three tables for all variants at once.
            StreamFile.WriteDataSet(path, STREAM_NAME, gds)
        End Sub

    End Class

End Namespace

Namespace CADTeam.Common.Streams.Datasets

    ''' <summary>The data of the generic stream.</summary>
    Public Class GenStreamSet
        Inherits DataSet

        Public ReadOnly Vars As New VarsDataTable
        Public ReadOnly Threads As New ThreadsDataTable
        ''' <summary>
        ''' The column order idVariant, nPropClass, strKey, strVal must match the values
        ''' SetPropsFrom passes to Rows.Add.
        ''' </summary>
        Public ReadOnly Props As New StreamTable(Of DataRow)("Props", "idVariant", GetType(Integer), "nPropClass", GetType(Integer), "strKey", GetType(String), "strVal", GetType(String))

        Public Sub New()
            MyBase.New("GenStreamSet")
            ' Adding the tables to the set lets StreamFile read and write them as one stream.
            Me.Tables.AddRange(New DataTable() {Vars, Threads, Props})
        End Sub

        Public Class VarsDataTable
            Inherits StreamTable(Of VarsRow)
            Public Sub New()
                ' The columns are declared in the same order as the parameters of AddVarsRow.
                MyBase.New("Vars", "strVariable", GetType(String), "idVariant", GetType(Integer), "nValue", GetType(Double), "strUnit", GetType(String))
            End Sub
            Public Function AddVarsRow(ByVal strVariable As String, ByVal idVariant As Integer, ByVal nValue As Double, ByVal strUnit As String) As VarsRow
                ' AddRow takes the values in column order.
                Return AddRow(strVariable, idVariant, nValue, strUnit)
            End Function
        End Class

        ''' <summary>The value of a variable of the model in a part.</summary>
        Public Class VarsRow
            Inherits DataRow
            Friend Sub New(ByVal rb As DataRowBuilder)
                MyBase.New(rb)
            End Sub
            Public ReadOnly Property strVariable() As String
                Get
                    Return CStr(Me("strVariable"))
                End Get
            End Property
            Public ReadOnly Property nValue() As Double
                Get
                    ' nValue is kept in the unit named by strUnit of the same row.
                    Return CDbl(Me("nValue"))
                End Get
            End Property
            Public ReadOnly Property strUnit() As String
                Get
                    Return CStr(Me("strUnit"))
                End Get
            End Property
        End Class

        Public Class ThreadsDataTable
            Inherits StreamTable(Of ThreadsRow)
            Public Sub New()
                ' The columns are declared in the same order as the parameters of AddThreadsRow.
                MyBase.New("Threads", "idVariant", GetType(Integer), "strFeature", GetType(String), "strValue", GetType(String))
            End Sub
            Public Function AddThreadsRow(ByVal idVariant As Integer, ByVal strFeature As String, ByVal strValue As String) As ThreadsRow
                Return AddRow(idVariant, strFeature, strValue)
            End Function
        End Class

        ''' <summary>The thread of a feature of the model in a part.</summary>
        Public Class ThreadsRow
            Inherits DataRow
            Friend Sub New(ByVal rb As DataRowBuilder)
                MyBase.New(rb)
            End Sub
            Public ReadOnly Property strFeature() As String
                Get
                    Return CStr(Me("strFeature"))
                End Get
            End Property
            Public ReadOnly Property strValue() As String
                Get
                    Return CStr(Me("strValue"))
                End Get
            End Property
        End Class

    End Class

End Namespace
