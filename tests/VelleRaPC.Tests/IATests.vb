Imports System.IO
Imports System.Reflection
Imports System.Text
Imports VelleRa.BLL
Imports VelleRa.BLL.Core
Imports VelleRa.BLL.Core.Data
Imports VelleRa.PC.Controls
Imports VelleRa.PC.Forms
Imports VelleRa.PC.Resources
Imports VelleRa.PC.Tests.ProgramFixture

''' <summary>
''' The individual-assessment window's jobs through IAMain's own handlers and its dialogs, on children
''' made here. Modal windows are answered as a user would: a button clicked by its text, a path typed
''' into one of IAMain's file dialogs ("field|path"), or an action on the dialog's controls.
''' </summary>
<Collection("Program")>
Public Class IATests

    ''' <summary>
    ''' Runs one of the form's event handlers by name, with no sender and empty event args, inside
    ''' Answer. Answer is handed the replies to give to each modal window that opens, and the test
    ''' fails if the collection Answer returns is not empty.
    ''' </summary>
    Private Shared Sub Run(f As Form, handler As String, ParamArray answers As Object())
        Assert.Empty(Answer(Sub() Invoke(f, handler, Nothing, EventArgs.Empty), f, Nothing, answers))
    End Sub

    ''' <summary>
    ''' Builds an answer for a dialog that first sets its fields through fill_ and only then clicks
    ''' the named button, so the fields hold their values before the button acts on them.
    ''' </summary>
    Private Shared Function Fill(fill_ As Action(Of Form), button As String) As Action(Of Form)
        Return Sub(w)
                   fill_(w)
                   Click(w, button)
               End Sub
    End Function

    ''' <summary>A child saved through the BLL, with a visit at 10 and 14 months when a birth date is given.</summary>
    Private Shared Function SaveChild(last As String, id As Integer?, Optional dob As Date? = Nothing) As Child
        ' Every child made here is a girl named Ann, so tests tell children apart by last name,
        ' display ID or ChildID. Display IDs need not be unique, as the twins test shows.
        Dim c As New Child() With {.FirstName = "Ann", .LastName = last, .DisplayID = id, .Sex = Gender.Girl, .DateOfBirth = dob}
        If dob.HasValue Then
            For Each m As Integer In {10, 14}
                ' Weight is 8.5 plus a tenth of the month count, and height is 70 plus the months:
                ' month 10 gives 9.5 kg and 80 cm, month 14 gives 9.9 kg and 84 cm. For a birth
                ' date of 10 Jan 2025 the visits fall on 10 Nov 2025 and 10 Mar 2026, the dates
                ' the tests below expect.
                Dim v As New Visit(c) With {.Date = dob.Value.AddMonths(m), .Weight = 8.5D + m / 10D, .Height = 70D + m}
                v.IsRecumbent = True
                c.Visits.Add(v)
            Next
        End If
        ' The child and its visits are stored before any window opens, so a freshly opened IAMain
        ' lists the child among the others.
        c.ApplyDataChanges()
        Return c
    End Function

    Private Shared Function Rows(ia As IAMain) As List(Of Child)
        ' Returns a copy of the rows behind the form's children list. Tests use its positions as
        ' indices into clbChildren, so they rely on the two sharing one order.
        Return Field(Of BaseDataList(Of Child))(ia, "_children").ToList()
    End Function

    Private Shared Function OpenIA(Optional child As Child = Nothing) As IAMain
        Dim ia As New IAMain()
        ia.Show()
        If child IsNot Nothing Then OpenChild(ia, child)
        Return ia
    End Function

    Private Shared Sub OpenChild(ia As IAMain, child As Child)
        ' A child missing from the list makes FindIndex return -1, which leaves nothing selected
        ' when the Open handler runs.
        Field(Of CheckedListBox)(ia, "clbChildren").SelectedIndex = Rows(ia).FindIndex(Function(c) c.ChildID = child.ChildID)
        Run(ia, "tsbChildrenOpen_Click")
    End Sub

    <Fact>
    Public Sub NewChildIsTypedWithParentsAndAddressAndSavedWithTheNextID()
        ' The next automatic ID is expected to be one above the highest display ID already saved,
        ' with children lacking an ID counted as 0. It is read before the window opens.
        Dim top As Integer = Child.GetAllChildren(False).Max(Function(c) c.DisplayID.GetValueOrDefault())
        Using ia As IAMain = OpenIA()
            Run(ia, "tsbChildrenNew_Click")
            Field(Of TextBox)(ia, "txtFirstName").Text = "Zoe"
            Field(Of TextBox)(ia, "txtLastName").Text = "Typed"
            Field(Of TextBox)(ia, "txtNotes").Text = "typed notes"
            Field(Of RadioButton)(ia, "rbSexFemale").Checked = True
            Field(Of DateTimePicker)(ia, "dtpDateOfBirth").Value = Date.Today
            Field(Of CheckBox)(ia, "cbDateIsApprox").Checked = True ' a random day of this month, not after today
            Dim dob As Date = Field(Of DateTimePicker)(ia, "dtpDateOfBirth").Value
            Assert.True(dob <= Date.Today AndAlso dob.Month = Date.Today.Month)
            ' Each parent or address dialog opened from the child form is filled in and saved. The
            ' combo then shows the new record, checked here for the address by its leading place
            ' name.
            Run(ia, "btnMotherNew_Click", Fill(Sub(w)
                                                   Field(Of TextBox)(w, "txtFirstName").Text = "Mia"
                                                   Field(Of NumericUpDownX)(w, "nudHeight").Value = 160D
                                               End Sub, "Save"))
            Run(ia, "btnFatherNew_Click", Fill(Sub(w) Field(Of TextBox)(w, "txtLastName").Text = "Typed", "Save"))
            Run(ia, "btnAddressNew_Click", Fill(Sub(w) Field(Of TextBox)(w, "txtPlace").Text = "Typedtown", "Save"))
            Assert.StartsWith("Typedtown", Field(Of ComboBox)(ia, "cmbAddress").Text)
            Run(ia, "tsbChildSave_Click")
            ' The saved child is found among the form's rows by its unique last name. It must
            ' carry the notes, the approximate flag, both parents and the address typed above.
            Dim saved As Child = Rows(ia).Single(Function(c) c.LastName = "Typed")
            Assert.Equal(top + 1, saved.DisplayID)
            Assert.Equal("typed notes", saved.Notes)
            Assert.True(saved.DateOfBirthIsApprox)
            Assert.Equal(160D, saved.ChildMother.Height)
            Assert.Equal("Typed", saved.ChildFather.LastName)
            Assert.Equal("Typedtown", saved.ChildAddress.Place)
        End Using
    End Sub

    <Fact>
    Public Sub TypedIDAndUnknownBirthDateAreSavedWhenAutomaticIDIsOff()
        ' AppSettings is shared by every test in the Program collection, so automatic ID is
        ' switched back on in Finally even when an assertion fails.
        Program.AppSettings.IAAutoID = False
        Try
            Using ia As IAMain = OpenIA()
                Run(ia, "tsbChildrenNew_Click")
                ' With automatic ID off, the ID box is editable, and the typed 4242 is kept as the
                ' display ID.
                Assert.True(Field(Of NumericUpDownX)(ia, "nudChildID").Enabled)
                Field(Of NumericUpDownX)(ia, "nudChildID").Value = 4242D
                Field(Of TextBox)(ia, "txtLastName").Text = "Unknownborn"
                Field(Of RadioButton)(ia, "rbSexMale").Checked = True
                ' An unknown birth date is saved as no date at all, which is checked through
                ' HasValue below.
                Field(Of CheckBox)(ia, "cbDateIsUnknown").Checked = True
                Run(ia, "tsbChildSave_Click")
                Dim saved As Child = Rows(ia).Single(Function(c) c.LastName = "Unknownborn")
                Assert.Equal(4242, saved.DisplayID)
                Assert.Equal(Gender.Boy, saved.Sex)
                Assert.False(saved.DateOfBirth.HasValue)
            End Using
        Finally
            Program.AppSettings.IAAutoID = True
        End Try
    End Sub

    <Fact>
    Public Sub OpenedChildShowsItsVisitsAndTheIndicatorsOfTheRowEntered()
        ' A birth date of 10 Jan 2025 gives visits on 10 Nov 2025 (row 0) and 10 Mar 2026 (row 1).
        Dim saved As Child = SaveChild("Opened", 501, #1/10/2025#)
        Using ia As IAMain = OpenIA(saved)
            Assert.Equal("Opened", Field(Of TextBox)(ia, "txtLastName").Text)
            Dim grid As DataGridView = Field(Of DataGridView)(ia, "dgvVisits")
            Assert.Equal(2, grid.RowCount)
            ' Moving the grid's current cell to row 1 is enough to make that visit current and to
            ' retitle the indicator panel with its date.
            grid.CurrentCell = grid.Item(0, 1)
            Assert.Equal(#3/10/2026#, Field(Of Visit)(ia, "_currentVisit").Date)
            Assert.Equal(String.Format(Texts.IAMain_VisitTitle, #3/10/2026#.ToShortDateString()), Field(Of Label)(ia, "lblIndicatorsTitle").Text)
            ' Column 2 shows weight with two decimals; the 14-month visit weighs 8.5 + 1.4 = 9.9,
            ' shown as 9.90.
            Assert.Equal("9.90", grid.Item(2, 1).FormattedValue)
        End Using
    End Sub

    ''' <summary>The visit added becomes the selected row, so the panel and the chart buttons follow it.</summary>
    <Fact>
    Public Sub AddedVisitIsSelectedWithItsIndicatorsAndMilestoneBars()
        Dim saved As Child = SaveChild("Visited", 502, #1/10/2025#)
        Using ia As IAMain = OpenIA(saved)
            Dim grid As DataGridView = Field(Of DataGridView)(ia, "dgvVisits")
            ' Row 0 is selected first, so the test shows that the selection moves to the new visit
            ' rather than staying where it was.
            grid.CurrentCell = grid.Item(0, 0)
            Run(ia, "tsbVisitNew_Click",
                Sub(w)
                    Field(Of DateTimePicker)(w, "dtpDate").Value = #1/10/2026#
                    Field(Of NumericUpDownX)(w, "nudWeight").Value = 9.2D
                    Field(Of NumericUpDownX)(w, "nudHeight").Value = 81D
                    Field(Of CheckBox())(w, "_mmAssessed")(MotorMilestone.MM1).Checked = True
                    Click(w, "OK")
                End Sub)
            ' The new visit, dated 10 Jan 2026, falls between the two saved ones and is found at
            ' index 1, not appended at the end.
            Dim added As Visit = Field(Of Child)(ia, "_currentChild").Visits(1)
            Assert.Equal(#1/10/2026#, added.Date)
            Assert.Same(added, Field(Of Visit)(ia, "_currentVisit"))
            Assert.Equal(1, grid.CurrentCell.RowIndex)
            Assert.Equal(String.Format(Texts.IAMain_VisitTitle, #1/10/2026#.ToShortDateString()), Field(Of Label)(ia, "lblIndicatorsTitle").Text)
            ' Column 10 holds a bitmap of milestone bars. The pixel at (5, 8) must have the colour
            ' of the first milestone state, and the pixel 45 to its right the colour of the sixth,
            ' with the states computed here by Motor for the new visit.
            Dim bars As Bitmap = CType(grid.Item(10, 1).Value, Bitmap)
            Dim states As MotorMilestoneState() = Motor.ComputeMMStates(Field(Of Child)(ia, "_currentChild"), added).ToArray()
            Assert.Equal(Utils.GetMMColorFromState(states(0)).ToArgb(), bars.GetPixel(5, 8).ToArgb())
            Assert.Equal(Utils.GetMMColorFromState(states(5)).ToArgb(), bars.GetPixel(5 + 45, 8).ToArgb())
            Dim chart As GraphDialog = Nothing
            ' The chart dialog is captured and closed at once; its title must name the new visit's
            ' date.
            Run(ia, "tsbVisitGraph_Click", Sub(w)
                                               chart = CType(w, GraphDialog)
                                               w.Close()
                                           End Sub)
            Assert.Contains(#1/10/2026#.ToShortDateString(), chart.Text)
            Run(ia, "tsbChildSave_Click")
            ' A child reloaded by ChildID has three visits, which shows the added visit reached
            ' storage through the save.
            Assert.Equal(3, New Child(saved.ChildID).Visits.Count)
        End Using
    End Sub

    <Fact>
    Public Sub IndicatorPanelButtonsOpenTheirChartsForTheSelectedVisit()
        Dim saved As Child = SaveChild("Charted", 503, #1/10/2025#)
        Using ia As IAMain = OpenIA(saved)
            Dim grid As DataGridView = Field(Of DataGridView)(ia, "dgvVisits")
            grid.CurrentCell = grid.Item(0, 0)
            ' Each key is the suffix of an indicator panel handler on IAMain, paired with the
            ' chart indicator the dialog must open on.
            For Each pair As KeyValuePair(Of String, GraphIndicator) In New Dictionary(Of String, GraphIndicator) From {
                    {"W4L", GraphIndicator.Weight4Length}, {"H4A", GraphIndicator.LengthOrHeight4Age}, {"HC4A", GraphIndicator.HC4Age}}
                Dim shown As GraphIndicator = Nothing, title As String = Nothing
                Run(ia, "indicatorDisplayPanel_GraphButtonClicked" & pair.Key, Sub(w)
                                                                                  shown = Field(Of GraphIndicator)(w, "_currentIndicator")
                                                                                  title = w.Text
                                                                                  w.Close()
                                                                              End Sub)
                Assert.Equal(pair.Value, shown)
                ' Row 0 is the 10 Nov 2025 visit, so every chart title must carry that date.
                Assert.Contains(#11/10/2025#.ToShortDateString(), title)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub VisitEditIsKeptOnOKAndDroppedOnCancelAndDeleteRemovesIt()
        Dim saved As Child = SaveChild("Edited", 504, #1/10/2025#)
        Using ia As IAMain = OpenIA(saved)
            Dim grid As DataGridView = Field(Of DataGridView)(ia, "dgvVisits")
            grid.CurrentCell = grid.Item(0, 0)
            ' Changing the weight to 15 and then cancelling must leave the original 9.5 of the
            ' 10-month visit.
            Run(ia, "tsbVisitOpen_Click", Fill(Sub(w) Field(Of NumericUpDownX)(w, "nudWeight").Value = 15D, "Cancel"))
            Assert.Equal(9.5D, Field(Of Child)(ia, "_currentChild").Visits(0).Weight)
            ' Once confirmed with OK, the new weight 9.7 shows in column 2 straight away, before
            ' any save.
            Run(ia, "tsbVisitOpen_Click", Fill(Sub(w) Field(Of NumericUpDownX)(w, "nudWeight").Value = 9.7D, "OK"))
            Assert.Equal("9.70", grid.Item(2, 0).FormattedValue)
            grid.CurrentCell = grid.Item(0, 1)
            ' Deleting the current row, the 14-month visit, needs a Yes to the confirmation.
            Run(ia, "tsbVisitDelete_Click", "Yes")
            Assert.Equal(1, grid.RowCount)
            Run(ia, "tsbChildSave_Click")
            Dim reloaded As BaseDataList(Of Visit) = New Child(saved.ChildID).Visits
            Assert.Equal(1, reloaded.Count)
            ' After the save, the stored child holds only the edited first visit.
            Assert.Equal(9.7D, reloaded(0).Weight)
        End Using
    End Sub

    <Fact>
    Public Sub SavePromptCancelKeepsTheEditAndNoDiscardsIt()
        ' Without a birth date this child has no visits, only fields to edit.
        Dim saved As Child = SaveChild("Prompted", 505)
        Using ia As IAMain = OpenIA(saved)
            Field(Of TextBox)(ia, "txtFirstName").Text = "Changed"
            ' Starting a new child while an edit is unsaved asks first; answering Cancel leaves
            ' the edit in place.
            Run(ia, "tsbChildrenNew_Click", "Cancel")
            Assert.Equal("Changed", Field(Of TextBox)(ia, "txtFirstName").Text)
            ' A save that fails keeps the child open with its edit.
            WithoutDatabase(Sub() Run(ia, "tsbChildrenNew_Click", "Yes", "OK"))
            Assert.Equal("Changed", Field(Of TextBox)(ia, "txtFirstName").Text)
            ' Cancelling the child's changes with Yes brings back the stored first name.
            Run(ia, "tsbChildCancel_Click", "Yes")
            Assert.Equal("Ann", Field(Of TextBox)(ia, "txtFirstName").Text)
            Field(Of TextBox)(ia, "txtFirstName").Text = "Changed"
            ' Closing with an unsaved edit and answering No discards the edit. The form may end up
            ' disposed or only hidden, and either is accepted.
            Run(ia, "miClose_Click", "No")
            Assert.True(ia.IsDisposed OrElse Not ia.Visible)
        End Using
        ' The stored record is unchanged after the window is gone.
        Assert.Equal("Ann", New Child(saved.ChildID).FirstName)
    End Sub

    ''' <summary>Two rows with the same text (same name and ID) keep their own check marks.</summary>
    <Fact>
    Public Sub DeleteRemovesOnlyTheCheckedChildAmongTwins()
        ' Both children share the last name and display ID 506, so only their ChildIDs differ.
        Dim a As Child = SaveChild("Twin", 506), b As Child = SaveChild("Twin", 506)
        Using ia As IAMain = OpenIA()
            Dim list As CheckedListBox = Field(Of CheckedListBox)(ia, "clbChildren")
            list.SetItemChecked(Rows(ia).FindIndex(Function(c) c.ChildID = b.ChildID), True)
            ' Exactly one row is checked, which shows the check mark did not spread to the row
            ' with the same text.
            Assert.Equal(1, list.CheckedIndices.Count)
            Run(ia, "tsbChildrenDelete_Click", "Yes")
            ' Only the unchecked twin remains.
            Assert.Equal({a.ChildID}, Rows(ia).Where(Function(c) c.LastName = "Twin").Select(Function(c) c.ChildID).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub SearchByWildcardNameAndByIDRangeThenClear()
        ' The IDs are 601 to 603, and only the first two children match the name pattern.
        SaveChild("Searchalpha", 601) : SaveChild("Searchbeta", 602) : SaveChild("Other", 603)
        Using ia As IAMain = OpenIA()
            ' The trailing asterisk matches any ending, so both Search names are found and Other
            ' is not.
            Run(ia, "tsbChildrenSearch_Click", Fill(Sub(w) Field(Of TextBox)(w, "txtLastName").Text = "Search*", "Search"))
            Assert.Equal({"Searchalpha", "Searchbeta"}, Rows(ia).Select(Function(c) c.LastName).OrderBy(Function(s) s).ToArray())
            Assert.Equal(Texts.IAMain_SearchResults, Field(Of Label)(ia, "lblChildrenList").Text)
            ' An empty name with IDs 602 to 603 finds both ends of the range, so both bounds are
            ' inclusive.
            Run(ia, "tsbChildrenSearch_Click", Fill(Sub(w)
                                                        Field(Of TextBox)(w, "txtLastName").Text = ""
                                                        Field(Of NumericUpDownX)(w, "nudIDFrom").Value = 602D
                                                        Field(Of NumericUpDownX)(w, "nudIDTo").Value = 603D
                                                    End Sub, "Search"))
            Assert.Equal({602, 603}, Rows(ia).Select(Function(c) c.DisplayID.Value).OrderBy(Function(i) i).ToArray())
            ' Answering with the Clear search button restores the full list and its normal
            ' heading.
            Run(ia, "tsbChildrenSearch_Click", "Clear search")
            Assert.Equal(Texts.IAMain_Children, Field(Of Label)(ia, "lblChildrenList").Text)
            Assert.Contains(Rows(ia), Function(c) c.LastName = "Searchalpha")
        End Using
    End Sub

    <Fact>
    Public Sub ArchiveViewRestoreAndBack()
        Dim saved As Child = SaveChild("Archived", 701)
        Using ia As IAMain = OpenIA()
            Dim list As CheckedListBox = Field(Of CheckedListBox)(ia, "clbChildren")
            ' Archiving needs the child to be checked, and the child then leaves the main list.
            list.SetItemChecked(Rows(ia).FindIndex(Function(c) c.ChildID = saved.ChildID), True)
            Run(ia, "tsbChildrenArchive_Click")
            Assert.DoesNotContain(Rows(ia), Function(c) c.ChildID = saved.ChildID)
            ' The archive view shows the Restore button. Restoring drops the child from that view,
            ' and Back returns to the main list, where the child is listed again.
            Run(ia, "tsbChildrenViewArchive_Click")
            Assert.True(Field(Of ToolStripButton)(ia, "tsbChildrenRestore").Visible)
            list.SetItemChecked(Rows(ia).FindIndex(Function(c) c.ChildID = saved.ChildID), True)
            Run(ia, "tsbChildrenRestore_Click")
            Assert.DoesNotContain(Rows(ia), Function(c) c.ChildID = saved.ChildID)
            Run(ia, "tsbChildrenBack_Click")
            Assert.Contains(Rows(ia), Function(c) c.ChildID = saved.ChildID)
        End Using
    End Sub

    <Fact>
    Public Sub CheckAllAndUncheckAllEnableTheListActions()
        SaveChild("Checked", 702)
        Using ia As IAMain = OpenIA()
            Dim list As CheckedListBox = Field(Of CheckedListBox)(ia, "clbChildren")
            ' Checking every row enables the list's delete action, and unchecking them all
            ' disables archive.
            Run(ia, "btnSelectAll_Click")
            Assert.Equal(list.Items.Count, list.CheckedIndices.Count)
            Assert.True(Field(Of ToolStripButton)(ia, "tsbChildrenDelete").Enabled)
            Run(ia, "btnDeselectAll_Click")
            Assert.Equal(0, list.CheckedIndices.Count)
            Assert.False(Field(Of ToolStripButton)(ia, "tsbChildrenArchive").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ParentAndAddressAreEditedAndFoundByTheSearchCombo()
        Dim saved As Child = SaveChild("Parented", 703)
        Using ia As IAMain = OpenIA(saved)
            Run(ia, "btnMotherNew_Click", Fill(Sub(w)
                                                   Field(Of TextBox)(w, "txtLastName").Text = "Combomother"
                                                   ' The date is made known before a birth date is
                                                   ' typed, and is then marked approximate, so the
                                                   ' later edit can change its month.
                                                   Field(Of CheckBox)(w, "cbDateIsUnknown").Checked = False
                                                   Field(Of DateTimePicker)(w, "dtpDateOfBirth").Value = New Date(1990, 12, 15)
                                                   Field(Of CheckBox)(w, "cbDateIsApprox").Checked = True
                                               End Sub, "Save"))
            Run(ia, "btnMotherEdit_Click", Fill(Sub(w)
                                                    Field(Of TextBox)(w, "txtFirstName").Text = "Eva"
                                                    Dim dob As DateTimePicker = Field(Of DateTimePicker)(w, "dtpDateOfBirth")
                                                    dob.Value = New Date(1990, 6, dob.Value.Day) ' an approximate date takes a new month
                                                End Sub, "Save"))
            ' The mother combo's selected item must be the edited record, with the June month
            ' kept.
            Assert.Equal("Eva", CType(Field(Of ComboBox)(ia, "cmbMother").SelectedItem, Mother).FirstName)
            Assert.Equal(6, CType(Field(Of ComboBox)(ia, "cmbMother").SelectedItem, Mother).DateOfBirth.Value.Month)
            Run(ia, "tsbChildSave_Click")
            Dim combo As ComboBox = Field(Of ComboBox)(ia, "cmbMother")
            ' The search helper is reset, a piece from inside the last name is typed, and the
            ' drop-down handler is run. This must put the mother named Eva first among the combo
            ' items.
            Field(Of ComboSearch(Of Mother))(ia, "_csMother").Reset()
            combo.Text = "bomoth"
            Invoke(Field(Of ComboSearch(Of Mother))(ia, "_csMother"), "_cmb_DropDown", combo, EventArgs.Empty)
            Assert.Equal("Eva", CType(combo.Items(0), Mother).FirstName)
            ' A new address is saved and then edited to ZIP 9999; after the child save, a reloaded
            ' child must show both the mother's and the address's changes.
            Run(ia, "btnAddressNew_Click", Fill(Sub(w) Field(Of TextBox)(w, "txtStreetInfo").Text = "1 Combo Road", "Save"))
            Run(ia, "btnAddressEdit_Click", Fill(Sub(w) Field(Of TextBox)(w, "txtZIP").Text = "9999", "Save"))
            Run(ia, "tsbChildSave_Click")
            Dim reloaded As New Child(saved.ChildID)
            Assert.Equal("Eva", reloaded.ChildMother.FirstName)
            Assert.Equal("9999", reloaded.ChildAddress.ZIP)
        End Using
    End Sub

    <Fact>
    Public Sub ChildWithoutParentsAndNewChildShowNoParentOrAddressOfThePreviousChild()
        ' The orphan has no parents or address, while the other child is given all three before
        ' the switch.
        Dim orphan As Child = SaveChild("Orphan", 705)
        Dim parented As Child = SaveChild("Withparents", 704)
        Dim parts As String() = {"Mother", "Father", "Address"}
        Using ia As IAMain = OpenIA(parented)
            Run(ia, "btnMotherNew_Click", Fill(Sub(w) Field(Of TextBox)(w, "txtLastName").Text = "Oldmother", "Save"))
            Run(ia, "btnFatherNew_Click", Fill(Sub(w) Field(Of TextBox)(w, "txtLastName").Text = "Oldfather", "Save"))
            Run(ia, "btnAddressNew_Click", Fill(Sub(w) Field(Of TextBox)(w, "txtPlace").Text = "Oldtown", "Save"))
            Run(ia, "tsbChildSave_Click")
            ' The info labels are looked up as lblMotherInfo, lblFatherInfo and lblAddressInfo.
            Assert.All(parts, Sub(p) Assert.NotEqual(String.Empty, Field(Of Label)(ia, "lbl" & p & "Info").Text))
            OpenChild(ia, orphan)
            ' Opening a child without parents must clear what the previous child showed.
            Assert.All(parts, Sub(p) Assert.Equal(String.Empty, Field(Of Label)(ia, "lbl" & p & "Info").Text))
            OpenChild(ia, parented)
            Run(ia, "tsbChildrenNew_Click")
            ' For a new child, both the combo text and the info label must be empty; joining them
            ' lets one check cover both.
            Assert.All(parts, Sub(p) Assert.Equal(String.Empty, Field(Of ComboBox)(ia, "cmb" & p).Text & Field(Of Label)(ia, "lbl" & p & "Info").Text))
        End Using
    End Sub

    <Fact>
    Public Sub AdditionalDataTemplateIsEditedThenEnteredPerVisit()
        ' The template is a persisted setting, so it is restored and saved in Finally.
        Dim template As String = Program.AppSettings.IAAdditionalDataTemplate
        Try
            Dim saved As Child = SaveChild("Extra", 704, #1/10/2025#)
            Using ia As IAMain = OpenIA(saved)
                ' In the template editor, a section Diet is given a numeric variable Meals, and
                ' Save then writes it into the settings.
                Run(ia, "miManageAddData_Click", Sub(w)
                                                     Invoke(w, "tsbNewSection_Click", Nothing, EventArgs.Empty)
                                                     Field(Of TextBox)(w, "txtID").Text = "Diet"
                                                     Invoke(w, "tsbNewVariable_Click", Nothing, EventArgs.Empty)
                                                     Field(Of TextBox)(w, "txtID").Text = "Meals"
                                                     Field(Of RadioButton)(w, "rbTypeNumeric").Checked = True
                                                     Click(w, "Save")
                                                 End Sub)
                Assert.Contains("Meals", Program.AppSettings.IAAdditionalDataTemplate)
                Run(ia, "tsbVisitNew_Click", Fill(Sub(w)
                                                      Field(Of DateTimePicker)(w, "dtpDate").Value = #2/10/2026#
                                                      ' The last numeric box in the additional-data panel
                                                      ' is taken as the field for the newest template
                                                      ' variable.
                                                      Field(Of Panel)(w, "pnlAddData").Controls.OfType(Of NumericUpDownX)().Last().Value = 3D
                                                  End Sub, "OK"))
                Run(ia, "tsbChildSave_Click")
            End Using
            Dim v As Visit = New Child(saved.ChildID).Visits.Single(Function(x) x.Date = #2/10/2026#)
            ' The stored visit's additional data must hold the value 3 as a numeric element.
            Assert.Contains(">3</Num>", v.AdditionalData.GetXML())
        Finally
            Program.AppSettings.IAAdditionalDataTemplate = template
            Program.AppSettings.Save()
        End Try
    End Sub

    <Fact>
    Public Sub OptionsSwitchTheStandardAndAutomaticID()
        ' The standards and automatic ID are shared settings, so they are put back in Finally
        ' whatever the test's outcome.
        Try
            Using ia As IAMain = OpenIA()
                Run(ia, "miOptions_Click", Fill(Sub(w)
                                                    Field(Of RadioButton)(w, "rbNCHS").Checked = True
                                                    Field(Of CheckBox)(w, "cbAutoID").Checked = False
                                                End Sub, "OK"))
                ' Choosing NCHS in the options dialog switches the standards used by individual
                ' assessment.
                Assert.Equal(AnthroMode.NCHS, AnthroComputation.IACurrentStandards)
                Assert.False(Program.AppSettings.IAAutoID)
            End Using
        Finally
            AnthroComputation.IACurrentStandards = AnthroMode.MELVADEX
            Program.AppSettings.IAAutoID = True
            Program.AppSettings.Save()
        End Try
    End Sub

    ''' <summary>The report lists one row per visit; a z-score the visit cannot have is an empty cell.</summary>
    <Fact>
    Public Sub ReportIsWrittenAsTextAndHandedToTheSpreadsheet()
        Dim saved As Child = SaveChild("Reported", 705, #1/10/2025#)
        ' The report path is typed into sfdReport. The handler writes the path to the console,
        ' which is captured here and restored in Finally.
        Dim report As String = Path.Combine(ProgramFixture.Folder, "report.txt")
        Dim out As New StringWriter(), old As TextWriter = Console.Out
        Using ia As IAMain = OpenIA(saved)
            Console.SetOut(out)
            Try
                Run(ia, "tsbChildReport_Click", "sfdReport|" & report)
            Finally
                Console.SetOut(old)
            End Try
        End Using
        Assert.Contains(report, out.ToString())
        Dim lines As String() = File.ReadAllLines(report, Encoding.Unicode)
        Assert.Equal(Texts._Reports_IATitle, lines(0))
        Assert.Equal(Texts._Reports_LastName & ":" & vbTab & "Reported", lines(3))
        ' Row 2 is the 14-month visit: it has 21 cells, with its date in cell 1 and its age in
        ' cell 7.
        Dim row As String() = lines.Single(Function(l) l.StartsWith("2" & vbTab)).Split(ControlChars.Tab)
        Assert.Equal(21, row.Length)
        Assert.Equal(#3/10/2026#.ToShortDateString(), row(1))
        ' The age from 10 Jan 2025 to 10 Mar 2026 is 14 months, shown as 1 year and 2 months with
        ' the resource suffixes.
        Dim months As Integer = CInt(Fix(AnthroComputation.GetAgeInMonths(#1/10/2025#, #3/10/2026#)))
        Assert.Equal(String.Format("{0}{1} {2}{3}", months \ 12, Texts._Label_Age_Year, months Mod 12, Texts._Label_Age_Month), row(7))
        Assert.NotEqual("", row(9))
        Assert.Equal("", row(17)) ' no head circumference: no HC z-score
        ' The text of Decimal.MinValue must appear nowhere in the file.
        Assert.DoesNotContain(Decimal.MinValue.ToString(), String.Join(vbLf, lines))
    End Sub

    <Fact>
    Public Sub ImportOfADatFileReportsItsBrokenLinesAndAnXmlExportImportsBack()
        Dim dat As String = Path.Combine(ProgramFixture.Folder, "ia.dat"), xml As String = Path.Combine(ProgramFixture.Folder, "ia.xml")
        ' The import file is built line by line and written in ISO-8859-1. Its later lines hold
        ' only blanks and tabs, and one of them starts with text that is not a date.
        Dim m As String = ChrW(165), t As String = "   " & vbTab
        File.WriteAllText(dat, String.Join(vbCrLf, {m, "Datimported" & vbTab & "Ann" & vbTab & "801", "f", "01/15/2025" & vbTab & "0" & vbTab & "0", "   n", t & t & t & t, t & t & t & t & t & t, t & t & t & t & t & t & t & t & t,
                                                       "notadate" & vbTab & "o" & New String(ControlChars.Tab, 30), "", ""}), Encoding.GetEncoding("ISO-8859-1"))
        Using ia As IAMain = OpenIA()
            ' The import is answered with OK to the message about broken lines, and the child
            ' still comes in, with no visits.
            Run(ia, "tsbChildrenImport_Click", "openFileDialog|" & dat, "OK")
            Dim imported As Child = Rows(ia).Single(Function(c) c.LastName = "Datimported")
            Assert.Equal(0, imported.Visits.Count)
            Field(Of CheckedListBox)(ia, "clbChildren").SetItemChecked(Rows(ia).IndexOf(imported), True)
            ' The export dialog's third filter is chosen for the XML export, and No answers the
            ' question the export asks afterwards.
            Field(Of SaveFileDialog)(ia, "sfdExport").FilterIndex = 3
            Run(ia, "tsbChildrenExport_Click", "sfdExport|" & xml, "No")
            ' Importing the export back adds a second child with the same last name rather than
            ' replacing the first.
            Run(ia, "tsbChildrenImport_Click", "openFileDialog|" & xml)
            Assert.Equal(2, Rows(ia).Where(Function(c) c.LastName = "Datimported").Count())
            ' A file holding only an invalid Sex value must be refused after an OK, which leaves
            ' the count at two.
            File.WriteAllText(xml, "<Children><Child Sex=""x""/></Children>")
            Run(ia, "tsbChildrenImport_Click", "openFileDialog|" & xml, "OK")
            Assert.Equal(2, Rows(ia).Where(Function(c) c.LastName = "Datimported").Count())
        End Using
    End Sub

    <Fact>
    Public Sub HelpOpensTheIATopic()
        Using ia As IAMain = OpenIA()
            Run(ia, "miHelp_Click")
            ' Single requires exactly one Help window to be open, and that window is then closed.
            Dim h As Help = Application.OpenForms.OfType(Of Help)().Single()
            h.Close()
        End Using
    End Sub

End Class
