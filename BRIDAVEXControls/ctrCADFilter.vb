''' <summary>
''' A user control holding an "All" check box and eight type check boxes lets the user pick which
''' CAD file extensions to include. SetByCAD fills the type boxes from the CAD server's extension
''' list, marks the boxes in use with Tag "Y" and sets how many layout slots there are.
''' FilterSizeChanged spreads every box tagged "Y" across the control whenever the size, orientation
''' or slot count changes. GetFilter reports the selected extensions, and SaveSet and GetSet store
''' and restore the box states. Checking "All" forces every type box on and raises one FilterChanged
''' event instead of one per box.
''' </summary>
Public Class ctrCADFilter
    'Events Declare
    Event FilterChanged(ByVal ChkType As String)

    ''' <summary>
    ''' True while chkAll_CheckedChanged is setting the type boxes; the per-box handlers check it so
    ''' that they stay silent during that bulk change.
    ''' </summary>
    Private bAllIsChanged As Boolean = False
    Private eOrientation As OrientationStyle
    Const ChkMaxCounts As Int16 = 9
    ''' <summary>
    ''' Number of equal layout slots the control's width or height is divided into; SetByCAD sets it
    ''' to the extension count plus one, so "All" gets a slot too.
    ''' </summary>
    Private ChkCounts As Int32 = 9


    Public Enum OrientationStyle
        Horizontal
        Vertical
    End Enum

#Region "Property"
    ''' <summary>
    ''' 0:Horizontal ; 1:Vertical
    ''' </summary>
    Public Property Orientation() As Windows.Forms.Orientation
        Get
            Return eOrientation
        End Get
        Set(ByVal Value As Windows.Forms.Orientation)
            eOrientation = Value
            FilterSizeChanged()
        End Set
    End Property

    Public Property DesignChkCounts() As Int32
        Get
            Return ChkCounts
        End Get
        Set(ByVal Value As Int32)
            ' Only 1 to 9 are accepted; any other value beeps and keeps the old count.
            If Value > 0 And Value <= ChkMaxCounts Then
                ChkCounts = Value
                FilterSizeChanged()
            Else
                Beep()
            End If
        End Set
    End Property

    WriteOnly Property EnableAll() As Boolean
        Set(ByVal Value As Boolean)
            ' Affects only the "All" box, not the type boxes.
            Me.chkAll.Enabled = Value
        End Set
    End Property
#End Region


    
    ''' <summary>
    ''' Function GetFilter() return a collection of CAD file type. 
    ''' </summary>
    Public Function GetFilter() As Collection
        Dim ctl As CheckBox
        Dim i As Int32
        ' Keys are the upper-cased box texts, so two boxes with the same text would make Add
        ' throw; no selection gives an empty collection.
        Dim cColl As New Collection
        For i = 0 To Me.Controls.Count - 1
            If TypeOf Me.Controls.Item(i) Is CheckBox Then
                ctl = CType(Me.Controls.Item(i), CheckBox)
                ' Case 1. 統計所有 Control Is CheckBox
                ' Only the boxes SetByCAD gave a file type (Tag "Y") count; the unused ones are checked along with "All".
                If InStr(ctl.Name.ToUpper, "CHKTYPE") <> 0 And CStr(ctl.Tag) = "Y" And (ctl.Checked Or chkAll.Checked) Then
                    cColl.Add(ctl.Text.ToUpper, ctl.Text.ToUpper, Nothing, Nothing)
                End If
            End If
        Next
        Return cColl
    End Function

    Public Sub SetByCAD()
        Dim extensions() As String = Base.Cad.CadServer.CADMan.strExtensions
        Dim iType%

        ' Example: three extensions give ChkCounts = 4, which is three type slots plus one for
        ' chkAll.
        ChkCounts = extensions.Length + 1
        ' Tag "Y" makes FilterSizeChanged lay out the "All" box alongside the used type boxes.
        chkAll.Tag = "Y"

        ' 設定 Name = ChkType1 ~ ChkType8 的 Text、Visible 與 Tag
        For iType = 1 To 8
            Dim iCount%
            For iCount = 0 To Me.Controls.Count - 1
                If TypeOf Me.Controls.Item(iCount) Is CheckBox AndAlso _
                    Me.Controls.Item(iCount).Name.ToUpper = ("CHKTYPE" & CStr(iType)) Then

                    ' iType < ChkCounts means iType <= extensions.Length, which keeps
                    ' extensions(iType - 1) inside the array.
                    If iType < ChkCounts Then
                        Me.Controls.Item(iCount).Text = extensions(iType - 1)
                    End If

                    ' Boxes beyond the extension count are hidden and tagged "N", so layout and
                    ' GetFilter both skip them; with three extensions, chkType4 to chkType8 are
                    ' hidden.
                    Me.Controls.Item(iCount).Visible = (iType < ChkCounts)
                    Me.Controls.Item(iCount).Tag = IIf((iType < ChkCounts), "Y", "N")

                    Exit For
                End If
            Next
        Next
        FilterSizeChanged()

    End Sub

    Public Sub SaveSet()
        Base.FormSet.SaveSet(chkAll)
        Base.FormSet.SaveSet(chkType1)
        Base.FormSet.SaveSet(chkType2)
        Base.FormSet.SaveSet(chkType3)
        Base.FormSet.SaveSet(chkType4)
        Base.FormSet.SaveSet(chkType5)
        Base.FormSet.SaveSet(chkType6)
        Base.FormSet.SaveSet(chkType7)
        Base.FormSet.SaveSet(chkType8)
    End Sub

    Public Sub GetSet()
        Base.FormSet.GetSet(chkType1)
        Base.FormSet.GetSet(chkType2)
        Base.FormSet.GetSet(chkType3)
        Base.FormSet.GetSet(chkType4)
        Base.FormSet.GetSet(chkType5)
        Base.FormSet.GetSet(chkType6)
        Base.FormSet.GetSet(chkType7)
        Base.FormSet.GetSet(chkType8)
        ' chkAll is restored last so that, if it comes back checked, its CheckedChanged handler
        ' overrides the restored type states and disables those boxes.
        Base.FormSet.GetSet(chkAll)


        ' When there is no saved state for chkAll, the filter defaults to "All" checked.
        If chkAll.Checked = False AndAlso Base.FormSet.SetExist(chkAll) = False Then
            chkAll.Checked = True
        End If

    End Sub

    Private Sub CADFilter_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        FilterSizeChanged()
    End Sub

    Private Sub FilterSizeChanged()
        Dim iCount As Int32
        Dim divWidth As Int32
        Dim iSlot As Int32 = 0
        Dim divHeight As Int32
        ' Boxes are placed in reverse collection order, and only those tagged "Y" take a slot, so
        ' hidden boxes leave no gap.
        If eOrientation = OrientationStyle.Horizontal Then
            ' Example: Width 450 and ChkCounts 9 give divWidth 50; the third placed box (iSlot 2)
            ' gets Left 104 and Width 42.
            divWidth = CInt(Me.Width / ChkCounts)
            For iCount = Me.Controls.Count - 1 To 0 Step -1
                If TypeOf Me.Controls.Item(iCount) Is CheckBox And CStr(Me.Controls.Item(iCount).Tag) = "Y" Then
                    Me.Controls.Item(iCount).Left = (divWidth * iSlot) + 4
                    Me.Controls.Item(iCount).Top = 2
                    Me.Controls.Item(iCount).Width = divWidth - 8
                    Me.Controls.Item(iCount).Height = Me.Height - 4
                    iSlot += 1
                End If
            Next
        Else
            ' Same as the horizontal case along the height: Height 180 with ChkCounts 9 gives rows
            ' 20 high, each box 16 high and starting 2 pixels into its row.
            divHeight = CInt(Me.Height / ChkCounts)
            For iCount = Me.Controls.Count - 1 To 0 Step -1
                If TypeOf Me.Controls.Item(iCount) Is CheckBox And CStr(Me.Controls.Item(iCount).Tag) = "Y" Then
                    Me.Controls.Item(iCount).Top = (divHeight * iSlot) + 2
                    Me.Controls.Item(iCount).Left = 4
                    Me.Controls.Item(iCount).Height = divHeight - 4
                    Me.Controls.Item(iCount).Width = Me.Width - 8
                    iSlot += 1
                End If
            Next
        End If
    End Sub

    Private Sub chkAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAll.CheckedChanged
        bAllIsChanged = True
        Dim iCount As Int32
        For iCount = 0 To Me.Controls.Count - 1
            If TypeOf Me.Controls.Item(iCount) Is CheckBox AndAlso _
                InStr(Me.Controls.Item(iCount).Name.ToUpper, "CHKTYPE") <> 0 Then

                ' With "All" checked, each type box is checked and greyed out; unchecking "All"
                ' clears and re-enables them all.
                CType(Me.Controls.Item(iCount), CheckBox).Enabled = Not chkAll.Checked
                CType(Me.Controls.Item(iCount), CheckBox).Checked = chkAll.Checked
            End If
        Next
        bAllIsChanged = False
        ' A single event carries chkAll's text, in place of the events the individual boxes would
        ' have raised.
        RaiseEvent FilterChanged(chkAll.Text)
    End Sub

    Protected Overrides Sub OnValidating(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnValidating(e)
        ' Re-running the layout on validation keeps box positions in step with any size or count
        ' change.
        FilterSizeChanged()
    End Sub

    Private Sub chkType1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkType1.CheckedChanged
        ' Skipped while chkAll is driving the change, so only chkAll's event is raised.
        If bAllIsChanged = True Then Return
        RaiseEvent FilterChanged(chkType1.Text)
    End Sub

    Private Sub chkType2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkType2.CheckedChanged
        If bAllIsChanged = True Then Return
        RaiseEvent FilterChanged(chkType2.Text)
    End Sub

    Private Sub chkType3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkType3.CheckedChanged
        If bAllIsChanged = True Then Return
        RaiseEvent FilterChanged(chkType3.Text)
    End Sub

    Private Sub chkType4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkType4.CheckedChanged
        If bAllIsChanged = True Then Return
        RaiseEvent FilterChanged(chkType4.Text)
    End Sub

    Private Sub chkType5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkType5.CheckedChanged
        If bAllIsChanged = True Then Return
        RaiseEvent FilterChanged(chkType5.Text)
    End Sub

    Private Sub chkType6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkType6.CheckedChanged
        If bAllIsChanged = True Then Return
        RaiseEvent FilterChanged(chkType6.Text)
    End Sub

    Private Sub chkType7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkType7.CheckedChanged
        If bAllIsChanged = True Then Return
        RaiseEvent FilterChanged(chkType7.Text)
    End Sub

    Private Sub chkType8_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkType8.CheckedChanged
        If bAllIsChanged = True Then Return
        RaiseEvent FilterChanged(chkType8.Text)
    End Sub
End Class
