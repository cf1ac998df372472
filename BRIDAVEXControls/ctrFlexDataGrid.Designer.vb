<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrFlexDataGrid
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents tlb As System.Windows.Forms.ToolBar
  Public WithEvents fxg As C1.Win.C1FlexGrid.C1FlexGrid

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.tlb = New System.Windows.Forms.ToolBar()
    Me.fxg = New C1.Win.C1FlexGrid.C1FlexGrid()
    CType(Me.fxg, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'tlb
    '
    Me.tlb.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
    Me.tlb.DropDownArrows = True
    Me.tlb.Location = New System.Drawing.Point(0, 0)
    Me.tlb.Name = "tlb"
    Me.tlb.ShowToolTips = True
    Me.tlb.Size = New System.Drawing.Size(96, 42)
    Me.tlb.TabIndex = 0
    '
    'fxg
    '
    Me.fxg.AllowAddNew = True
    Me.fxg.AllowDelete = True
    Me.fxg.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.Rows
    Me.fxg.AllowSorting = C1.Win.C1FlexGrid.AllowSortingEnum.MultiColumn
    Me.fxg.BackColor = System.Drawing.SystemColors.Window
    Me.fxg.ColumnInfo = "0,0,0,0,0,85,Columns:"
    Me.fxg.Dock = System.Windows.Forms.DockStyle.Fill
    Me.fxg.ForeColor = System.Drawing.SystemColors.WindowText
    Me.fxg.Location = New System.Drawing.Point(0, 42)
    Me.fxg.Name = "fxg"
    Me.fxg.Rows.Count = 11
    Me.fxg.Size = New System.Drawing.Size(96, 62)
    Me.fxg.Styles = New C1.Win.C1FlexGrid.CellStyleCollection("Alternate{BackColor:ScrollBar;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Fixed{BackColor:Cont" &
            "rol;ForeColor:ControlText;Border:Flat,1,ControlDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Highlight{BackColo" &
            "r:Highlight;ForeColor:HighlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Search{BackColor:Highlight;ForeColor:Hi" &
            "ghlightText;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Frozen{BackColor:Beige;}" & Global.Microsoft.VisualBasic.ChrW(9) & "EmptyArea{BackColor:AppWorkspace;Borde" &
            "r:Flat,1,ControlDarkDark,Both;}" & Global.Microsoft.VisualBasic.ChrW(9) & "GrandTotal{BackColor:Black;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal0{" &
            "BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal1{BackColor:ControlDarkD" &
            "ark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal2{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Su" &
            "btotal3{BackColor:ControlDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal4{BackColor:Contr" &
            "olDarkDark;ForeColor:White;}" & Global.Microsoft.VisualBasic.ChrW(9) & "Subtotal5{BackColor:ControlDarkDark;ForeColor:Wh" &
            "ite;}" & Global.Microsoft.VisualBasic.ChrW(9))
    Me.fxg.TabIndex = 1
    '
    'ctrFlexDataGrid
    '
    Me.Controls.Add(Me.fxg)
    Me.Controls.Add(Me.tlb)
    Me.Name = "ctrFlexDataGrid"
    Me.Size = New System.Drawing.Size(96, 104)
    CType(Me.fxg, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub

End Class
