' Handles the user events of the survey window: importing and exporting surveys, creating,
' opening, deleting, archiving and restoring them, editing, filtering and copying the records in
' the grid, and opening reports and growth graphs for a selected record. Handlers that replace the
' open survey first call AskForSave and stop on Cancel, then change _surveys or _currentSurvey,
' persist list-level changes with ApplyDataChanges, and finally redraw through LoadSurveyList,
' BindRecordsToGrid or RefreshUI. Checked entries of clbSurveys are used as indexes into _surveys,
' so both must list surveys in the same order. The records grid is sized through RowCount, and a
' grid row index is used directly as the index into _currentSurvey.Records.
Imports System.IO
Imports System.Text
Imports VelleRa.BLL
Imports VelleRa.BLL.Core
Imports VelleRa.BLL.Core.Data
Imports VelleRa.BLL.Tools
Imports VelleRa.BLL.Core.AnthroComputation

Namespace Forms
    Partial Public Class NSMain
        Inherits Controls.FormX

#Region " Declarations "

        Private ReadOnly _GRAPHDEFAULTFONT As New Font("Arial", 8)
        Private _addDataStructure As New Dictionary(Of String, VariableDescriptor)
        ''' <summary>
        ''' -1 means no column is sorted; tsbSurveyNew_Click puts it back to -1 for each new survey.
        ''' </summary>
        Private _sortedColumn As Integer = -1 ' column currently sorted

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Fills both toolbar combos in a fixed order, so each item's position is the SelectedIndex
        ''' the combo reports; index 0 is the "all" filter and the weight-for-length/height
        ''' indicator, which NSMain_Load selects.
        ''' </summary>
        Public Sub New()
            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            tsComboFilter.Items.Clear()
            ' Items are cleared first so entries already added to the combo are not listed twice.
            tsComboFilter.Items.Add(Resources.Texts._Label_All)
            tsComboFilter.Items.Add(Resources.Texts._Label_Sex)
            tsComboFilter.Items.Add(Resources.Texts._Label_Cluster)
            tsComboFilter.Items.Add(Resources.Texts._Label_Age)

            tsComboIndicator.Items.Clear()
            tsComboIndicator.Items.Add(Resources.Texts._Label_W4LH)
            tsComboIndicator.Items.Add(Resources.Texts._Label_W4A)
            tsComboIndicator.Items.Add(Resources.Texts._Label_LH4A)
            tsComboIndicator.Items.Add(Resources.Texts._Label_BMI4A)
            tsComboIndicator.Items.Add(Resources.Texts._Label_HC4A)
            tsComboIndicator.Items.Add(Resources.Texts._Label_MUAC4A)
            tsComboIndicator.Items.Add(Resources.Texts._Label_TSF4A)
            tsComboIndicator.Items.Add(Resources.Texts._Label_SSF4A)
        End Sub

#End Region

#Region " Event handlers "

        ''' <summary>
        ''' Loads the stored surveys, styles the z-score columns, selects the default indicator and
        ''' filter, and starts with the survey panel disabled and the non-archived list shown
        ''' (LoadSurveyList(False); True shows the archive).
        ''' </summary>
        Private Sub NSMain_Load(ByVal sender As Object, ByVal e As EventArgs)
            _surveys = Survey.GetAllSurveys(False)

            ' set up the right column color style
            _zCellDefaultStyle = New System.Windows.Forms.DataGridViewCellStyle()
            _zCellDefaultStyle.BackColor = Color.Gainsboro
            _zCellDefaultStyle.SelectionBackColor = Color.DarkSlateBlue
            ' One style object is shared by all eight z-score columns, so a later change to
            ' _zCellDefaultStyle recolours every one of them.
            colWHZ.DefaultCellStyle = _zCellDefaultStyle
            colWAZ.DefaultCellStyle = _zCellDefaultStyle
            colHAZ.DefaultCellStyle = _zCellDefaultStyle
            colBAZ.DefaultCellStyle = _zCellDefaultStyle
            colHCZ.DefaultCellStyle = _zCellDefaultStyle
            colMUACZ.DefaultCellStyle = _zCellDefaultStyle
            colTSFZ.DefaultCellStyle = _zCellDefaultStyle
            colSSFZ.DefaultCellStyle = _zCellDefaultStyle

            ' The combos are filled in the constructor, so index 0 exists here; setting
            ' SelectedIndex raises the combo's change event like a user pick.
            tsComboIndicator.SelectedIndex = 0
            tsComboFilter.SelectedIndex = 0
            DisableSurveyUI(True)
            LoadSurveyList(False)
        End Sub

        Private Sub NSMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs)
            ' Only a Cancel answer keeps the form open; Yes and No both let it close.
            e.Cancel = (AskForSave() = DialogResult.Cancel)
        End Sub

        Private Sub miClose_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            Close()
        End Sub

        Private Sub miHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            Start.ShowHelp("NS")
        End Sub

        Private Sub NSMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
            ' Ctrl+C copies through the same code as the toolbar button; sender is Nothing because
            ' the handler does not use it.
            If (e.Control AndAlso e.KeyCode = Keys.C) Then
                tsbCopyToClipboard_Click(Nothing, EventArgs.Empty)
            End If
        End Sub

        ''' <summary>
        ''' Routes on the lower-cased extension: .wns, .txt, .csv, .rec and .dbf each build one new,
        ''' unsaved survey shown in the right panel, while any other extension is read as XML
        ''' holding any number of surveys that are saved straight away. For example "Site.CSV"
        ''' becomes ".csv" and is parsed with ';' as separator.
        ''' </summary>
        Private Sub importFromFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Asked first because a flat-file import replaces _currentSurvey with the imported
            ' one.
            If AskForSave() = DialogResult.Cancel Then Return
            LoadSurveyList(False)
            If openFileDialog.ShowDialog() <> DialogResult.OK Then Return
            Using wait As New Controls.WaitNotice(Me, Resources.Texts._Msg_ImportSurveys)
                Dim extension As String = Path.GetExtension(openFileDialog.FileName).ToLower
                If extension.CompareTo(".wns") = 0 OrElse extension.CompareTo(".txt") = 0 OrElse extension.CompareTo(".csv") = 0 OrElse extension.CompareTo(".rec") = 0 OrElse extension.CompareTo(".dbf") = 0 Then
                    ' NS ready file, .txt, .csv, .rec or .dbf
                    Dim s As Survey = Nothing
                    Dim importWarnings() As ImportExport.ImportFieldError = Nothing
                    Dim warningOccured As Boolean = False
                    Try
                        If extension.CompareTo(".wns") = 0 Then
                            ' Phase 1 NS Data
                            s = Survey.ImportSurveyFromPhaseIWNS(openFileDialog.FileName, importWarnings, warningOccured)
                        Else
                            ' DBF, RECand DELIMITED FILES
                            If extension.CompareTo(".txt") = 0 Then
                                ' TAB-DELIMITED 
                                _importedData = ImportExport.Delimited.ParseFile(openFileDialog.FileName, ControlChars.Tab, True)
                            ElseIf extension.CompareTo(".csv") = 0 Then
                                ' ;-DELIMITED 
                                _importedData = ImportExport.Delimited.ParseFile(openFileDialog.FileName, ";"c, True)
                            ElseIf extension.CompareTo(".rec") = 0 Then
                                ' SPSS.SAV files converted to .REC 
                                _importedData = ImportExport.External.ParseRECFile(openFileDialog.FileName)
                            Else
                                ' ENA data files
                                _importedData = ImportExport.External.ParseDBFFile(openFileDialog.FileName)
                            End If
                            ' PROMPT FOR MAPPING
                            Dim columns As New List(Of String)
                            ' The parsed table's column names are offered to NSImportDialog, whose
                            ' Mappings then drive CreateSurveyFromExternalData.
                            For Each column As DataColumn In _importedData.Columns
                                columns.Add(column.ColumnName)
                            Next
                            Dim dialog As New NSImportDialog(columns)
                            ' The wait notice is hidden while the modal mapping dialog is up and
                            ' shown again only for the survey build.
                            wait.Hide()
                            If dialog.ShowDialog(Me) = DialogResult.OK Then
                                wait.Show()
                                s = Survey.CreateSurveyFromExternalData(_importedData, dialog.Mappings, importWarnings, warningOccured)
                            Else
                                ' Cancelling the mapping leaves the open survey untouched;
                                ' returning inside Using still disposes the wait notice.
                                Return
                            End If
                        End If
                    Catch ex As ImportExport.ImportException
                        Utils.DisplayImportError(openFileDialog.FileName, ex)
                        Return
                    Catch
                        Utils.DisplayImportError(openFileDialog.FileName, New ImportExport.ImportException(ImportExport.ImportFailureType.InvalidStructure))
                        Return
                    End Try
                    ' DISPLAY POSSIBLE IMPORT WARNINGS
                    If (importWarnings IsNot Nothing) AndAlso (importWarnings.Length <> 0) Then
                        Utils.DisplayImportWarningRows(openFileDialog.FileName, importWarnings)
                    ElseIf warningOccured Then
                        Utils.DisplayImportWarningFields(openFileDialog.FileName)
                    End If
                    ' SHOW THE IMPORTED SURVEY
                    ResetRightPanel()
                    DisableSurveyUI(False)
                    ResetCurrentStandards()
                    _currentSurvey = s
                    BindRecordsToGrid()
                    lblSurveyTitle.Text = Resources.Texts.NSMain_SurveyTitleNew
                    txtSurveyName.Text = Path.GetFileNameWithoutExtension(openFileDialog.FileName)
                Else
                    ' XML surveys
                    Dim surveys As BaseDataList(Of Survey)
                    Try
                        ' Only ImportException is caught here; any other failure leaves this
                        ' handler.
                        surveys = Survey.ImportSurveysFromXML(openFileDialog.FileName)
                    Catch ex As ImportExport.ImportException
                        Utils.DisplayImportError(openFileDialog.FileName, ex)
                        Return
                    End Try
                    ' Each imported survey is persisted on its own, then the list is reloaded so
                    ' they appear; the open survey is not changed.
                    For Each importedSurvey As Survey In surveys
                        importedSurvey.ApplyDataChanges()
                    Next
                    LoadSurveyList(False)
                End If
            End Using
        End Sub

        ''' <summary>
        ''' Exports the checked surveys in the format picked by FilterIndex: 1 tab-delimited, 2
        ''' ';'-delimited, 3 XML. The flat formats hold one survey, so with several checked only
        ''' surveys(0) is written after a warning; e.g. three checked with FilterIndex 2 writes the
        ''' first with ';' as separator.
        ''' </summary>
        Private Sub tsbSurveyExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim surveys As New BaseDataList(Of Survey)
            For i As Integer = 0 To clbSurveys.CheckedIndices.Count - 1
                surveys.Add(_surveys(clbSurveys.CheckedIndices(i)))
            Next
            Try
                saveFileDialog.FileName = "NS surveys"
                ' With nothing checked no save dialog is shown and nothing happens.
                If surveys.Count > 0 AndAlso saveFileDialog.ShowDialog() = DialogResult.OK Then
                    Dim includeResults As Boolean = Utils.ShowQuestionBox(Resources.Texts._Msg_ExportIncludeResults) = DialogResult.Yes
                    Using wait As New Controls.WaitNotice(Me, Resources.Texts._Msg_ExportSurveys)
                        Select Case saveFileDialog.FilterIndex
                        Case 1
                            If surveys.Count > 1 Then
                                Utils.ShowWarningBox(Resources.Texts.NSMain_ExportFlatMultipleWarning)
                            End If
                            Survey.ExportSurveyToDelimitedFile(surveys(0), saveFileDialog.FileName, ControlChars.Tab, includeResults)

                        Case 2
                            If surveys.Count > 1 Then
                                Utils.ShowWarningBox(Resources.Texts.NSMain_ExportFlatMultipleWarning)
                            End If
                            Survey.ExportSurveyToDelimitedFile(surveys(0), saveFileDialog.FileName, ";"c, includeResults)

                        Case 3 ' Survey XML
                            Survey.ExportSurveysToXML(surveys, saveFileDialog.FileName, includeResults)
                        End Select
                    End Using
                End If
            Catch
                ' Any failure while exporting, including the write itself, gives the same generic
                ' file error.
                Utils.ShowErrorBox(Resources.Texts._Msg_FileError)
            End Try
        End Sub

#Region " CRUD survey events "

        ''' <summary>
        ''' Starts an empty survey without additional data; no filter applies to it yet, so the
        ''' back-from-filter button is hidden and the sort marker reset.
        ''' </summary>
        Private Sub tsbSurveyNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If AskForSave() = DialogResult.Cancel Then Return
            ' make sure no items are selected
            ResetRightPanel()
            DisableSurveyUI(False)
            _currentSurvey = New Survey(CType(Nothing, AdditionalData))
            lblSurveyTitle.Text = Resources.Texts.NSMain_SurveyTitleNew
            _sortedColumn = -1
            tsbFilterBack.Visible = False
            ResetCurrentStandards()
            RefreshUI()
            UpdateIndicators()
        End Sub

        Private Sub tsbSurveyOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' SelectedIndex is -1 when nothing is highlighted. The survey is taken before
            ' AskForSave runs, so the one opened is the one highlighted at click time.
            If (clbSurveys.SelectedIndex <= -1) Then Return
            Dim selectedSurvey As Survey = _surveys(clbSurveys.SelectedIndex)
            If AskForSave() = DialogResult.Cancel Then Return
            OpenSurvey(selectedSurvey)
        End Sub

        Private Sub tsbSurveyImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' The toolbar button reuses the menu import path.
            importFromFileToolStripMenuItem_Click(tsbSurveyImport, EventArgs.Empty)
        End Sub

        Private Sub tsbSurveyDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If Utils.ShowQuestionBox(Resources.Texts.NSMain_DeleteSurveys) = DialogResult.Yes Then
                Dim deletingCurrentSurvey As Boolean = False
                Dim deletedIndices As Integer = 0 ' counters the number of deleted indices in the archive list
                ' Deletes the checked surveys. CheckedIndices stay as they were while _surveys
                ' shrinks, so each index is lowered by the number already removed. Example:
                ' checked 1 and 3; after _surveys(1) is removed the survey that was at 3 is at 2,
                ' and 3 - 1 = 2 finds it. This depends on CheckedIndices being ascending.
                For i As Integer = 0 To clbSurveys.CheckedIndices.Count - 1
                    Dim s As Survey = _surveys(clbSurveys.CheckedIndices(i) - deletedIndices)
                    ' Matched by SurveyID so the open survey is found even if it is a separate
                    ' object from the list entry.
                    If (_currentSurvey IsNot Nothing) AndAlso (s.SurveyID = _currentSurvey.SurveyID) Then deletingCurrentSurvey = True
                    _surveys.RemoveWithDelete(s)
                    deletedIndices += 1
                Next
                If deletingCurrentSurvey Then
                    ResetRightPanel()
                    DisableSurveyUI(True)
                End If
                Try
                    ' Deletions are persisted here; a failure is shown and logged with message and
                    ' stack trace, and the list is reloaded in either case.
                    _surveys.ApplyDataChanges()
                Catch ex As Exception
                    Utils.ShowErrorBox(Resources.Texts._Msg_SaveError)
                    XMLLog.Log(DateTime.Now, XMLLog.LogLevel.Error, String.Format("{0}" & vbCrLf & vbCrLf & "Stack trace: {1}", ex.Message, ex.StackTrace))
                End Try
                LoadSurveyList(False)
            End If
        End Sub

        ''' <summary>
        ''' Archiving only sets a flag, so no index shifting is needed as in delete; AskForSave runs
        ''' first because the open survey may be among those archived.
        ''' </summary>
        Private Sub tsbSurveyArchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If AskForSave() = DialogResult.Cancel Then Return
            Dim currentIsArchived As Boolean = False
            For i As Integer = 0 To clbSurveys.CheckedIndices.Count - 1
                _surveys(clbSurveys.CheckedIndices(i)).IsArchived = True
                If _currentSurvey IsNot Nothing AndAlso _surveys(clbSurveys.CheckedIndices(i)).SurveyID = _currentSurvey.SurveyID Then currentIsArchived = True
            Next
            ' An archived open survey is closed so it is not edited outside the active list.
            If currentIsArchived Then
                ResetRightPanel()
                DisableSurveyUI(True)
            End If
            Try
                _surveys.ApplyDataChanges()
            Catch ex As Exception
                Utils.ShowErrorBox(Resources.Texts._Msg_SaveError)
                XMLLog.Log(DateTime.Now, XMLLog.LogLevel.Error, String.Format("{0}" & vbCrLf & vbCrLf & "Stack trace: {1}", ex.Message, ex.StackTrace))
            End Try
            LoadSurveyList(False)
        End Sub

        Private Sub clbSurveys_DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
            RefreshUI()
        End Sub

        ''' <summary>
        ''' Switches the list to archived surveys (LoadSurveyList(True)); tsbSurveyArchiveExit_Click
        ''' switches back.
        ''' </summary>
        Private Sub tsbChildrenViewArchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            lblSurveyList.Text = Resources.Texts.NSMain_ArchivedSurveys
            LoadSurveyList(True)
            RefreshUI()
        End Sub

        Private Sub tsbSurveyArchiveExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            lblSurveyList.Text = Resources.Texts.NSMain_Surveys
            LoadSurveyList(False)
            RefreshUI()
        End Sub

        ''' <summary>
        ''' Clears the archive flag on the checked surveys, saves, and reloads the archived view so
        ''' it stays in that view.
        ''' </summary>
        Private Sub tsbSurveyRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            For i As Integer = 0 To clbSurveys.CheckedIndices.Count - 1
                _surveys(clbSurveys.CheckedIndices(i)).IsArchived = False
            Next
            Try
                _surveys.ApplyDataChanges()
            Catch ex As Exception
                Utils.ShowErrorBox(Resources.Texts._Msg_SaveError)
                XMLLog.Log(DateTime.Now, XMLLog.LogLevel.Error, String.Format("{0}" & vbCrLf & vbCrLf & "Stack trace: {1}", ex.Message, ex.StackTrace))
            End Try
            LoadSurveyList(True)
        End Sub

        ''' <summary>
        ''' Checks every entry, then RefreshUI updates the toolbar state for the new checks.
        ''' </summary>
        Private Sub btnSelectAll_Click(ByVal sender As Object, ByVal e As EventArgs)
            For i As Integer = 0 To clbSurveys.Items.Count - 1
                clbSurveys.SetItemChecked(i, True)
            Next
            RefreshUI()
        End Sub

        Private Sub btnDeselectAll_Click(ByVal sender As Object, ByVal e As EventArgs)
            For i As Integer = 0 To clbSurveys.Items.Count - 1
                clbSurveys.SetItemChecked(i, False)
            Next
            RefreshUI()
        End Sub

        Private Sub clbSurveys_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RefreshUI()
        End Sub

        ''' <summary>
        ''' Header clicks report -1 for row or column and are ignored.
        ''' </summary>
        Private Sub dgvRecords_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If (e.ColumnIndex >= 0) AndAlso (e.RowIndex >= 0) Then
                tsbRecordsOpen_Click(sender, e)
            End If
        End Sub

        Private Sub tsbSurveySave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            SaveCurrentSurvey()
        End Sub

        Private Sub tsbSurveyCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If (Utils.ShowQuestionBox(Resources.Texts.NSMain_CancelChanges) <> DialogResult.Yes) Then Return
            ' A survey still in Added state was never saved, so cancelling drops it by clearing
            ' the panel; a stored survey reverts its changes and is reopened to redraw.
            If _currentSurvey.State = BaseBusinessObject.DataState.Added Then
                ResetRightPanel()
                DisableSurveyUI(True)
            Else
                _currentSurvey.DiscardDataChanges()
                OpenSurvey(_currentSurvey)
            End If
        End Sub

        ''' <summary>
        ''' Marks the survey modified whatever the dialog result. If the standard differs from the
        ''' one read before the dialog, every record is set obsolete and the indicators recomputed,
        ''' because values from the old standard no longer apply.
        ''' </summary>
        Private Sub tsbSurveyOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim oldStandard As AnthroMode = NSCurrentStandards
            Dim o As New NSOptionsDialog(_currentSurvey.Options)
            o.ShowDialog()
            _currentSurvey.SetModified() ' make sure it'll be saved

            ' any change in standard would make the values in indicator panel obsolete
            If (oldStandard <> NSCurrentStandards) Then ' if pop standard has changed
                For Each r As Record In _currentSurvey.Records
                    r.SetObsolete()
                Next
                UpdateIndicators()
            End If

            ' reload grid
            dgvRecords.RowCount = 0
            dgvRecords.RowCount = _currentSurvey.Records.Count
            indicatorDisplayPanel.SetCurrentStandard(NSCurrentStandards)

            ' if we're displayed the included or excluded table
            If tabNutriSurvey.SelectedIndex = 1 Then
                ' find the included/excluded in the dgv, and reload
                tabNutriSurvey_Selected(Me, Nothing)
            End If
        End Sub

        ''' <summary>
        ''' Only an OK result replaces the additional-data definition; the grid is rebound so it
        ''' reflects the edited definition.
        ''' </summary>
        Private Sub tsbAddData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim adDialog As New AdditionalDataDialog(_currentSurvey.AdditionalDataDef)
            If adDialog.ShowDialog() = DialogResult.OK Then
                _currentSurvey.AdditionalDataDef = adDialog.EditedData
                _currentSurvey.SetModified() ' make sure it'll be saved
                BindRecordsToGrid()
            End If
        End Sub

        ''' <summary>
        ''' Builds tab-separated text: one header line of all column titles, then one line per
        ''' selected row, each line ending with a tab before the newline. A cell whose value is
        ''' Nothing gives an empty field.
        ''' </summary>
        Private Sub tsbCopyToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Using wait As New Controls.WaitNotice(Me)
                Dim s As New StringBuilder
                For Each c As DataGridViewColumn In dgvRecords.Columns
                    s.Append(c.HeaderText + vbTab)
                Next
                s.Append(vbNewLine)
                For Each r As DataGridViewRow In dgvRecords.SelectedRows
                    For Each cell As DataGridViewCell In r.Cells
                        s.Append(String.Concat(cell.Value, vbTab))
                    Next
                    s.Append(vbNewLine)
                Next
                ' If another process holds the clipboard, ExternalException is raised; it is
                ' ignored and nothing is copied.
                Try
                    Clipboard.SetText(s.ToString())
                Catch ex As System.Runtime.InteropServices.ExternalException
                End Try
            End Using
        End Sub

        Private Sub tsbExportExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' Yes asks for a per-cluster report. The report dialog's Cancel stops, No selects
            ' StandardWithFlag0, any other result keeps Standard.
            Dim clusterReport As Boolean = (Utils.ShowQuestionBox(Resources.Texts.NSMain_ExportPerformICA) = DialogResult.Yes)
            Dim analysis As NSAnalysisType = NSAnalysisType.Standard ' unless otherwise stated

            Dim reportDialog As New NSReportDialog()
            reportDialog.ShowDialog()
            If reportDialog.DialogResult = DialogResult.Cancel Then
                Return
            ElseIf reportDialog.DialogResult = DialogResult.No Then
                analysis = NSAnalysisType.StandardWithFlag0
            End If

            ' Default name is the trimmed survey name, or "Report" when blank, plus a suffix for
            ' analysis and cluster choice; e.g. name " Lake " with No in the report dialog and
            ' cluster chosen gives "Lake_restricted_cluster.txt".
            sfdReport.FileName = (If(_currentSurvey.Name.Trim.Length > 0, _currentSurvey.Name.Trim, "Report")) + _
                         (If(analysis = NSAnalysisType.Standard, If(clusterReport, "_standard_cluster.txt", "_standard.txt"), If(clusterReport, "_restricted_cluster.txt", "_restricted.txt")))

            If sfdReport.ShowDialog = DialogResult.OK Then
                Try
                    Using wait As New Controls.WaitNotice(Me, Resources.Texts._Msg_GenerateReport)
                        CreateExcelReport(analysis, sfdReport.FileName, clusterReport)
                    End Using
                Catch ex As DataException
                    Utils.ShowErrorBox(Resources.Texts.NSMain_ICAErrorMissingCluster)
                End Try
            End If
        End Sub

        Private Sub tsbReportExcelGlobal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' Same default naming as the standard report, with "_GDB.txt"; no exception is caught
            ' here.
            sfdReport.FileName = (If(_currentSurvey.Name.Trim.Length > 0, _currentSurvey.Name.Trim, "Report")) + "_GDB.txt"

            If sfdReport.ShowDialog = DialogResult.OK Then
                Using wait As New Controls.WaitNotice(Me, Resources.Texts._Msg_GenerateGDBReport)
                    CreateExcelReport(NSAnalysisType.MELVADEXGlobalDatabase, sfdReport.FileName, False)
                End Using
            End If
        End Sub

        Private Sub tsbMM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' Same default naming with "_MM.txt".
            sfdReport.FileName = (If(_currentSurvey.Name.Trim.Length > 0, _currentSurvey.Name.Trim, "Report")) + "_MM.txt"

            If sfdReport.ShowDialog = DialogResult.OK Then
                Using wait As New Controls.WaitNotice(Me, Resources.Texts._Msg_GenerateMMReport)
                    CreateMMExcelReport(sfdReport.FileName)
                End Using
            End If
        End Sub
#End Region

#Region " Survey details "

        Private Sub txtSurveyName_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' _suspendEvents stops text set by code from being written back into the survey.
            If _suspendEvents Then Return
            _currentSurvey.Name = txtSurveyName.Text.Trim
        End Sub

        Private Sub txtSurveyNotes_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
            If _suspendEvents Then Return
            ' Notes go through TextToNullableString instead of being stored raw.
            _currentSurvey.Notes = Utils.TextToNullableString(txtSurveyNotes.Text)
        End Sub

#End Region

#Region " Records crud events "

        ''' <summary>
        ''' On OK the new record is appended, the grid grows to the new count and the count label is
        ''' refreshed; _currentRecord is cleared so no stale record stays selected.
        ''' </summary>
        Private Sub tsbRecordsNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim d As New NSRecordDialog(_currentSurvey)
            d.ShowDialog()
            If (d.DialogResult = DialogResult.OK) Then
                _currentSurvey.Records.Add(d.EditedRecord)
                _currentRecord = Nothing
                ' reload grid
                dgvRecords.RowCount = _currentSurvey.Records.Count
                RefreshUI()
                tslNbRecords.Text = String.Format(Resources.Texts.NSMain_LabelNbRecords, _currentSurvey.Records.Count)
            End If
        End Sub

        ''' <summary>
        ''' The dialog edits _currentRecord in place, so a clone is kept first; on cancel the clone
        ''' is put back into the same slot, undoing the edits and any recomputed result.
        ''' </summary>
        Private Sub tsbRecordsOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If (dgvRecords.SelectedRows.Count = 0) Then Return
            _currentRecord = _currentSurvey.Records(dgvRecords.SelectedRows(0).Index)
            Dim oldCurrent As Record = CType(_currentRecord.Clone(), Record)
            Dim d As New NSRecordDialog(_currentSurvey, _currentRecord)
            If d.ShowDialog() = DialogResult.OK Then
                _currentRecord.SoftSave()
                Dim oldSelection As Integer = -1
                ' The selected row index is read before rebinding and used to select column 0 of
                ' that row again.
                If (dgvRecords.SelectedRows.Count > 0) Then oldSelection = dgvRecords.SelectedRows(0).Index
                BindRecordsToGrid()
                dgvRecords.CurrentCell = dgvRecords.Item(0, oldSelection)
            Else
                ' Reset anthroResult + record
                _currentRecord = oldCurrent
                _currentSurvey.Records(dgvRecords.SelectedRows(0).Index) = _currentRecord
            End If
        End Sub

        ''' <summary>
        ''' _suspendEvents is raised during the deletion to block change handlers fired by the grid,
        ''' and lowered whatever the answer.
        ''' </summary>
        Private Sub tsbRecordsDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If dgvRecords.SelectedRows.Count = 0 Then Return
            _suspendEvents = True
            If Utils.ShowQuestionBox(Resources.Texts.NSMain_DeleteRecords) = DialogResult.Yes Then
                ' Records are collected first and removed afterwards, because removing while
                ' reading row indexes would shift the records those indexes point to.
                Dim recordsToDelete As New List(Of Record)
                For Each r As DataGridViewRow In dgvRecords.SelectedRows
                    recordsToDelete.Add(_currentSurvey.Records(r.Index))
                Next
                For Each rec As Record In recordsToDelete
                    _currentSurvey.Records.RemoveWithDelete(rec)
                Next
                _currentRecord = Nothing
                BindRecordsToGrid()
            End If
            _suspendEvents = False
        End Sub

#End Region

#Region " Records filter events "

        ''' <summary>
        ''' Filter columns are offered by header text; Array.IndexOf maps the chosen header back to
        ''' its column index (the first one if headers repeat). The grid and count label are
        ''' reloaded even when the dialog is cancelled.
        ''' </summary>
        Private Sub tsbRecordsFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim columnNames(dgvRecords.Columns.Count - 1) As String
            Dim i As Integer
            For i = 0 To dgvRecords.Columns.Count - 1
                columnNames(i) = dgvRecords.Columns(i).HeaderText
            Next

            Dim filterDialog As New NSFilterDialog(columnNames)
            If filterDialog.ShowDialog() = DialogResult.OK Then
                FilterRecords(Array.IndexOf(columnNames, filterDialog.ColumnName), filterDialog.Condition, filterDialog.Value1, filterDialog.Value2)
                tsbRecordsFilter.Checked = True
                tsbFilterBack.Visible = True
            End If
            ' reload grid
            dgvRecords.RowCount = 0
            dgvRecords.RowCount = _currentSurvey.Records.Count

            tslNbRecords.Text = String.Format(Resources.Texts.NSMain_LabelNbRecords, _currentSurvey.Records.Count)
        End Sub

        ''' <summary>
        ''' Drops every filter, clears all sort arrows, resets the filter buttons and reloads the
        ''' grid and count.
        ''' </summary>
        Private Sub tsbFilterBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' remove the filters
            _currentSurvey.Records.UnfilterAll()
            For Each col As DataGridViewColumn In dgvRecords.Columns
                col.HeaderCell.SortGlyphDirection = SortOrder.None
            Next
            tsbRecordsFilter.Checked = False
            tsbFilterBack.Visible = False
            ' reload grid
            dgvRecords.RowCount = 0
            dgvRecords.RowCount = _currentSurvey.Records.Count

            tslNbRecords.Text = String.Format(Resources.Texts.NSMain_LabelNbRecords, _currentSurvey.Records.Count)
        End Sub

#End Region

#Region " Graph events from the Indicator display panel "

        ''' <summary>
        ''' Each graph handler uses the first selected grid row as the record to chart, so a row
        ''' must be selected when the panel raises the event.
        ''' </summary>
        Private Sub indicatorDisplayPanel_GraphButtonClickedW4L(ByVal sender As Object, ByVal e As EventArgs)
            ' Weight-for-length is charted only when the record was measured as length. Otherwise
            ' the dialog gets GraphIndicator.Weight4Height.
            Dim graph As New GraphDialog(_currentSurvey, _currentSurvey.Records(dgvRecords.SelectedRows(0).Index), If(_currentSurvey.Records(dgvRecords.SelectedRows(0).Index).AnthroResult.IsLength, GraphIndicator.Weight4Length, GraphIndicator.Weight4Height), False)
            graph.ShowDialog()
            ' A form shown with ShowDialog is not disposed when closed, so it is disposed here.
            graph.Dispose()
        End Sub

        Private Sub indicatorDisplayPanel_GraphButtonClickedH4A(ByVal sender As Object, ByVal e As EventArgs)
            ' Charts length/height-for-age for the selected record.
            Dim graph As New GraphDialog(_currentSurvey, _currentSurvey.Records(dgvRecords.SelectedRows(0).Index), GraphIndicator.LengthOrHeight4Age, False)
            graph.ShowDialog()
            graph.Dispose()
        End Sub

        Private Sub indicatorDisplayPanel_GraphButtonClickedW4A(ByVal sender As Object, ByVal e As EventArgs)
            ' Charts weight-for-age for the selected record.
            Dim graph As New GraphDialog(_currentSurvey, _currentSurvey.Records(dgvRecords.SelectedRows(0).Index), GraphIndicator.Weight4Age, False)
            graph.ShowDialog()
            graph.Dispose()
        End Sub

        Private Sub indicatorDisplayPanel_GraphButtonClickedBMI4A(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Charts BMI-for-age for the selected record.
            Dim graph As New GraphDialog(_currentSurvey, _currentSurvey.Records(dgvRecords.SelectedRows(0).Index), GraphIndicator.BMI4Age, False)
            graph.ShowDialog()
            graph.Dispose()
        End Sub

        Private Sub indicatorDisplayPanel_GraphButtonClickedHC4A(ByVal sender As Object, ByVal e As EventArgs)
            ' Charts head-circumference-for-age for the selected record.
            Dim graph As New GraphDialog(_currentSurvey, _currentSurvey.Records(dgvRecords.SelectedRows(0).Index), GraphIndicator.HC4Age, False)
            graph.ShowDialog()
            graph.Dispose()
        End Sub

        Private Sub indicatorDisplayPanel_GraphButtonClickedMUAC4A(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Charts MUAC-for-age for the selected record.
            Dim graph As New GraphDialog(_currentSurvey, _currentSurvey.Records(dgvRecords.SelectedRows(0).Index), GraphIndicator.MUAC4Age, False)
            graph.ShowDialog()
            graph.Dispose()
        End Sub

#End Region

#End Region

#Region " Data binding "

#Region " UI Updates "

#End Region

#End Region

    End Class
End Namespace
