' Runs the window for keeping children's records and visit measurements: a checkable list of
' children on the left, an editor for the open child with parents, address and date of birth on
' the right, a virtual grid of that child's visits, and a panel of anthropometric indicators for
' the selected visit. LoadChildrenList fills _children and clbChildren row for row, and OpenChild
' or CreateNewChild sets _currentChild, which the field handlers then edit in place. Each
' programmatic change to an editor control is wrapped in _suspendEditionEvents so the handlers do
' not write it back into the child. AskForSave runs before most actions that replace the open
' child, while SaveCurrentChild, the list actions and the import persist through ApplyDataChanges.
' A change of anthropometric standard marks visits obsolete before UpdateIndicators redraws the
' panel.
#Region " Imports "

Imports System.IO
Imports System.Text
Imports VelleRa.BLL
Imports VelleRa.BLL.Core
Imports VelleRa.BLL.Core.Data
Imports VelleRa.BLL.Tools
Imports VelleRa.BLL.Tools.ImportExport
Imports VelleRa.PC.Controls
Imports VelleRa.PC.Forms
Imports VelleRa.PC.Resources

#End Region

Namespace Forms

  ''' <summary>
  ''' Holds at most one open child at a time. New, Open, Archive, Import and closing the form all
  ''' call AskForSave before they drop or replace that child.
  ''' </summary>
  Public Class IAMain
    Inherits VelleRa.PC.Controls.FormX
    Private Const _INITIALCOLUMNCOUNT As Int32 = 11

#Region " Fields "

    ''' <summary>
    ''' Children shown in clbChildren, in the same order. This is either the full active or archived
    ''' list from GetAllChildren or a search result, and it stays Nothing until the first
    ''' LoadChildrenList.
    ''' </summary>
    Private _children As BaseDataList(Of Child)
    ''' <summary>
    ''' Child loaded in the right panel and edited in place by the field handlers. It is Nothing
    ''' when the panel is cleared or disabled, and its GlobalState decides whether AskForSave
    ''' prompts.
    ''' </summary>
    Private _currentChild As Child
    ''' <summary>
    ''' Visit whose results the indicator panel shows. It is set from the grid row that is entered
    ''' and reset to Nothing whenever the child changes or visits are deleted.
    ''' </summary>
    Private _currentVisit As Visit
    ''' <summary>
    ''' Created on the first search click and then kept, so the dialog keeps its last criteria and
    ''' the DoSearch handler is attached only once.
    ''' </summary>
    Private _searchForm As IASearchDialog
    ''' <summary>
    ''' Wrappers that turn the mother, father and address combos into searchable pickers. Each is
    ''' Reset before a new single-item DataSource is bound to its combo.
    ''' </summary>
    Private _csMother As ComboSearch(Of Mother)
    Private _csFather As ComboSearch(Of Father)
    Private _csAddress As ComboSearch(Of Address)
    ''' <summary>
    ''' Last date of birth accepted by dtpDateOfBirth_ValueChanged. While the date is approximate, a
    ''' change of day is undone by restoring this value.
    ''' </summary>
    Private _dobPrevDate As DateTime
    ''' <summary>
    ''' Set while code writes to editor controls. Every edit handler returns at once while it is
    ''' True, so filling the form does not write back into _currentChild or mark it changed.
    ''' </summary>
    Private _suspendEditionEvents As Boolean
    ''' <summary>
    ''' True while the archived list is shown. LoadChildrenList writes it and RefreshUI reads it to
    ''' decide which actions are enabled.
    ''' </summary>
    Private _isArchive As Boolean

#End Region

#Region " Constructor "

    ''' <summary>
    ''' InitializeComponent runs first because the three ComboSearch wrappers are built around
    ''' combos it creates. Each wrapper is given the property names to display and to use as value,
    ''' a counting delegate and a searching delegate from the business classes, and the texts shown
    ''' for no results and for too many results.
    ''' </summary>
    Public Sub New()
      MyBase.New()
      InitializeComponent()


      ' Initialize combosearches
      _csMother = New ComboSearch(Of Mother)(cmbMother)
      _csMother.DisplayMember = "DisplayName"
      _csMother.ValueMember = "MotherID"
      _csMother.CountSearchResultsDlg = New ComboSearch(Of Mother).CountSearchResults(AddressOf Core.Mother.CountSearchResults)
      _csMother.GetSearchResultsDlg = New ComboSearch(Of Mother).GetSearchResults(AddressOf BLL.Core.Mother.SearchMothers)
      _csMother.NoResultsMsg = Resources.Texts._Value_SearchNoResults
      _csMother.TooManyResultsMsg = Resources.Texts._Value_SearchTooManyResults
      _csFather = New ComboSearch(Of Father)(cmbFather)
      _csFather.DisplayMember = "DisplayName"
      _csFather.ValueMember = "FatherID"
      _csFather.CountSearchResultsDlg = New ComboSearch(Of Father).CountSearchResults(AddressOf Father.CountSearchResults)
      _csFather.GetSearchResultsDlg = New ComboSearch(Of Father).GetSearchResults(AddressOf Father.SearchFathers)
      _csFather.NoResultsMsg = Resources.Texts._Value_SearchNoResults
      _csFather.TooManyResultsMsg = Resources.Texts._Value_SearchTooManyResults

      _csAddress = New ComboSearch(Of Address)(cmbAddress)
      _csAddress.DisplayMember = "DisplayName"
      _csAddress.ValueMember = "AddressID"
      _csAddress.CountSearchResultsDlg = New ComboSearch(Of Address).CountSearchResults(AddressOf Address.CountSearchResults)
      _csAddress.GetSearchResultsDlg = New ComboSearch(Of Address).GetSearchResults(AddressOf Address.SearchAddresses)
      _csAddress.NoResultsMsg = Resources.Texts._Value_SearchNoResults
      _csAddress.TooManyResultsMsg = Resources.Texts._Value_SearchTooManyResults
    End Sub

#End Region

#Region " Private methods "

    ''' <summary>
    ''' Starts on the active children list with the right panel cleared and disabled and the left
    ''' toolbar in its normal layout, so nothing can be edited until a child is opened or created.
    ''' </summary>
    Private Sub IAMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
      ' Populate fields
      Me.LoadChildrenList(False, Nothing)
      Me.DisableChildUI(True)
      Me.SetLeftToolbarLayoutMode(False)
    End Sub

    ''' <summary>
    ''' AskForSave returns only OK or Cancel. Cancel, whether chosen directly or caused by a failed
    ''' save, keeps the form open.
    ''' </summary>
    Private Sub IAMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
      ' Ask if user wants to save changes
      If Me.AskForSave() <> Windows.Forms.DialogResult.OK Then
        e.Cancel = True
      End If
    End Sub

    ''' <summary>
    ''' Shared by the two approximate-date handlers to pick a random day of the month.
    ''' </summary>
    Private _random As New System.Random

#Region " Menus "

    ''' <summary>
    ''' The template is stored as XML in the application settings and a new AdditionalData is built
    ''' from it each time. Only an OK result writes the edited XML back and saves the settings.
    ''' </summary>
    Private Sub miManageAddData_Click(ByVal sender As Object, ByVal e As System.EventArgs)
      Dim addData As New AdditionalDataDialog(New AdditionalData(Program.AppSettings.IAAdditionalDataTemplate))
      If (addData.ShowDialog() = Windows.Forms.DialogResult.OK) Then
        Program.AppSettings.IAAdditionalDataTemplate = addData.EditedData.GetXml()
        Program.AppSettings.Save()
      End If
    End Sub

    Private Sub miOptions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Dim options As New IAOptionsDialog
      ' Captured before the dialog opens, so a change of standard made inside it can be detected
      ' afterwards.
      Dim mode As AnthroMode = AnthroComputation.IACurrentStandards

      ' Pop up dialog
      options.ShowDialog()

      ' When the standard changed, the open child's visits are marked obsolete before the panel is
      ' redrawn.
      If mode <> AnthroComputation.IACurrentStandards Then
        If Not _currentChild Is Nothing Then
          For Each visitItem As Visit In _currentChild.Visits
            visitItem.SetObsolete()
          Next
          Me.UpdateIndicators()
        End If
      End If
      ' The panel's standard label is updated whether or not the standard changed.
      Me.indicatorDisplayPanel.SetCurrentStandard(AnthroComputation.IACurrentStandards)
    End Sub

    Private Sub miClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Me.Close()
    End Sub

    Private Sub miHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs)
      Start.ShowHelp("IA")
    End Sub


#End Region

#Region " Toolbar Left-Top "

    ''' <summary>
    ''' Starts a new, unsaved child. AskForSave comes first because ClearRightPanel drops the
    ''' current child. The ID box can be edited only when automatic IDs are off; otherwise
    ''' SaveCurrentChild assigns the ID.
    ''' </summary>
    Private Sub tsbChildrenNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      ' Ask if need save
      If Me.AskForSave() = Windows.Forms.DialogResult.Cancel Then
        Exit Sub
      End If

      ' Enable UI
      Me.DisableChildUI(False)

      ' Reset current child
      Me.ClearRightPanel()

      ' Create new child
      Me.CreateNewChild()

      ' Set ID to next available
      If Program.AppSettings.IAAutoID Then
        Me.nudChildID.Enabled = False
      Else
        Me.nudChildID.Enabled = True
      End If
      Me.lblChildTitle.Text = Resources.Texts.IAMain_ChildTitleNew

      ' Synchronize
      Me.RefreshUI()
    End Sub

    ''' <summary>
    ''' Opens the highlighted row, not the checked ones, relying on row i of clbChildren being
    ''' _children(i). RefreshUI enables this button only when a row is highlighted.
    ''' </summary>
    Private Sub tsbChildrenOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      ' Ask if need save
      If Me.AskForSave() = Windows.Forms.DialogResult.Cancel Then
        Exit Sub
      End If

      Me.OpenChild(_children(Me.clbChildren.SelectedIndex))
      Me.RefreshUI()
    End Sub

    ''' <summary>
    ''' Deletes every checked child after a single confirmation. The whole list is then saved in one
    ''' ApplyDataChanges call and reloaded from the database, whether or not the save succeeded.
    ''' </summary>
    Private Sub tsbChildrenDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      ' Delete selected children
      If Utils.ShowQuestionBox(Resources.Texts.IAMain_DeleteChildren) = Windows.Forms.DialogResult.Yes Then
        ' For each child to delete
        Dim countDeleted As Int32 = 0
        ' CheckedIndices are in ascending order and refer to the list box, which does not change
        ' during the loop. Each RemoveWithDelete shortens _children by one, so subtracting the
        ' number already removed maps a list index to the current position. With rows 2 and 5
        ' checked, _children(2) goes first, then _children(5 - 1), which is the original row 5.
        For i As Int32 = 0 To clbChildren.CheckedIndices.Count - 1
          ' Disable UI if was current child
          If (Not _currentChild Is Nothing) AndAlso _children(clbChildren.CheckedIndices(i) - countDeleted).ChildID = _currentChild.ChildID Then
            ' The open child is cleared and the panel disabled before that child is removed, so
            ' the editor does not keep a deleted object.
            Me.DisableChildUI(True)
          End If
          ' Set as deleted
          _children.RemoveWithDelete(_children(clbChildren.CheckedIndices(i) - countDeleted))
          ' Increment number of deleted in current loop
          countDeleted += 1
        Next

        ' A failure is shown and logged. The list is reloaded afterwards in either case.
        Try
          ' Save changes
          Using waitnotice As New WaitNotice(Me)
            _children.ApplyDataChanges()
          End Using
        Catch ex As Exception
          Utils.ShowErrorBox(Resources.Texts._Msg_SaveError)
          ' The log entry holds the message, a blank line, then the stack trace.
          Tools.XMLLog.Log(DateTime.Now, Tools.XMLLog.LogLevel.Error, String.Format("{0}" & Constants.vbNewLine & Constants.vbNewLine & "Stack trace: {1}", ex.Message, ex.StackTrace))
        End Try

        ' Reload list
        LoadChildrenList(False, Nothing)
      End If
    End Sub

    Private Sub tsbChildrenSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      If _searchForm Is Nothing Then
        _searchForm = New IASearchDialog()
        AddHandler _searchForm.DoSearch, AddressOf Me._searchForm_DoSearch
      End If
      _searchForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' True loads the children matching the dialog's criteria and marks the search button as
    ''' checked. False goes back to the full active list, which LoadChildrenList shows with the
    ''' search button unchecked.
    ''' </summary>
    Private Sub _searchForm_DoSearch(ByVal doSearch As Boolean)
      If doSearch Then
        Me.LoadChildrenList(False, Child.SearchChildren(_searchForm.FirstName, _searchForm.LastName, _searchForm.Sex, _searchForm.DisplayIDFrom, _searchForm.DisplayIDTo, _searchForm.DOBUnknown, _searchForm.DOBFrom, _searchForm.DOBTo))
        ' Set after LoadChildrenList, which leaves the button alone when it is given a list.
        tsbChildrenSearch.Checked = True
      Else
        Me.LoadChildrenList(False, Nothing)
      End If
    End Sub

    ''' <summary>
    ''' Marks each checked child as archived, clearing the open child first if it is among them. The
    ''' list is saved as a whole and the active view is reloaded, so archived children drop out of
    ''' it.
    ''' </summary>
    Private Sub tsbChildrenArchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

      ' Ask if need to save child
      If Me.AskForSave() = Windows.Forms.DialogResult.Cancel Then
        Exit Sub
      End If


      ' Archive (set as archived) selected children
      For i As Int32 = 0 To Me.clbChildren.CheckedIndices.Count - 1
        _children(Me.clbChildren.CheckedIndices(i)).IsArchived = True
        If (Not _currentChild Is Nothing) AndAlso _children(Me.clbChildren.CheckedIndices(i)).ChildID = _currentChild.ChildID Then
          Me.DisableChildUI(True)
        End If
      Next

      Try
        ' Save changes
        _children.ApplyDataChanges()
      Catch ex As Exception
        Utils.ShowErrorBox(Resources.Texts._Msg_SaveError)
        Tools.XMLLog.Log(DateTime.Now, Tools.XMLLog.LogLevel.Error, String.Format("{0}" & Constants.vbNewLine & Constants.vbNewLine & "Stack trace: {1}", ex.Message, ex.StackTrace))
      End Try

      ' Reload list
      LoadChildrenList(False, Nothing)
    End Sub

    ''' <summary>
    ''' Returns from the archive view to the normal toolbar and the active list.
    ''' </summary>
    Private Sub tsbChildrenBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Me.SetLeftToolbarLayoutMode(False)
      Me.LoadChildrenList(False, Nothing)
    End Sub

    ''' <summary>
    ''' Runs from the archive view and reverses archiving. Checked children are unarchived and
    ''' saved, then the archive list is reloaded so restored children leave it.
    ''' </summary>
    Private Sub tsbChildrenRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      ' Restore (set as not archived) selected children
      For i As Int32 = 0 To Me.clbChildren.CheckedIndices.Count - 1
        _children(Me.clbChildren.CheckedIndices(i)).IsArchived = False
      Next

      Try
        ' Save changes
        _children.ApplyDataChanges()
      Catch ex As Exception
        Utils.ShowErrorBox(Resources.Texts._Msg_SaveError)
        Tools.XMLLog.Log(DateTime.Now, Tools.XMLLog.LogLevel.Error, String.Format("{0}" & Constants.vbNewLine & Constants.vbNewLine & "Stack trace: {1}", ex.Message, ex.StackTrace))
      End Try

      ' Reload list
      LoadChildrenList(True, Nothing)
    End Sub

    ''' <summary>
    ''' Switches the toolbar to its archive layout and lists archived children.
    ''' </summary>
    Private Sub tsbChildrenViewArchive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Me.SetLeftToolbarLayoutMode(True)
      Me.LoadChildrenList(True, Nothing)
    End Sub

    ''' <summary>
    ''' Imports children from a file. Names ending in .dat, in any letter case, go to the PhaseIDAT
    ''' importer and any other name goes to the XML importer. Exit Sub inside the Using still
    ''' disposes the wait notice.
    ''' </summary>
    Private Sub tsbChildrenImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

      ' Ask if need save
      If Me.AskForSave() = Windows.Forms.DialogResult.Cancel Then
        Exit Sub
      End If

      If openFileDialog.ShowDialog() = DialogResult.OK Then
        Using waitNotice As New WaitNotice(Me, Texts._Msg_ImportChildren)
          Dim childrenList As BaseDataList(Of Child)
          Dim importWarnings() As ImportFieldError = Nothing
          ' Nothing converts to False for a Boolean, so this stays False unless the importer sets
          ' it.
          Dim defaultUsed As Boolean = Nothing
          If openFileDialog.FileName.ToLower.EndsWith(".dat") Then
            ' PhaseIDAT file
            ' Import file
            Try
              childrenList = Core.Child.ImportChildrenFromPhaseIDAT(Me.openFileDialog.FileName, importWarnings, defaultUsed)
            Catch ex As ImportException
              Utils.DisplayImportError(Me.openFileDialog.FileName, ex)
              Exit Sub
            End Try
            ' Row warnings take precedence. The field-default notice appears only when there are
            ' no row warnings.
            If (Not importWarnings Is Nothing) AndAlso (importWarnings.Length <> 0) Then
              Utils.DisplayImportWarningRows(Me.openFileDialog.FileName, importWarnings)
            ElseIf defaultUsed Then
              Utils.DisplayImportWarningFields(Me.openFileDialog.FileName)
            End If
          Else
            ' Other import
            Try
              childrenList = Core.Child.ImportChildrenFromXML(Me.openFileDialog.FileName)
            Catch ex As ImportException
              Utils.DisplayImportError(Me.openFileDialog.FileName, ex)
              Exit Sub
            Catch
              Utils.DisplayImportError(Me.openFileDialog.FileName, New ImportException(ImportFailureType.InvalidStructure))
              Exit Sub
            End Try
          End If

          ' Reset current indicator standard, to refresh it (to correct observed standard)
          ResetCurrentStandards()

          ' Import file
          Dim motherDO As Core.Mother
          Dim fatherDO As Core.Father
          Dim addressDO As Core.Address
          ' Each mother, father and address is saved before its ID is copied into the child, so
          ' the child points at the ID the record holds after ApplyDataChanges. The child itself
          ' is saved last, and children are saved one at a time.
          For Each childDO As Core.Child In childrenList
            ' Check if included mother is already in database
            If Not childDO.ChildMother Is Nothing Then
              motherDO = childDO.ChildMother
              motherDO.ApplyDataChanges()
              childDO.MotherID = motherDO.MotherID
            End If

            ' Check if included father is already in database
            If Not childDO.ChildFather Is Nothing Then
              fatherDO = childDO.ChildFather
              fatherDO.ApplyDataChanges()
              childDO.FatherID = fatherDO.FatherID
            End If

            ' Check if included address is already in database
            If Not childDO.ChildAddress Is Nothing Then
              addressDO = childDO.ChildAddress
              addressDO.ApplyDataChanges()
              childDO.AddressID = addressDO.AddressID
            End If

            ' Save child
            childDO.ApplyDataChanges()
          Next

          ' Reload list
          Me.LoadChildrenList(False, Nothing)
        End Using
      End If
    End Sub

    ''' <summary>
    ''' Exports the checked children. Nothing happens when none are checked, because the count test
    ''' comes before ShowDialog and AndAlso skips the dialog.
    ''' </summary>
    Private Sub tsbChildrenExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      ' Export selected children
      Dim childrenToExport As New BaseDataList(Of Child)
      For i As Int32 = 0 To Me.clbChildren.CheckedIndices.Count - 1
        childrenToExport.Add(_children(Me.clbChildren.CheckedIndices(i)))
      Next

      Try
        Me.sfdExport.FileName = "IA children"
        ' Ask for export file name
        If (childrenToExport.Count > 0) AndAlso (Me.sfdExport.ShowDialog() = DialogResult.OK) Then
          ' Ask if include results
          Dim includeResults As Boolean = (Utils.ShowQuestionBox(Resources.Texts._Msg_ExportIncludeResults) = Windows.Forms.DialogResult.Yes)

          Using waitnotice As New WaitNotice(Me, Resources.Texts._Msg_ExportChildren)
            ' Export file
            Select Case Me.sfdExport.FilterIndex
              Case 1 ' Tab delimited
                Child.ExportChildrenToDelimitedFile(childrenToExport, sfdExport.FileName, ControlChars.Tab, includeResults, New AdditionalData(Program.AppSettings.IAAdditionalDataTemplate))
              Case 2 ' Semi colon separated
                Child.ExportChildrenToDelimitedFile(childrenToExport, sfdExport.FileName, ";"c, includeResults, New AdditionalData(Program.AppSettings.IAAdditionalDataTemplate))
              Case 3 ' XML
                Child.ExportChildrenToXML(childrenToExport, sfdExport.FileName, includeResults)
            End Select
          End Using
        End If
      Catch
        ' Any exception during export, including from the save dialog, shows the generic file
        ' error. Nothing is logged.
        Utils.ShowErrorBox(Resources.Texts._Msg_FileError)
      End Try
    End Sub

#End Region

#Region " ChildrenList "

    ''' <summary>
    ''' Checks or unchecks every row. This changes the check marks, not the highlighted selection.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      ToggleAllChildren(True)
    End Sub

    Private Sub btnDeselectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      ToggleAllChildren(False)
    End Sub

    ''' <summary>
    ''' Both handlers only refresh button states. Opening a child needs the Open button.
    ''' </summary>
    Private Sub clbChildren_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
      Me.RefreshUI()
    End Sub

    Private Sub clbChildren_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Me.RefreshUI()
    End Sub

#End Region

#Region " Toolbar Left-Bottom "

    Private Sub tsbChildSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Me.SaveCurrentChild()
    End Sub

    ''' <summary>
    ''' After confirmation, a child that was never saved is simply dropped and the panel disabled. A
    ''' saved child has its edits discarded and is reloaded into the controls with OpenChild, which
    ''' also resets the standard and the visit grid.
    ''' </summary>
    Private Sub tsbChildCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      If Utils.ShowQuestionBox(Resources.Texts.IAMain_CancelChanges) = Windows.Forms.DialogResult.Yes Then
        ' State Added means the child has not been written to the database yet.
        If _currentChild.State = BaseBusinessObject.DataState.Added Then
          ' New child : clear and disable fields
          _currentChild = Nothing
          DisableChildUI(True)
        Else
          ' Updated child, discard changes
          _currentChild.DiscardDataChanges()
          ' Reload child
          OpenChild(_currentChild)
        End If
      End If
    End Sub

    ''' <summary>
    ''' Suggests DisplayName plus .txt as the file name. GenerateChildReport writes the file and
    ''' opens it.
    ''' </summary>
    Private Sub tsbChildReport_Click(ByVal sender As Object, ByVal e As System.EventArgs)
      Me.sfdReport.FileName = _currentChild.DisplayName & ".txt"
      If Me.sfdReport.ShowDialog() = DialogResult.OK Then
        Me.GenerateChildReport(Me.sfdReport.FileName)
      End If
    End Sub

#End Region

#Region " Child edition "

#Region " Simple Fields "

    ''' <summary>
    ''' Each simple field handler copies its control straight into the open child. They do nothing
    ''' while _suspendEditionEvents is set or no child is open, which lets ClearRightPanel and
    ''' OpenChild fill the controls without changing the child.
    ''' </summary>
    Private Sub txtFirstName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      If _suspendEditionEvents OrElse _currentChild Is Nothing Then
        Exit Sub
      End If
      _currentChild.FirstName = Utils.TextToNullableString(Me.txtFirstName.Text)
    End Sub

    Private Sub txtLastName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      If _suspendEditionEvents OrElse _currentChild Is Nothing Then
        Exit Sub
      End If
      _currentChild.LastName = Utils.TextToNullableString(Me.txtLastName.Text)
    End Sub

    Private Sub rbSex_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      If _suspendEditionEvents OrElse _currentChild Is Nothing Then
        Exit Sub
      End If
      ' With neither radio button checked, sex is stored as Gender.Undefined, which SaveCurrentChild rejects.
      ' The handler is wired to both buttons, so a single click runs it twice.
      _currentChild.Sex = If(Me.rbSexFemale.Checked, Gender.Girl, If(Me.rbSexMale.Checked, Gender.Boy, Gender.Undefined))
      ' The indicator panel is redrawn from the current visit's AnthroResult after the sex
      ' changes.
      UpdateIndicators()
    End Sub

    ''' <summary>
    ''' A Nothing value clears DisplayID. Fix truncates toward zero before CInt, so 12.9 becomes 12,
    ''' whereas CInt alone would round it to 13.
    ''' </summary>
    Private Sub nudChildID_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      If _suspendEditionEvents OrElse _currentChild Is Nothing Then
        Exit Sub
      End If
      _currentChild.DisplayID = If(Me.nudChildID.Value.HasValue, CInt(Fix(Me.nudChildID.Value.Value)), CType(Nothing, Nullable(Of Int32)))
    End Sub

    Private Sub txtNotes_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      If _suspendEditionEvents OrElse _currentChild Is Nothing Then
        Exit Sub
      End If
      _currentChild.Notes = Utils.TextToNullableString(Me.txtNotes.Text)
    End Sub

#End Region

#Region " Date of birth "

    ''' <summary>
    ''' Applies its rules in order. In approximate mode the day may not change, and a new month or
    ''' year gets a random day. The date is then pulled back to the first visit, or to today, if it
    ''' is later. Finally the accepted value is stored in _dobPrevDate and in the child.
    ''' </summary>
    Private Sub dtpDateOfBirth_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      If _suspendEditionEvents OrElse _currentChild Is Nothing Then
        Exit Sub
      End If

      If Me.cbDateIsApprox.Checked Then
        ' As soon as DateIsApprox, day part should be immuable
        If _dobPrevDate.Day <> dtpDateOfBirth.Value.Day Then
          _suspendEditionEvents = True
          Me.dtpDateOfBirth.Value = _dobPrevDate
          _suspendEditionEvents = False
          Exit Sub
        Else
          _suspendEditionEvents = True
          ' A new month or year gets a new random day. Random.Next excludes its upper bound, so
          ' one is added and the day falls between 1 and DaysInMonth; in a 30-day month that is 1
          ' to 30. The suspend flag keeps this assignment from re-entering the handler.
          Me.dtpDateOfBirth.Value = New DateTime(Me.dtpDateOfBirth.Value.Year, Me.dtpDateOfBirth.Value.Month, _random.Next(1, DateTime.DaysInMonth(Me.dtpDateOfBirth.Value.Year, Me.dtpDateOfBirth.Value.Month) + 1))
          _suspendEditionEvents = False
        End If
      End If

      ' Prevent date of birth posterior to first visit
      If _currentChild.Visits.Count > 0 AndAlso Me.dtpDateOfBirth.Value > _currentChild.Visits(0).Date Then
        _suspendEditionEvents = True
        Me.dtpDateOfBirth.Value = _currentChild.Visits(0).Date
        _suspendEditionEvents = False
      ElseIf Me.dtpDateOfBirth.Value > DateTime.Today Then
        _suspendEditionEvents = True
        Me.dtpDateOfBirth.Value = DateTime.Today
        _suspendEditionEvents = False
      End If

      ' Update date infos
      _dobPrevDate = Me.dtpDateOfBirth.Value
      _currentChild.DateOfBirth = Me.dtpDateOfBirth.Value

      ' Show age
      RefreshAge()

      ' Update indicators
      UpdateIndicators()
    End Sub

    ''' <summary>
    ''' Checking the box replaces the day with a random one, clamped as in
    ''' dtpDateOfBirth_ValueChanged, all under the suspend flag so that handler does not run.
    ''' Unchecking keeps the date as it is. Either way the date and the flag are copied to the
    ''' child.
    ''' </summary>
    Private Sub cbDateIsApprox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      If _suspendEditionEvents OrElse _currentChild Is Nothing Then
        Exit Sub
      End If

      If Me.cbDateIsApprox.Checked Then
        _suspendEditionEvents = True
        Me.dtpDateOfBirth.Value = New DateTime(Me.dtpDateOfBirth.Value.Year, Me.dtpDateOfBirth.Value.Month, _random.Next(1, DateTime.DaysInMonth(Me.dtpDateOfBirth.Value.Year, Me.dtpDateOfBirth.Value.Month) + 1))
        ' Prevent date of birth posterior to first visit
        If _currentChild.Visits.Count > 0 AndAlso Me.dtpDateOfBirth.Value > _currentChild.Visits(0).Date Then
          Me.dtpDateOfBirth.Value = _currentChild.Visits(0).Date
        ElseIf Me.dtpDateOfBirth.Value > DateTime.Today Then
          Me.dtpDateOfBirth.Value = DateTime.Today
        End If
        _dobPrevDate = Me.dtpDateOfBirth.Value
        _suspendEditionEvents = False
      End If

      _currentChild.DateOfBirth = Me.dtpDateOfBirth.Value
      _currentChild.DateOfBirthIsApprox = Me.cbDateIsApprox.Checked

      RefreshAge()

      UpdateIndicators()
    End Sub

    ''' <summary>
    ''' The picker and the approximate box are disabled while the date is unknown. Checking clears
    ''' DateOfBirth and resets the other controls. The suspend flag keeps the picker's ValueChanged
    ''' from overwriting these values.
    ''' </summary>
    Private Sub cbDateIsUnknown_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      If _suspendEditionEvents OrElse _currentChild Is Nothing Then
        Exit Sub
      End If

      ' Disable/Enable edition
      _suspendEditionEvents = True
      Me.cbDateIsApprox.Enabled = Not Me.cbDateIsUnknown.Checked
      Me.dtpDateOfBirth.Enabled = Not Me.cbDateIsUnknown.Checked
      If Me.cbDateIsUnknown.Checked Then
        _currentChild.DateOfBirth = Nothing
        Me.cbDateIsApprox.Checked = False
        Me.dtpDateOfBirth.Value = DateTime.Today
      Else
        ' Put a dummy date, preferably right before first visit
        If _currentChild.Visits.Count > 0 Then
          ' Unchecking puts in a placeholder date one month before the first visit, or today when
          ' there are no visits. AddMonths keeps the day where possible and clamps it to the end
          ' of a shorter month, so a first visit on the 31st gives the last day of the previous
          ' month.
          _currentChild.DateOfBirth = _currentChild.Visits(0).Date.AddMonths(-1)
        Else
          _currentChild.DateOfBirth = DateTime.Today
        End If
        Me.dtpDateOfBirth.Value = _currentChild.DateOfBirth.Value
      End If
      _suspendEditionEvents = False

      ' Show age
      RefreshAge()

      UpdateIndicators()
    End Sub

#End Region

#Region " Mothers "

    ''' <summary>
    ''' A new mother is created in IAParentDialog, which gets True here and False for fathers. The
    ''' picker is Reset and bound to a one-item list holding only that mother, so she becomes the
    ''' selection and cmbMother_SelectedIndexChanged can store her ID.
    ''' </summary>
    Private Sub btnMotherNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Dim newMotherDialog As New IAParentDialog(True)
      If newMotherDialog.ShowDialog = DialogResult.OK Then
        _csMother.Reset()
        Dim mothers As New BaseDataList(Of Core.Mother)
        mothers.Add(CType(newMotherDialog.CurrentParent, Mother))
        Me.cmbMother.DataSource = mothers
      End If
    End Sub

    ''' <summary>
    ''' Edits only when an actual Mother object is selected. The edited record is rebound the same
    ''' way as a new one.
    ''' </summary>
    Private Sub btnMotherEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      If Me.cmbMother.Items.Count > 0 AndAlso TypeOf Me.cmbMother.SelectedItem Is Core.Mother Then
        Dim editMotherDialog As New IAParentDialog(DirectCast(Me.cmbMother.SelectedItem, Core.Mother), True)
        If editMotherDialog.ShowDialog = DialogResult.OK Then
          _csMother.Reset()
          Dim mothers As New BaseDataList(Of Core.Mother)
          mothers.Add(CType(editMotherDialog.CurrentParent, Mother))
          Me.cmbMother.DataSource = mothers
        End If
      End If
    End Sub

#End Region

#Region " Fathers "

    ''' <summary>
    ''' Same flow as the mother buttons, with False passed to IAParentDialog.
    ''' </summary>
    Private Sub btnFatherNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Dim newFatherDialog As New IAParentDialog(False)
      If newFatherDialog.ShowDialog = DialogResult.OK Then
        _csFather.Reset()
        Dim fathers As New BaseDataList(Of Core.Father)
        fathers.Add(CType(newFatherDialog.CurrentParent, Father))
        Me.cmbFather.DataSource = fathers
      End If
    End Sub

    ''' <summary>
    ''' Edits only when a Father object is selected, then rebinds it as a one-item list.
    ''' </summary>
    Private Sub btnFatherEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      If Me.cmbFather.Items.Count > 0 AndAlso TypeOf Me.cmbFather.SelectedItem Is Core.Father Then
        Dim editFatherDialog As New IAParentDialog(DirectCast(Me.cmbFather.SelectedItem, Core.Father), False)
        If editFatherDialog.ShowDialog = DialogResult.OK Then
          _csFather.Reset()
          Dim fathers As New BaseDataList(Of Core.Father)
          fathers.Add(CType(editFatherDialog.CurrentParent, Core.Father))
          Me.cmbFather.DataSource = fathers
        End If
      End If
    End Sub

#End Region

#Region " Address "

    ''' <summary>
    ''' IAAddressDialog creates an address when called with no argument and edits the address it is
    ''' given otherwise. The result is rebound as a one-item list, as for parents.
    ''' </summary>
    Private Sub btnAddressNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Dim newAddressDialog As New IAAddressDialog
      If newAddressDialog.ShowDialog = DialogResult.OK Then
        _csAddress.Reset()
        Dim addresses As New BaseDataList(Of Address)
        addresses.Add(newAddressDialog.CurrentAddress)
        Me.cmbAddress.DataSource = addresses
      End If
    End Sub

    Private Sub btnAddressEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      If Me.cmbAddress.Items.Count > 0 AndAlso TypeOf Me.cmbAddress.SelectedItem Is Core.Address Then
        Dim editAddressDialog As New IAAddressDialog(DirectCast(Me.cmbAddress.SelectedItem, Core.Address))
        If editAddressDialog.ShowDialog = DialogResult.OK Then
          _csAddress.Reset()
          Dim addresses As New BaseDataList(Of Core.Address)
          addresses.Add(editAddressDialog.CurrentAddress)
          Me.cmbAddress.DataSource = addresses
        End If
      End If
    End Sub

#End Region

#Region " Combos "

    ''' <summary>
    ''' Only a selected Mother object, outside suspended updates, changes MotherID. Any other item
    ''' leaves the child's link as it is, and the info label is refreshed in every case.
    ''' </summary>
    Private Sub cmbMother_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      ' Save state for parents, or explicit unselected ones
      If (Not _suspendEditionEvents) AndAlso Me.cmbMother.Items.Count > 0 AndAlso TypeOf Me.cmbMother.SelectedItem Is Core.Mother Then
        _currentChild.MotherID = CType(Me.cmbMother.SelectedItem, Core.Mother).MotherID
      End If
      Me.RefreshMotherInfo()
    End Sub

    ''' <summary>
    ''' Same rule for fathers: only a Father object changes FatherID.
    ''' </summary>
    Private Sub cmbFather_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      ' Save state for parents, or explicit unselected ones
      If (Not _suspendEditionEvents) AndAlso Me.cmbFather.Items.Count > 0 AndAlso TypeOf Me.cmbFather.SelectedItem Is Core.Father Then
        _currentChild.FatherID = CType(Me.cmbFather.SelectedItem, Father).FatherID
      End If
      Me.RefreshFatherInfo()
    End Sub

    ''' <summary>
    ''' Same rule for addresses: only an Address object changes AddressID.
    ''' </summary>
    Private Sub cmbAddress_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      ' Save state for parents, or explicit unselected ones
      If (Not _suspendEditionEvents) AndAlso Me.cmbAddress.Items.Count > 0 AndAlso TypeOf Me.cmbAddress.SelectedItem Is Core.Address Then
        _currentChild.AddressID = CType(Me.cmbAddress.SelectedItem, Core.Address).AddressID
      End If
      Me.RefreshAddressInfo()
    End Sub

#End Region

#End Region

#Region " Visits "

    ''' <summary>
    ''' Opens IAVisitDialog with no visit so that it creates one. On OK the visit is soft-saved,
    ''' added to the child if it is not already there, selected in the grid and shown in the panel.
    ''' The dialog is disposed in both cases.
    ''' </summary>
    Private Sub tsbVisitNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

      ' Create new visit
      Dim newVisitForm As New IAVisitDialog(_currentChild, Nothing)

      ' Show dialog
      newVisitForm.ShowDialog()
      If newVisitForm.DialogResult = Windows.Forms.DialogResult.OK Then

        ' Get created visit
        Dim newVisit As Visit = newVisitForm.CurrentVisit

        ' Save visit
        newVisit.SoftSave()

        ' The visit may already be in the child's list after the dialog. Contains prevents a
        ' second copy.
        If Not _currentChild.Visits.Contains(newVisit) Then
          ' Insert in appropriate place
          Dim found As Boolean = False
          ' Inserts the visit before the first visit with a later date, keeping Visits in
          ' ascending date order. With visits on days 5, 12 and 20, a visit on day 15 goes at
          ' index 2. A visit on the same day as another goes after it, and one later than all
          ' others is appended.
          For i As Int32 = 0 To _currentChild.Visits.Count - 1
            If _currentChild.Visits(i).Date > newVisit.Date Then
              _currentChild.Visits.Insert(i, newVisit)
              found = True
              Exit For
            End If
          Next
          If Not found Then
            _currentChild.Visits.Add(newVisit)
          End If

          ' Refresh visit list
          Me.dgvVisits.RowCount = _currentChild.Visits.Count
          Me.tslNbVisits.Text = String.Format(Texts.IAMain_LabelNbVisits, _currentChild.Visits.Count)
        End If

        ' Set as current visit
        _currentVisit = newVisit
        ' Moving the current cell to the new row enters that row, so dgvVisits_RowEnter also sets
        ' the current visit.
        Me.dgvVisits.CurrentCell = Me.dgvVisits.Item(0, _currentChild.Visits.IndexOf(newVisit))
        Me.UpdateIndicators()

        ' Update age
        RefreshAge()

        ' Synchronize
        Me.RefreshUI()

      End If

      ' Release
      newVisitForm.Dispose()
    End Sub

    ''' <summary>
    ''' Edits the first selected visit in place. If the dialog is not confirmed, a clone taken
    ''' beforehand is put back, so the child keeps its earlier values.
    ''' </summary>
    Private Sub tsbVisitOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      ' Opens selected visit (should be only on in the selection)
      ' Ignore if none selected
      If dgvVisits.SelectedRows.Count = 0 Then
        Exit Sub
      End If

      ' Set as current visit
      _currentVisit = _currentChild.Visits(dgvVisits.SelectedRows(0).Index)

      ' Clone in case needs canceled save
      Dim clonedVisit As Visit = CType(_currentVisit.Clone(), Visit)

      ' Open Edit form
      If (New IAVisitDialog(_currentChild, _currentVisit)).ShowDialog = DialogResult.OK Then

        ' Save visit
        _currentVisit.SoftSave()

        ' Save currentrow
        Dim selectedRow As Int32 = -1
        If Me.dgvVisits.SelectedRows.Count > 0 Then
          selectedRow = Me.dgvVisits.SelectedRows(0).Index
        End If

        ' Refresh visit list (force fully)
        Me.dgvVisits.RowCount = 0
        Me.dgvVisits.RowCount = _currentChild.Visits.Count
        Me.dgvVisits.CurrentCell = Me.dgvVisits.Item(0, selectedRow)
        Me.tslNbVisits.Text = String.Format(Texts.IAMain_LabelNbVisits, _currentChild.Visits.Count)

        ' Update age
        RefreshAge()
      Else
        ' Replace with cloned
        _currentVisit = clonedVisit
        ' Puts the clone at the row the visit came from, replacing the edited object.
        _currentChild.Visits(dgvVisits.SelectedRows(0).Index) = _currentVisit
      End If

    End Sub

    ''' <summary>
    ''' Visits are collected first because removing one shifts the row indices that SelectedRows
    ''' refer to.
    ''' </summary>
    Private Sub tsbVisitDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      ' Delete selected visits
      If dgvVisits.SelectedRows.Count = 0 Then
        Exit Sub
      End If
      If Utils.ShowQuestionBox(Texts.IAMain_DeleteVisits) = DialogResult.Yes Then
        ' Collect selected visits before removing any
        Dim visitsToDelete As New List(Of Visit)
        For i As Int32 = 0 To Me.dgvVisits.SelectedRows.Count - 1
          visitsToDelete.Add(Me._currentChild.Visits(Me.dgvVisits.SelectedRows(i).Index))
        Next
        ' For each selected visits
        For Each visitItem As Visit In visitsToDelete
          _currentChild.Visits.RemoveWithDelete(visitItem)
        Next
        ' The deleted visits may include the current one, so the panel is reset.
        _currentVisit = Nothing

        ' Refresh list
        Me.dgvVisits.RowCount = 0
        Me.dgvVisits.RowCount = _currentChild.Visits.Count
        Me.tslNbVisits.Text = String.Format(Texts.IAMain_LabelNbVisits, _currentChild.Visits.Count)

        ' Update age
        RefreshAge()
        UpdateIndicators()
      End If
      RefreshUI()
    End Sub

    ''' <summary>
    ''' Plots the first selected visit. Weight-for-length or weight-for-height is chosen from that
    ''' visit's AnthroResult.IsLength.
    ''' </summary>
    Private Sub tsbVisitGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
      ' Plot selected visits
      If Me.dgvVisits.SelectedRows.Count > 0 Then
        Dim graphForm As New GraphDialog(Me._currentChild, Me._currentChild.Visits(Me.dgvVisits.SelectedRows(0).Index), If(Me._currentChild.Visits(Me.dgvVisits.SelectedRows(0).Index).AnthroResult.IsLength, GraphIndicator.Weight4Length, GraphIndicator.Weight4Height), False)
        graphForm.ShowDialog()
        graphForm.Dispose()
      End If
    End Sub

    ''' <summary>
    ''' Each graph button on the indicator panel opens GraphDialog on the first selected grid row
    ''' with one fixed indicator. Only this weight button chooses between length and height, as
    ''' tsbVisitGraph_Click does.
    ''' </summary>
    Private Sub indicatorDisplayPanel_GraphButtonClickedW4L(ByVal sender As Object, ByVal e As System.EventArgs)
      Dim graphForm As New GraphDialog(Me._currentChild, Me._currentChild.Visits(Me.dgvVisits.SelectedRows(0).Index), If(Me._currentChild.Visits(Me.dgvVisits.SelectedRows(0).Index).AnthroResult.IsLength, GraphIndicator.Weight4Length, GraphIndicator.Weight4Height), False)
      graphForm.ShowDialog()
      graphForm.Dispose()
    End Sub

    Private Sub indicatorDisplayPanel_GraphButtonClickedH4A(ByVal sender As Object, ByVal e As System.EventArgs)
      Dim graphForm As New GraphDialog(Me._currentChild, Me._currentChild.Visits(Me.dgvVisits.SelectedRows(0).Index), GraphIndicator.LengthOrHeight4Age, False)
      graphForm.ShowDialog()
      graphForm.Dispose()
    End Sub

    Private Sub indicatorDisplayPanel_GraphButtonClickedW4A(ByVal sender As Object, ByVal e As System.EventArgs)
      Dim graphForm As New GraphDialog(Me._currentChild, Me._currentChild.Visits(Me.dgvVisits.SelectedRows(0).Index), GraphIndicator.Weight4Age, False)
      graphForm.ShowDialog()
      graphForm.Dispose()
    End Sub

    Private Sub indicatorDisplayPanel_GraphButtonClickedBMI4A(ByVal sender As Object, ByVal e As System.EventArgs)
      Dim graphForm As New GraphDialog(Me._currentChild, Me._currentChild.Visits(Me.dgvVisits.SelectedRows(0).Index), GraphIndicator.BMI4Age, False)
      graphForm.ShowDialog()
      graphForm.Dispose()
    End Sub

    Private Sub indicatorDisplayPanel_GraphButtonClickedHC4A(ByVal sender As Object, ByVal e As System.EventArgs)
      Dim graphForm As New GraphDialog(Me._currentChild, Me._currentChild.Visits(Me.dgvVisits.SelectedRows(0).Index), GraphIndicator.HC4Age, False)
      graphForm.ShowDialog()
      graphForm.Dispose()
    End Sub

    Private Sub indicatorDisplayPanel_GraphButtonClickedMUAC4A(ByVal sender As System.Object, ByVal e As System.EventArgs)
      Dim graphForm As New GraphDialog(Me._currentChild, Me._currentChild.Visits(Me.dgvVisits.SelectedRows(0).Index), GraphIndicator.MUAC4Age, False)
      graphForm.ShowDialog()
      graphForm.Dispose()
    End Sub

    Private Sub indicatorDisplayPanel_GraphButtonClickedTSF4A(ByVal sender As Object, ByVal e As System.EventArgs)
      Dim graphForm As New GraphDialog(Me._currentChild, Me._currentChild.Visits(Me.dgvVisits.SelectedRows(0).Index), GraphIndicator.TSF4Age, False)
      graphForm.ShowDialog()
      graphForm.Dispose()
    End Sub

    Private Sub indicatorDisplayPanel_GraphButtonClickedSSF4A(ByVal sender As Object, ByVal e As System.EventArgs)
      Dim graphForm As New GraphDialog(Me._currentChild, Me._currentChild.Visits(Me.dgvVisits.SelectedRows(0).Index), GraphIndicator.SSF4Age, False)
      graphForm.ShowDialog()
      graphForm.Dispose()
    End Sub

    ''' <summary>
    ''' Supplies each grid cell from Visits by row index. Rows past the end of Visits, or no open
    ''' child, get no value. Missing measurements show as empty text, and present ones use N2: two
    ''' decimals with the current culture's separators.
    ''' </summary>
    Private Sub dgvVisits_CellValueNeeded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValueEventArgs)
      If _currentChild Is Nothing OrElse _currentChild.Visits.Count <= e.RowIndex Then
        Exit Sub
      End If

      Dim visitItem As Visit = _currentChild.Visits(e.RowIndex)
      Select Case e.ColumnIndex
        Case 0
          e.Value = visitItem.Date.ToShortDateString()
        Case 1
          e.Value = visitItem.CreatedBy
        Case 2
          e.Value = If(visitItem.Weight.HasValue, visitItem.Weight.Value.ToString("N2"), String.Empty)
        Case 3
          e.Value = If(visitItem.HasOedema, Texts._Value_Yes, Texts._Value_No)
        Case 4
          e.Value = If(visitItem.IsRecumbent, Texts._Value_Yes, Texts._Value_No)
        Case 5
          e.Value = If(visitItem.Height.HasValue, visitItem.Height.Value.ToString("N2"), String.Empty)
        Case 6
          e.Value = If(visitItem.HC.HasValue, visitItem.HC.Value.ToString("N2"), String.Empty)
        Case 7
          e.Value = If(visitItem.MUAC.HasValue, visitItem.MUAC.Value.ToString("N2"), String.Empty)
        Case 8
          e.Value = If(visitItem.TSF.HasValue, visitItem.TSF.Value.ToString("N2"), String.Empty)
        Case 9
          e.Value = If(visitItem.SSF.HasValue, visitItem.SSF.Value.ToString("N2"), String.Empty)
        Case 10
          ' Motor milestones column : draw motor milestones
          ' Draw on a 55x16px image
          Dim img As New Bitmap(55, 16)
          Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(img)
          g.FillRectangle(Brushes.Transparent, 0, 0, img.Width, img.Height)
          g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias
          Dim nitem As Int32 = 0
          For Each mmState As MotorMilestoneState In Motor.ComputeMMStates(_currentChild, visitItem)
            g.FillRectangle(New SolidBrush(Utils.GetMMColorFromState(mmState)), nitem * 9.0F + 2.25F, 1.0F, 5.5F, 14.0F)
            g.FillRectangle(New SolidBrush(Utils.GetMMColorFromState(mmState)), nitem * 9.0F + 1.15F, 2.0F, 7.5F, 12.0F)
            nitem += 1
          Next
          ' The Graphics object is disposed and the bitmap is handed to the grid as the cell
          ' value.
          g.Dispose()
          e.Value = img
      End Select

    End Sub

    ''' <summary>
    ''' Entering a row makes its visit current, redraws the indicators and recomputes the displayed
    ''' age.
    ''' </summary>
    Private Sub dgvVisits_RowEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
      ' Set as current visit
      _currentVisit = _currentChild.Visits(e.RowIndex)
      Me.UpdateIndicators()

      ' Refresh age
      RefreshAge()
    End Sub

    ''' <summary>
    ''' Negative indices come from header clicks and are ignored.
    ''' </summary>
    Private Sub dgvVisits_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
      If e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 Then
        tsbVisitOpen_Click(sender, e)
      End If
    End Sub
#End Region

#End Region

#Region " Helpers "

    ''' <summary>
    ''' Resets the editor to an empty state: no child or visit, an empty grid and fields, a date of
    ''' birth one year before today, and the pickers Reset. It runs under _suspendEditionEvents so
    ''' none of the handlers react to the resets.
    ''' </summary>
    Private Sub ClearRightPanel()
      _suspendEditionEvents = True
      _currentChild = Nothing
      _currentVisit = Nothing
      Me.dgvVisits.RowCount = 0
      Me.tslNbVisits.Text = String.Empty
      Me.txtFirstName.Text = String.Empty
      Me.txtLastName.Text = String.Empty
      Me.nudChildID.Value = Nothing
      Me.txtNotes.Text = String.Empty
      Me.rbSexFemale.Checked = False
      Me.rbSexMale.Checked = False
      ' CreateNewChild copies this date, so a new child starts one year old.
      Me.dtpDateOfBirth.Value = DateTime.Today.AddYears(-1)
      Me.dtpDateOfBirth.Enabled = True
      Me.cbDateIsApprox.Checked = False
      Me.cbDateIsApprox.Enabled = True
      Me.cbDateIsUnknown.Checked = False
      _csMother.Reset()
      _csFather.Reset()
      _csAddress.Reset()
      Me.RefreshMotherInfo()
      Me.RefreshFatherInfo()
      Me.RefreshAddressInfo()
      Me.lblChildTitle.Text = Resources.Texts.IAMain_ChildTitleNone
      _suspendEditionEvents = False
    End Sub

    ''' <summary>
    ''' Disabling also clears the right panel, so DisableChildUI(True) drops the open child.
    ''' Enabling only changes Enabled states.
    ''' </summary>
    Private Sub DisableChildUI(ByVal disable As Boolean)
      If disable Then
        ClearRightPanel()
        Me.miSave.Enabled = False
        Me.miCancel.Enabled = False
        Me.pnlRight.Enabled = False
        miSave.Enabled = False
        miCancel.Enabled = False
        miChildReport.Enabled = False
      Else
        Me.pnlRight.Enabled = True
        Me.miSave.Enabled = True
        Me.miCancel.Enabled = True
        miSave.Enabled = True
        miCancel.Enabled = True
        miChildReport.Enabled = True
      End If
    End Sub

    ''' <summary>
    ''' Loads a child into every editor control under the suspend flag. It binds one-item lists for
    ''' the linked mother, father and address, sizes the visit grid and enables the panel. Any sex
    ''' other than Girl checks the male button.
    ''' </summary>
    Private Sub OpenChild(ByVal childToOpen As Child)
      Using waitnotice As New WaitNotice(Me)
        _suspendEditionEvents = True
        Me.dgvVisits.RowCount = 0

        ' Set as current child
        _currentChild = childToOpen

        ' Reset current visit
        _currentVisit = Nothing

        ' Sex
        If _currentChild.Sex = Gender.Girl Then
          Me.rbSexFemale.Checked = True
        Else
          Me.rbSexMale.Checked = True
        End If

        ' First name
        Me.txtFirstName.Text = _currentChild.FirstName

        ' Last name
        Me.txtLastName.Text = _currentChild.LastName

        ' Notes
        Me.txtNotes.Text = _currentChild.Notes

        ' ID
        Me.nudChildID.Enabled = Not Program.AppSettings.IAAutoID
        ' The box shows no value when the child has no DisplayID.
        Me.nudChildID.Value = _currentChild.DisplayID

        ' Date of birth, Date approx, Date unknown
        If _currentChild.DateOfBirth.HasValue Then
          Me.cbDateIsApprox.Checked = _currentChild.DateOfBirthIsApprox
          Me.cbDateIsUnknown.Checked = False
          ' _dobPrevDate is set before the picker, so approximate-date checks start from the
          ' stored date.
          _dobPrevDate = _currentChild.DateOfBirth.Value
          Me.dtpDateOfBirth.Value = _dobPrevDate
          Me.dtpDateOfBirth.Enabled = True
          Me.cbDateIsApprox.Enabled = True
        Else
          Me.cbDateIsUnknown.Checked = True
          Me.dtpDateOfBirth.Enabled = False
          Me.cbDateIsApprox.Enabled = False
          Me.cbDateIsApprox.Checked = False
        End If

        ' Mother
        _csMother.Reset()
        ' Only linked records are bound. With no ID, the picker stays in its Reset state.
        If _currentChild.MotherID.HasValue Then
          Dim mothers As New BaseDataList(Of Core.Mother)
          mothers.Add(_currentChild.ChildMother)
          Me.cmbMother.DataSource = mothers
        End If

        ' Father
        _csFather.Reset()
        If _currentChild.FatherID.HasValue Then
          Dim fathers As New BaseDataList(Of Core.Father)
          fathers.Add(_currentChild.ChildFather)
          Me.cmbFather.DataSource = fathers
        End If

        ' Address
        _csAddress.Reset()
        If _currentChild.AddressID.HasValue Then
          Dim addresses As New BaseDataList(Of Core.Address)
          addresses.Add(_currentChild.ChildAddress)
          Me.cmbAddress.DataSource = addresses
        End If

        ' Parents / adress info
        Me.RefreshMotherInfo()
        Me.RefreshFatherInfo()
        Me.RefreshAddressInfo()

        ' The panel is enabled only after all fields have been filled.
        Me.DisableChildUI(False)

        ' Visits
        Me.dgvVisits.RowCount = _currentChild.Visits.Count
        ' The grid and the visit count label follow the child's Visits list.
        Me.tslNbVisits.Text = String.Format(Texts.IAMain_LabelNbVisits, _currentChild.Visits.Count)

        ' Update title
        Me.lblChildTitle.Text = String.Format(Resources.Texts.IAMain_ChildTitle, _currentChild.DisplayName)

        ' The flag is released before the standards reset below. That reset puts every opened
        ' child back on MELVADEX, whatever the options dialog chose, and sets its visits obsolete.
        _suspendEditionEvents = False

        ' Update indicators
        ResetCurrentStandards()
        UpdateIndicators()

        ' Show age
        RefreshAge()
      End Using
    End Sub

    ''' <summary>
    ''' The new child takes the picker's current date of birth, which is one year before today after
    ''' ClearRightPanel. Standards are then reset and the age is shown.
    ''' </summary>
    Private Sub CreateNewChild()
      ' Set currentchild to new one
      _currentChild = New Child
      _currentVisit = Nothing

      ' Update date for warning and calculations below...
      _suspendEditionEvents = True
      _currentChild.DateOfBirth = Me.dtpDateOfBirth.Value
      _suspendEditionEvents = False

      ' Update indicators
      ResetCurrentStandards()
      UpdateIndicators()
      ' Show age
      RefreshAge()
    End Sub

    ''' <summary>
    ''' Returns OK when nothing needs saving, when the user chose Yes and the save worked, or when
    ''' the user chose No and the edits were discarded. Returns Cancel when the user cancels or the
    ''' save fails. Callers test either for Cancel or for anything but OK, which is the same here
    ''' since only these two values come back.
    ''' </summary>
    Private Function AskForSave() As DialogResult
      If (_currentChild Is Nothing) OrElse _currentChild.GlobalState = BaseBusinessObject.DataState.Unchanged Then
        ' Not necessary
        Return DialogResult.OK
      End If

      ' Ask if need save
      Dim result As DialogResult = Utils.ShowQuestionBox(Resources.Texts.IAMain_SaveChild, MessageBoxButtons.YesNoCancel)

      If result = DialogResult.Yes Then
        ' Save changes
        If Not Me.SaveCurrentChild() Then
          Return DialogResult.Cancel
        End If
      ElseIf result = DialogResult.No Then
        ' Discard changes in current child
        _currentChild.DiscardDataChanges()
      End If
      If result = DialogResult.Cancel Then
        Return result
      Else
        Return DialogResult.OK
      End If
    End Function

    ''' <summary>
    ''' Returns False when no sex is chosen, or when ApplyDataChanges fails; the failure is shown
    ''' and logged.
    ''' </summary>
    Private Function SaveCurrentChild() As Boolean
      ' Check errors
      If _currentChild.Sex = Gender.Undefined Then
        ' Gender.Undefined is the value rbSex_CheckedChanged stores when neither radio button is checked.
        Utils.ShowErrorBox(Resources.Texts.IAMain_MsgInvalidSex)
        Return False
      End If

      Using waitnotice As New WaitNotice(Me)
        ' Autogenerate ID if necessary
        If Not _currentChild.DisplayID.HasValue AndAlso Program.AppSettings.IAAutoID Then
          Dim newID As Int32 = 0
          For Each childItem As Core.Child In _children
            If childItem.DisplayID.HasValue AndAlso childItem.DisplayID.Value > newID Then
              newID = childItem.DisplayID.Value
            End If
          Next
          _currentChild.DisplayID = newID + 1
          _suspendEditionEvents = True
          ' The box is updated under the suspend flag so nudChildID_ValueChanged does not run.
          Me.nudChildID.Value = _currentChild.DisplayID
          _suspendEditionEvents = False
        End If

        ' Save changes
        Try
          _currentChild.ApplyDataChanges()
        Catch ex As Exception
          Utils.ShowErrorBox(Resources.Texts._Msg_SaveError)
          Tools.XMLLog.Log(DateTime.Now, Tools.XMLLog.LogLevel.Error, String.Format("{0}" & Constants.vbNewLine & Constants.vbNewLine & "Stack trace: {1}", ex.Message, ex.StackTrace))
          Return False
        End Try

        Me.lblChildTitle.Text = String.Format(Resources.Texts.IAMain_ChildTitle, _currentChild.DisplayName)
      End Using

      ' Reload list
      Me.LoadChildrenList(False, Nothing)

      ' Success
      Return True
    End Function

    ''' <summary>
    ''' Enables actions according to what is checked and highlighted. In the archive view only
    ''' Restore depends on the checks, and the open and visit buttons are left as they were.
    ''' </summary>
    Private Sub RefreshUI()
      If Me._isArchive Then
        ' Actions are not available in archive view
        Me.miViewArchive.Enabled = False
        Me.miChildrenDelete.Enabled = False
        Me.miChildrenArchive.Enabled = False
        Me.miChildrenExport.Enabled = False

        ' Disable release from archive if none selected
        If Me.clbChildren.CheckedIndices.Count = 0 Then
          Me.tsbChildrenRestore.Enabled = False
        Else
          Me.tsbChildrenRestore.Enabled = True
        End If
      Else
        Me.miViewArchive.Enabled = True

        ' If no children item is selected : disable delete button
        If Me.clbChildren.CheckedIndices.Count = 0 Then
          Me.tsbChildrenDelete.Enabled = False
          Me.miChildrenDelete.Enabled = False
          Me.tsbChildrenArchive.Enabled = False
          Me.miChildrenArchive.Enabled = False
          Me.miChildrenExport.Enabled = False
        Else
          Me.tsbChildrenDelete.Enabled = True
          Me.miChildrenDelete.Enabled = True
          Me.tsbChildrenArchive.Enabled = True
          Me.miChildrenArchive.Enabled = True
          Me.miChildrenExport.Enabled = True
        End If

        ' Open follows the highlighted row, while delete, archive and export follow the checks.
        If Me.clbChildren.SelectedIndices.Count = 0 Then
          Me.tsbChildrenOpen.Enabled = False
        Else
          Me.tsbChildrenOpen.Enabled = True
        End If

        ' If no Visit row selected : disable visit open and delete button, and Weight for ages button
        If Me.dgvVisits.SelectedRows.Count = 0 Then
          Me.tsbVisitDelete.Enabled = False
          Me.tsbVisitGraph.Enabled = False
          Me.tsbVisitOpen.Enabled = False
        Else
          Me.tsbVisitDelete.Enabled = True
          Me.tsbVisitGraph.Enabled = True
          Me.tsbVisitOpen.Enabled = True
        End If
      End If
    End Sub

    ''' <summary>
    ''' Forces AnthroMode.MELVADEX and calls SetObsolete on every visit of the current child, so results
    ''' are computed again against that standard. The panel is then updated to show the standard.
    ''' Does nothing to visits when no child is open.
    ''' </summary>
    Private Sub ResetCurrentStandards()
      ' Set as current
      AnthroComputation.IACurrentStandards = AnthroMode.MELVADEX

      ' Mark every visit as obsolete, to accelerate calculations
      If Not _currentChild Is Nothing AndAlso Not _currentChild.Visits Is Nothing Then
        For Each visitItem As Visit In _currentChild.Visits
          visitItem.SetObsolete()
        Next
      End If

      ' Update UI
      Me.indicatorDisplayPanel.SetCurrentStandard(AnthroComputation.IACurrentStandards)
    End Sub

    ''' <summary>
    ''' Replaces _children with a fresh load from the database when newList is Nothing, or with the
    ''' given search results otherwise. It then rebuilds the list rows and restores the highlight on
    ''' the child with the same ChildID.
    ''' </summary>
    Private Sub LoadChildrenList(ByVal inArchive As Boolean, ByVal newList As BaseDataList(Of Child))
      ' Update archive flag
      Me._isArchive = inArchive


      ' Save currently selected child if necessary
      Dim currentChildID As Int32 = -1
      ' On the first call _children is still Nothing, but SelectedIndex is -1 on the empty list,
      ' so AndAlso never reaches _children.Count.
      If Me.clbChildren.SelectedIndex > -1 AndAlso Me.clbChildren.SelectedIndex < _children.Count Then
        currentChildID = _children(Me.clbChildren.SelectedIndex).ChildID
      End If

      If newList Is Nothing Then
        Me.tsbChildrenSearch.Checked = False
        ' Load children list
        _children = Child.GetAllChildren(inArchive)
        If inArchive Then
          Me.lblChildrenList.Text = Texts.IAMain_ArchivedChildren
        Else
          Me.lblChildrenList.Text = Texts.IAMain_Children
        End If
      Else
        ' Show search results
        Me.lblChildrenList.Text = Texts.IAMain_SearchResults
        _children = newList
      End If

      ' Add controls
      Me.clbChildren.Items.Clear()
      For Each childItem As Child In _children
        ' Rows are added in the order of _children, so row i of clbChildren is always
        ' _children(i). Open, delete, archive, restore and export all index _children with list
        ' box indices and depend on this.
        ' A StringBuilder per row: Mono keys check marks by item, so rows with equal texts would share one.
        Me.clbChildren.Items.Add(New StringBuilder(String.Format("{0} ({1})", childItem.DisplayName, childItem.DisplayID)))
        If childItem.ChildID = currentChildID Then
          ' Highlighting the row raises clbChildren_SelectedIndexChanged, which only refreshes
          ' buttons.
          Me.clbChildren.SelectedIndex = Me.clbChildren.Items.Count - 1
        End If
      Next

      ' Refresh UI
      Me.RefreshUI()
    End Sub

    Private Sub ToggleAllChildren(ByVal selected As Boolean)
      For i As Int32 = 0 To Me.clbChildren.Items.Count - 1
        Me.clbChildren.SetItemChecked(i, selected)

      Next

      ' Synchronize
      Me.RefreshUI()
    End Sub

    ''' <summary>
    ''' The archive layout shows only Back and Restore of these eight buttons. The normal layout
    ''' shows the other six.
    ''' </summary>
    Private Sub SetLeftToolbarLayoutMode(ByVal archived As Boolean)
      If archived Then
        Me.tsbChildrenNew.Visible = False
        Me.tsbChildrenOpen.Visible = False
        Me.tsbChildrenDelete.Visible = False
        Me.tsbChildrenSearch.Visible = False
        Me.tsbChildrenArchive.Visible = False
        Me.tsbChildrenViewArchive.Visible = False
        Me.tsbChildrenBack.Visible = True
        Me.tsbChildrenRestore.Visible = True
      Else
        Me.tsbChildrenNew.Visible = True
        Me.tsbChildrenOpen.Visible = True
        Me.tsbChildrenDelete.Visible = True
        Me.tsbChildrenSearch.Visible = True
        Me.tsbChildrenArchive.Visible = True
        Me.tsbChildrenViewArchive.Visible = True
        Me.tsbChildrenBack.Visible = False
        Me.tsbChildrenRestore.Visible = False
      End If
    End Sub

    ''' <summary>
    ''' The age is taken at the selected visit's date, or at today when no row is selected.
    ''' </summary>
    Private Sub RefreshAge()
      ' Find last grid visit date
      Dim lastVisitDate As DateTime
      If Me.dgvVisits.SelectedRows.Count > 0 Then
        lastVisitDate = _currentChild.Visits(Me.dgvVisits.SelectedRows(0).Index).Date
      Else
        lastVisitDate = DateTime.Today
      End If

      ' N/A is shown when the date is unknown or falls after the reference date. Otherwise Fix
      ' truncates to whole months, so a result of 29.6 is passed on as 29.
      If Not Me.cbDateIsUnknown.Checked AndAlso Me.dtpDateOfBirth.Value <= lastVisitDate Then
        Dim age As Int32 = CInt(Fix(AnthroComputation.GetAgeInMonths(Me.dtpDateOfBirth.Value, lastVisitDate)))
        Me.lblAge.Text = Utils.GetLocalizedAgeFromMonths(age)
      Else
        Me.lblAge.Text = String.Format("{0}: {1}", Texts._Label_Age, Texts._Value_NA)
      End If
    End Sub

    ''' <summary>
    ''' With a current visit, the panel is enabled and shows that visit's AnthroResult under a title
    ''' with its date. Otherwise the panel is disabled and cleared.
    ''' </summary>
    Private Sub UpdateIndicators()
      If Not _currentVisit Is Nothing Then
        ' Update title
        indicatorDisplayPanel.Enabled = True
        Me.lblIndicatorsTitle.Text = String.Format(Resources.Texts.IAMain_VisitTitle, _currentVisit.Date.ToShortDateString())
        ' Update displayed indicators
        indicatorDisplayPanel.DisplayResult(_currentVisit.AnthroResult)
      Else
        ' Reset
        indicatorDisplayPanel.Enabled = False
        Me.lblIndicatorsTitle.Text = Resources.Texts.IAMain_VisitTitleNone
        indicatorDisplayPanel.Clear()
      End If
    End Sub

    ''' <summary>
    ''' Shows who created and last updated the selected mother, and when. A missing updater shows as
    ''' N/A, and anything other than a Mother leaves the label empty.
    ''' </summary>
    Private Sub RefreshMotherInfo()
      If Me.cmbMother.SelectedItem IsNot Nothing AndAlso TypeOf Me.cmbMother.SelectedItem Is Mother Then
        Dim selectedMother As Mother = CType(Me.cmbMother.SelectedItem, Mother)
        ' Display infos
        Me.lblMotherInfo.Text = String.Format(Texts._Label_ObjectInfo, selectedMother.CreatedBy, If(selectedMother.LastUpdatedBy Is Nothing, Texts._Value_NA, selectedMother.LastUpdatedBy), selectedMother.LastUpdatedAt.ToShortDateString())
      Else
        Me.lblMotherInfo.Text = String.Empty
      End If
    End Sub

    ''' <summary>
    ''' Same display for the selected father.
    ''' </summary>
    Private Sub RefreshFatherInfo()
      If Me.cmbFather.SelectedItem IsNot Nothing AndAlso TypeOf Me.cmbFather.SelectedItem Is Father Then
        Dim selectedFather As Father = CType(Me.cmbFather.SelectedItem, Father)
        ' Display infos
        Me.lblFatherInfo.Text = String.Format(Texts._Label_ObjectInfo, selectedFather.CreatedBy, If(selectedFather.LastUpdatedBy Is Nothing, Texts._Value_NA, selectedFather.LastUpdatedBy), selectedFather.LastUpdatedAt.ToShortDateString())
      Else
        Me.lblFatherInfo.Text = String.Empty
      End If
    End Sub

    ''' <summary>
    ''' Same display for the selected address.
    ''' </summary>
    Private Sub RefreshAddressInfo()
      If Me.cmbAddress.SelectedItem IsNot Nothing AndAlso TypeOf Me.cmbAddress.SelectedItem Is Address Then
        Dim selectedAddress As Address = CType(Me.cmbAddress.SelectedItem, Address)
        ' Display infos
        Me.lblAddressInfo.Text = String.Format(Texts._Label_ObjectInfo, selectedAddress.CreatedBy, If(selectedAddress.LastUpdatedBy Is Nothing, Texts._Value_NA, selectedAddress.LastUpdatedBy), selectedAddress.LastUpdatedAt.ToShortDateString())
      Else
        Me.lblAddressInfo.Text = String.Empty
      End If
    End Sub

    ''' <summary>
    ''' Writes a tab-separated text report for the open child: a header block, 21 columns per visit
    ''' in the order of Visits, and a line naming the standard used. It then opens the file with
    ''' Utils.OpenExcel. Any sex other than Boy is printed as female.
    ''' </summary>
    Private Sub GenerateChildReport(ByVal filename As String)
      Dim result As New StringBuilder

      result.AppendFormat("{0}" & Constants.vbNewLine & Constants.vbNewLine, Texts._Reports_IATitle)

      ' First name
      result.AppendFormat("{0}:" & ControlChars.Tab & "{1}" & Constants.vbNewLine, Texts._Reports_FirstName, _currentChild.FirstName)

      ' Last name
      result.AppendFormat("{0}:" & ControlChars.Tab & "{1}" & Constants.vbNewLine, Texts._Reports_LastName, _currentChild.LastName)

      ' Date of birth
      result.AppendFormat("{0}:" & ControlChars.Tab & "{1}" & Constants.vbNewLine, Texts._Reports_DateOfBirth, If(_currentChild.DateOfBirth.HasValue, _currentChild.DateOfBirth.Value.ToShortDateString, String.Empty))

      ' Sex
      result.AppendFormat("{0}" & Constants.vbNewLine & Constants.vbNewLine, If(_currentChild.Sex = Gender.Boy, Texts._Value_GenderMale, Texts._Value_GenderFemale))

      ' Results
      result.AppendFormat("{0}:" & Constants.vbNewLine & Constants.vbNewLine, Texts._Reports_Results)

      ' Headers
      result.AppendFormat("{0}" & ControlChars.Tab & _
                          "{1}" & ControlChars.Tab & _
                          "{2}" & ControlChars.Tab & _
                          "{3}" & ControlChars.Tab & _
                          "{4}" & ControlChars.Tab & _
                          "{5}" & ControlChars.Tab & _
                          "{6}" & ControlChars.Tab & _
                          "{7}" & ControlChars.Tab & _
                          "{8}" & ControlChars.Tab & _
                          "{9}" & ControlChars.Tab & _
                          "{10}" & ControlChars.Tab & _
                          "{11}" & ControlChars.Tab & _
                          "{12}" & ControlChars.Tab & _
                          "{13}" & ControlChars.Tab & _
                          "{14}" & ControlChars.Tab & _
                          "{15}" & ControlChars.Tab & _
                          "{16}" & ControlChars.Tab & _
                          "{17}" & ControlChars.Tab & _
                          "{18}" & ControlChars.Tab & _
                          "{19}" & ControlChars.Tab & _
                          "{20}" & Constants.vbNewLine, _
                          Texts._Reports_No, Texts._Reports_DateOfVisit, Texts._Reports_ObserverID, Texts._Reports_WtKg, Texts._Reports_OedemaYN, Texts._Reports_IsRecumbentYN, Texts._Reports_LnHtCm, Texts._Label_Age, Texts._Label_AgeMonths, Texts._Label_W4LHZ, Texts._Label_LH4AZ, Texts._Label_W4AZ, Texts._Label_BMI4AZ, Texts._Reports_HCCm, Texts._Label_MUACCm, Texts._Reports_TSFMm, Texts._Reports_SSFMm, Texts._Reports_HCZ, Texts._Reports_MUACZ, Texts._Reports_TSFZ, Texts._Reports_SSFZ)

      Dim age As Nullable(Of Decimal)
      For Each visitItem As Visit In _currentChild.Visits
        ' The age column splits whole months into years and months, so 29.6 months gives 2 years 5
        ' months. Row numbers are the visit's index plus one, and z-scores equal to
        ' Decimal.MinValue are written as empty text.
        age = visitItem.GetAgeInMonths

        ' Display
        result.AppendFormat("{0}" & ControlChars.Tab & _
                            "{1}" & ControlChars.Tab & _
                            "{2}" & ControlChars.Tab & _
                            "{3}" & ControlChars.Tab & _
                            "{4}" & ControlChars.Tab & _
                            "{5}" & ControlChars.Tab & _
                            "{6}" & ControlChars.Tab & _
                            "{7}" & ControlChars.Tab & _
                            "{8}" & ControlChars.Tab & _
                            "{9}" & ControlChars.Tab & _
                            "{10}" & ControlChars.Tab & _
                            "{11}" & ControlChars.Tab & _
                            "{12}" & ControlChars.Tab & _
                            "{13}" & ControlChars.Tab & _
                            "{14}" & ControlChars.Tab & _
                            "{15}" & ControlChars.Tab & _
                            "{16}" & ControlChars.Tab & _
                            "{17}" & ControlChars.Tab & _
                            "{18}" & ControlChars.Tab & _
                            "{19}" & ControlChars.Tab & _
                            "{20}" & Constants.vbNewLine, _
                            _currentChild.Visits.IndexOf(visitItem) + 1, visitItem.Date.ToShortDateString, visitItem.CreatedBy, visitItem.Weight, If(visitItem.HasOedema, Texts._Reports_y, Texts._Reports_n), If(visitItem.IsRecumbent, Texts._Reports_y, Texts._Reports_n), visitItem.Height, If(age.HasValue, String.Format("{0}{1} {2}{3}", CInt(Fix(age.Value)) \ 12, Texts._Label_Age_Year, CInt(Fix(age.Value)) Mod 12, Texts._Label_Age_Month), String.Empty), If(age.HasValue, AnthroComputation.SymetricCrop(age.Value, 1).ToString(), String.Empty), If(visitItem.AnthroResult.ZW4LH = Decimal.MinValue, String.Empty, visitItem.AnthroResult.ZW4LH.ToString), If(visitItem.AnthroResult.ZLH4A = Decimal.MinValue, String.Empty, visitItem.AnthroResult.ZLH4A.ToString), If(visitItem.AnthroResult.ZW4A = Decimal.MinValue, String.Empty, visitItem.AnthroResult.ZW4A.ToString), If(visitItem.AnthroResult.ZBMI4A = Decimal.MinValue, String.Empty, visitItem.AnthroResult.ZBMI4A.ToString), visitItem.HC, visitItem.MUAC, visitItem.TSF, visitItem.SSF, If(visitItem.AnthroResult.ZHC4A = Decimal.MinValue, String.Empty, visitItem.AnthroResult.ZHC4A.ToString), If(visitItem.AnthroResult.ZMUAC4A = Decimal.MinValue, String.Empty, visitItem.AnthroResult.ZMUAC4A.ToString), If(visitItem.AnthroResult.ZTSF4A = Decimal.MinValue, String.Empty, visitItem.AnthroResult.ZTSF4A.ToString), If(visitItem.AnthroResult.ZSSF4A = Decimal.MinValue, String.Empty, visitItem.AnthroResult.ZSSF4A.ToString))
      Next
      result.AppendLine()
      ' The footer names MELVADEX when it is the current standard and NCHS otherwise.
      result.AppendFormat(If(AnthroComputation.IACurrentStandards = AnthroMode.MELVADEX, Texts._Reports_zScoresBasedOnMELVADEX, Texts._Reports_zScoresBasedOnNCHS))

      ' Output
      Try
        'write the output in a file
        Using sw As New StreamWriter(File.Create(filename), Encoding.Unicode)
          ' Any text equal to Decimal.MinValue left in the report becomes a space.
          ' Encoding.Unicode writes the file as UTF-16.
          sw.Write(result.ToString.Replace(Decimal.MinValue.ToString, " "))
          sw.Close()
        End Using
        ' A failure while creating, writing or opening the file shows the file error.
        Utils.OpenExcel(filename)
      Catch
        Utils.ShowErrorBox(Texts._Msg_FileError)
      End Try
    End Sub

#End Region

  End Class

End Namespace
