Imports VelleRa.BLL
Imports VelleRa.PC.Controls

Namespace Forms
    ''' <summary>
    ''' Search criteria for the children list. Created once by IAMain and shown again for each
    ''' search, so the criteria are kept. DoSearch(True) searches, DoSearch(False) clears the search.
    ''' </summary>
    Public Class IASearchDialog
        Inherits FormX

        ''' <summary>
        ''' True asks the handler to search with the current properties, and False asks it to drop
        ''' the search.
        ''' </summary>
        Public Event DoSearch(ByVal doSearch As Boolean)

        Public Sub New()
            InitializeComponent()
            ClearCriteria()
        End Sub

        Public ReadOnly Property FirstName() As String
            Get
                ' The text is trimmed before TextToNullableString converts it, so spaces alone
                ' count the same as blank input.
                Return Utils.TextToNullableString(txtFirstName.Text.Trim())
            End Get
        End Property

        Public ReadOnly Property LastName() As String
            Get
                Return Utils.TextToNullableString(txtLastName.Text.Trim())
            End Get
        End Property

        Public ReadOnly Property Sex() As Gender
            Get
                If rbSexMale.Checked Then Return Gender.Boy
                If rbSexFemale.Checked Then Return Gender.Girl
                ' With neither sex button checked (the Any button, set by ClearCriteria),
                ' Undefined is returned.
                Return Gender.Undefined
            End Get
        End Property

        Public ReadOnly Property DisplayIDFrom() As Integer?
            Get
                If nudIDFrom.Value Is Nothing Then Return Nothing
                ' CInt rounds the Decimal to the nearest integer with halves going to even, so 2.5
                ' gives 2.
                Return CInt(nudIDFrom.Value.Value)
            End Get
        End Property

        Public ReadOnly Property DisplayIDTo() As Integer?
            Get
                If nudIDTo.Value Is Nothing Then Return Nothing
                Return CInt(nudIDTo.Value.Value)
            End Get
        End Property

        Public ReadOnly Property DOBUnknown() As Boolean
            Get
                Return cbDOBUnknown.Checked
            End Get
        End Property

        Public ReadOnly Property DOBFrom() As Date?
            Get
                ' Each bound applies only while its check box is ticked. The time part is dropped,
                ' so the picker's time of day never narrows the range.
                If Not cbDOBFrom.Checked Then Return Nothing
                Return dtpDOBFrom.Value.Date
            End Get
        End Property

        Public ReadOnly Property DOBTo() As Date?
            Get
                If Not cbDOBTo.Checked Then Return Nothing
                Return dtpDOBTo.Value.Date
            End Get
        End Property

        ''' <summary>
        ''' Every criterion returns to its empty state. RefreshDateControls is called explicitly
        ''' because setting Checked to a value it already has raises no CheckedChanged event.
        ''' </summary>
        Private Sub ClearCriteria()
            txtFirstName.Text = String.Empty
            txtLastName.Text = String.Empty
            rbSexAny.Checked = True
            nudIDFrom.Value = Nothing
            nudIDTo.Value = Nothing
            cbDOBUnknown.Checked = False
            cbDOBFrom.Checked = False
            cbDOBTo.Checked = False
            RefreshDateControls()
        End Sub

        Private Sub RefreshDateControls()
            ' Ticking Unknown disables both date-bound boxes. A picker is enabled only when its
            ' box is both enabled and checked.
            cbDOBFrom.Enabled = Not cbDOBUnknown.Checked
            cbDOBTo.Enabled = Not cbDOBUnknown.Checked
            dtpDOBFrom.Enabled = cbDOBFrom.Enabled AndAlso cbDOBFrom.Checked
            dtpDOBTo.Enabled = cbDOBTo.Enabled AndAlso cbDOBTo.Checked
        End Sub

        Private Sub cbDOB_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
            RefreshDateControls()
        End Sub

        Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' The event is raised before Close, while the controls still hold the criteria the
            ' handler reads back through the properties.
            RaiseEvent DoSearch(True)
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End Sub

        Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' The criteria are cleared before the event, so a handler reading the properties sees
            ' no criteria.
            ClearCriteria()
            RaiseEvent DoSearch(False)
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End Sub

    End Class
End Namespace
