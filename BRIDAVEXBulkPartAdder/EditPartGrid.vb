Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command
Imports SE.SMAP.PartEditor
Imports AlleVia.Common.Streams
Imports AlleVia.Common
Imports BRIDAVEX.Base.Core
Imports System.ComponentModel
Imports BRIDAVEX.Base


Public Class EditPartGrid
 Inherits C1.Win.C1FlexGrid.C1FlexGrid
 Implements I_SingleLangConsumer


 Public Sub New()
  ' This call is required by the Windows Form Designer.
  InitializeComponent()

  ' Add any initialization after the InitializeComponent() call.
  Try
   BRIDAVEX.Base.Core.AddGridStyles(Me)
   Me.Styles.Add("input")
   Me.Styles("input").BackColor = Color.LightGray
  Catch ex As System.Exception

  End Try
 End Sub


#Region "Dichiarazioni variabili"

 Protected WithEvents er As SingleLangEditReport

 Protected m_nVisCols As Integer

#End Region

#Region "Public.Properties.Methods"
 <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
 <Browsable(False)>
 Public Overridable Property Report() As SingleLangEditReport Implements I_SingleLangConsumer.Report
  Get
   Return er
  End Get
  Set(ByVal Value As SingleLangEditReport)
   er = Value
  End Set
 End Property
#End Region

#Region "Public.Methods"

 Dim isDrawing As Boolean = False
 ''' <summary>
 ''' ripopola la griglia con i dati referiti dal report
 ''' </summary>
 Public Sub RebindReport() Implements I_SingleLangConsumer.RebindReport
  ' Clearing DataSource first forces a full rebind even when PartVal is the same object.
  Me.DataSource = Nothing
  Me.DataSource = Me.er.PartVal
  Me.SetGrid()
 End Sub

 ''' <summary>
 ''' Punta a aggiornare il report, tramite la copia del contenuto della griglia
 ''' </summary>
 ''' <returns></returns>
 ''' <remarks></remarks>
 Public Function UpdateReport(onPrev As Boolean) As Boolean Implements I_SingleLangConsumer.UpdateReport
  er.UpdateVars()
  Return True
 End Function

 ''' <summary>
 ''' Provvede ad impostare la griglia in base alla modalità/tipo di report selezionare
 ''' Disabilita colonne, testate, ecc. 
 ''' </summary>
 ''' <remarks></remarks>
 Public Overridable Sub SetGrid()
  ' setto Caption e Visibilità delle colonne a seconda della modalita' di importaz.
  m_nVisCols = 0
  For Each c As Column In Me.Cols
   ' Columns whose name starts with "_" (such as _idPart) are never shown.
   c.Visible = Not c.Name.StartsWith("_")
   If c.Visible() Then
    ' Only the columns before FIRST_PROP_COL get localized captions. Property columns keep their
    ' names.
    If c.Index < SingleLangEditReport.FIRST_PROP_COL Then
     c.Caption = LRS.Instance(c.Name, "#" & c.Name)
    End If
    m_nVisCols += 1
   End If
  Next

  ' Nel caso di ImportMapping ripopolo la combolist dello stile input
  If Me.Report.Mapping > 0 Then
   ' The first entry means no mapping. Then come the InputMap columns except idVar, pipe-separated
   ' with a trailing pipe.
   Dim strMapCols As String = LRS.Instance("bpaNoMapping", "#<bpaNoMapping>") & "|"
   For Each dc As System.Data.DataColumn In Me.Report.DataSource.InputMap.Columns
    If dc.ColumnName <> "idVar" Then
     strMapCols &= dc.ColumnName & "|"
    End If
   Next
   Me.Styles("input").ComboList = strMapCols
  End If

  UpdateView()

 End Sub


 ''' <summary>
 ''' aggiorna gli attributi di stile e di visibilita delle colonne
 ''' </summary>
 ''' <remarks></remarks>
 Public Overridable Sub UpdateView()


  ' setto Visibilita e Stile delle proprieta' in base ai contenuti
  If Me.DataSource IsNot Nothing Then
   For Each dc As Column In Me.Cols
    Dim propclass = PROP_CLASS.PRC_OPTIONAL

    If dc.Index >= SingleLangEditReport.FIRST_PROP_COL Then
     Try
      Dim propRow As SingleLangEditSet.PropsRow = er.FindPropByName(dc.Name)
      If propRow Is Nothing Then
       propclass = SingleLangEditReport.GetPropClass(dc.Name)
      Else
       propclass = CType(propRow._nPropClass, PROP_CLASS)
      End If
      If Me.m_ShowAllProps Then
       dc.Visible = True
      ElseIf propRow Is Nothing Then
       dc.Visible = False
      Else
       dc.Visible = Me.Report.DataSource(propRow._idProp)
      End If
      dc.Style = Me.Styles(propclass.ToString.ToUpper)
     Catch ex As System.Exception
      ' On a lookup error the column keeps its current style, or falls back to Normal if it has
      ' none.
      If dc.Style Is Nothing Then dc.Style = Me.Styles.Normal
      ' se non riesco a leggerlo per un  errore
     End Try
    Else
     dc.Style = Me.Styles(PROP_CLASS.PRC_OPTIONAL.ToString.ToUpper)
     dc.Visible = Not dc.Name.StartsWith("_")
    End If
   Next
  End If


  ' Se ho il Mapping in uso inserisco una riga nella griglia dove mettere la mappatura
  If Me.Report.Mapping > 0 AndAlso Me.Rows.Count > 1 Then
   Me.Rows(1).Style = Me.Styles("input")
  End If


  ' ridimensiono le colonne
  Me.OnResize(New EventArgs)
 End Sub

 ''' <summary>
 ''' On the mapping row (row 1), this reapplies the input style on each paint, so the style survives
 ''' rebinds and edits. isDrawing is set around the call so the Invalidate override below drops any
 ''' repaint requests made meanwhile.
 ''' </summary>
 Protected Overrides Function DrawCell(ByVal e As PaintEventArgs, ByVal row As Integer, ByVal col As Integer) As Integer
  If Me.Report.Mapping > 0 And row = 1 Then
   isDrawing = True
   MyBase.SetCellStyle(row, col, Me.Styles("input"))
   isDrawing = False
  End If
  Return MyBase.DrawCell(e, row, col)
 End Function

 ''' <summary>
 ''' Invalidate requests made while DrawCell is restyling a cell are ignored, so styling during
 ''' painting does not queue another repaint.
 ''' </summary>
 Public Overrides Sub Invalidate(ByVal rg As CellRange)
  If Not isDrawing Then
   MyBase.Invalidate(rg)
  End If
 End Sub

#End Region

#Region "Public.events"

 ''' <summary>
 ''' Evento generato quando si cambia riga attiva nella griglia
 ''' </summary>
 ''' <param name="rowOld"></param>
 ''' <param name="rowNew"></param>
 ''' <remarks></remarks>
 Event ActRowChange(rowOld As Integer, rowNew As Integer)

 ''' <summary>
 ''' Evento generato quando si seleziona una nuova proprieta
 ''' </summary>
 ''' <remarks></remarks>
 Event PropSelected(nPropClass As PROP_CLASS)

#End Region

#Region "Public.Properties"

 ReadOnly Property SelectedVar() As Integer
  Get
   Try
    ' Returns -1 when the selected row has no valid _idPart.
    Return CInt(Me.Rows(Selection.r1)("_idPart"))
   Catch ex As Exception
    Return -1
   End Try
  End Get
 End Property

#End Region


#Region "Procedure Standard"

 Protected m_ShowAllProps As Boolean = False

 ' Property che setta/legge la visibilita' delle colonne di tutte le props, 
 ' anche se non usate...
 Public Property ShowAllProps() As Boolean
  Get
   Return m_ShowAllProps
  End Get
  Set(ByVal Value As Boolean)
   ' UpdateView runs only when the value actually changes.
   If Value <> m_ShowAllProps Then
    m_ShowAllProps = Value
    UpdateView()
   End If
  End Set
 End Property

 ' il cambio riga corrente mi causa la variazione delle property da 
 ' visualizzare nella assemblyPropForm
 Protected Overrides Sub OnAfterRowColChange(ByVal e As RangeEventArgs)
  MyBase.OnAfterRowColChange(e)

  ' Moves onto the header row raise no event.
  If e.NewRange.r1 < 1 Then Return

  ' segnalo il cambio di riga
  RaiseEvent ActRowChange(e.OldRange.r1, e.NewRange.r1)


  ' Aggiusto la comboBox per le colonne non correnti
  Try
   Select Case Me.Cols(e.NewRange.c1).Name
    Case "strPriority"
     Me.Cols.Item("strPriority").ComboList = "1|2|3|4|5|6|7|8|9|10"
    Case Else
     ' Other columns lose any combo list set earlier. Material columns below, matched by name
     ' prefix, get a list with a leading empty choice.
     Me.Cols(e.NewRange.c1).ComboList = ""
   End Select
   If Me.Cols(e.NewRange.c1).Name.StartsWith(LRS.Instance("strMaterial", "Material")) Then
    Me.Cols(e.NewRange.c1).ComboList = "|" + String.Join("|", BRIDAVEX.Base.Cad.CadServer.CADMan.GetMaterialList(True))
   End If

  Catch ex As Exception

  End Try
 End Sub

 Protected Overrides Sub OnBeforeEdit(ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
  MyBase.OnBeforeEdit(e)
  Try

   ' Rows with a negative _idPart are mapping rows. In FamilyOfParts only property columns can be
   ' edited there. Any exception here leaves the edit allowed.
   If CInt(Me.Rows(e.Row)("_idPart")) < 0 Then
    Select Case Me.Report.Mapping
     Case InputMappingType.FamilyOfParts
      If e.Col < SingleLangEditReport.FIRST_PROP_COL Then
       e.Cancel = True
      End If
     Case InputMappingType.WorkSheet
      ' Ok posso editare senza limitazione
    End Select
   Else
    ' On part rows, column 1 can only be edited in WorkSheet or ExtendExisting mapping.
    If e.Col = 1 AndAlso Me.Report.Mapping <> InputMappingType.WorkSheet AndAlso Me.Report.Mapping <> InputMappingType.ExtendExisting Then
     e.Cancel = True
    End If
   End If
  Catch ex As Exception

  End Try
 End Sub

 Protected Overrides Sub OnAfterEdit(ByVal e As C1.Win.C1FlexGrid.RowColEventArgs)
  MyBase.OnAfterEdit(e)

  ' Nel caso editassi una cella in modalita' mapping propago a tutte le righe
  Try
   ' Se non sono sulla riga di definizione dei mapping
   If CInt(Me.Rows(e.Row)("_idPart")) < 0 Then
    ' Se ho segnato non propago
    Dim strSetting As String = CStr(Me.Rows(e.Row)(e.Col))
    ' Se ho settato una mapping eseguo la propagazione
    If strSetting.Length > 0 AndAlso strSetting <> LRS.Instance("bpaNoMapping", "#<bpaNoMapping>") Then
     Dim prop As PropItem = Nothing
     If er.Mapping = InputMappingType.FamilyOfParts Then
      ' verifico il tipo originale della proprieta' e l'unita' di misura
      ' per riportarla in modo corretto nella colonna
      Try
       Dim strUnit = er.FindPropByName(Me.Cols(e.Col).Name).strUnit
       If strUnit.Length > 0 Then
        prop = New PropItem
        prop.strUnit = strUnit
        prop.nMultiValClass = MULTI_VAL_CLASS.MVC_MULTIVAL
       End If
      Catch ex As Exception
       prop = Nothing
      End Try
     End If

     ' Cerco in tutte le righe dell'input table per aggiornare il valore
     ' della corrispondente colonna
     For i = 2 To Me.Rows.Count - 1
      Try
       Dim idPart As Integer = CInt(Me.Rows(i)("_idPart"))
       Dim strVal As String = CStr(Me.Report.DataSource.InputMap.FindByidVar(idPart)(strSetting))

       ' Per le colonne non standard converto in stringa applicando il formato corretto
       If prop IsNot Nothing Then
        Try
         ' With a unit, the value is reformatted as a number in that unit. If the text is not a
         ' number, the raw string stays.
         prop.setVal(CDbl(strVal), 0)
         strVal = prop.strDisplayValue()
        Catch ex As Exception

        End Try
       End If
       Me.Rows(i)(e.Col) = strVal
      Catch ex As Exception
       Me.Rows(i)(e.Col) = ""

      End Try

     Next

     ' The parent must be a PartValEdit. Otherwise the cast throws, the outer handler logs it and
     ' SyncPartName is skipped.
     If CType(Me.Parent, PartValEdit).chkSyncProps.Checked Then
      Me.Report.SyncProps()
     End If
     Me.Report.SyncPartName()
    End If
   End If
  Catch ex As Exception
   BulkPartApp.bpa.lm.Log(ex, LogMan.LOG_MODE.LM_ALL)
  End Try

  ' Runs even when the mapping copy failed, so styles and visibility are refreshed.
  UpdateView()
 End Sub


 ''' <summary>
 ''' Mi serve come workAround di un bug di FlexGrid. Non entro in modalita' edit quando faccio Right Button
 ''' </summary>
 ''' <param name="e"></param>
 Protected Overrides Sub OnMouseDown(e As System.Windows.Forms.MouseEventArgs)
  ' questo e' il workAround se fai il right button non entra in editModality....
  If e.Button = Windows.Forms.MouseButtons.Right Then
   ' A right click is first passed on as a left click at the same spot, then as itself, so it also
   ' selects the cell under the pointer.
   Dim me2 As New MouseEventArgs(MouseButtons.Left, e.Clicks, e.X, e.Y, e.Delta)
   MyBase.OnMouseDown(me2)
  End If
  MyBase.OnMouseDown(e)
 End Sub




#End Region

 Public Sub ClickLeft(e As MouseEventArgs)
  Dim me2 As New MouseEventArgs(MouseButtons.Left, e.Clicks, e.X, e.Y, e.Delta)
  Me.OnMouseDown(me2)
 End Sub

End Class
