Partial Class EditPropertyGrid
    Inherits BRIDAVEX.Controls.BaseGrid

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer


    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'EditPropertyGrid
        '
        Me.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.ExtendLastCol = True
        Me.KeyActionTab = C1.Win.C1FlexGrid.KeyActionEnum.MoveDown
        Me.Rows.Count = 1
        Me.ShowSort = False
        Me.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{Border:Flat,1,Control,Vertical;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Alternate{BackColor:GhostWhite;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:WhiteSmoke;Border:Flat,1,Control,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
