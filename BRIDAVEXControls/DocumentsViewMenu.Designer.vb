Partial Class DocumentsViewMenu

	Public WithEvents miAddBookmark As ToolStripMenuItem
	Public WithEvents miRemoveBookmark As ToolStripMenuItem
	Public WithEvents miSep0 As ToolStripSeparator

	Public WithEvents miVeiwSetting As ToolStripMenuItem
	Public WithEvents miQuickView As ToolStripMenuItem
	Public WithEvents miExport As ToolStripMenuItem
	Public WithEvents miExportHTML As ToolStripMenuItem
	Public WithEvents miExportText As ToolStripMenuItem
	Public WithEvents miLinks As ToolStripMenuItem
	Public WithEvents miSep1 As ToolStripSeparator
	Public WithEvents miExpandAll As ToolStripMenuItem
	Public WithEvents miCollapseAll As ToolStripMenuItem

	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.miAddBookmark = New System.Windows.Forms.ToolStripMenuItem()
		Me.miRemoveBookmark = New System.Windows.Forms.ToolStripMenuItem()
		Me.miSep0 = New System.Windows.Forms.ToolStripSeparator()
		Me.miVeiwSetting = New System.Windows.Forms.ToolStripMenuItem()
		Me.miQuickView = New System.Windows.Forms.ToolStripMenuItem()
		Me.miLinks = New System.Windows.Forms.ToolStripMenuItem()
		Me.miExport = New System.Windows.Forms.ToolStripMenuItem()
		Me.miExportHTML = New System.Windows.Forms.ToolStripMenuItem()
		Me.miExportText = New System.Windows.Forms.ToolStripMenuItem()
		Me.miSep1 = New System.Windows.Forms.ToolStripSeparator()
		Me.miExpandAll = New System.Windows.Forms.ToolStripMenuItem()
		Me.miCollapseAll = New System.Windows.Forms.ToolStripMenuItem()
		'
		'miAddBookmark
		'
		Me.miAddBookmark.Name = "miAddBookmark"
		Me.miAddBookmark.Enabled = false
		Me.miAddBookmark.Text = "#Add Bookmark"
		Me.miAddBookmark.Visible = false
		'
		'miRemoveBookmark
		'
		Me.miRemoveBookmark.Name = "miRemoveBookmark"
		Me.miRemoveBookmark.Enabled = false
		Me.miRemoveBookmark.Text = "#Remove Bookmark"
		Me.miRemoveBookmark.Visible = false
		'
		'miSep0
		'
		Me.miSep0.Text = "-"
		Me.miSep0.Visible = false
		'
		'miVeiwSetting
		'
		Me.miVeiwSetting.Name = "miVeiwSetting"
		Me.miVeiwSetting.Text = "#PropsToViewCol"
		'
		'miQuickView
		'
		Me.miQuickView.Text = "#Quick view"
		'
		'miLinks
		'
		Me.miLinks.Text = "#Check Links"
		Me.miLinks.Visible = false
		'
		'miExport
		'
		Me.miExport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miExportHTML, Me.miExportText})
		Me.miExport.Text = "#Export"
		'
		'miSep1
		'
		Me.miSep1.Text = "-"
		Me.miSep1.Visible = false
		'
		'miExpandAll
		'
		Me.miExpandAll.Text = "#Expand All"
		Me.miExpandAll.Visible = false
		'
		'miCollapseAll
		'
		Me.miCollapseAll.Text = "#Collapse All"
		Me.miCollapseAll.Visible = false
		'
		'miExportHTML
		'
		Me.miExportHTML.Text = "#HTML"
		'
		'miExportText
		'
		Me.miExportText.Text = "#Text"
		'
		'DocumentsViewMenu
		'
		Me.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miAddBookmark, Me.miRemoveBookmark, Me.miSep0, Me.miVeiwSetting, Me.miQuickView, Me.miLinks, Me.miExport, Me.miSep1, Me.miExpandAll, Me.miCollapseAll})

	End Sub

End Class
