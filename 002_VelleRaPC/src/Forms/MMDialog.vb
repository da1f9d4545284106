Imports VelleRa.BLL

Namespace Forms
Public Class MMDialog
    Inherits VelleRa.PC.Controls.FormX

    ''' <summary>
    ''' Constructor, which takes the clicked Motor Milestone as a parameter, 
    ''' in order to load and display the appropriate criteria as a checkbox list.
    ''' </summary>
    ''' <param name="m">The MotorMilestone which is to be checked for.</param>
    Sub New(ByVal m As MotorMilestone)
        MyBase.New()
        InitializeComponent()
        Dim yPos As Integer = 64
        'Configure the dialog depending on which Motor Milestone has been chosen
        Select Case m
            Case MotorMilestone.MM1 'Able to sit alone
                Me.Text = VelleRa.PC.Resources.Texts.MMDialog_MM1Title
                ' The array bound is the highest index, so (1) holds two checkboxes. Every slot
                ' must be filled by AddCheckBox, because CB_CheckStateChanged reads each element.
                _cbCriteria = New CheckBox(1) {}
                AddCheckBox(0, VelleRa.PC.Resources.Texts.MMDialog_MM1C1, yPos)
                AddCheckBox(1, VelleRa.PC.Resources.Texts.MMDialog_MM1C2, yPos)

            Case MotorMilestone.MM2 'Able to stand alone
                Me.Text = VelleRa.PC.Resources.Texts.MMDialog_MM2Title
                _cbCriteria = New CheckBox(2) {}
                AddCheckBox(0, VelleRa.PC.Resources.Texts.MMDialog_MM2C1, yPos)
                AddCheckBox(1, VelleRa.PC.Resources.Texts.MMDialog_MM2C2, yPos)
                AddCheckBox(2, VelleRa.PC.Resources.Texts.MMDialog_MM2C3, yPos)

            Case MotorMilestone.MM3 'Able to walk with assistance
                Me.Text = VelleRa.PC.Resources.Texts.MMDialog_MM3Title
                _cbCriteria = New CheckBox(2) {}
                AddCheckBox(0, VelleRa.PC.Resources.Texts.MMDialog_MM3C1, yPos)
                AddCheckBox(1, VelleRa.PC.Resources.Texts.MMDialog_MM3C2, yPos)
                AddCheckBox(2, VelleRa.PC.Resources.Texts.MMDialog_MM3C3, yPos)

            Case MotorMilestone.MM4 'Able to walk without assistance
                Me.Text = VelleRa.PC.Resources.Texts.MMDialog_MM4Title
                _cbCriteria = New CheckBox(3) {}
                AddCheckBox(0, VelleRa.PC.Resources.Texts.MMDialog_MM4C1, yPos)
                AddCheckBox(1, VelleRa.PC.Resources.Texts.MMDialog_MM4C2, yPos)
                AddCheckBox(2, VelleRa.PC.Resources.Texts.MMDialog_MM4C3, yPos)
                AddCheckBox(3, VelleRa.PC.Resources.Texts.MMDialog_MM4C4, yPos)

            Case MotorMilestone.MM5 'Able to run
                Me.Text = VelleRa.PC.Resources.Texts.MMDialog_MM5Title
                _cbCriteria = New CheckBox(3) {}
                AddCheckBox(0, VelleRa.PC.Resources.Texts.MMDialog_MM5C1, yPos)
                AddCheckBox(1, VelleRa.PC.Resources.Texts.MMDialog_MM5C2, yPos)
                AddCheckBox(2, VelleRa.PC.Resources.Texts.MMDialog_MM5C3, yPos)
                AddCheckBox(3, VelleRa.PC.Resources.Texts.MMDialog_MM5C4, yPos)

            Case MotorMilestone.MM6 'Able to walk up stairs with or without assistance
                Me.Text = VelleRa.PC.Resources.Texts.MMDialog_MM6Title
                _cbCriteria = New CheckBox(2) {}
                AddCheckBox(0, VelleRa.PC.Resources.Texts.MMDialog_MM6C1, yPos)
                AddCheckBox(1, VelleRa.PC.Resources.Texts.MMDialog_MM6C2, yPos)
                AddCheckBox(2, VelleRa.PC.Resources.Texts.MMDialog_MM6C3, yPos)
        End Select
    End Sub


    ''' <summary>
    ''' An event to handle clicks to the CheckBox. The dialog is closed when all criteria have been met.
    ''' </summary>
    ''' <param name="sender">The CheckBox control that was clicked.</param>
    ''' <param name="e">The event arguments.</param>
    Private Sub CB_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim allTicked As Boolean = True
        ' CheckStateChanged fires on unticking as well, so all boxes are rechecked each time. The
        ' dialog closes only once the last unticked one is ticked.
        For Each cb As CheckBox In _cbCriteria
            If Not cb.Checked Then
                allTicked = False
                Exit For
            End If
        Next
        If allTicked Then
            ' Set before Close so that ShowDialog returns OK to the caller.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' An event to handle clicks to the Cancel button.
    ''' </summary>
    ''' <param name="sender">The Cancel button that was clicked.</param>
    ''' <param name="e">The event arguments.</param>
    ''' <remarks>The dialog is closed and the user's input is discarded.</remarks>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' ShowDialog returns Cancel, so the ticked criteria are not reported as confirmed.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Private method to add a CheckBox to the dialog.
    ''' </summary>
    ''' <param name="arrayIndex">Position in the array of checkboxes</param>
    ''' <param name="text">Display text for the checkbox.</param>
    ''' <param name="curY">Y position at which the checkbox is placed; moved below it on return.</param>
    Private Sub AddCheckBox(ByVal arrayIndex As Integer, ByVal text As String, ByRef curY As Integer)
        _cbCriteria(arrayIndex) = New CheckBox
        _cbCriteria(arrayIndex).CheckAlign = Drawing.ContentAlignment.MiddleLeft
        ' The height comes from the line breaks in the resource text. The displayed text then has
        ' CrLf replaced by spaces and wraps within the fixed 300-pixel width instead.
        _cbCriteria(arrayIndex).Size = New Drawing.Size(_CBWIDTH, CountLines(text) * _LINEHEIGHT)
        _cbCriteria(arrayIndex).Text = text.Replace(vbCrLf, " ")
        _cbCriteria(arrayIndex).Location = New Drawing.Point(_CBPOSX, curY)
        Me.Controls.Add(_cbCriteria(arrayIndex))
        AddHandler _cbCriteria(arrayIndex).CheckStateChanged, AddressOf CB_CheckStateChanged
        'Update the current Y position
        curY += _cbCriteria(arrayIndex).Height + _YSPACING
    End Sub

    ''' <summary>
    ''' Private method to count newlines in a string.
    ''' This is used to calculate the height of the checkboxes as displayed.
    ''' </summary>
    ''' <param name="text">String containing 0 or more linefeed characters.</param>
    ''' <returns>Two more than the number of linefeed characters in the string.</returns>
    Private Shared Function CountLines(ByVal text As String) As Integer
        ' Starts at two so that text with no line feeds still gets two lines of height. Each vbLf
        ' adds one, and CrLf counts once. For example, "a" & vbCrLf & "b" gives 3 lines, so
        ' AddCheckBox makes it 48 pixels high.
        Dim nLines As Integer = 2
        For Each charCur As String In text
            If charCur = vbLf Then nLines += 1
        Next
        Return nLines
    End Function


    Private _cbCriteria() As CheckBox
    Private Const _CBPOSX As Integer = 12
    Private Const _CBWIDTH As Integer = 300
    Private Const _LINEHEIGHT As Integer = 16
    Private Const _YSPACING As Integer = 4

End Class
End Namespace
