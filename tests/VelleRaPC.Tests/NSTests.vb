Imports System.IO
Imports System.Reflection
Imports VelleRa.BLL
Imports VelleRa.BLL.Core
Imports VelleRa.PC.Forms
Imports VelleRa.PC.Resources
Imports VelleRa.PC.Tests.ProgramFixture

''' <summary>
''' The nutritional-survey window's jobs through NSMain's own handlers and its dialogs, on surveys made
''' here. Modal windows are answered as a user would: a button clicked by its text, a path typed into
''' the file dialog, or an action on the dialog's controls.
''' </summary>
<Collection("Program")>
Public Class NSTests

    ''' <summary>
    ''' The two dates are shared by every record built here, so each child has the same age: 2020 is
    ''' a leap year, so the visit falls 365 days after the birth, 11 full months, which is the
    ''' figure the z-scores in Girl and the age label checked in Typed rely on.
    ''' </summary>
    Private Shared ReadOnly _birth As New Date(2020, 1, 1), _visit As New Date(2020, 12, 31) ' 365 days

    ''' <summary>Runs a handler of f under Answer (paths go to the file dialog dialogField); an unanswered window fails the test.</summary>
    Private Shared Sub Run(f As Form, handler As String, dialogField As String, ParamArray answers As Object())
        ' The handler is called with a Nothing sender and empty event arguments, so only handlers
        ' that ignore their sender can be driven this way. The answers are consumed in order by
        ' the modal windows the handler opens.
        Assert.Empty(Answer(Sub() Invoke(f, handler, Nothing, EventArgs.Empty), f, dialogField, answers))
    End Sub

    ''' <summary>A control of a dialog found by name among all its descendants.</summary>
    Private Shared Function Ctl(Of T As Control)(w As Form, name As String) As T
        ' Find searches every nested container, so a control inside a tab page or panel is still
        ' found. First throws when no control has that name, and CType throws when it has another
        ' type, so a renamed or retyped control stops the test at once.
        Return CType(w.Controls.Find(name, True).First(), T)
    End Function

    Private Shared Function Unique() As String
        ' Eight hex digits of a fresh GUID keep survey names from different tests and runs apart
        ' in the shared database. Several tests depend on this, because they look their survey up
        ' by name with Single.
        Return "NS " & Guid.NewGuid().ToString("N").Substring(0, 8)
    End Function

    ''' <summary>A girl of 365 days measured lying; weight-for-age z: 6.0 -> -3.39, 6.9 -> -2.17, 7.0 -> -2.05, 9.0 -> 0.05, 11.0 -> 1.65.</summary>
    Private Shared Function Girl(s As Survey, weight As Decimal, Optional height As Decimal = 75D) As Record
        ' Records are added straight to the survey's list, which bypasses the record dialog. The
        ' child is measured lying (IsRecumbent) and placed in cluster 1.
        Dim r As New Record(s) With {.Sex = Gender.Girl, .DateOfBirth = _birth, .Date = _visit, .Weight = weight, .Height = height, .IsRecumbent = True, .Cluster = 1}
        ' The record joins the survey it was built for, so it is saved, reported and shown in the
        ' grid with that survey.
        s.Records.Add(r)
        Return r
    End Function

    ''' <summary>Shows NSMain with a new survey of that name holding girls of those weights, saved with the Save button.</summary>
    Private Shared Function Open(name As String, ParamArray weights As Decimal()) As NSMain
        ' Each call opens its own window, and the callers dispose it through Using.
        Dim f As New NSMain()
        f.Show()
        ' Showing the form and pumping messages lets its load and layout work finish before any
        ' handler is invoked on it.
        Application.DoEvents()
        ' New has to come before the name is typed and the records are added, so that all of them
        ' land on the fresh survey rather than on whatever survey was open before.
        Invoke(f, "tsbSurveyNew_Click", Nothing, EventArgs.Empty)
        Field(Of TextBox)(f, "txtSurveyName").Text = name
        For Each w As Decimal In weights
            ' The girls are added to the survey object the form holds, so the save that follows
            ' stores them as well.
            Girl(Current(f), w)
        Next
        ' Saving at this point puts the survey into the list box and the database. Callers rely on
        ' both.
        Invoke(f, "tsbSurveySave_Click", Nothing, EventArgs.Empty)
        Return f
    End Function

    Private Shared Function Current(f As NSMain) As Survey
        ' The survey currently open in the window, read from the form's private field. It is
        ' Nothing once that survey has left the panel, for example after it is archived.
        Return Field(Of Survey)(f, "_currentSurvey")
    End Function

    Private Shared Function Listed(f As NSMain) As String()
        ' Items are compared by their displayed text. The list can show two surveys with the same
        ' name, so callers must not assume each text appears only once.
        Return Field(Of CheckedListBox)(f, "clbSurveys").Items.Cast(Of Object)().Select(Function(i) i.ToString()).ToArray()
    End Function

    Private Shared Sub Check(f As NSMain, name As String)
        Dim list As CheckedListBox = Field(Of CheckedListBox)(f, "clbSurveys")
        ' LastIndexOf picks the lowest entry carrying the name, which is the newer of two
        ' namesakes in the archive test. A name that is not listed gives -1, and SetItemChecked
        ' then throws.
        list.SetItemChecked(Array.LastIndexOf(Listed(f), name), True)
    End Sub

    ''' <summary>The text the record grid shows in a cell.</summary>
    Private Shared Function Cell(f As NSMain, column As Integer, row As Integer) As String
        ' The grid's own value handler fills in a fresh argument object for this column and row.
        ' The text it returns is what the cell would display, without having to paint the grid.
        Dim e As New DataGridViewCellValueEventArgs(column, row)
        Invoke(f, "dgvRecords_CellValueNeeded", Nothing, e)
        Return CStr(e.Value)
    End Function

    <Fact>
    Public Sub SurveyIsCreatedRenamedAnnotatedCancelledAndAskedToBeSaved()
        Dim name As String = Unique()
        ' A single 9 kg girl is enough here. The test only needs a saved survey that has a record
        ' in it.
        Using f As NSMain = Open(name, 9D)
            Assert.Contains(name, Listed(f))
            Field(Of TextBox)(f, "txtSurveyName").Text = name & "b"
            Field(Of TextBox)(f, "txtSurveyNotes").Text = "village"
            ' Saving again under a changed name replaces the listed entry rather than adding a
            ' second one. The two assertions after the save check both halves of that.
            Invoke(f, "tsbSurveySave_Click", Nothing, EventArgs.Empty)
            Assert.Contains(name & "b", Listed(f))
            Assert.DoesNotContain(name, Listed(f))
            ' The notes are read back from the database rather than from the form, which shows
            ' that they were stored.
            Assert.Equal("village", Survey.GetAllSurveys(False).Single(Function(s) s.Name = name & "b").Notes)
            ' Cancel, confirmed: the saved name comes back.
            Field(Of TextBox)(f, "txtSurveyName").Text = "changed"
            ' Yes answers the confirmation that Cancel asks for. The name box then takes its text
            ' from the saved survey.
            Run(f, "tsbSurveyCancel_Click", Nothing, "Yes")
            Assert.Equal(name & "b", Field(Of TextBox)(f, "txtSurveyName").Text)
            ' A change then New: a save that fails keeps the survey open with the change.
            Field(Of TextBox)(f, "txtSurveyName").Text = name & "c"
            ' With no database, the Yes to the save prompt leads to a failed save, and OK
            ' dismisses the error message. The new survey must not open, so the unsaved name is
            ' still shown.
            WithoutDatabase(Sub() Run(f, "tsbSurveyNew_Click", Nothing, "Yes", "OK"))
            Assert.Equal(name & "c", Field(Of TextBox)(f, "txtSurveyName").Text)
            ' The prompt's Yes saves it before the new survey opens.
            Run(f, "tsbSurveyNew_Click", Nothing, "Yes")
            Assert.Contains(name & "c", Listed(f))
            Assert.Equal(0, Current(f).Records.Count)
            ' Help is called without Run because its window is not modal. Single then requires
            ' exactly one Help window, and closing it keeps it from lingering into later tests.
            Invoke(f, "miHelp_Click", Nothing, EventArgs.Empty)
            Dim help As Form = Application.OpenForms.OfType(Of Help)().Single()
            help.Close()
            ' The new survey is left unsaved with No, and the window closes.
            Field(Of TextBox)(f, "txtSurveyName").Text = name & "d"
            ' No discards the unsaved d survey. Closing hides the window, and the database lookup
            ' below shows that nothing was written.
            Run(f, "miClose_Click", Nothing, "No")
            Assert.False(f.Visible)
            Assert.DoesNotContain(name & "d", Survey.GetAllSurveys(False).Select(Function(s) s.Name))
        End Using
    End Sub

    <Fact>
    Public Sub SurveysAreArchivedViewedRestoredAndDeleted()
        Dim name As String = Unique()
        Using f As NSMain = Open(name, 9D)
            ' OpenSurvey receives the copy loaded from the database, a separate object with the
            ' same SurveyID. Archiving can therefore only clear the panel if it matches the open
            ' survey by ID, not by reference.
            Invoke(f, "OpenSurvey", Survey.GetAllSurveys(False).Single(Function(s) s.Name = name))
            Check(f, name)
            Invoke(f, "tsbSurveyArchive_Click", Nothing, EventArgs.Empty)
            Assert.DoesNotContain(name, Listed(f))
            Assert.Null(Current(f)) ' the open survey, matched by SurveyID, left the panel
            ' The archive view lists the archived surveys in place of the active ones, which is
            ' why the name shows up again.
            Invoke(f, "tsbChildrenViewArchive_Click", Nothing, EventArgs.Empty)
            Assert.Contains(name, Listed(f))
            Check(f, name)
            ' Restoring from within the archive view removes the survey from that view.
            Invoke(f, "tsbSurveyRestore_Click", Nothing, EventArgs.Empty)
            Assert.DoesNotContain(name, Listed(f))
            ' Leaving the archive view brings back the active list, where the restored survey
            ' reappears.
            Invoke(f, "tsbSurveyArchiveExit_Click", Nothing, EventArgs.Empty)
            Assert.Contains(name, Listed(f))
            ' A second survey of the same name is checked and deleted on its own.
            Invoke(f, "tsbSurveyNew_Click", Nothing, EventArgs.Empty)
            Field(Of TextBox)(f, "txtSurveyName").Text = name
            Invoke(f, "tsbSurveySave_Click", Nothing, EventArgs.Empty)
            ' Two entries now carry the name. Check marks the last one, the survey just saved, so
            ' only that one is deleted by the first Delete.
            Check(f, name)
            Run(f, "tsbSurveyDelete_Click", Nothing, "Yes")
            Assert.Equal(1, Listed(f).Count(Function(n) n = name))
            Check(f, name)
            Run(f, "tsbSurveyDelete_Click", Nothing, "Yes")
            Assert.DoesNotContain(name, Listed(f))
            ' Both the archived and the active lists are searched, so neither of the two namesakes
            ' survives anywhere.
            Assert.DoesNotContain(name, Survey.GetAllSurveys(True).Concat(Survey.GetAllSurveys(False)).Select(Function(s) s.Name))
        End Using
    End Sub

    ''' <summary>Fills the new-record dialog as a user would and saves it from the first tab.</summary>
    Private Shared Function Typed(id As Integer?, district As String) As Action(Of Form)
        ' The lambda is handed to Answer, which runs it on the record dialog once that dialog is
        ' open.
        Return Sub(w)
                   ' The visit date goes in first, so that the age shown next is worked out
                   ' against it.
                   Ctl(Of Controls.NullableDateTimePicker)(w, "dtpDateOfVisit").Value = _visit
                   ' The birth date is moved away and then set back, so the picker's value really
                   ' changes and the age is recomputed even if the picker already held _birth.
                   Ctl(Of DateTimePicker)(w, "dtpDateOfBirth").Value = _birth.AddMonths(-1)
                   Ctl(Of DateTimePicker)(w, "dtpDateOfBirth").Value = _birth ' the age follows the birth date
                   ' From 2020-01-01 to 2020-12-31 there are 11 whole months, so that is the age
                   ' the label must show.
                   Assert.Equal(Utils.GetLocalizedAgeFromMonths(11), Ctl(Of Label)(w, "lblAge").Text)
                   Ctl(Of RadioButton)(w, "rbSexMale").Checked = True
                   Ctl(Of Controls.NumericUpDownX)(w, "nudWeight").Value = 9.5D
                   Ctl(Of Controls.NumericUpDownX)(w, "nudHeight").Value = 75D
                   Ctl(Of RadioButton)(w, "rbRecumbent").Checked = True
                   Ctl(Of RadioButton)(w, "rbOedemaYes").Checked = True
                   ' An ID is typed only when the caller passes one. The caller turns the survey's
                   ' automatic record IDs off before it does so.
                   If id.HasValue Then Ctl(Of Controls.NumericUpDownX)(w, "nudRecordID").Value = id
                   ' Only the assessed box is ticked, so the milestone is recorded as assessed but
                   ' not observed, as the assertion on MM1 later checks.
                   Ctl(Of CheckBox)(w, "cbMM1Ass").Checked = True
                   Ctl(Of TextBox)(w, "txtDistrict").Text = district
                   ' The panel holds exactly one text box, built from the survey's WATER
                   ' definition. Single fails if the definition produced none, or more than one.
                   Dim water As Control = Ctl(Of Panel)(w, "pnlAdditionalData").Controls.OfType(Of TextBox)().Single()
                   water.Text = "well"
                   ' Switching back to the first tab before clicking Save checks that fields typed
                   ' on other tabs are still kept, such as the district and the water source.
                   Ctl(Of TabControl)(w, "tabcTabs").SelectedIndex = 0
                   Ctl(Of Button)(w, "btnSave").PerformClick()
               End Sub
    End Function

    <Fact>
    Public Sub RecordsAreAddedEditedAndDeletedThroughTheRecordDialog()
        Using f As NSMain = Open(Unique())
            Dim s As Survey = Current(f)
            ' The definition holds one category with one text field, WATER. The grid gets a column
            ' of that name, which is read back further down.
            s.AdditionalDataDef = New BLL.Core.Data.AdditionalData("<Data><Cat ID=""S1"" Descr=""Household""><Txt ID=""WATER"" Descr=""Water source""></Txt></Cat></Data>")
            s.Options.AddressRefData = Config.AddressReference.DoNotUse ' address as free text
            ' Rebinding rebuilds the grid's columns, so the WATER column added by the new
            ' definition exists before any record is entered.
            Invoke(f, "BindRecordsToGrid")
            ' Automatic IDs are still on, so the first record gets ID 1 without one being typed.
            Run(f, "tsbRecordsNew_Click", Nothing, Typed(Nothing, "North"))
            s.Options.UseAutoIDRecord = False
            ' With automatic IDs now off, the typed 7 is kept as the second record's ID. The
            ' expected IDs are therefore 1 and 7.
            Run(f, "tsbRecordsNew_Click", Nothing, Typed(7, "South"))
            Assert.Equal({1, 7}, s.Records.Select(Function(r) r.DisplayID.Value))
            Dim first As Record = s.Records(0)
            Assert.Equal(Gender.Boy, first.Sex)
            Assert.True(first.HasOedema AndAlso first.IsRecumbent)
            Assert.Equal(_birth, first.DateOfBirth.Value)
            Assert.Equal(9.5D, first.Weight.Value)
            Assert.Equal("North", first.District) ' saved from the first tab
            Assert.False(first.GetMMValue(MotorMilestone.MM1)) ' assessed, not observed
            Assert.Equal("well", Cell(f, Field(Of DataGridView)(f, "dgvRecords").Columns("WATER").Index, 0))
            ' Reported milestones survive an edit saved from another tab.
            first.SetMMValue(MotorMilestone.MM2, True)
            first.SetMMIsReportedValue(MotorMilestone.MM2, True)
            ' Open edits the selected row, so row 0 is selected first. It stays selected for the
            ' Delete at the end.
            Field(Of DataGridView)(f, "dgvRecords").Rows(0).Selected = True
            Run(f, "tsbRecordsOpen_Click", Nothing, New Action(Of Form)(Sub(w)
                                                                           Ctl(Of Controls.NumericUpDownX)(w, "nudWeight").Value = 10D
                                                                           Ctl(Of Button)(w, "btnSave").PerformClick()
                                                                       End Sub))
            Assert.Equal(10D, s.Records(0).Weight.Value)
            Assert.True(s.Records(0).GetMMIsReportedValue(MotorMilestone.MM2))
            ' Cancel puts the record back as it was.
            Run(f, "tsbRecordsOpen_Click", Nothing, New Action(Of Form)(Sub(w)
                                                                           Ctl(Of Controls.NumericUpDownX)(w, "nudWeight").Value = 12D
                                                                           Ctl(Of Button)(w, "btnCancel").PerformClick()
                                                                       End Sub))
            Assert.Equal(10D, s.Records(0).Weight.Value)
            ' The delete confirmation is answered Yes, and it removes the selected first record,
            ' so only ID 7 is left.
            Run(f, "tsbRecordsDelete_Click", Nothing, "Yes")
            Assert.Equal({7}, s.Records.Select(Function(r) r.DisplayID.Value))
        End Using
    End Sub

    <Fact>
    Public Sub ApproximateBirthDateKeepsTheMonthAndRefreshesTheAge()
        Dim s As New Survey(CType(Nothing, BLL.Core.Data.AdditionalData))
        ' Building the dialog without a record opens it for a new one. Show is needed so that its
        ' change handlers run.
        Using d As New NSRecordDialog(s)
            d.Show()
            Ctl(Of Controls.NullableDateTimePicker)(d, "dtpDateOfVisit").Value = _visit
            Dim dob As DateTimePicker = Ctl(Of DateTimePicker)(d, "dtpDateOfBirth")
            ' 2019-12-15 to 2020-12-31 is 12 whole months and 16 days, so the label shows 12
            ' months.
            dob.Value = New Date(2019, 12, 15)
            Assert.Equal(Utils.GetLocalizedAgeFromMonths(12), Ctl(Of Label)(d, "lblAge").Text)
            Ctl(Of CheckBox)(d, "cbDateIsApprox").Checked = True
            ' Only the year and the month are compared, so the check holds whatever day the picker
            ' moves to once the date is marked approximate.
            Assert.Equal(New Date(2019, 12, 1), New Date(dob.Value.Year, dob.Value.Month, 1))
            ' The day is kept from whatever the picker now holds. 2019-06 to 2020-12-31 is 18
            ' whole months.
            dob.Value = New Date(2019, 6, dob.Value.Day) ' a new month keeps the drawn day
            Assert.Equal(Utils.GetLocalizedAgeFromMonths(18), Ctl(Of Label)(d, "lblAge").Text)
            ' A visit moved before the birth date pulls it along, and a new month is still taken.
            Ctl(Of Controls.NullableDateTimePicker)(d, "dtpDateOfVisit").Value = New Date(2019, 5, If(dob.Value.Day = 20, 21, 20))
            ' After the birth date has been pulled along by the visit, an April date with the kept
            ' day must still be accepted as a new month.
            dob.Value = New Date(2019, 4, dob.Value.Day)
            Assert.Equal(4, dob.Value.Month)
        End Using
        ' A saved approximate date, opened again, takes a new month too.
        Dim r As New Record(s) With {.DateOfBirth = New Date(2019, 12, 15), .DateOfBirthIsApprox = True, .Date = _visit}
        ' The record brings its approximate flag into the dialog. Picking a month there must work
        ' as it does for a new record.
        Using d As New NSRecordDialog(s, r)
            d.Show()
            Dim dob As DateTimePicker = Ctl(Of DateTimePicker)(d, "dtpDateOfBirth")
            dob.Value = New Date(2019, 6, 15)
            Assert.Equal(New Date(2019, 6, 1), New Date(dob.Value.Year, dob.Value.Month, 1))
        End Using
    End Sub

    <Fact>
    Public Sub RecordsAreSortedFilteredUnfilteredAndCopied()
        ' The four weights arrive in the order 9, 6, 11, 7. Sorting is checked on the survey's own
        ' record list, which the header clicks reorder.
        Using f As NSMain = Open(Unique(), 9D, 6D, 11D, 7D)
            Dim s As Survey = Current(f)
            ' The second record, the 6 kg girl, is made a boy. The sex filter further down should
            ' match only that child.
            s.Records(1).Sex = Gender.Boy
            Const WEIGHT As Integer = 9
            ' A left click on the weight column's header sorts the records ascending. The same
            ' click again, two lines down, reverses the order.
            Invoke(f, "dgvRecords_ColumnHeaderMouseClick", Nothing, New DataGridViewCellMouseEventArgs(WEIGHT, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
            Assert.Equal({6D, 7D, 9D, 11D}, s.Records.Select(Function(r) r.Weight.Value))
            Invoke(f, "dgvRecords_ColumnHeaderMouseClick", Nothing, New DataGridViewCellMouseEventArgs(WEIGHT, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
            Assert.Equal({11D, 9D, 7D, 6D}, s.Records.Select(Function(r) r.Weight.Value))
            ' Weight in the range 6.5 to 9.5, through the filter dialog.
            Run(f, "tsbRecordsFilter_Click", Nothing, New Action(Of Form)(Sub(w)
                                                                             Ctl(Of ComboBox)(w, "cmbColumn").SelectedIndex = WEIGHT
                                                                             ' The enum value is used directly as the combo
                                                                             ' index, so the combo's items must stay in the same
                                                                             ' order as NSCondition.
                                                                             Ctl(Of ComboBox)(w, "cmbCondition").SelectedIndex = NSCondition.Range
                                                                             Ctl(Of TextBox)(w, "txtValue1").Text = "6.5"
                                                                             Ctl(Of TextBox)(w, "txtValue2").Text = "9.5"
                                                                             Ctl(Of Button)(w, "btnOK").PerformClick()
                                                                         End Sub))
            ' The filter keeps the descending order left by the sort. Only 9 and 7 lie between 6.5
            ' and 9.5, so they stay while 6 and 11 drop out.
            Assert.Equal({9D, 7D}, s.Records.Select(Function(r) r.Weight.Value))
            Invoke(f, "tsbFilterBack_Click", Nothing, EventArgs.Empty)
            Assert.Equal(4, s.Records.Count)
            ' FilterRecords is called directly, comparing column 5 with the localized text for
            ' male. Only the 6 kg child matches.
            Invoke(f, "FilterRecords", 5, NSCondition.Equal, Texts._Value_GenderMale, Nothing)
            Assert.Equal({6D}, s.Records.Select(Function(r) r.Weight.Value))
            Invoke(f, "tsbFilterBack_Click", Nothing, EventArgs.Empty)
            ' Copy: the header line and the selected rows, tab-separated.
            Dim grid As DataGridView = Field(Of DataGridView)(f, "dgvRecords")
            ' Clearing the selection first means the copy holds exactly one data line, under the
            ' header line.
            grid.ClearSelection()
            grid.Rows(0).Selected = True
            Invoke(f, "tsbCopyToClipboard_Click", Nothing, EventArgs.Empty)
            ' The copied text is split on line breaks, and empty entries are dropped, so a
            ' trailing line break does not count as a third line.
            Dim lines As String() = Clipboard.GetText().Split({vbNewLine}, StringSplitOptions.RemoveEmptyEntries)
            Assert.Equal(2, lines.Length)
            ' Both the header line and the data line are split on tabs. The weight is expected at
            ' the grid's column index 9 in each.
            Assert.Equal(grid.Columns(WEIGHT).HeaderText, lines(0).Split(vbTab(0))(WEIGHT))
            Assert.Equal(Cell(f, WEIGHT, 0), lines(1).Split(vbTab(0))(WEIGHT))
        End Using
    End Sub

    <Fact>
    Public Sub SelectedRecordShowsItsIndicatorsAndChartsAndNoMarkerForUndefinedValues()
        Using f As NSMain = Open(Unique(), 9D)
            Dim grid As DataGridView = Field(Of DataGridView)(f, "dgvRecords")
            grid.Rows(0).Selected = True
            ' RowEnter is raised by hand for row 0. It fills the indicator panel, which is
            ' searched below for the head-circumference labels.
            Invoke(f, "dgvRecords_RowEnter", Nothing, New DataGridViewCellEventArgs(0, 0))
            ' Column 15 holds the weight-for-age z-score, formatted with two decimals in the
            ' current culture, just as the expected value is formatted.
            Assert.Equal(Current(f).Records(0).AnthroResult.ZW4A.ToString("N2"), Cell(f, 15, 0))
            Assert.Equal(String.Empty, Cell(f, 22, 0)) ' no head circumference: no z-score
            Dim shown As String() = Field(Of Controls.IndicatorDisplayPanel)(f, "indicatorDisplayPanel").Controls.Find("lblHC4AZ", True).Select(Function(c) c.Text).ToArray()
            Assert.DoesNotContain(shown, Function(t) t.Contains("-2000") OrElse t = "-1")
            For Each chart As String In {"indicatorDisplayPanel_GraphButtonClickedW4L", "indicatorDisplayPanel_GraphButtonClickedW4A", "indicatorDisplayPanel_GraphButtonClickedH4A", "indicatorDisplayPanel_GraphButtonClickedBMI4A"}
                Dim title As String = Nothing
                ' Each chart handler opens a modal chart window. The action records that window's
                ' title and closes it, so Run can finish.
                Run(f, chart, Nothing, New Action(Of Form)(Sub(w)
                                                              title = w.Text
                                                              w.Close()
                                                          End Sub))
                Assert.False(String.IsNullOrEmpty(title))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub OptionsChangeTheStandardAndAutomaticClusters()
        Using f As NSMain = Open(Unique(), 9D)
            ' The weight-for-age cell is captured under the default standard, so it can be
            ' compared after NCHS is chosen.
            Dim before As String = Cell(f, 15, 0)
            ' The chosen standard is shared state held on AnthroComputation, so Finally puts it
            ' back even if an assertion fails. Otherwise later tests in the collection would
            ' compute under NCHS.
            Try
                Run(f, "tsbSurveyOptions_Click", Nothing, New Action(Of Form)(Sub(w)
                                                                                 Ctl(Of RadioButton)(w, "rbAnthroNCHS").Checked = True
                                                                                 Ctl(Of CheckBox)(w, "cbCluster").Checked = True
                                                                                 Ctl(Of Button)(w, "btnOk").PerformClick()
                                                                             End Sub))
                Assert.Equal(AnthroMode.NCHS, AnthroComputation.NSCurrentStandards)
                Assert.True(Current(f).Options.UseAutoIDCluster)
                Assert.NotEqual(before, Cell(f, 15, 0)) ' weight-for-age against the other reference
                ' Column 16 is left empty once the NCHS reference is in use.
                Assert.Equal(String.Empty, Cell(f, 16, 0)) ' no BMI-for-age in that reference
                ' Reset gives the default age groups, whatever groups the dialog showed before.
                Current(f).Options.AgeGroups = {0, 3, 5, 8}
                Run(f, "tsbSurveyOptions_Click", Nothing, New Action(Of Form)(Sub(w)
                                                                                 Ctl(Of Button)(w, "btnReset").PerformClick()
                                                                                 Ctl(Of Button)(w, "btnOk").PerformClick()
                                                                             End Sub))
                ' After Reset and OK the age groups are 0, 6, 12, 24, 36, 48 and 60.
                Assert.Equal({0, 6, 12, 24, 36, 48, 60}, Current(f).Options.AgeGroups)
            Finally
                AnthroComputation.NSCurrentStandards = AnthroMode.MELVADEX
            End Try
        End Using
    End Sub

    ''' <summary>Writes one small file of each import format; the columns are named as the survey fields so the mapping dialog picks them.</summary>
    Private Shared Function ImportFile(ext As String) As String
        ' Each file gets a fresh name in the fixture folder. The import test expects the survey to
        ' take that name without its extension.
        Dim f As String = Path.Combine(ProgramFixture.Folder, Guid.NewGuid().ToString("N") & ext)
        ' Two children born 2019-12-31 and seen 2020-12-31, 366 days apart because 2020 is a leap
        ' year. Their sex codes are 1 and 2, their weights 9.5 and 7.0, and both are 75 cm long.
        Dim rows As String()() = {New String() {"1", "9.5", "75.0", "20191231", "20201231"}, New String() {"2", "7.0", "75.0", "20191231", "20201231"}}
        Dim names As String() = {"Sex", "Weight", "Height", "DateOfBirth", "Date"}
        Select Case ext
            Case ".txt", ".csv"
                Dim sep As String = If(ext = ".txt", vbTab, ";")
                ' The file is a header line of field names followed by one line per row, with tabs
                ' for .txt and semicolons for .csv.
                File.WriteAllLines(f, {String.Join(sep, names)}.Concat(rows.Select(Function(r) String.Join(sep, r))))
            Case ".rec"
                Dim widths As Integer() = {1, 5, 5, 8, 8}
                ' The file opens with a field-count line and one line per field, giving its name
                ' and ending with its width. Each data row follows as its values right-aligned in
                ' those widths, with no separator.
                File.WriteAllLines(f, {"5 fields"}.Concat(names.Select(Function(n, i) n & " 0 0 0 0 0 0 " & widths(i))).Concat(rows.Select(Function(r) String.Concat(r.Select(Function(v, i) v.PadLeft(widths(i)))))))
            Case ".dbf"
                Dim widths As Integer() = {1, 5, 5, 8, 8}
                Using w As New BinaryWriter(File.Create(f))
                    ' The header length is 32 + 32 × 5 + 1 = 193 bytes, and the record length is 1
                    ' + 27 = 28 bytes, where the extra byte is the deletion mark. The record count
                    ' written is rows + 1, because it includes the deleted row added last. Twenty
                    ' zero bytes pad the header to 32 bytes.
                    w.Write(New Byte() {3, 120, 1, 1}) : w.Write(rows.Length + 1) : w.Write(CShort(32 + 32 * names.Length + 1)) : w.Write(CShort(1 + widths.Sum())) : w.Write(New Byte(19) {})
                    For i As Integer = 0 To names.Length - 1
                        ' Each field descriptor takes 11 + 1 + 4 + 1 + 15 = 32 bytes: the
                        ' NUL-padded name, the character type, the width, and zero fill.
                        w.Write(Text.Encoding.ASCII.GetBytes(names(i).PadRight(11, ChrW(0)))) : w.Write(CByte(AscW("C"c))) : w.Write(New Byte(3) {}) : w.Write(CByte(widths(i))) : w.Write(New Byte(14) {})
                    Next
                    ' This byte ends the field descriptors and is the +1 counted in the header
                    ' length.
                    w.Write(CByte(13))
                    For Each r As String() In rows
                        ' The leading space marks the row as not deleted. Values are left-aligned
                        ' in their widths, so each row is 28 bytes long.
                        w.Write(Text.Encoding.ASCII.GetBytes(" " & String.Concat(r.Select(Function(v, i) v.PadRight(widths(i))))))
                    Next
                    ' A record flagged as deleted is not imported.
                    w.Write(Text.Encoding.ASCII.GetBytes("*" & String.Concat(rows(0).Select(Function(v, i) v.PadRight(widths(i))))))
                End Using
            Case ".wns"
                ' Title, column names, one tab-separated record per line (33 fixed columns), then after the
                ' 0xA5 marker the settings: one skipped line, four automatic-ID flags, six age limits.
                Dim recs As String() = rows.Select(Function(r)
                                                       ' Every one of the 33 columns starts empty, so that
                                                       ' String.Join yields exactly 32 tabs per line.
                                                       Dim c(32) As String
                                                       For i As Integer = 0 To 32 : c(i) = "" : Next
                                                       ' The visit and birth dates are written as text in
                                                       ' columns 0 and 6. The weight in column 8 is given a
                                                       ' decimal comma, and the row's sex code and length
                                                       ' go into columns 5 and 11.
                                                       c(0) = "31-12-2020 00:00:00" : c(3) = "1" : c(5) = r(0) : c(6) = "31-12-2019 00:00:00" : c(8) = r(1).Replace(".", ",") : c(10) = "L" : c(11) = r(2) : c(25) = "1" : c(32) = "0"
                                                       Return String.Join(vbTab, c)
                                                   End Function).ToArray()
                ' ISO-8859-1 writes ChrW(165) as the single byte 0xA5. The settings lines are the
                ' skipped line, the four flags and the six limits, in that order.
                File.WriteAllLines(f, {"survey", "columns"}.Concat(recs).Concat({ChrW(165) & "settings", "ids", "1", "0", "0", "1", "0", "6", "12", "24", "36", "48", ChrW(165) & "fields"}), Text.Encoding.GetEncoding("ISO-8859-1"))
        End Select
        Return f
    End Function

    <Theory>
    <InlineData(".txt")>
    <InlineData(".csv")>
    <InlineData(".rec")>
    <InlineData(".dbf")>
    <InlineData(".wns")>
    Public Sub SurveyIsImportedFromEachFileFormat(ext As String)
        Using f As NSMain = Open(Unique())
            Dim file As String = ImportFile(ext)
            ' A .wns file needs only the path. Every other format also gets an OK for the
            ' column-mapping dialog, which picks the columns by their matching names.
            Run(f, "importFromFileToolStripMenuItem_Click", "openFileDialog", If(ext = ".wns", {CObj(file)}, {CObj(file), "OK"}))
            Dim s As Survey = Current(f)
            Assert.Equal(Path.GetFileNameWithoutExtension(file), s.Name)
            ' The file codes 1 and 2 must come back as sex values 1 and 0. In the .dbf case the
            ' deleted third row must not add a record.
            Assert.Equal({1, 0}, s.Records.Select(Function(r) CInt(r.Sex)))
            Assert.Equal({9.5D, 7D}, s.Records.Select(Function(r) r.Weight.Value))
            ' Both children are 366 days old, which shows the birth and visit dates were read as
            ' dates and not swapped.
            Assert.All(s.Records, Sub(r) Assert.Equal(366D, r.GetAgeInDays()))
        End Using
    End Sub

    <Fact>
    Public Sub BrokenImportFileIsReportedAndXmlSurveysAreSaved()
        Using f As NSMain = Open(Unique(), 9D)
            Dim before As Survey = Current(f)
            Dim broken As String = Path.Combine(ProgramFixture.Folder, "broken.rec")
            ' Two short lines that fit no .rec layout. The OK answer below dismisses the error
            ' message the import reports.
            File.WriteAllText(broken, "x" & vbLf & "not a rec file" & vbLf)
            Run(f, "importFromFileToolStripMenuItem_Click", "openFileDialog", broken, "OK")
            ' After the failed import the open survey is still the very same object, so nothing
            ' replaced it.
            Assert.Same(before, Current(f))
            ' An XML file of surveys is saved straight into the list.
            Dim name As String = Unique()
            Dim s As New Survey(CType(Nothing, BLL.Core.Data.AdditionalData)) With {.Name = name}
            Girl(s, 9D)
            Dim xml As String = Path.Combine(ProgramFixture.Folder, name & ".xml")
            Survey.ExportSurveysToXML(New BaseDataList(Of Survey) From {s}, xml, False)
            ' Only the path is given, because an XML file of surveys is saved straight into the
            ' list without a mapping dialog.
            Run(f, "importFromFileToolStripMenuItem_Click", "openFileDialog", xml)
            Assert.Contains(name, Listed(f))
        End Using
    End Sub

    <Theory>
    <InlineData(1, "No")>
    <InlineData(2, "Yes")>
    <InlineData(3, "Yes")>
    Public Sub CheckedSurveyIsExportedAndReadBack(filterIndex As Integer, withResults As String)
        Dim name As String = Unique()
        Using f As NSMain = Open(name, 9D, 7D)
            Check(f, name)
            ' Filter indexes 1, 2 and 3 choose the .txt, .csv and .xml extensions in that order.
            ' Each file gets a fresh name in the fixture folder.
            Dim file As String = Path.Combine(ProgramFixture.Folder, Guid.NewGuid().ToString("N") & {".txt", ".csv", ".xml"}(filterIndex - 1))
            Dim pick As Action(Of Form) = Sub(w)
                                              Dim fd As FileDialog = Field(Of FileDialog)(f, "saveFileDialog")
                                              ' The combo's items are numbered from 0, while the
                                              ' filter indexes in the data are numbered from 1,
                                              ' hence the minus one.
                                              FdControl(Of ComboBox)(fd, "fileTypeComboBox").SelectedIndex = filterIndex - 1
                                              FdControl(Of ComboBox)(fd, "fileNameComboBox").Text = file
                                              FdControl(Of Button)(fd, "openSaveButton").PerformClick()
                                          End Sub
            ' The pick action fills the save dialog and clicks its button. The withResults answer
            ' then goes to the prompt asking whether results are included.
            Run(f, "tsbSurveyExport_Click", Nothing, pick, withResults)
            Dim weights As IEnumerable(Of String)
            If filterIndex = 3 Then
                Dim back As Survey = Survey.ImportSurveysFromXML(file).Single()
                Assert.Equal(name, back.Name)
                weights = back.Records.Select(Function(r) r.Weight.Value.ToString("0.0", Globalization.CultureInfo.InvariantCulture))
            Else
                Dim table As DataTable = BLL.Tools.ImportExport.Delimited.ParseFile(file, If(filterIndex = 1, ControlChars.Tab, ";"c), True)
                ' The WAZ column exists only when the export included results, that is when the
                ' prompt was answered Yes.
                Assert.Equal(withResults = "Yes", table.Columns.Contains("WAZ"))
                ' Weights are formatted to one decimal in the invariant culture, so the comparison
                ' does not depend on the machine's number format.
                weights = table.Rows.Cast(Of DataRow)().Select(Function(r) CDec(Val(r("Weight"))).ToString("0.0", Globalization.CultureInfo.InvariantCulture))
            End If
            ' The weights come back in the order they were added, 9 then 7.
            Assert.Equal({"9.0", "7.0"}, weights)
        End Using
    End Sub

    ''' <summary>The Total line under the given table header of the first section of a report.</summary>
    Private Shared Function TotalUnder(lines As String(), header As String) As String()
        ' The first line ending with the header is taken, and the Total line sits two lines below
        ' it, after one line of column headings.
        Dim i As Integer = Array.FindIndex(lines, Function(l) l.EndsWith(header))
        Return lines(i + 2).Split(vbTab(0))
    End Function

    ''' <summary>Runs a report button with the answers given, then reads the file it wrote (UTF-16 text).</summary>
    Private Shared Function Report(f As NSMain, handler As String, ParamArray answers As Object()) As String()
        Dim file As String = Path.Combine(ProgramFixture.Folder, Guid.NewGuid().ToString("N") & ".txt")
        ' The report's file path is appended as the last answer, for the report save dialog, after
        ' the answers the report's own prompts need.
        Run(f, handler, "sfdReport", answers.Concat({file}).ToArray())
        ' ReadAllLines detects the UTF-16 encoding from the file's byte order mark.
        Return IO.File.ReadAllLines(file)
    End Function

    <Fact>
    Public Sub StandardAndRestrictedReportsGiveThePrevalencesWorkedOutByHand()
        ' Weight-for-age z: -3.39, -2.17, -2.05, 0.05, 1.65, and a girl of 95 cm (length-for-age z > 6, flagged) with 0.05.
        Using f As NSMain = Open(Unique(), 6D, 6.9D, 7D, 9D, 11D)
            ' The 95 cm girl is the sixth record. She counts in the standard analysis but is
            ' flagged, and so left out of the restricted one.
            Girl(Current(f), 9D, 95D)
            Dim w4a As String = Texts._Label_W4A & " (%)"
            Dim std As String() = TotalUnder(Report(f, "tsbExportExcel_Click", "No", "Standard analysis"), w4a)
            ' Six children: one of six is below -3 (-3.39), which is 16.7%, and three of six are
            ' below -2 (-3.39, -2.17, -2.05), which is 50%.
            Assert.Equal({"6", "16.7", "50"}, {std(1), CDec(std(2)).ToString("0.#"), CDec(std(4)).ToString("0.#")})
            Dim restricted As String() = Report(f, "tsbExportExcel_Click", "No", "Restricted analysis")
            Assert.Equal(Texts._Reports_RestrictedTitle, restricted(0))
            Dim r As String() = TotalUnder(restricted, w4a)
            ' Without the flagged girl there are five children: one of five is 20% and three of
            ' five is 60%.
            Assert.Equal({"5", "20", "60"}, {r(1), CDec(r(2)).ToString("0.#"), CDec(r(4)).ToString("0.#")})
            ' The cluster analysis leaves out the by-cluster section and adds its notes.
            Dim cluster As String() = Report(f, "tsbExportExcel_Click", "Yes", "Standard analysis")
            Assert.DoesNotContain(Texts._Reports_S4ClusterCombined, cluster)
            Assert.Contains(cluster, Function(l) l.Contains(Texts._Reports_ICAPrevalencesNote))
            Assert.Equal("6", TotalUnder(cluster, w4a)(1))
        End Using
    End Sub

    <Fact>
    Public Sub StandardReportAgeRowCountsAnOedemaChild()
        ' A girl of 12 months and one of 26 months with oedema, who has no weight-for-height z-score.
        Using f As NSMain = Open(Unique(), 9D)
            ' The 12 kg, 88 cm girl is moved back to 26 months and given oedema, which puts her in
            ' the 24-35 month row.
            Dim r As Record = Girl(Current(f), 12D, 88D)
            r.DateOfBirth = _visit.AddMonths(-26)
            r.HasOedema = True
            Dim lines As String() = Report(f, "tsbExportExcel_Click", "No", "Standard analysis")
            Dim w4h As String = Texts._Label_W4LH & " (%)"
            ' Both girls are counted in the weight-for-height total, even though the oedema child
            ' has no z-score there.
            Assert.Equal("2", TotalUnder(lines, w4h)(1))
            Assert.Equal("1", lines.SkipWhile(Function(l) Not l.EndsWith(w4h)).First(Function(l) l.StartsWith("(24-35)")).Split(vbTab(0))(1))
        End Using
    End Sub

    <Fact>
    Public Sub GlobalDatabaseReportColumnsLineUpWithTheirHeaders()
        Using f As NSMain = Open(Unique(), 6D, 6.9D, 7D, 9D, 11D)
            ' The global report asks no question, so the only answer needed is the file path.
            Dim lines As String() = Report(f, "tsbReportExcelGlobal_Click")
            Dim i As Integer = Array.IndexOf(lines, Texts._Reports_S1Combined)
            ' The section title is followed by two lines of column headings and then the Total
            ' line.
            Dim h1 As String() = lines(i + 1).Split(vbTab(0)), h2 As String() = lines(i + 2).Split(vbTab(0)), total As String() = lines(i + 3).Split(vbTab(0))
            ' W4A from cell 2 (4 columns), H4A from 6 (4), W4H from 10 (7), BMI4A from 17 (7).
            Assert.Equal({2, 6, 10, 17}, {Texts._Label_W4A, Texts._Label_LH4A, Texts._Label_W4LH, Texts._Label_BMI4A}.Select(Function(l) Array.FindIndex(h1, Function(c) c.StartsWith(l))))
            Assert.Equal(h2.Length, total.Length)
            ' Index 12 is the third column of the weight-for-height block, which runs from column
            ' 10 to column 16.
            Assert.Equal("% > +1" & Texts._Reports_SD, h2(12))
            ' Of five children, one is below -3 (20%) and three are below -2 (60%), as worked out
            ' by hand.
            Assert.Equal({"5", "20", "60"}, {total(1), CDec(total(2)).ToString("0.#"), CDec(total(3)).ToString("0.#")}) ' W4A % < -3, % < -2
        End Using
        ' Weighed but not measured: the indicators that need the length stay blank.
        Using f As NSMain = Open(Unique(), 9D)
            Current(f).Records(0).Height = Nothing
            Dim lines As String() = Report(f, "tsbReportExcelGlobal_Click")
            Dim total As String() = lines(Array.IndexOf(lines, Texts._Reports_S1Combined) + 3).Split(vbTab(0))
            Assert.Equal("1", total(1))
            ' With no length, every cell from index 6 on is blank: the length-for-age,
            ' weight-for-height and BMI-for-age blocks. The weight-for-age cells before it stay
            ' filled.
            Assert.All(total.Skip(6), Sub(c) Assert.Equal(String.Empty, c.Trim()))
        End Using
    End Sub

    <Fact>
    Public Sub MotorMilestoneReportCountsFailuresByHand()
        Using f As NSMain = Open(Unique(), 9D, 9D, 9D, 9D)
            Dim recs As Record() = Current(f).Records.ToArray()
            recs(0).SetMMValue(MotorMilestone.MM1, True)
            recs(1).SetMMValue(MotorMilestone.MM1, True)
            recs(2).SetMMValue(MotorMilestone.MM1, False) ' assessed, not achieved; recs(3) not assessed
            Dim lines As String() = Report(f, "tsbMM_Click")
            ' Three children were assessed for MM1 and one did not achieve it, so one of three, or
            ' 33.3%, fails.
            Assert.Contains(lines, Function(l) l.StartsWith(Texts.MMDialog_MM1Title & " (1/3):" & vbTab & "33.3%"))
            ' No child was assessed for MM2, so the report shows the not-available text with an
            ' asterisk instead of a percentage.
            Assert.Contains(lines, Function(l) l.StartsWith(Texts.MMDialog_MM2Title & ": " & vbTab & Texts._Value_NA & "*"))
            ' The composite failure count is also one out of the three children assessed.
            Assert.Contains(lines, Function(l) l.StartsWith(Texts._Reports_MMCompFailure & " (1/3):"))
        End Using
    End Sub

    <Fact>
    Public Sub ResultsTabDrawsEachIndicatorAndFilterAndResetsCopiesAndPrints()
        Using f As NSMain = Open(Unique(), 6D, 6.9D, 7D, 9D, 11D)
            Dim plot As NPlot.Windows.PlotSurface2D = Field(Of NPlot.Windows.PlotSurface2D)(f, "gSurface")
            Dim filter As ToolStripComboBox = Field(Of ToolStripComboBox)(f, "tsComboFilter"), indicator As ToolStripComboBox = Field(Of ToolStripComboBox)(f, "tsComboIndicator")
            ' Selecting the results tab first makes the combo changes below redraw the graph on
            ' it.
            Field(Of TabControl)(f, "tabNutriSurvey").SelectedIndex = 1
            ' Every pairing of indicator and filter is drawn, and its plot title is checked.
            For i As Integer = 0 To indicator.Items.Count - 1
                indicator.SelectedIndex = i
                For j As Integer = 0 To filter.Items.Count - 1
                    filter.SelectedIndex = j
                    ' The head, arm and skinfold measures are missing, and the equal lengths leave no spread
                    ' for a length-for-age curve (the group means still show): those graphs say so.
                    Assert.Equal(If(i >= 4 OrElse (i = 2 AndAlso j < 2), Texts._Label_EmptyGraph, indicator.Text), plot.Title)
                Next
            Next
            indicator.SelectedIndex = 1
            ' Reset redraws the weight-for-age graph chosen above, which the copy then places on
            ' the clipboard as an image.
            Invoke(f, "tsbResetGraph_Click", Nothing, EventArgs.Empty)
            Invoke(f, "tsbCopyGraph_Click", Nothing, EventArgs.Empty)
            Assert.True(Clipboard.ContainsImage())
            ' Cancel closes the print dialog, so nothing is actually printed.
            Run(f, "tsbPrintGraph_Click", Nothing, "Cancel")
        End Using
    End Sub

End Class
