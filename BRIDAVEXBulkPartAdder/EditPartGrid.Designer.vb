Partial Class EditPartGrid
 Inherits C1.Win.C1FlexGrid.C1FlexGrid

 'NOTA: L'istruzione che segue è richiesta da Progettazione Windows Form.
 'Può essere modificata usando Progettazione Windows Form.  
 'Non modificarla nell'editor del codice.
 Private components As System.ComponentModel.IContainer

 Private Sub InitializeComponent()
  CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
  Me.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
  Me.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.None
  Me.AutoClipboard = True
  Me.BorderStyle = C1.Win.C1FlexGrid.Util.BaseControls.BorderStyleEnum.FixedSingle
  Me.ColumnInfo = "2,0,0,0,0,90,Columns:0{Width:122;}" & Global.Microsoft.VisualBasic.ChrW(9) & "1{Width:124;}" & Global.Microsoft.VisualBasic.ChrW(9)
  Me.ExtendLastCol = True
  Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
  Me.Rows.Count = 1
  Me.Rows.Fixed = 1
  Me.SelectionMode = C1.Win.C1FlexGrid.SelectionModeEnum.Cell
  Me.Size = New System.Drawing.Size(452, 253)
  Me.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Normal{Font:Tahoma, 8.25pt;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixed{BackColor:Cont" &
        "rol;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColor:Highlight;ForeColor:High" &
        "lightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Be" &
        "ige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Border:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeCol" &
        "or:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:C" &
        "ontrolDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal3{B" &
        "ackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtot" &
        "al5{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9))
  CType(Me, System.ComponentModel.ISupportInitialize).EndInit()

 End Sub
End Class
