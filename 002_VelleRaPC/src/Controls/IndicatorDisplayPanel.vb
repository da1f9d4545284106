' Panel that shows a percentile and a z-score for each anthropometric indicator. The constructor
' maps each Indicator enum value to its track bar, percentile label and z-score label through
' three arrays, and DisplayResult and Clear loop over every enum value and write through those
' arrays. The length/height captions are rewritten only when the result's IsLength flag changes.
' Each graph button click is passed on as its own panel event, and SetCurrentStandard decides
' which of the age-based graph buttons can be pressed.
Namespace Controls
Partial Public Class IndicatorDisplayPanel

#Region " Member Variables "

    ''' <summary>
    ''' Holds the IsLength flag of the last displayed result. It is Nothing until the first
    ''' DisplayResult call, so that first call always sets the captions. Clear does not reset it, so
    ''' captions keep their last wording.
    ''' </summary>
    Private _prevARIsLength As Nullable(Of Boolean) = Nothing

    ''' <summary>
    ''' These three arrays are indexed directly by Indicator value, so every enum value must be a
    ''' valid index below the enum's member count.
    ''' </summary>
    Private _percentileTrackBars() As TrackBar
    Private _percentileLabels() As Label
    Private _zScoreLabels() As Label

#End Region

#Region " Constructors "

    Public Sub New()
        Me.InitializeComponent()

        ' c is the number of Indicator members. ReDim (c - 1) gives indices 0 to c - 1, one slot
        ' per member.
        Dim c As Integer = System.Enum.GetValues(GetType(BLL.Indicator)).Length

        ReDim Me._percentileTrackBars(c - 1)
        Me._percentileTrackBars(BLL.Indicator.Weight4LengthOrHeight) = Me.tkbW4LH
        Me._percentileTrackBars(BLL.Indicator.Weight4Age) = Me.tkbW4A
        Me._percentileTrackBars(BLL.Indicator.LengthOrHeight4Age) = Me.tkbLH4A
        Me._percentileTrackBars(BLL.Indicator.Bmi4Age) = Me.tkbBMI4A
        Me._percentileTrackBars(BLL.Indicator.Hc4Age) = Me.tkbHC4A
        Me._percentileTrackBars(BLL.Indicator.MUAC4Age) = Me.tkbMUAC4A
        Me._percentileTrackBars(BLL.Indicator.TSF4Age) = Me.tkbTSF4A
        Me._percentileTrackBars(BLL.Indicator.SSF4Age) = Me.tkbSSF4A

        ReDim Me._percentileLabels(c - 1)
        Me._percentileLabels(BLL.Indicator.Weight4LengthOrHeight) = Me.lblW4LHP
        Me._percentileLabels(BLL.Indicator.Weight4Age) = Me.lblW4AP
        Me._percentileLabels(BLL.Indicator.LengthOrHeight4Age) = Me.lblLH4AP
        Me._percentileLabels(BLL.Indicator.Bmi4Age) = Me.lblBMI4AP
        Me._percentileLabels(BLL.Indicator.Hc4Age) = Me.lblHC4AP
        Me._percentileLabels(BLL.Indicator.MUAC4Age) = Me.lblMUAC4AP
        Me._percentileLabels(BLL.Indicator.TSF4Age) = Me.lblTSF4AP
        Me._percentileLabels(BLL.Indicator.SSF4Age) = Me.lblSSF4AP

        ReDim Me._zScoreLabels(c - 1)

        Me._zScoreLabels(BLL.Indicator.Weight4LengthOrHeight) = Me.lblW4LHZ
        Me._zScoreLabels(BLL.Indicator.Weight4Age) = Me.lblW4AZ
        Me._zScoreLabels(BLL.Indicator.LengthOrHeight4Age) = Me.lblLH4AZ
        Me._zScoreLabels(BLL.Indicator.Bmi4Age) = Me.lblBMI4AZ
        Me._zScoreLabels(BLL.Indicator.Hc4Age) = Me.lblHC4AZ
        Me._zScoreLabels(BLL.Indicator.MUAC4Age) = Me.lblMUAC4AZ
        Me._zScoreLabels(BLL.Indicator.TSF4Age) = Me.lblTSF4AZ
        Me._zScoreLabels(BLL.Indicator.SSF4Age) = Me.lblSSF4AZ
    End Sub

#End Region

#Region " Events "

    Public Event GraphButtonClickedW4LH As EventHandler
    Public Event GraphButtonClickedLH4A As EventHandler
    Public Event GraphButtonClickedW4A As EventHandler
    Public Event GraphButtonClickedBMI4A As EventHandler
    Public Event GraphButtonClickedHC4A As EventHandler
    Public Event GraphButtonClickedMUAC4A As EventHandler
    Public Event GraphButtonClickedTSF4A As EventHandler
    Public Event GraphButtonClickedSSF4A As EventHandler

#End Region

#Region " Public Members "

    Public Sub DisplayResult(ByVal ar As BLL.Core.AnthropometricResult)
        Me.Enabled = True
        ' Worked example: the first call with IsLength True sets the length captions. A later call
        ' with IsLength False swaps to the height captions. Repeated calls with the same flag skip
        ' the caption writes.
        If Not Me._prevARIsLength.HasValue OrElse ar.IsLength <> Me._prevARIsLength.Value Then
            Me._prevARIsLength = ar.IsLength

            If ar.IsLength Then
                Me.lblW4LH.Text = Resources.Texts._Label_W4L
                Me.lblLH4A.Text = Resources.Texts._Label_L4A
            Else
                Me.lblW4LH.Text = Resources.Texts._Label_W4H
                Me.lblLH4A.Text = Resources.Texts._Label_H4A
            End If
        End If

        Dim p, z As Decimal
        For Each e As BLL.Indicator In GetType(BLL.Indicator).GetEnumValues
            p = ar.GetPercentile(e)
            z = ar.GetZScore(e)

            ' Falls back when the percentile is not positive. A z-score above 3 pins the bar at
            ' 100, the Decimal.MinValue "no value" marker centres it at 50, and anything else puts
            ' it at 0. For example, p = 0 with z = 3.4 gives 100, and with z = -3.4 it gives 0. A
            ' positive percentile is rounded by CInt, so 97.6 becomes 98.
            Me._percentileTrackBars(e).Value = If(p > 0, CInt(p), If(z > 3, 100, If(z = Decimal.MinValue, 50, 0)))
            ' Decimal.MinValue marks a missing value and shows the NA text. Otherwise N1 gives one
            ' decimal place, so 12.345 shows as 12.3 in the current culture.
            Me._percentileLabels(e).Text = If(p = Decimal.MinValue, Resources.Texts._Value_NA, p.ToString("N1"))
            Me._zScoreLabels(e).Text = If(z = Decimal.MinValue, Resources.Texts._Value_NA, z.ToString("N2"))
            SetZLabelColor(Me._zScoreLabels(e), z)
        Next
    End Sub

    ''' <summary>
    ''' Disables the panel, centres every bar and shows NA. Passing Decimal.MinValue to
    ''' SetZLabelColor gives the neutral transparent style.
    ''' </summary>
    Public Sub Clear()
        Me.Enabled = False
        For Each e As BLL.Indicator In GetType(BLL.Indicator).GetEnumValues
            Me._percentileTrackBars(e).Value = 50
            Me._percentileLabels(e).Text = Resources.Texts._Value_NA
            Me._zScoreLabels(e).Text = Resources.Texts._Value_NA
            SetZLabelColor(Me._zScoreLabels(e), Decimal.MinValue)
        Next
    End Sub

    ''' <summary>
    ''' Only MELVADEX mode enables the five extra age-based graph buttons. The
    ''' weight-for-length/height, length/height-for-age and weight-for-age buttons are not touched
    ''' here.
    ''' </summary>
    Public Sub SetCurrentStandard(ByVal am As BLL.AnthroMode)
        If am = BLL.AnthroMode.MELVADEX Then
            Me.btnBMI4A.Enabled = True
            Me.btnHC4A.Enabled = True
            Me.btnMUAC4A.Enabled = True
            Me.btnTSF4A.Enabled = True
            Me.btnSSF4A.Enabled = True
        Else
            Me.btnBMI4A.Enabled = False
            Me.btnHC4A.Enabled = False
            Me.btnMUAC4A.Enabled = False
            Me.btnTSF4A.Enabled = False
            Me.btnSSF4A.Enabled = False
        End If
    End Sub

#End Region

#Region " Private Members "

#Region " Event Handlers "

    ''' <summary>
    ''' Each handler raises its event with the panel, not the button, as sender.
    ''' </summary>
    Private Sub btnW4LH_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent GraphButtonClickedW4LH(Me, EventArgs.Empty)
    End Sub

    Private Sub btnLH4A_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent GraphButtonClickedLH4A(Me, EventArgs.Empty)
    End Sub

    Private Sub btnW4A_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent GraphButtonClickedW4A(Me, EventArgs.Empty)
    End Sub

    Private Sub btnBMI4A_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent GraphButtonClickedBMI4A(Me, EventArgs.Empty)
    End Sub

    Private Sub btnHC4A_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent GraphButtonClickedHC4A(Me, EventArgs.Empty)
    End Sub

    Private Sub btnMUAC4A_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent GraphButtonClickedMUAC4A(Me, EventArgs.Empty)
    End Sub

    Private Sub btnTSF4A_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent GraphButtonClickedTSF4A(Me, EventArgs.Empty)
    End Sub

    Private Sub btnSSF4A_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent GraphButtonClickedSSF4A(Me, EventArgs.Empty)
    End Sub

#End Region

    ''' <summary>
    ''' Colour bands by absolute z: below 1 is green, below 2 goldenrod, below 3 orange-red, and 3
    ''' or more black. For example, z = -2.5 gives 2.5, which is orange-red.
    ''' Math.Abs(Decimal.MinValue) is Decimal.MaxValue, so the missing-value marker fails the first
    ''' three tests. The marker check must come before the Else, or missing values would be painted
    ''' black.
    ''' </summary>
    Private Shared Sub SetZLabelColor(ByVal zlabel As Label, ByVal value As Decimal)
        If Math.Abs(value) < 1 Then
            zlabel.BackColor = Color.Green
            zlabel.ForeColor = Color.White
        ElseIf Math.Abs(value) < 2 Then
            zlabel.BackColor = Color.Goldenrod
            zlabel.ForeColor = Color.White
        ElseIf Math.Abs(value) < 3 Then
            zlabel.BackColor = Color.OrangeRed
            zlabel.ForeColor = Color.White
        ElseIf value = Decimal.MinValue Then
            zlabel.BackColor = Color.Transparent
            zlabel.ForeColor = Color.Black
        Else
            zlabel.BackColor = Color.Black
            zlabel.ForeColor = Color.White
        End If
    End Sub

#End Region

End Class
End Namespace
