Partial Class EditPropGrid

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
        Me.ColumnInfo = "2,0,0,0,0,90,Columns:0{Width:122;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:124;}" & Global.Microsoft.VisualBasic.ChrW(9)
        Me.ExtendLastCol = True
        Me.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Rows.Count = 1
        Me.Size = New System.Drawing.Size(452, 253)
        Me.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Fixed{BackColor:Control;ForeColor:ControlText;Border:Flat,1,ControlDark,Bot" & _
        "h;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "" & _
        "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{B" & _
        "ackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtot" & _
        "al0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtota" & _
        "l2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtot" & _
        "al4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
        Me.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
        Me.AllowAddNew = False
        Me.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

End Class
