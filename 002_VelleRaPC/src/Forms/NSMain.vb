Imports VelleRa.BLL.Core
Imports VelleRa.BLL

Namespace Forms
    Partial Public Class NSMain
        Inherits VelleRa.PC.Controls.FormX

#Region "FIELDS"

#Region "REPORT MODEL CONSTANTS"
        ''' <summary>
        ''' Matches the 34 record-grid column fields declared below, from colSurveyDate through
        ''' colEDOB, so it changes if a column field is added or removed.
        ''' </summary>
        Private Const _INITIALCOLUMNCOUNT As Integer = 34
        ''' <summary>
        ''' Report cells are separated by vbTab, so every vbTab moves one column to the right in the
        ''' exported text. Header 1 has three cells: age groups, N and the indicator label, which
        ''' heads all the value columns under it.
        ''' </summary>
        Private Const _REPORT_HEADER1 As String = "##AGEGROUPS##" & vbTab & "##N##" & vbTab & "##INDICATOR## (%)"
        ''' <summary>
        ''' The two leading empty cells sit under the age-group and N columns, so the labels start
        ''' under the indicator. That gives five thresholds, each with a 95CI column (10 cells),
        ''' then mean and SD: 12 value cells.
        ''' </summary>
        Private Const _REPORT_HEADER2 As String = vbTab & vbTab & "% < -3##SD##" & vbTab & "##95CI##" & vbTab & "% < -2##SD##" & vbTab & "##95CI##" & vbTab & "% > +1##SD##" & vbTab & "##95CI##" & vbTab & "% > +2##SD##" & vbTab & "##95CI##" & vbTab & "% > +3##SD##" & vbTab & "##95CI##" & vbTab & "##MEAN##" & vbTab & "##SD##"
        ''' <summary>
        ''' This is the short layout: the same two leading empty cells, then only the two lower
        ''' thresholds with their 95CI columns, plus mean and SD, giving 6 value cells.
        ''' </summary>
        Private Const _REPORT_HEADER2LIMITED As String = vbTab & vbTab & "% < -3##SD##" & vbTab & "##95CI##" & vbTab & "% < -2##SD##" & vbTab & "##95CI##" & vbTab & "##MEAN##" & vbTab & "##SD##"

        ''' <summary>
        ''' The tabs after each indicator label leave empty cells so the next label starts where its
        ''' group of columns in block header 2 starts. W4A and H4A each take 4 columns.
        ''' </summary>
        Private Const _WHOREPORT_BLOCKHEADER1 As String = "##AGEGROUPS##" & vbTab & "##N##" & vbTab & "##W4A## %" & vbTab & vbTab & vbTab & vbTab & "##H4A## %" & vbTab & vbTab & vbTab & vbTab & "##W4H## %" & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & vbTab & "##BMI4A##"
        ''' <summary>
        ''' After the two empty cells under age group and N come four groups. W4A and H4A have 4
        ''' columns each (-3, -2, mean, SD). W4H and BMI4A have 7 columns each (five thresholds,
        ''' mean, SD). That is 2 + 4 + 4 + 7 + 7 = 24 cells, and the trailing vbTab leaves an empty
        ''' last cell.
        ''' </summary>
        Private Const _WHOREPORT_BLOCKHEADER2 As String = vbTab & vbTab & "% < -3##SD##" & vbTab & "% < -2##SD##" & vbTab & "##MEAN##" & vbTab & "##SD##" & vbTab & "% < -3##SD##" & vbTab & "% < -2##SD##" & vbTab & "##MEAN##" & vbTab & "##SD##" & vbTab & "% < -3##SD##" & vbTab & "% < -2##SD##" & vbTab & "% < +1##SD##" & vbTab & "% < +2##SD##" & vbTab & "% < +3##SD##" & vbTab & "##MEAN##" & vbTab & "##SD##" & vbTab & "% < -3##SD##" & vbTab & "% < -2##SD##" & vbTab & "% < +1##SD##" & vbTab & "% < +2##SD##" & vbTab & "% < +3##SD##" & vbTab & "##MEAN##" & vbTab & "##SD##" & vbTab
        ''' <summary>
        ''' There are 24 placeholders, {0} to {23}, one for each cell of block header 2. The caller
        ''' has to supply 24 values in that column order, or String.Format fails or shifts the
        ''' columns. Like the header, each line ends with a tab before the newline.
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
        ''' This is the survey whose details and records the right-hand panel shows.
        ''' </summary>
        Private _currentSurvey As Survey
        Private _currentRecord As Record
        Private _importedData As DataTable
        'Graphics
        Private _currentIndicator As BLL.Indicator
        ''' <summary>
        ''' Raw z-score and weight arrays for the distribution graph of the current indicator.
        ''' </summary>
        Private _zScores() As Decimal
        Private _weights() As Decimal
        ''' <summary>
        ''' The X and Y point arrays for the curve drawn on the graph.
        ''' </summary>
        Private _normX() As Double
        Private _normY() As Double
        'Records representation
        Private _zCellDefaultStyle As DataGridViewCellStyle
        Private _suspendEvents As Boolean
        'Archive
        Private _isArchive As Boolean
        'Columns sort order
        Private _sOrder As SortOrder

#End Region

        'Form overrides dispose to clean up the component list.
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' Owned components are released only on an explicit Dispose. During finalization,
            ' other managed objects may already be finalized and must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
            ' This always runs, so the base form releases its own resources in both paths.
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
        ''' <summary>
        ''' The NPlot surface that draws the distribution graph on the results tab.
        ''' </summary>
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
        ''' The record grid has 34 columns: identification and age fields, then the body
        ''' measurements, z-scores, flag, extra measurements and their z-scores, a weighting factor,
        ''' milestone columns and colEDOB.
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

    End Class
End Namespace
