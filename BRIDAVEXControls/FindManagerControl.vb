' A find bar that leaves the searching to its host: on the first search for a given text and set
' of options it raises FindFirst, and on later searches it raises FindNext. Editing the text or
' toggling either option resets the control, so the next search starts over. Shared helpers build
' the matching regex and load the database documents whose part names match, sorted by category.
Imports AlleVia.Common
Imports BRIDAVEX.Base
Imports BRIDAVEX.Document
Imports BRIDAVEX.Document.DocumentConstants
Imports System.Text.RegularExpressions

Public Class FindManagerControl

  Public Sub New()
    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
  End Sub

#Region "Common"

  Public Event FindFirst(ByVal sender As Object, ByVal e As FindEventArgs)
  Public Event FindNext(ByVal sender As Object, ByVal e As FindEventArgs)

  ''' <summary>
  ''' Multiplier that moves the category ID above the lower digits, so one Long holds both values;
  ''' for example, category 3 with version 42 gives 30000000042.
  ''' </summary>
  Public Const CAT_VER_SHIFT As Int64 = 10 ^ 10

  Public Delegate Function GetCatBranchDelegate(ByVal id_cat As Integer) As String
  ''' <summary>
  ''' When set, results are ordered by the branch string it returns for each category, not by the
  ''' numeric category key.
  ''' </summary>
  Public Shared GetCatBranch As GetCatBranchDelegate

  ''' <summary>
  ''' Stays True until a FindFirst handler reports results, so every click before that repeats
  ''' FindFirst.
  ''' </summary>
  Private first As Boolean = True

  Private Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
    Try
      If Len(txtFind.Text) = 0 Then Exit Sub
      Dim ea As FindEventArgs = New FindEventArgs
      ' Holding Ctrl while searching sets skipGroup on both FindFirst and FindNext.
      ea.skipGroup = My.Computer.Keyboard.CtrlKeyDown
      If first Then
        ea.query = txtFind.Text
        ea.wholeWord = chkWholeWord.Checked
        ea.caseSens = chkCaseSensitive.Checked
        RaiseEvent FindFirst(Me, ea)
        ' The FindFirst handler must set resultsFound; when it is zero, first stays True.
        If ea.resultsFound = 0 Then
          MessageBox.Show(Me.FindForm, Singleton(Of LRS).Instance("FindDocNotFound", "#No matching document found.") & vbCrLf & vbCrLf & "'" & txtFind.Text & "'", txtFind.Text, MessageBoxButtons.OK, MessageBoxIcon.Warning)
          Exit Sub
        End If
        first = False
      Else
        ' Only skipGroup is filled in here, so a FindNext handler must keep the query and options
        ' it received from FindFirst.
        RaiseEvent FindNext(Me, ea)
      End If

    Catch ex As Exception
      MessageBox.Show(Me.FindForm, ex.Message, txtFind.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Try
  End Sub

  Private Sub chkWholeWord_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWholeWord.CheckedChanged
    first = True
  End Sub

  Private Sub chkCaseSensitive_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCaseSensitive.CheckedChanged
    first = True
  End Sub

  Private Sub txtFind_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged
    first = True
  End Sub

  Private Sub txtFind_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFind.KeyPress
    If e.KeyChar = Chr(Keys.Enter) Then
      btnFind_Click(Me, e)
      ' Marking the key handled keeps the Enter keystroke from reaching the text box.
      e.Handled = True
    End If
  End Sub

  ''' <summary>
  ''' The query is inserted into the pattern as is, so callers must escape it. Whole-word mode
  ''' requires whitespace or a string boundary on both sides: "bolt" matches "hex bolt M8" but not
  ''' "bolts".
  ''' </summary>
  Public Shared Function GetRegEx(ByVal query As String, ByVal whole As Boolean, ByVal cases As Boolean) As Text.RegularExpressions.Regex
    Dim ro As RegexOptions = RegexOptions.IgnoreCase
    If cases Then ro = RegexOptions.None
    If whole Then
      Return New System.Text.RegularExpressions.Regex("(^|.*\s)" & query & "($|\s.*)", ro)
    Else
      Return New System.Text.RegularExpressions.Regex(".*" & query & ".*", ro)
    End If
  End Function

  Public Shared Function FindDocumentsInDB(ByVal query As String, ByVal wholeWord As Boolean, ByVal caseSens As Boolean) As Dictionary(Of DBDocument, Long)
    Dim da As New MultiDocArray(True)

    da.Filter = New Base.DBFilter
    Dim dnft As New DocDNFTerm
    ' The LIKE filter only narrows the rows loaded; the regex below applies the whole-word and
    ' case options.
    dnft.AddDocClause(DOCATTRIB.PARTNAME, Base.Comparation.[like], "%" & query & "%")
    da.Filter.DocFilter.Add(dnft)
    da.Filter.Order = DOCATTRIB.ID_CAT
    da.Filter.UpdateFilterContent()

    Dim lfd As List(Of DBDocument)
    Dim regex As Regex = GetRegEx(Regex.Escape(query), wholeWord, caseSens)

    If GetCatBranch Is Nothing Then
      Dim sord As New Dictionary(Of Long, DBDocument)
      For Each kv As DictionaryEntry In da
        Dim dbd As DBDocument = kv.Value
        If regex.IsMatch(dbd.PartName) Then
          ' Sort key is category, then variant, then ID; for example, category 2, variant 1, ID 57
          ' gives 20001000057. Dictionary.Add throws if two documents produce the same key.
          sord.Add(dbd.ID_Cat * CAT_VER_SHIFT + dbd.iVariant * 1000000L + dbd.ID, dbd)
        End If
      Next
      lfd = (From pair As KeyValuePair(Of Long, DBDocument) In sord Order By pair.Key Select pair.Value).ToList
    Else
      Dim sord As New Dictionary(Of String, DBDocument)
      For Each kv As DictionaryEntry In da
        Dim dbd As DBDocument = kv.Value
        If regex.IsMatch(dbd.PartName) Then
          Dim catBranch As String = GetCatBranch(dbd.ID_Cat)
          ' Keys compare as strings, so documents are grouped by category branch first.
          sord.Add(catBranch & "#" & dbd.iVariant & "#" & dbd.ID, dbd)
        End If
      Next
      lfd = (From pair As KeyValuePair(Of String, DBDocument) In sord Order By pair.Key Select pair.Value).ToList
    End If
    Dim ret As New Dictionary(Of DBDocument, Long)
    For Each dbd As DBDocument In lfd
      ' Each value combines the category with the version's integer form, using the same
      ' multiplier.
      ret.Add(dbd, dbd.ID_Cat * CAT_VER_SHIFT + dbd.Version.ToInteger)
    Next
    Return ret
  End Function

  Private Sub FindManagerControl_Load(sender As Object, e As EventArgs) Handles Me.Load
    lblFind.Text = Singleton(Of LRS).Instance("FindLabel", "#Find") & ":"
    ttpFind.SetToolTip(btnFind, Singleton(Of LRS).Instance("FindNext", "#Find next occurence"))
    ' State 0 of each toggle is its off state and state 1 its on state, so each state gets its own
    ' tooltip.
    chkCaseSensitive.multipleState.states(0).ToolTipText = Singleton(Of LRS).Instance("FindCaseInsensitive", "#Case-insensitive search. Click to change to case-sensitive.")
    chkCaseSensitive.multipleState.states(1).ToolTipText = Singleton(Of LRS).Instance("FindCaseSensitive", "#Case-sensitive search. Click to change to case-insensitive.")
    chkWholeWord.multipleState.states(0).ToolTipText = Singleton(Of LRS).Instance("FindMatchAnySubstring", "#Match any substring. Click to match whole word only.")
    chkWholeWord.multipleState.states(1).ToolTipText = Singleton(Of LRS).Instance("FindMatchWholeWorkOnly", "#Match whole word only. Click to match any substring.")
  End Sub

#End Region '"Common"

#Region "FindManager"

#End Region

#Region "Classes"
  Public Class FindEventArgs
    Inherits EventArgs
    Public query As String
    Public wholeWord As Boolean
    Public caseSens As Boolean
    Public resultsFound As Integer
    Public skipGroup As Boolean
  End Class
#End Region

End Class
