Imports VelleRa.BLL
Imports VelleRa.PC.Controls

Namespace Forms
    ''' <summary>
    ''' Asks for a column, a condition and its value(s); Value2 is used only by the Range condition.
    ''' </summary>
    Public Class NSFilterDialog
        Inherits FormX

        Public Sub New(ByVal columnNames As String())
            InitializeComponent()
            ' The column names are the grid headers passed in, and the first one is preselected
            ' when any exist. The condition combo starts with no selection.
            cmbColumn.Items.AddRange(columnNames)
            If cmbColumn.Items.Count > 0 Then cmbColumn.SelectedIndex = 0
            ' Items in the order of NSCondition: Equal, NotEqual, GreaterOrEq, LessOrEq, Range
            cmbCondition.Items.AddRange(New Object() {"=", "<>", ">=", "<=", Resources.Texts.NSFilterDialog_Range})
            txtValue2.Enabled = False
        End Sub

        Public ReadOnly Property ColumnName() As String
            Get
                Return CStr(cmbColumn.SelectedItem)
            End Get
        End Property

        Public ReadOnly Property Condition() As NSCondition
            Get
                ' The combo index is cast straight to NSCondition, so the item order must match
                ' the enum. The value is -1 while nothing is chosen, which btnOK refuses.
                Return CType(cmbCondition.SelectedIndex, NSCondition)
            End Get
        End Property

        Public ReadOnly Property Value1() As String
            Get
                Return txtValue1.Text
            End Get
        End Property

        Public ReadOnly Property Value2() As String
            Get
                ' The second value is Nothing for every condition except Range, even if the box
                ' still holds text.
                Return If(Condition = NSCondition.Range, txtValue2.Text, Nothing)
            End Get
        End Property

        Private Sub cmbCondition_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' The second value box is enabled only for Range.
            txtValue2.Enabled = (Condition = NSCondition.Range)
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Both a column and a condition must be chosen. Return keeps the dialog open. The
            ' values are not checked here.
            If cmbColumn.SelectedIndex < 0 OrElse cmbCondition.SelectedIndex < 0 Then
                Utils.ShowWarningBox(Resources.Texts.NSFilterDialog_SelectCondition)
                Return
            End If
            DialogResult = Windows.Forms.DialogResult.OK
            Close()
        End Sub

    End Class
End Namespace
