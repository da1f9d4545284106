Imports VelleRa.BLL.Core
Imports VelleRa.PC.Controls

Namespace Forms
    ''' <summary>
    ''' Maps survey fields to the columns of an imported file: one label and one combo box (first
    ''' choice empty = not mapped) per field that Survey.CreateSurveyFromExternalData reads.
    ''' </summary>
    Public Class NSImportDialog
        Inherits FormX

        Public Sub New(ByVal columns As List(Of String))
            InitializeComponent()
            ' Rows start at y 3 and step by 27 px. The label sits 3 px lower to line up with its
            ' combo box.
            Dim y As Integer = 3
            For Each f As Survey.Field In _FIELDS
                Dim lbl As New Label()
                lbl.Text = f.ToString()
                lbl.SetBounds(3, y + 3, 150, 15)
                Dim cmb As New ComboBox()
                cmb.DropDownStyle = ComboBoxStyle.DropDownList
                cmb.SetBounds(160, y, 200, 21)
                ' The empty first item at index 0 means not mapped, and it is the starting
                ' selection.
                cmb.Items.Add(String.Empty)
                cmb.SelectedIndex = 0
                For Each column As String In columns
                    cmb.Items.Add(column)
                    ' A column whose name equals the field's enum name, ignoring case, is selected
                    ' automatically. For example, "weight" maps to Field.Weight. The SelectedIndex
                    ' = 0 test keeps only the first such match.
                    If String.Compare(column, f.ToString(), True) = 0 AndAlso cmb.SelectedIndex = 0 Then cmb.SelectedIndex = cmb.Items.Count - 1
                Next
                pnlFields.Controls.Add(lbl)
                pnlFields.Controls.Add(cmb)
                ' Each field's combo is stored by field so Mappings can read its choice back.
                _combos.Add(f, cmb)
                y += 27
            Next
        End Sub

        Public ReadOnly Property Mappings() As Dictionary(Of Survey.Field, String)
            Get
                ' A new dictionary is built on every read. Fields left at the empty item are
                ' omitted, and one column may be mapped to several fields.
                Dim result As New Dictionary(Of Survey.Field, String)
                For Each pair As KeyValuePair(Of Survey.Field, ComboBox) In _combos
                    If pair.Value.SelectedIndex > 0 Then result.Add(pair.Key, CStr(pair.Value.SelectedItem))
                Next
                Return result
            End Get
        End Property

        Private _combos As New Dictionary(Of Survey.Field, ComboBox)
        ''' <summary>
        ''' The array order sets the top-to-bottom order of the rows in the dialog.
        ''' </summary>
        Private Shared ReadOnly _FIELDS As Survey.Field() = {Survey.Field.Sex, Survey.Field.Date, Survey.Field.Cluster, _
            Survey.Field.Team, Survey.Field.DisplayID, Survey.Field.Household, Survey.Field.WeightingFactor, _
            Survey.Field.DateOfBirth, Survey.Field.AgeInMonths, Survey.Field.Weight, Survey.Field.Height, _
            Survey.Field.IsRecumbent, Survey.Field.HasOedema, Survey.Field.HC, Survey.Field.MUAC, Survey.Field.TSF, _
            Survey.Field.SSF, Survey.Field.MM1StateSpecial, Survey.Field.MM2StateSpecial, Survey.Field.MM3StateSpecial, _
            Survey.Field.MM4StateSpecial, Survey.Field.MM5StateSpecial, Survey.Field.MM6StateSpecial, _
            Survey.Field.District, Survey.Field.Province, Survey.Field.AddressState, Survey.Field.Country, _
            Survey.Field.SALBLevel1, Survey.Field.SALBLevel2}

    End Class
End Namespace
