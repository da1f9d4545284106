' Edits a single mother or father record in a dialog. On Load it picks or creates the record, sets
' the title and fills the controls. While the user edits, the handlers keep the age and BMI labels
' current and apply the date-of-birth rules. Save copies the controls back to the record and asks
' it to apply its changes. The flag _suspendEvents stops handlers from reacting to values the code
' sets itself, and _dobPrevDate holds the last accepted date so the approximate-date logic can
' tell a user's day edit from its own.
Imports System.Windows.Forms

Imports VelleRa.BLL
Imports VelleRa.BLL.Core
Imports VelleRa.BLL.Tools
Imports VelleRa.PC.Controls

Namespace Forms
    Public Class IAParentDialog
        Inherits FormX

        Public Sub New(ByVal isMother As Boolean)
            Me.New(Nothing, isMother)
        End Sub

        ''' <summary>
        ''' The parent may be Nothing. In that case Load creates a new Mother or Father, based on
        ''' isMother, and the dialog edits that new record.
        ''' </summary>
        Public Sub New(ByVal parent As Parent, ByVal isMother As Boolean)
            ' This call is required by the Windows Form Designer.
            InitializeComponent()

            ' Set local references
            _currentParent = parent
            _isMother = isMother

            ' Wire up event handlers
            AddHandler Load, AddressOf IAParentDialog_Load
        End Sub

#Region "Local fields"

        ''' <summary>
        ''' Read through CurrentParent. When the dialog starts empty, this stays Nothing until Load
        ''' runs.
        ''' </summary>
        Private _currentParent As Parent
        Private _isMother As Boolean
        ''' <summary>
        ''' True while code writes control values, so the date handlers exit without re-validating
        ''' or randomizing.
        ''' </summary>
        Private _suspendEvents As Boolean
        Private _random As New Random
        ''' <summary>
        ''' The last date-of-birth value the handlers accepted. The approximate-date check compares
        ''' its Day with the picker's day.
        ''' </summary>
        Private _dobPrevDate As Date = Date.MinValue

#End Region

#Region "Properties"

        ''' <summary>
        ''' Exposes the parent
        ''' </summary>
        Public ReadOnly Property CurrentParent() As Parent
            Get
                Return _currentParent
            End Get
        End Property

#End Region

#Region "Event handling"

        ''' <summary>
        ''' The title depends on whether a record was passed in and on _isMother. An existing
        ''' record's title includes its DisplayName.
        ''' </summary>
        Private Sub IAParentDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs)
            ' Parent
            ' Title
            If _currentParent Is Nothing Then
                If _isMother Then
                    ' Parent
                    _currentParent = New Mother
                    ' Title
                    Text = Resources.Texts.IAParentDialog_MotherTitleNew
                Else
                    ' Parent
                    _currentParent = New Father
                    ' Title
                    Text = Resources.Texts.IAParentDialog_FatherTitleNew
                End If
            Else
                If _isMother Then
                    Text = String.Format(Resources.Texts.IAParentDialog_MotherTitle, _currentParent.DisplayName)
                Else
                    Text = String.Format(Resources.Texts.IAParentDialog_FatherTitle, _currentParent.DisplayName)
                End If
            End If

            ' Avoid unwanted event handling
            _suspendEvents = True

            ' Populate values
            txtFirstName.Text = Utils.NullableStringToText(_currentParent.FirstName)
            txtLastName.Text = Utils.NullableStringToText(_currentParent.LastName)
            ' A missing date shows today so the picker holds a valid value. The unknown checkbox
            ' set below records that the date is actually absent.
            dtpDateOfBirth.Value = If(_currentParent.DateOfBirth.HasValue, _currentParent.DateOfBirth.Value, Date.Today)
            _dobPrevDate = dtpDateOfBirth.Value
            cbDateIsApprox.Checked = _currentParent.DateOfBirthIsApprox
            ' NOTE: We assume a parent already has an unknown date of birth if it has no set value
            cbDateIsUnknown.Checked = Not _currentParent.DateOfBirth.HasValue
            ' Height and weight can be absent, which RefreshBMI handles by showing N/A.
            nudHeight.Value = _currentParent.Height
            nudWeight.Value = _currentParent.Weight
            txtNotes.Text = Utils.NullableStringToText(_currentParent.Notes)

            ' Stop avoiding events
            _suspendEvents = False

            ' Update label values
            RefreshAge()
            RefreshBMI()
        End Sub

        ''' <summary>
        ''' With the approximate box checked, only month or year edits are accepted. For example, if
        ''' the previous date is 1990-03-14 and the user sets day 15, the picker returns to the
        ''' 14th. If the user moves to April instead, the day stays 14 and is then replaced by a
        ''' random day from 1 to 30.
        ''' </summary>
        Private Sub dtpDateOfBirth_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If Not _suspendEvents Then
                ' Perform validations
                If cbDateIsApprox.Checked Then
                    ' Avoid adjusting twice for each adjustment :)
                    If Not _dobPrevDate.Day = dtpDateOfBirth.Value.Day Then
                        _suspendEvents = True
                        dtpDateOfBirth.Value = _dobPrevDate
                        _suspendEvents = False

                        Exit Sub
                    End If

                    ' Setting Value raises this handler again, and the suspend flag makes that
                    ' nested call return at once.
                    _suspendEvents = True
                    ' The upper bound of Next is exclusive, so one is added and the day falls in
                    ' 1 to DaysInMonth. For a 30-day month that is 1 to 30.
                    dtpDateOfBirth.Value = New Date(dtpDateOfBirth.Value.Year, dtpDateOfBirth.Value.Month, _random.Next(1, Date.DaysInMonth(dtpDateOfBirth.Value.Year, dtpDateOfBirth.Value.Month) + 1))
                    _suspendEvents = False
                End If
                ' Date of birth cannot be in the future
                If dtpDateOfBirth.Value > Date.Today Then
                    _suspendEvents = True
                    dtpDateOfBirth.Value = Date.Today
                    _suspendEvents = False
                End If

                ' Stored after any clamping, so the next day comparison uses the value actually
                ' shown.
                _dobPrevDate = dtpDateOfBirth.Value

                RefreshAge()
            End If
        End Sub

        ''' <summary>
        ''' Randomizes the day only when the box becomes checked. Unchecking it leaves the current
        ''' date unchanged.
        ''' </summary>
        Private Sub cbDateIsApprox_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If Not _suspendEvents Then
                ' Random day assignment to avoid familie clusters of DOBs
                If cbDateIsApprox.Checked Then
                    _suspendEvents = True
                    dtpDateOfBirth.Value = New Date(dtpDateOfBirth.Value.Year, dtpDateOfBirth.Value.Month, _random.Next(1, Date.DaysInMonth(dtpDateOfBirth.Value.Year, dtpDateOfBirth.Value.Month) + 1))
                    ' The clamp runs while events are suspended, so the date handler does not
                    ' react to it.
                    If dtpDateOfBirth.Value > Date.Today Then dtpDateOfBirth.Value = Date.Today
                    _dobPrevDate = dtpDateOfBirth.Value
                    _suspendEvents = False
                End If
            End If
        End Sub

        ''' <summary>
        ''' An unknown date also disables the approximate option and the picker. Their values stay
        ''' as they are and are ignored when computing the age.
        ''' </summary>
        Private Sub cbDateIsUnknown_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            ' Disable the entry when the value is unknown
            If cbDateIsUnknown.Checked Then
                cbDateIsApprox.Enabled = False
                dtpDateOfBirth.Enabled = False
            Else
                cbDateIsApprox.Enabled = True
                dtpDateOfBirth.Enabled = True
            End If

            RefreshAge()
        End Sub

        Private Sub nudWeight_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RefreshBMI()
        End Sub

        Private Sub nudHeight_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            RefreshBMI()
        End Sub

        Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Store values
            _currentParent.FirstName = Utils.TextToNullableString(txtFirstName.Text)
            _currentParent.LastName = Utils.TextToNullableString(txtLastName.Text)
            ' When the date is unknown, an empty Nullable is saved whatever the picker shows. The
            ' approximate flag is still stored as checked.
            _currentParent.DateOfBirth = If(cbDateIsUnknown.Checked, New Nullable(Of Date), dtpDateOfBirth.Value)
            _currentParent.DateOfBirthIsApprox = cbDateIsApprox.Checked
            _currentParent.Height = nudHeight.Value
            _currentParent.Weight = nudWeight.Value
            _currentParent.Notes = Utils.TextToNullableString(txtNotes.Text)

            ' Save changes
            Try
                ' A failure is shown and logged, and the dialog closes with Cancel.
                _currentParent.ApplyDataChanges()
            Catch ex As Exception
                Utils.ShowErrorBox(Resources.Texts._Msg_SaveError)
                XMLLog.Log(Date.Now, XMLLog.LogLevel.Error, String.Format("{0}" & vbNewLine & vbNewLine & "Stack trace: {1}", ex.Message, ex.StackTrace))
                DialogResult = Windows.Forms.DialogResult.Cancel
                Close()
                Exit Sub
            End Try

            ' Only reached when ApplyDataChanges did not throw.
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End Sub

        Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs)
            DialogResult = Windows.Forms.DialogResult.Cancel
            Close()
        End Sub

#End Region

#Region "Private methods"

        ''' <summary>
        ''' Computes the age of the parent and displays it
        ''' </summary>
        Private Sub RefreshAge()
            If Not cbDateIsUnknown.Checked Then
                ' Whole months from the date of birth up to today, converted to Integer before the
                ' age text is formatted.
                Dim iAge As Integer = CInt(AnthroComputation.GetAgeInMonths(dtpDateOfBirth.Value, Date.Today))
                lblAge.Text = Utils.GetLocalizedAgeFromMonths(iAge)
            Else
                lblAge.Text = String.Format("{0}: {1}", Resources.Texts._Label_Age, Resources.Texts._Value_NA)
            End If
        End Sub

        Private Sub RefreshBMI()
            If nudWeight.Value.HasValue AndAlso nudHeight.Value.HasValue Then
                ' BMI is computed from the weight and height, passed through SymetricCrop with 1,
                ' and shown as text. It is shown only when both values are present.
                lblBMI.Text = AnthroComputation.SymetricCrop(AnthroComputation.ComputeExactBMI(nudWeight.Value.Value, nudHeight.Value.Value), 1).ToString
            Else
                lblBMI.Text = Resources.Texts._Value_NA
            End If
        End Sub

#End Region
    End Class
End Namespace
