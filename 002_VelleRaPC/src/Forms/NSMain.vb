' Main survey window: a list of surveys on the left, the open survey's name, notes and records on
' the right, and a results tab that plots z-scores. LoadSurveyList fills the list. OpenSurvey
' resets the right panel, makes a survey current and binds its records to a virtual-mode grid,
' whose cells dgvRecords_CellValueNeeded builds on demand from _currentSurvey.Records. Entering a
' row sets _currentRecord, which feeds the indicator panel; header clicks re-sort Records and
' reload the grid, and FilterRecords reuses the cell handler so filtering matches what the grid
' shows. _suspendEvents mutes handlers while the code writes controls itself, and AskForSave
' returns Cancel when the caller must stop.
Imports VelleRa.BLL.Core
Imports VelleRa.BLL

Namespace Forms
    Partial Public Class NSMain
        Inherits VelleRa.PC.Controls.FormX

#Region "FIELDS"

#Region "REPORT MODEL CONSTANTS"
        ''' <summary>
        ''' Count of designer columns in dgvRecords. Indices below it are served by the numbered
        ''' cases in dgvRecords_CellValueNeeded and by the keys array in
        ''' dgvRecords_ColumnHeaderMouseClick. Columns at or past it are additional-data columns,
        ''' which ResetRightPanel and BindRecordsToGrid remove and rebuild. Adding a designer column
        ''' means changing this value, those cases and that array together.
        ''' </summary>
        Private Const _INITIALCOLUMNCOUNT As Integer = 34
        ''' <summary>
        ''' Header row 1 of a per-indicator table: age group, N, then the indicator label. The words
        ''' between ## markers are kept exactly as written.
        ''' </summary>
        Private Const _REPORT_HEADER1 As String = "##AGEGROUPS##" & vbTab & "##N##" & vbTab & "##INDICATOR## (%)"
        ''' <summary>
        ''' Header row 2 starts with two empty cells so its labels sit under the columns after age
        ''' group and N. A prevalence and a 95% CI column follow for each of five cutoffs, then mean
        ''' and SD, making 12 labelled cells.
        ''' </summary>
        Private Const _REPORT_HEADER2 As String = vbTab & vbTab & "% < -3##SD##" & vbTab & "##95CI##" & vbTab & "% < -2##SD##" & vbTab & "##95CI##" & vbTab & "% > +1##SD##" & vbTab & "##95CI##" & vbTab & "% > +2##SD##" & vbTab & "##95CI##" & vbTab & "% > +3##SD##" & vbTab & "##95CI##" & vbTab & "##MEAN##" & vbTab & "##SD##"
        ''' <summary>
        ''' Same layout as header 2 but with only the two lower cutoffs and their CIs, then mean and
        ''' SD, making 6 labelled cells.
        ''' </summary>
        Private Const _REPORT_HEADER2LIMITED As String = vbTab & vbTab & "% < -3##SD##" & vbTab & "##95CI##" & vbTab & "% < -2##SD##" & vbTab & "##95CI##" & vbTab & "##MEAN##" & vbTab & "##SD##"

        ''' <summary>
        ''' The tabs after each indicator label leave empty cells so the next label starts where its
        ''' group of columns in block header 2 starts. W4A and H4A each take 4 columns, W4H 7.
        ''' </summary>
        Private Const _WHOREPORT_BLOCKHEADER1 As String = "##AGEGROUPS##" & vbTab & "##N##" & vbTab & "##W4A## %" & vbTab & vbTab & vbTab & vbTab & "##H4A## %" & vbTab & vbTab & vbTab & vbTab & "##W4H## %" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "##BMI4A##"
        ''' <summary>
        ''' Two blank cells, then 4 labels for W4A (cells 2-5), 4 for H4A (6-9), 7 for W4H (10-16)
        ''' and 7 for BMI4A (17-23), 24 cells in all. These match the label positions set by the
        ''' tabs in block header 1.
        ''' </summary>
        Private Const _WHOREPORT_BLOCKHEADER2 As String = vbTab & vbTab & "% < -3##SD##" & vbTab & "% < -2##SD##" & vbTab & "##MEAN##" & vbTab & "##SD##" & vbTab & "% < -3##SD##" & vbTab & "% < -2##SD##" & vbTab & "##MEAN##" & vbTab & "##SD##" & vbTab & "% < -3##SD##" & vbTab & "% < -2##SD##" & vbTab & "% > +1##SD##" & vbTab & "% > +2##SD##" & vbTab & "% > +3##SD##" & vbTab & "##MEAN##" & vbTab & "##SD##" & vbTab & "% < -3##SD##" & vbTab & "% < -2##SD##" & vbTab & "% > +1##SD##" & vbTab & "% > +2##SD##" & vbTab & "% > +3##SD##" & vbTab & "##MEAN##" & vbTab & "##SD##" & vbTab
        ''' <summary>
        ''' One data row per age group with 24 String.Format slots, one under each block header
        ''' cell: {0} age group, {1} N, {2}-{5} W4A, {6}-{9} H4A, {10}-{16} W4H and {17}-{23} BMI4A.
        ''' A tab follows each slot and the row ends with a newline.
        ''' </summary>
        Private Const _WHOREPORT_BLOCKLINE As String = "{0}" & vbTab & "{1}" & vbTab & "{2}" & vbTab & _
                                              "{3}" & vbTab & _
                                              "{4}" & vbTab & _
                                              "{5}" & vbTab & _
                                              "{6}" & vbTab & _
                                              "{7}" & vbTab & _
                                              "{8}" & vbTab & _
                                              "{9}" & vbTab & _
                                              "{10}" & vbTab & _
                                              "{11}" & vbTab & _
                                              "{12}" & vbTab & _
                                              "{13}" & vbTab & _
                                              "{14}" & vbTab & _
                                              "{15}" & vbTab & _
                                              "{16}" & vbTab & _
                                              "{17}" & vbTab & _
                                              "{18}" & vbTab & _
                                              "{19}" & vbTab & _
                                              "{20}" & vbTab & _
                                              "{21}" & vbTab & _
                                              "{22}" & vbTab & _
                                              "{23}" & vbTab & vbNewLine
#End Region

        'File
        Private _surveys As BaseDataList(Of Survey)
        ''' <summary>
        ''' The survey shown on the right. It is Nothing after ResetRightPanel; the grid and header
        ''' handlers return early on Nothing, but SaveCurrentSurvey requires it to be set.
        ''' </summary>
        Private _currentSurvey As Survey
        ''' <summary>
        ''' The record of the grid's current row, shown by UpdateIndicators. ResetRightPanel and
        ''' FilterRecords set it to Nothing, and dgvRecords_RowEnter sets it again.
        ''' </summary>
        Private _currentRecord As Record
        Private _importedData As DataTable
        'Graphics
        Private _currentIndicator As BLL.Indicator
        ''' <summary>
        ''' Z-scores and their weights for the density curve drawn last. They are overwritten for
        ''' each curve, so after a by-sex graph they hold the boys' values.
        ''' </summary>
        Private _zScores() As Decimal
        Private _weights() As Decimal
        ''' <summary>
        ''' Points of the standard normal curve. They are computed, with 100 requested, on the first
        ''' density graph while _normX is Nothing, then reused by every later draw.
        ''' </summary>
        Private _normX() As Double
        Private _normY() As Double
        'Records representation
        Private _zCellDefaultStyle As DataGridViewCellStyle
        ''' <summary>
        ''' True while the code itself fills text boxes or the grid, so handlers that check it, such
        ''' as dgvRecords_RowEnter, ignore those events.
        ''' </summary>
        Private _suspendEvents As Boolean
        'Archive
        Private _isArchive As Boolean
        'Columns sort order
        Private _sOrder As SortOrder

#End Region

        'Form overrides dispose to clean up the component list.
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

        'Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        Private pnlLeft As System.Windows.Forms.Panel
        Private tsChildren As System.Windows.Forms.ToolStrip
        Private pnlRight As System.Windows.Forms.Panel
        Private pnlLeftContent As System.Windows.Forms.Panel
        Private pnlChildrenLabel As System.Windows.Forms.Panel
        Private lblSurveyList As System.Windows.Forms.Label
        Private clbSurveys As System.Windows.Forms.CheckedListBox
        Private tsbSurveyNew As System.Windows.Forms.ToolStripButton
        Private tsbSurveyDelete As System.Windows.Forms.ToolStripButton
        Private pnlBottomButtons As System.Windows.Forms.Panel
        Private btnDeselectAll As System.Windows.Forms.Button
        Private btnSelectAll As System.Windows.Forms.Button
        Private pnlData As System.Windows.Forms.Panel
        Private pnlSelectedChildLabel As System.Windows.Forms.Panel
        Private lblSurveyTitle As System.Windows.Forms.Label
        Private tsChild As System.Windows.Forms.ToolStrip
        Private tlsSurveySave As System.Windows.Forms.ToolStripButton
        Private tlsSurveyCancel As System.Windows.Forms.ToolStripButton
        Private lblFirstName As System.Windows.Forms.Label
        Private txtSurveyName As System.Windows.Forms.TextBox
        Private txtSurveyNotes As System.Windows.Forms.TextBox
        Private label9 As System.Windows.Forms.Label
        Private toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
        Private tsbSurveyArchive As System.Windows.Forms.ToolStripButton
        Private tsbSurveyViewArchive As System.Windows.Forms.ToolStripButton
        Private toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
        Private tsbSurveyImport As System.Windows.Forms.ToolStripButton
        Private tsbSurveyExport As System.Windows.Forms.ToolStripButton
        Private toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
        Private tlsSurveyOptions As System.Windows.Forms.ToolStripButton
        Private msMain As System.Windows.Forms.MenuStrip
        Private individualAssessmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private miSurveyNew As System.Windows.Forms.ToolStripMenuItem
        Private miDeleteSelected As System.Windows.Forms.ToolStripMenuItem
        Private miSurveyArchive As System.Windows.Forms.ToolStripMenuItem
        Private toolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
        Private miViewArchive As System.Windows.Forms.ToolStripMenuItem
        Private toolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
        Private miSurveyImport As System.Windows.Forms.ToolStripMenuItem
        Private miSurveyExport As System.Windows.Forms.ToolStripMenuItem
        Private toolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
        Private miClose As System.Windows.Forms.ToolStripMenuItem
        Private selectedChildToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private helpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
        Private miSave As System.Windows.Forms.ToolStripMenuItem
        Private miCancel As System.Windows.Forms.ToolStripMenuItem
        Private toolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
        Private miCopyRecords As System.Windows.Forms.ToolStripMenuItem
        Private miHelp As System.Windows.Forms.ToolStripMenuItem
        Private miReport As System.Windows.Forms.ToolStripMenuItem
        Private miReportMM As System.Windows.Forms.ToolStripMenuItem
        Private miReportGlobal As System.Windows.Forms.ToolStripMenuItem
        Private tabNutriSurvey As System.Windows.Forms.TabControl
        Private tabData As System.Windows.Forms.TabPage
        Private dgvRecords As System.Windows.Forms.DataGridView
        Private pnlResults As System.Windows.Forms.Panel
        Private tsRecords As System.Windows.Forms.ToolStrip
        Private tsbRecordsNew As System.Windows.Forms.ToolStripButton
        Private tsbRecordsOpen As System.Windows.Forms.ToolStripButton
        Private tsbRecordsDelete As System.Windows.Forms.ToolStripButton
        Private toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
        Private tsbRecordsFilter As System.Windows.Forms.ToolStripButton
        Private tabpResults As System.Windows.Forms.TabPage
        Private tsResults As System.Windows.Forms.ToolStrip
        Private toolStripLabel3 As System.Windows.Forms.ToolStripLabel
        Private tsComboFilter As System.Windows.Forms.ToolStripComboBox
        Private toolStripLabel4 As System.Windows.Forms.ToolStripLabel
        Private tsComboIndicator As System.Windows.Forms.ToolStripComboBox
        Private toolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
        Private toolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
        Private tsbCopyToClipboard As System.Windows.Forms.ToolStripButton
        Private toolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
        Private miSurveyOptions As System.Windows.Forms.ToolStripMenuItem
        Private tsbExportExcel As System.Windows.Forms.ToolStripButton
        Private tsbReportExcelGlobal As System.Windows.Forms.ToolStripButton
        Private tsbMM As System.Windows.Forms.ToolStripButton
        Private tsbCopyGraph As System.Windows.Forms.ToolStripButton
        Private openFileDialog As System.Windows.Forms.OpenFileDialog
        Private pnlGraph As System.Windows.Forms.Panel
        Private gSurface As NPlot.Windows.PlotSurface2D
        Private tsbSurveyArchiveExit As System.Windows.Forms.ToolStripButton
        Private tsbSurveyRestore As System.Windows.Forms.ToolStripButton
        Private tsbSurveyOpen As System.Windows.Forms.ToolStripButton
        Private indicatorDisplayPanel As VelleRa.PC.Controls.IndicatorDisplayPanel
        Private tsbPrintGraph As System.Windows.Forms.ToolStripButton
        Private tsbFilterBack As System.Windows.Forms.ToolStripButton
        Private saveFileDialog As System.Windows.Forms.SaveFileDialog
        Private tslNbRecords As System.Windows.Forms.ToolStripLabel
        Private sfdReport As System.Windows.Forms.SaveFileDialog
        Private tsbAddData As System.Windows.Forms.ToolStripButton
        Private toolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
        Private miAdditionalData As System.Windows.Forms.ToolStripMenuItem
        ''' <summary>
        ''' colSurveyDate through colEDOB are the 34 designer record columns, declared in the same
        ''' order as cases 0 to 33 in dgvRecords_CellValueNeeded and as the sort keys in
        ''' dgvRecords_ColumnHeaderMouseClick.
        ''' </summary>
        Private colSurveyDate As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colCluster As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colTeam As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colID As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colHousehold As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colSex As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colBirthDate As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colMonths As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colAgeMonths As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colWeight As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colOedema As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colMeasure As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colHeight As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colWHZ As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colHAZ As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colWAZ As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colBAZ As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colFlag As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colHC As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colMUAC As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colTSF As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colSSF As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colHCZ As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colMUACZ As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colTSFZ As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colSSFZ As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colWtFactor As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colWalkA As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colSit As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colStandW As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colCrawl As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colWalkW As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colStandA As System.Windows.Forms.DataGridViewTextBoxColumn
        Private colEDOB As System.Windows.Forms.DataGridViewTextBoxColumn
        Private tsbResetGraph As System.Windows.Forms.ToolStripButton
        Private toolStripSeparator13 As System.Windows.Forms.ToolStripSeparator

#Region " Survey panel "

        ''' <summary>
        ''' Fills clbSurveys and _surveys together, so list box index i is always _surveys(i). The
        ''' selection is restored by SurveyID, since a reload can reorder or drop surveys.
        ''' </summary>
        Private Sub LoadSurveyList(ByVal inArchive As Boolean)
            ' RefreshUI reads this flag to choose between the archive and normal toolbars, so it
            ' is set before the list is rebuilt.
            _isArchive = inArchive
            ' The selection is saved as a SurveyID before _surveys is replaced. The bounds check
            ' covers a list box and list that are out of step, and -1 matches no survey, so then
            ' nothing is reselected.
            Dim selectedID As Integer = -1
            If clbSurveys.SelectedIndex > -1 AndAlso _surveys IsNot Nothing AndAlso clbSurveys.SelectedIndex < _surveys.Count Then
                selectedID = _surveys(clbSurveys.SelectedIndex).SurveyID
            End If
            _surveys = Survey.GetAllSurveys(inArchive)
            lblSurveyList.Text = If(inArchive, Resources.Texts.NSMain_ArchivedSurveys, Resources.Texts.NSMain_Surveys)
            ' Items.Clear drops every check mark, so after any reload all surveys start unchecked
            ' and the check-based buttons are disabled by RefreshUI.
            clbSurveys.Items.Clear()
            For Each s As Survey In _surveys
                ' A StringBuilder per row: Mono keys check marks by item, so rows with equal names would share one.
                clbSurveys.Items.Add(New System.Text.StringBuilder(s.Name))
                ' Only the survey with the saved ID is reselected. If it is no longer in the list,
                ' for example after it was archived, no item stays selected.
                If s.SurveyID = selectedID Then clbSurveys.SelectedIndex = clbSurveys.Items.Count - 1
            Next
            RefreshUI()
        End Sub

        ''' <summary>
        ''' Passing True also clears the panel and drops the current survey and record.
        ''' </summary>
        Private Sub DisableSurveyUI(ByVal disable As Boolean)
            ' Disabling first clears the panel, so a disabled panel never keeps showing an old
            ' survey.
            If disable Then ResetRightPanel()
            pnlRight.Enabled = Not disable
            selectedChildToolStripMenuItem.Enabled = Not disable
        End Sub

        Private Sub ResetRightPanel()
            ' Clearing the text boxes fires their change handlers; the flag keeps them from writing
            ' into a survey.
            _suspendEvents = True
            _currentSurvey = Nothing
            _currentRecord = Nothing
            ' Rows are cleared before the additional-data columns are removed, in the same order
            ' BindRecordsToGrid uses.
            dgvRecords.RowCount = 0
            While dgvRecords.Columns.Count > _INITIALCOLUMNCOUNT
                dgvRecords.Columns.RemoveAt(_INITIALCOLUMNCOUNT)
            End While
            ' Emptied so no stale key from the previous survey is left for column lookups.
            _addDataStructure.Clear()
            For Each col As DataGridViewColumn In dgvRecords.Columns
                col.HeaderCell.SortGlyphDirection = SortOrder.None
            Next
            ' With -1 matching no column, the next header click on any column sorts ascending.
            _sortedColumn = -1
            txtSurveyName.Text = String.Empty
            txtSurveyNotes.Text = String.Empty
            tslNbRecords.Text = String.Empty
            tsbRecordsFilter.Checked = False
            tsbFilterBack.Visible = False
            lblSurveyTitle.Text = Resources.Texts.NSMain_SurveyTitleNone
            ' Both the indicator panel and the plot are cleared, so no results of the closed
            ' survey remain on screen.
            indicatorDisplayPanel.Clear()
            gSurface.Clear()
            gSurface.Refresh()
            _suspendEvents = False
        End Sub

        ''' <summary>
        ''' Returns OK when there is nothing to save, after a save, or after the changes are
        ''' discarded; Cancel when the user cancels or the save is refused. Callers abort on Cancel.
        ''' </summary>
        Private Function AskForSave() As DialogResult
            ' With no survey open, or nothing changed, OK is returned without asking.
            If _currentSurvey Is Nothing OrElse _currentSurvey.GlobalState = BaseBusinessObject.DataState.Unchanged Then Return DialogResult.OK
            Dim result As DialogResult = Utils.ShowQuestionBox(Resources.Texts.NSMain_SaveSurvey, MessageBoxButtons.YesNoCancel)
            ' Trace: Yes plus a refused save gives Cancel, Yes plus a good save gives OK, No
            ' discards the changes and gives OK, and Cancel gives Cancel with the data untouched.
            If result = DialogResult.Yes Then
                If Not SaveCurrentSurvey() Then Return DialogResult.Cancel
            ElseIf result = DialogResult.No Then
                _currentSurvey.DiscardDataChanges()
            End If
            Return If(result = DialogResult.Cancel, result, DialogResult.OK)
        End Function

        ''' <summary>
        ''' Returns False when the survey has no name, or when ApplyDataChanges fails; the failure
        ''' is shown and logged.
        ''' </summary>
        Private Function SaveCurrentSurvey() As Boolean
            ' A name made only of spaces trims to length 0 and is refused like a missing one, with
            ' nothing written.
            If _currentSurvey.Name Is Nothing OrElse _currentSurvey.Name.Trim.Length = 0 Then
                Utils.ShowErrorBox(Resources.Texts.NSMain_NameMandatory)
                Return False
            End If
            ' The wait notice sits in a Using block, so it is closed even when the Catch returns
            ' False.
            Using wait As New Controls.WaitNotice(Me, Resources.Texts._Msg_SaveSurvey)
                Try
                    _currentSurvey.ApplyDataChanges()
                Catch ex As Exception
                    Utils.ShowErrorBox(Resources.Texts._Msg_SaveError)
                    ' The log entry holds the exception message, a blank line, then the stack
                    ' trace.
                    BLL.Tools.XMLLog.Log(DateTime.Now, BLL.Tools.XMLLog.LogLevel.Error, String.Format("{0}" & vbCrLf & vbCrLf & "Stack trace: {1}", ex.Message, ex.StackTrace))
                    Return False
                End Try
            End Using
            ' Saving removes any record filter, so the grid is rebound in full.
            tsbRecordsFilter.Checked = False
            tsbFilterBack.Visible = False
            ' The grid is rebound from the saved Records, rebuilding additional-data columns and
            ' the row count.
            BindRecordsToGrid()
            lblSurveyTitle.Text = String.Format(Resources.Texts.NSMain_SurveyTitle, _currentSurvey.Name)
            ' The list is reloaded in the normal view, even when the archive was shown, so a
            ' renamed survey appears under its new name and stays selected by ID.
            LoadSurveyList(False)
            Return True
        End Function

        Private Sub OpenSurvey(ByVal survey As Survey)
            Using wait As New Controls.WaitNotice(Me)
                ResetRightPanel()
                ' ResetRightPanel ends by setting the flag back to False, so it is set again while
                ' the survey's values go into the text boxes.
                _suspendEvents = True
                _currentSurvey = survey
                ' A filter left from an earlier view of this survey is dropped, so all records show.
                _currentSurvey.Records.UnfilterAll()
                txtSurveyName.Text = survey.Name
                txtSurveyNotes.Text = Utils.NullableStringToText(survey.Notes)
                lblSurveyTitle.Text = String.Format(Resources.Texts.NSMain_SurveyTitle, survey.Name)
                _suspendEvents = False
                DisableSurveyUI(False)
                ' The standard is reset and the records marked obsolete before BindRecordsToGrid
                ' calls UpdateIndicators, so the first result shown is already computed against
                ' MELVADEX.
                ResetCurrentStandards()
                BindRecordsToGrid()
            End Using
        End Sub

        ''' <summary>
        ''' Puts the survey back on MELVADEX and marks its records obsolete, so their results are
        ''' computed again against that standard.
        ''' </summary>
        Private Sub ResetCurrentStandards()
            ' NSCurrentStandards is read through the AnthroComputation type, so this setting is
            ' shared by all computations, not held per survey.
            AnthroComputation.NSCurrentStandards = AnthroMode.MELVADEX
            If _currentSurvey IsNot Nothing Then
                For Each r As Record In _currentSurvey.Records
                    r.SetObsolete()
                Next
            End If
            ' The indicator panel is told the standard even when no survey is open, so its display
            ' matches the shared setting.
            indicatorDisplayPanel.SetCurrentStandard(AnthroComputation.NSCurrentStandards)
        End Sub

        ''' <summary>
        ''' Rebuilds the additional-data columns after the designer's columns from the survey's
        ''' definition, then sizes the virtual grid and follows the selected row.
        ''' </summary>
        Private Sub BindRecordsToGrid()
            dgvRecords.RowCount = 0
            While dgvRecords.Columns.Count > _INITIALCOLUMNCOUNT
                dgvRecords.Columns.RemoveAt(_INITIALCOLUMNCOUNT)
            End While
            ' The keys of this structure serve as both the name and the header text of each new
            ' column. Cell and sort lookups find the variable descriptor again by column Name.
            _addDataStructure = _currentSurvey.AdditionalDataDef.GetDataStructure(Nothing)
            For Each key As String In _addDataStructure.Keys
                ' Programmatic sort mode leaves sorting to dgvRecords_ColumnHeaderMouseClick while
                ' still allowing a sort glyph on these columns.
                dgvRecords.Columns(dgvRecords.Columns.Add(key, key)).SortMode = DataGridViewColumnSortMode.Programmatic
            Next
            ' A sort remembered on an additional column that no longer exists is forgotten, so the
            ' next click does not toggle from it.
            If _sortedColumn >= dgvRecords.Columns.Count Then _sortedColumn = -1
            dgvRecords.RowCount = _currentSurvey.Records.Count
            ' The row count is set first, so SelectedRows can point to a row and the current
            ' record follows it, or becomes Nothing when there is none.
            _currentRecord = If(dgvRecords.SelectedRows.Count > 0, _currentSurvey.Records(dgvRecords.SelectedRows(0).Index), Nothing)
            UpdateIndicators()
            tslNbRecords.Text = String.Format(Resources.Texts.NSMain_LabelNbRecords, _currentSurvey.Records.Count)
            RefreshUI()
            ' When the results tab is showing, the graph is redrawn from the rebound records.
            If tabNutriSurvey.SelectedIndex = 1 Then tabNutriSurvey_Selected(Me, Nothing)
        End Sub

        Private Sub RefreshUI()
            Dim anyChecked As Boolean = clbSurveys.CheckedIndices.Count > 0
            ' The archive view shows only Back and Restore; the normal view every other list action.
            tsbSurveyNew.Visible = Not _isArchive
            tsbSurveyOpen.Visible = Not _isArchive
            tsbSurveyDelete.Visible = Not _isArchive
            tsbSurveyArchive.Visible = Not _isArchive
            tsbSurveyViewArchive.Visible = Not _isArchive
            tsbSurveyImport.Visible = Not _isArchive
            tsbSurveyExport.Visible = Not _isArchive
            tsbSurveyArchiveExit.Visible = _isArchive
            tsbSurveyRestore.Visible = _isArchive
            ' In the archive view Delete, Archive and Export are hidden, so only their visibility
            ' matters there. The menu items stay visible, so their enabled state also checks Not
            ' _isArchive.
            tsbSurveyRestore.Enabled = anyChecked
            miViewArchive.Enabled = Not _isArchive
            tsbSurveyDelete.Enabled = anyChecked
            miDeleteSelected.Enabled = anyChecked AndAlso Not _isArchive
            tsbSurveyArchive.Enabled = anyChecked
            miSurveyArchive.Enabled = anyChecked AndAlso Not _isArchive
            tsbSurveyExport.Enabled = anyChecked
            miSurveyExport.Enabled = anyChecked AndAlso Not _isArchive
            ' Open works on the selected item, unlike the other list actions, which work on
            ' checked items.
            tsbSurveyOpen.Enabled = clbSurveys.SelectedIndex > -1
            ' Record actions and reports need at least one record in the open survey.
            Dim hasRecords As Boolean = _currentSurvey IsNot Nothing AndAlso _currentSurvey.Records.Count > 0
            tsbRecordsOpen.Enabled = hasRecords
            tsbRecordsDelete.Enabled = hasRecords
            tsbExportExcel.Enabled = hasRecords
            tsbReportExcelGlobal.Enabled = hasRecords
            tsbMM.Enabled = hasRecords
            miReport.Enabled = hasRecords
            miReportGlobal.Enabled = hasRecords
            miReportMM.Enabled = hasRecords
        End Sub

        Private Sub UpdateIndicators()
            ' With no current record the panel is cleared rather than left showing the previous
            ' record.
            If _currentRecord IsNot Nothing Then
                indicatorDisplayPanel.DisplayResult(_currentRecord.AnthroResult)
            Else
                indicatorDisplayPanel.Clear()
            End If
        End Sub

        ''' <summary>
        ''' Moves to the survey's filtered list every record whose cell in the column, as the grid
        ''' shows it, fails the condition. Values compare as numbers, then dates, then text.
        ''' </summary>
        Private Sub FilterRecords(ByVal columnIndex As Integer, ByVal condition As NSCondition, ByVal value1 As String, ByVal value2 As String)
            Try
                ' A negative column reaches the Catch, so the user sees the filter error box.
                If columnIndex < 0 Then Throw New ArgumentOutOfRangeException("columnIndex")
                ' Going backwards keeps the indices still to be read valid while records are removed.
                For i As Integer = _currentSurvey.Records.Count - 1 To 0 Step -1
                    ' Each cell is read through the grid's own value handler, so the filter
                    ' compares the shown text: N2 numbers, localized Yes/No, short dates and
                    ' additional-data strings.
                    Dim cell As New DataGridViewCellValueEventArgs(columnIndex, i)
                    dgvRecords_CellValueNeeded(dgvRecords, cell)
                    Dim text As String = If(cell.Value Is Nothing, String.Empty, cell.Value.ToString().Trim())
                    ' Example: cell "12.50" against value "9" parses as numbers, and 12.50 > 9
                    ' gives 1, so GreaterOrEq keeps it. A text comparison would have put "12.50"
                    ' before "9".
                    Dim cmp As Func(Of String, Integer) = Function(v As String)
                                                              Dim a, b As Decimal
                                                              Dim da, db As DateTime
                                                              v = If(v, String.Empty).Trim()
                                                              If Decimal.TryParse(text, a) AndAlso Decimal.TryParse(v, b) Then Return a.CompareTo(b)
                                                              ' When either side is not a number, both are tried
                                                              ' as dates, and only then compared as text ignoring
                                                              ' case. So "abc" against "ABC" gives 0.
                                                              If DateTime.TryParse(text, da) AndAlso DateTime.TryParse(v, db) Then Return da.CompareTo(db)
                                                              Return String.Compare(text, v, True)
                                                          End Function
                    Dim keep As Boolean
                    Select Case condition
                        Case NSCondition.Equal : keep = (cmp(value1) = 0)
                        Case NSCondition.NotEqual : keep = (cmp(value1) <> 0)
                        Case NSCondition.GreaterOrEq : keep = (cmp(value1) >= 0)
                        Case NSCondition.LessOrEq : keep = (cmp(value1) <= 0)
                        ' Any other condition is an inclusive range: for value1 "6" and value2
                        ' "23", cells 6 and 23 are kept and 5 or 24 are filtered out.
                        Case Else : keep = (cmp(value1) >= 0 AndAlso cmp(value2) <= 0)
                    End Select
                    If Not keep Then _currentSurvey.Records.FilterAt(i)
                Next
            Catch ex As Exception
                Utils.ShowErrorBox(Resources.Texts.NSMain_FilterFailure)
            End Try
            ' Filtering changes which record sits at each index, so the current record is dropped
            ' instead of pointing at the wrong row.
            _currentRecord = Nothing
            UpdateIndicators()
            RefreshUI()
        End Sub

#End Region

#Region " Records grid "

        ''' <summary>
        ''' One column per record field in the designer's column order, then the additional-data
        ''' columns named by their _addDataStructure key.
        ''' </summary>
        Private Sub dgvRecords_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs)
            ' In virtual mode the grid can ask for rows while RowCount and Records are out of step;
            ' such cells stay empty.
            If _currentSurvey Is Nothing OrElse e.RowIndex >= _currentSurvey.Records.Count Then Return
            ' The helpers below turn a missing value into an empty cell. num and z write two
            ' decimals in the current culture, for example 12.3 shows as "12.30".
            Dim r As Record = _currentSurvey.Records(e.RowIndex)
            Dim num As Func(Of Decimal?, String) = Function(v As Decimal?) If(v.HasValue, v.Value.ToString("N2"), String.Empty)
            ' Decimal.MinValue (the BLL's Global.DECIMALNaN) marks a z-score that could not be computed.
            Dim z As Func(Of Indicator, String) = Function(i As Indicator)
                                                      Dim v As Decimal = r.AnthroResult.GetZScore(i)
                                                      Return If(v = Decimal.MinValue, String.Empty, v.ToString("N2"))
                                                  End Function
            Dim yesNo As Func(Of Boolean?, String) = Function(v As Boolean?) If(v.HasValue, If(v.Value, Resources.Texts._Value_Yes, Resources.Texts._Value_No), String.Empty)
            Dim shortDate As Func(Of Date?, String) = Function(d As Date?) If(d.HasValue, d.Value.ToShortDateString(), String.Empty)
            ' colWalkA, colSit, colStandW, colCrawl, colWalkW, colStandA
            Dim milestones As MotorMilestone() = {MotorMilestone.MM6, MotorMilestone.MM1, MotorMilestone.MM2, MotorMilestone.MM3, MotorMilestone.MM4, MotorMilestone.MM5}
            ' Age in days is read once. When it has no value, both age columns stay empty.
            Dim days As Decimal? = r.GetAgeInDays()
            Select Case e.ColumnIndex
                Case 0 : e.Value = shortDate(r.Date)
                Case 1 : e.Value = r.Cluster
                Case 2 : e.Value = r.Team
                Case 3 : e.Value = r.DisplayID
                Case 4 : e.Value = r.Household
                ' Any sex other than Girl or Boy shows as an empty cell.
                Case 5 : e.Value = If(r.Sex = Gender.Girl, Resources.Texts._Value_GenderFemale, If(r.Sex = Gender.Boy, Resources.Texts._Value_GenderMale, String.Empty))
                Case 6 : e.Value = shortDate(r.DateOfBirth)
                ' Fix drops the fraction toward zero, so 11.97 months shows as "11" here and
                ' "11.97" in the next column.
                Case 7 : e.Value = If(days.HasValue, Fix(AnthroComputation.GetAgeInMonths(days.Value)).ToString("0"), String.Empty) ' completed months
                Case 8 : e.Value = If(days.HasValue, AnthroComputation.GetAgeInMonths(days.Value).ToString("N2"), String.Empty)
                Case 9 : e.Value = num(r.Weight)
                Case 10 : e.Value = yesNo(r.HasOedema)
                Case 11 : e.Value = If(r.IsRecumbent, Resources.Texts._Label_Length, Resources.Texts._Label_Height)
                Case 12 : e.Value = num(r.Height)
                Case 13 : e.Value = z(Indicator.Weight4LengthOrHeight)
                Case 14 : e.Value = z(Indicator.LengthOrHeight4Age)
                Case 15 : e.Value = z(Indicator.Weight4Age)
                Case 16 : e.Value = z(Indicator.BMI4Age)
                ' No flag leaves the cell empty; any other flag shows its enum name.
                Case 17 : e.Value = If(r.Flag = Flag.None, String.Empty, r.Flag.ToString())
                Case 18 : e.Value = num(r.HC)
                Case 19 : e.Value = num(r.MUAC)
                Case 20 : e.Value = num(r.TSF)
                Case 21 : e.Value = num(r.SSF)
                Case 22 : e.Value = z(Indicator.HC4Age)
                Case 23 : e.Value = z(Indicator.MUAC4Age)
                Case 24 : e.Value = z(Indicator.TSF4Age)
                Case 25 : e.Value = z(Indicator.SSF4Age)
                ' WeightingFactor is read as a plain value, so this column is never empty.
                Case 26 : e.Value = r.WeightingFactor.ToString("N2")
                ' Column 27 reads milestones(0), which is MM6, and column 28 reads MM1 through
                ' column 32 reading MM5. Example: column 29 maps to index 2, which is MM2.
                Case 27 To 32 : e.Value = yesNo(r.GetMMValue(milestones(e.ColumnIndex - 27)))
                Case 33 : e.Value = yesNo(r.DateOfBirthIsApprox)
                Case Else
                    ' Additional data: a date shows as a short date, anything else as stored.
                    Dim d As BLL.Core.Data.VariableDescriptor = _addDataStructure(dgvRecords.Columns(e.ColumnIndex).Name)
                    ' When the record lacks the section or the variable, v is Nothing and the
                    ' value comes from GetVariableValueAsString instead.
                    Dim s As BLL.Core.Data.Section = r.AdditionalData.FindSection(d.SectionID)
                    Dim v As BLL.Core.Data.Variable = If(s Is Nothing, Nothing, s.FindVariable(d.VariableID))
                    If TypeOf v Is BLL.Core.Data.Date Then
                        e.Value = shortDate(DirectCast(v, BLL.Core.Data.Date).Value)
                    Else
                        e.Value = r.AdditionalData.GetVariableValueAsString(d)
                    End If
            End Select
        End Sub

        Private Sub dgvRecords_RowEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            ' The row index is checked against Records because the virtual grid's rows can run
            ' ahead of the list.
            If _suspendEvents OrElse _currentSurvey Is Nothing OrElse e.RowIndex >= _currentSurvey.Records.Count Then Return
            _currentRecord = _currentSurvey.Records(e.RowIndex)
            UpdateIndicators()
        End Sub

        ''' <summary>
        ''' Sorts the records by the clicked column through Record.SortBy; a second click on the same
        ''' column reverses the order.
        ''' </summary>
        Private Sub dgvRecords_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
            If _currentSurvey Is Nothing OrElse e.ColumnIndex < 0 Then Return
            ' One sort key per designer column, in cell-case order. Columns 7 and 8 share "Age.x"
            ' because completed months and decimal months give the same order.
            Dim keys As String() = {"Date", "Cluster", "Team", "DisplayID", "Household", "Sex", "DateOfBirth", "Age.x", "Age.x", "Weight", "HasOedema", "IsRecumbent", "Height", _
                "AnthroResult.ZW4LH", "AnthroResult.ZLH4A", "AnthroResult.ZW4A", "AnthroResult.ZBMI4A", "Flag", "HC", "MUAC", "TSF", "SSF", _
                "AnthroResult.ZHC4A", "AnthroResult.ZMUAC4A", "AnthroResult.ZTSF4A", "AnthroResult.ZSSF4A", "WeightingFactor", _
                "MM.6", "MM.1", "MM.2", "MM.3", "MM.4", "MM.5", "DateOfBirthIsApprox"}
            ' Trace: the first click on column 9 gives Ascending, a second gives Descending and a
            ' third Ascending again. A click on another column always starts Ascending.
            _sOrder = If(e.ColumnIndex = _sortedColumn AndAlso _sOrder = SortOrder.Ascending, SortOrder.Descending, SortOrder.Ascending)
            If e.ColumnIndex < _INITIALCOLUMNCOUNT Then
                ' SortBy is set through the Record type, so the key is shared and holds for every
                ' later Records.Sort call.
                Record.SortBy = keys(e.ColumnIndex)
            Else
                Dim d As BLL.Core.Data.VariableDescriptor = _addDataStructure(dgvRecords.Columns(e.ColumnIndex).Name)
                Record.SortBy = String.Format("AdditionalData.{0}.{1}", d.SectionID, d.VariableID)
            End If
            ' Descending order is the ascending sort reversed.
            _currentSurvey.Records.Sort()
            If _sOrder = SortOrder.Descending Then _currentSurvey.Records.Reverse()
            For Each col As DataGridViewColumn In dgvRecords.Columns
                col.HeaderCell.SortGlyphDirection = SortOrder.None
            Next
            dgvRecords.Columns(e.ColumnIndex).HeaderCell.SortGlyphDirection = _sOrder
            _sortedColumn = e.ColumnIndex
            ' reload grid
            dgvRecords.RowCount = 0
            dgvRecords.RowCount = _currentSurvey.Records.Count
        End Sub

        Private Sub indicatorDisplayPanel_GraphButtonClickedTSF4A(ByVal sender As Object, ByVal e As EventArgs)
            ' The graph uses the first selected grid row, so a row must be selected. ShowDialog
            ' does not dispose the form when it closes, hence the explicit Dispose.
            Dim graph As New GraphDialog(_currentSurvey, _currentSurvey.Records(dgvRecords.SelectedRows(0).Index), GraphIndicator.TSF4Age, False)
            graph.ShowDialog()
            graph.Dispose()
        End Sub

        Private Sub indicatorDisplayPanel_GraphButtonClickedSSF4A(ByVal sender As Object, ByVal e As EventArgs)
            Dim graph As New GraphDialog(_currentSurvey, _currentSurvey.Records(dgvRecords.SelectedRows(0).Index), GraphIndicator.SSF4Age, False)
            graph.ShowDialog()
            graph.Dispose()
        End Sub

#End Region

#Region " Results graph "

        ''' <summary>
        ''' Draws the results tab for the indicator in tsComboIndicator. With tsComboFilter on all or
        ''' sex: the z-score density of the records (one curve, or one per sex) against the standard
        ''' normal curve. On cluster or age: the mean z-score of each group with a bar of one SD
        ''' either side.
        ''' </summary>
        Private Sub tabNutriSurvey_Selected(ByVal sender As Object, ByVal e As TabControlEventArgs)
            ' Other handlers also call this directly with e as Nothing, which is why e is never
            ' read. It draws nothing unless the results tab, index 1, is showing.
            If tabNutriSurvey.SelectedIndex <> 1 OrElse _currentSurvey Is Nothing OrElse tsComboIndicator.SelectedIndex < 0 Then Return
            Using wait As New Controls.WaitNotice(Me, Resources.Texts._Msg_ComputeAnalysis)
                ' The indicator combo's item order must match the BLL.Indicator values, because
                ' its index is cast straight to the enum.
                _currentIndicator = CType(tsComboIndicator.SelectedIndex, BLL.Indicator)
                gSurface.Clear()
                Dim count As Integer = 0
                Dim xLabel As String = Resources.Texts._Label_zScore, yLabel As String = String.Empty
                ' Filter index 0 is all records, 1 is by sex, 2 is by cluster, and 3 or more is by
                ' age group.
                If tsComboFilter.SelectedIndex >= 2 Then
                    Dim sd() As Double = Nothing, n() As Integer = Nothing, x() As Double, means() As Double
                    If tsComboFilter.SelectedIndex = 2 Then
                        ' sd and n are passed as Nothing and indexed afterwards, so the analysis
                        ' call has to return them through these arguments.
                        means = AnthroAnalysis.GetValuesForCandlePlotByCluster(_currentSurvey.Options, _currentSurvey.Records.ToArray(), _currentIndicator, sd, n)
                        ' Cluster positions on the x axis are read from
                        ' AnthroAnalysis.ClusterNumbers after the call above.
                        x = Array.ConvertAll(AnthroAnalysis.ClusterNumbers, Function(c As Integer) CDbl(c))
                        xLabel = Resources.Texts._Label_Cluster
                    Else
                        means = AnthroAnalysis.GetValuesForCandlePlotByAge(_currentSurvey.Options, _currentSurvey.Records.ToArray(), _currentIndicator, sd, n)
                        x = Array.ConvertAll(_currentSurvey.Options.AgeGroups, Function(a As Integer) CDbl(a))
                        xLabel = Resources.Texts._Label_Age
                    End If
                    yLabel = Resources.Texts._Label_zScoreMean
                    ' The loop stops at the shorter of the means and positions, so neither array
                    ' is read past its end.
                    For i As Integer = 0 To Math.Min(means.Length, x.Length) - 1
                        ' A group with no records gets NaN as its mean and no bar, and adds
                        ' nothing to count.
                        If n(i) = 0 Then
                            means(i) = Double.NaN
                            Continue For
                        End If
                        ' The SD bar is a vertical line: ordinates mean±sd, both at abscissa x(i).
                        ' For a mean of -1.2 with SD 0.9 at cluster 4, it runs from (4, -2.1) to
                        ' (4, -0.3).
                        Dim bar As New NPlot.LinePlot(New Double() {means(i) - sd(i), means(i) + sd(i)}, New Double() {x(i), x(i)})
                        bar.ShowInLegend = False
                        gSurface.Add(bar)
                        count += n(i)
                    Next
                    Dim points As New NPlot.PointPlot(New NPlot.Marker(NPlot.Marker.MarkerType.Circle, 7, Color.RoyalBlue))
                    points.AbscissaData = x
                    points.OrdinateData = means
                    points.Label = tsComboIndicator.Text
                    gSurface.Add(points)
                    ' The line at z = 0 marks the reference mean of the standard.
                    gSurface.Add(New NPlot.HorizontalLine(0))
                Else
                    If _normX Is Nothing Then _normY = AnthroAnalysis.GetNormalCurvePoints(100, _normX)
                    Dim normal As New NPlot.LinePlot(_normY, _normX)
                    normal.Color = Color.Green
                    normal.Label = If(AnthroComputation.NSCurrentStandards = AnthroMode.MELVADEX, Resources.Texts._Label_StandardsMELVADEX, Resources.Texts._Label_StandardsNCHS)
                    gSurface.Add(normal)
                    ' One curve for all records, or one per sex.
                    For Each sex As Gender In If(tsComboFilter.SelectedIndex = 1, New Gender() {Gender.Girl, Gender.Boy}, New Gender() {Gender.Undefined})
                        ' Gender.Undefined stands for the single all-records curve. _weights comes
                        ' back from the call together with the z-scores.
                        _zScores = AnthroAnalysis.GetZScoresForIndicator(AnthroAnalysis.GetFilteredRecords(_currentSurvey, sex, False), _currentIndicator, _weights)
                        Dim densityX() As Double = Nothing, sampleSize As Decimal
                        Dim densityY() As Double = AnthroAnalysis.GetEpanechnikovDensityPoints(_zScores, _weights, densityX, sampleSize)
                        ' A group with no density points, for example no girls, gets no curve and
                        ' adds nothing to count.
                        If densityY.Length = 0 Then Continue For
                        Dim curve As New NPlot.LinePlot(densityY, densityX)
                        curve.Pen.Width = 2
                        curve.Color = If(sex = Gender.Girl, Color.DeepPink, If(sex = Gender.Boy, Color.RoyalBlue, Color.Red))
                        curve.Label = If(sex = Gender.Girl, Resources.Texts._Value_GenderFemale, If(sex = Gender.Boy, Resources.Texts._Value_GenderMale, tsComboIndicator.Text))
                        gSurface.Add(curve)
                        ' The count is of z-scores actually plotted, not of records in the survey.
                        count += _zScores.Length
                    Next
                End If
                ' With nothing plotted, the surface is cleared again, including the normal curve
                ' and bars, so only the empty-graph title is shown.
                If count = 0 Then
                    gSurface.Clear()
                    gSurface.Title = Resources.Texts._Label_EmptyGraph
                Else
                    ' The new axes are built from the current ones, so they keep their computed
                    ' ranges while taking the labels and font.
                    Dim x1 As New NPlot.LinearAxis(gSurface.XAxis1)
                    Dim y1 As New NPlot.LinearAxis(gSurface.YAxis1)
                    x1.Label = xLabel
                    y1.Label = yLabel
                    x1.LabelFont = _GRAPHDEFAULTFONT
                    y1.LabelFont = _GRAPHDEFAULTFONT
                    If tsComboFilter.SelectedIndex >= 2 Then
                        ' Room either side, so the first and last groups stand clear of the frame.
                        Dim pad As Double = (x1.WorldMax - x1.WorldMin) / 20 + 0.5
                        x1.WorldMin -= pad
                        x1.WorldMax += pad
                    End If
                    gSurface.XAxis1 = x1
                    gSurface.YAxis1 = y1
                    gSurface.Title = tsComboIndicator.Text
                    gSurface.Legend = New NPlot.Legend()
                    gSurface.Legend.AttachTo(NPlot.PlotSurface2D.XAxisPosition.Top, NPlot.PlotSurface2D.YAxisPosition.Right)
                    gSurface.Legend.HorizontalEdgePlacement = NPlot.Legend.Placement.Inside
                    gSurface.Legend.VerticalEdgePlacement = NPlot.Legend.Placement.Inside
                    ' The legend gets its own copy of the font rather than sharing the
                    ' _GRAPHDEFAULTFONT object.
                    gSurface.Legend.Font = CType(_GRAPHDEFAULTFONT.Clone(), Font)
                    ' With no modifier key, dragging zooms; Ctrl-drag pans. Reset restores the view.
                    gSurface.AddInteraction(New NPlot.Windows.PlotSurface2D.Interactions.RubberBandSelection(Keys.None))
                    gSurface.AddInteraction(New NPlot.Windows.PlotSurface2D.Interactions.HorizontalDrag(Keys.Control))
                    gSurface.AddInteraction(New NPlot.Windows.PlotSurface2D.Interactions.VerticalDrag(Keys.Control))
                End If
                gSurface.Refresh()
            End Using
        End Sub

        Private Sub tsComboFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' Both combo changes redraw at once; tabNutriSurvey_Selected returns straight away
            ' when the results tab is not showing.
            tabNutriSurvey_Selected(Me, Nothing)
        End Sub

        Private Sub tsComboIndicator_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            tabNutriSurvey_Selected(Me, Nothing)
        End Sub

        Private Sub tsbResetGraph_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Brings back the axis ranges from before any rubber-band zoom or Ctrl-drag pan.
            gSurface.OriginalDimensions()
        End Sub

        Private Sub tsbCopyGraph_Click(ByVal sender As Object, ByVal e As EventArgs)
            gSurface.CopyToClipboard()
        End Sub

        Private Sub tsbPrintGraph_Click(ByVal sender As Object, ByVal e As EventArgs)
            gSurface.Print(False)
        End Sub

#End Region

    End Class
End Namespace
