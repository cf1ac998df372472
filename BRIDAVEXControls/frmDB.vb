' Builds a database selection dialog. The constructor fetches a dbSelect control for the
' administrative database type, lays it out, adds it to the form, loads localized strings, applies
' saved form settings and sets the OK state. Each DatabaseChanged event re-evaluates OK. Form
' settings are saved after closing, and both the Help button and F1 open one help page.
Imports CADTeam.Common
Imports System.Drawing

Public Class frmDB


#Region "Constructor"

 Public Sub New ()
  MyBase.New ()

  'This call is required by the Windows Form Designer.
  InitializeComponent ()

  DbSelect1 = dbSelect.GetControlByType(Base.DB.Administrative.DBInfo.Typ)

  DbSelect1.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right
  DbSelect1.DBDefaultLang = Language.German
  DbSelect1.Font = New Font ("Tahoma", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType (0, Byte))
  DbSelect1.Location = New Point (-4, 4)
  DbSelect1.Name = "DbSelect1"
  ' The width follows the form's width at construction time, 5 less, while the height stays fixed
  ' at 324.
  DbSelect1.Size = New Size (Width - 5, 324)
  DbSelect1.TabIndex = 0
  Controls.Add (DbSelect1)

  Singleton (Of LRS).Instance.Load (lrDB)
  Base.FormSet.GetSet (Me)
   ' Sets the OK state once before any DatabaseChanged event arrives.
   Me.SetControls()
 btnHelp.Text = Singleton(Of LRS).Instance("btnHelp", "#<btnHelp>")
 End Sub

#End Region

#Region "Eigene Deklarationen"
    Public WithEvents DbSelect1 As dbSelect
#End Region

#Region "Overrides"

 Protected Overrides Sub OnClosed (ByVal e As EventArgs)
  MyBase.OnClosed (e)
  Base.FormSet.SaveSet (Me)
 End Sub

#End Region

#Region "Methods"

 Protected Sub DatabaseChanged () Handles DbSelect1.DatabaseChanged
   SetControls()
 End Sub

 Private Sub SetControls()
  ' A null, empty or whitespace-only name keeps OK disabled.
  btnOk.Enabled = Not String.IsNullOrWhiteSpace(DbSelect1.DBName)
 End Sub

 Private Sub ShowHelp ()
  ' Any failure while creating or showing help is swallowed, so the dialog stays open.
  Try
   If (pHelp Is Nothing) Then pHelp = New Utilities.Help
   pHelp.ShowHelp (Me, "Database_Manager.htm")
  Catch ex As Exception

  End Try
 End Sub

#End Region

#Region "EventHandler"

 Private Sub btnHelp_Click (ByVal sender As Object, ByVal e As EventArgs) Handles btnHelp.Click
  ShowHelp ()
 End Sub

 Private Sub frmDB_HelpRequested ( ByVal sender As Object, ByVal hlpevent As HelpEventArgs) Handles Me.HelpRequested
  ShowHelp ()
 End Sub

#End Region

#Region "Fields"

    Private pHelp As Utilities.Help

#End Region

End Class
