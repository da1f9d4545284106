' Edits a cloned AdditionalData through a two-level tree: top-level nodes are sections, and their
' child nodes are that section's variables. A dictionary maps each tree node to the Section or
' Variable it shows. Toolbar, text and numeric handlers look up the selected node's object there
' and write edits straight into it. RefreshTree rebuilds the tree and the map from the data, and
' RefreshForSelectedItem loads the selected object into the edit controls. Both set a suspend flag
' so that filling controls in code does not write back into the data. EditedData exposes the
' edited clone.
Imports System.ComponentModel
Imports VelleRa.BLL.Core.Data
Imports VelleRa.PC.Controls

Namespace Forms
''' <summary>
'''   Dialog where an user can add new sections and vars....
''' </summary>
''' <remarks>
'''   The Dialog design and code seems pretty complex, the explanation here is to avoid a misconception:
'''   a section could be seen as a special kind of variable, being the grouping variable a variable without
'''   more data. So both concepts could be unified in a single one for user interface, but on DB level
'''   these both concepts are different.
'''   So, to take our objects to this structure, section and variable have a one to many relation: for each
'''   section there could be a collection of variables (0 to n).
''' </remarks>
Public Partial Class AdditionalDataDialog
    Inherits FormX

#Region " Attributes "

    ''' <summary>
    ''' Working clone that every handler edits and EditedData returns.
    ''' </summary>
    Private _editedAddData As AdditionalData
    ''' <summary>
    ''' Node-to-object map that the whole dialog relies on; RefreshTree rebuilds it and the add
    ''' handlers extend it. Any node missing from it makes the selected-item lookup throw.
    ''' </summary>
    Private _nodeDataLinks As New Dictionary(Of TreeNode, Object)
    ''' <summary>
    ''' True while code fills the edit controls itself, so their change handlers return early
    ''' instead of writing the displayed values back into the data objects.
    ''' </summary>
    Private _suspendEditionEvents As Boolean

#End Region

#Region " Constructor "

    Public Sub New(ByVal template As AdditionalData)
        Me.InitializeComponent()
        ' Edits are made on a clone of the template, and EditedData hands that clone back.
        _editedAddData = CType(template.Clone, AdditionalData)

    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property EditedData() As AdditionalData
        Get
            Return _editedAddData
        End Get
    End Property

    Private ReadOnly Property _CurrentSelectedItem() As Object
        Get
            ' The selected node must be a key in the map. Edit controls sit in pnlEdition, which
            ' RefreshForSelectedItem disables when nothing is selected.
            Return _nodeDataLinks.Item(Me.tvAddData.SelectedNode)
        End Get
    End Property

#End Region

#Region " Events "

    Private Sub AdditionalDataDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Builds the tree from the cloned data and sets up the edit panel for the current
        ' selection.
        Me.RefreshTree()

    End Sub

    Private Sub tvAddData_AfterSelect(ByVal sender As System.Object, _
                                      ByVal e As System.Windows.Forms.TreeViewEventArgs)

        Me.RefreshForSelectedItem()

    End Sub

    Private Sub tsbNewSection_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs)

        ' A new section starts with an empty ID and description. Selecting its node loads it into
        ' the edit panel, where txtID_Validating refuses to let focus leave while the ID stays
        ' blank.
        Dim newSection As New Section(String.Empty, String.Empty)
        Dim newNode As TreeNode
        Me._editedAddData.Sections.Add(newSection)
        ' Node text is the ID, which is empty here; txtID_TextChanged keeps it in sync afterwards.
        ' Image index 0 marks sections and 1 marks variables.
        newNode = Me.tvAddData.Nodes.Add(newSection.ID)
        newNode.ImageIndex = 0 : newNode.SelectedImageIndex = 0
        Me._nodeDataLinks.Add(newNode, newSection)
        Me.tvAddData.SelectedNode = newNode

    End Sub

    Private Sub tsbNewVariable_Click(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs)

        ' Every new variable starts as Text; the type radio buttons can replace it with a Num or
        ' Date object later.
        Dim newVariable As Variable = New Text(String.Empty, String.Empty, Nothing)
        Dim newNode As TreeNode

        ' Relies on the tree having only two levels: if the selection is not a section, it is a
        ' variable whose parent node is its section.
        If TypeOf Me._nodeDataLinks(Me.tvAddData.SelectedNode) Is Section Then
            '-- new var with a section sel: adding the variable to that section and creating new child tree node
            CType(Me._nodeDataLinks(Me.tvAddData.SelectedNode), Section).Variables.Add(newVariable)
            newNode = Me.tvAddData.SelectedNode.Nodes.Add(newVariable.ID)
        Else
            '-- a new var created when another var is sel: adding the var to that var's parent section
            '-- (that it's an error on prev. design in DataBase.mdb/ZSectionTemplate) and creating 
            '-- new child tree node for the parent section
            CType(Me._nodeDataLinks(Me.tvAddData.SelectedNode.Parent), Section).Variables.Add(newVariable)
            ' The new variable is appended to the selected variable's section, so it appears as a
            ' sibling at the end of that section.
            newNode = Me.tvAddData.SelectedNode.Parent.Nodes.Add(newVariable.ID)
        End If
        newNode.ImageIndex = 1 : newNode.SelectedImageIndex = 1
        Me._nodeDataLinks.Add(newNode, newVariable)
        Me.tvAddData.SelectedNode = newNode

    End Sub

    Private Sub tsbDelete_Click(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs)

        Dim deleted As Object

        ' Removes from the data model only; RefreshTree then rebuilds every node and the map.
        ' Deleting a section therefore also drops its variables from the tree.
        deleted = Me._nodeDataLinks(Me.tvAddData.SelectedNode)
        If TypeOf deleted Is Section Then
            Me._editedAddData.Sections.Remove(CType(deleted, Section))
        Else
            CType(Me._nodeDataLinks(Me.tvAddData.SelectedNode.Parent), Section). _
                                                                Variables.Remove(CType(deleted, Variable))
        End If
        Me.RefreshTree()

    End Sub

    Private Sub rbType_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim oldVariable As Variable
        Dim newVariable As Variable
        Dim containerSection As Section

        ' Type changes only run when the user clicks a button, not while RefreshForSelectedItem
        ' sets the button that matches the loaded variable.
        If Me._suspendEditionEvents Then
            Return
        End If
        ' Only reached for a variable, because pnlVariable is hidden when a section is selected.
        oldVariable = CType(Me._CurrentSelectedItem, Variable)
        If Me.rbTypeText.Checked Then
            ' Changing type builds a new object that keeps the ID and description but drops
            ' type-specific values, such as a Num's min and max.
            newVariable = New Text(oldVariable.ID, oldVariable.Description, String.Empty)
        ElseIf Me.rbTypeNumeric.Checked Then
            newVariable = New Num(oldVariable.ID, oldVariable.Description, Nothing, Nothing, Nothing)
            Me.nudMinValue.Value = Nothing : Me.nudMaxValue.Value = Nothing
        Else
            newVariable = New [Date](oldVariable.ID, oldVariable.Description, Nothing)
        End If

        '-- Replace the new variable in the place, but in database compat. model also in the section
        containerSection = CType(Me._nodeDataLinks(Me.tvAddData.SelectedNode.Parent), Section)
        ' Inserting at the old index before removing keeps the variable's position. For example,
        ' with the old variable at index 2, the new one goes in at 2, the old shifts to 3, and is
        ' then removed.
        containerSection.Variables.Insert(containerSection.Variables.IndexOf(oldVariable), newVariable)
        containerSection.Variables.Remove(oldVariable)
        ' Repoints the node so later edits reach the replacement; the node text stays because the
        ' ID is unchanged.
        Me._nodeDataLinks(Me.tvAddData.SelectedNode) = newVariable

        ' Min and max controls are shown only for numeric variables.
        Me.lblMin.Visible = Me.rbTypeNumeric.Checked
        Me.lblMax.Visible = Me.rbTypeNumeric.Checked
        Me.nudMinValue.Visible = Me.rbTypeNumeric.Checked
        Me.nudMaxValue.Visible = Me.rbTypeNumeric.Checked

    End Sub

    Private Sub txtID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim newID As String

        If Me._suspendEditionEvents Then
            Return
        End If
        ' A blank ID is accepted here while typing; txtID_Validating blocks leaving the box with
        ' it.
        newID = Me.txtID.Text.Trim
        If TypeOf Me._CurrentSelectedItem Is Section Then
            CType(Me._CurrentSelectedItem, Section).ID = newID
        Else
            CType(Me._CurrentSelectedItem, Variable).ID = newID
        End If
        ' The tree label follows the ID as it is typed.
        Me.tvAddData.SelectedNode.Text = newID

    End Sub

    Private Sub txtID_Validating(ByVal sender As System.Object, ByVal e As CancelEventArgs)

        If Me._suspendEditionEvents Then
            Return
        End If
        If Me.txtID.Text.Trim.Length = 0 Then
            Utils.ShowErrorBox(Resources.Texts.AdditionalDataDialog_MsgInvalidID)
            ' Cancelling keeps focus in the ID box until a non-blank ID is entered.
            e.Cancel = True
        End If

    End Sub

    Private Sub txtDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Me._suspendEditionEvents Then
            Return
        End If
        If TypeOf Me._CurrentSelectedItem Is Section Then
            CType(Me._CurrentSelectedItem, Section).Description = Utils.TextToNullableString(Me.txtDescription.Text)
        Else
            CType(Me._CurrentSelectedItem, Variable).Description = Utils.TextToNullableString(Me.txtDescription.Text)
        End If

    End Sub

    Private Sub nudMinValue_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Me._suspendEditionEvents Then
            Return
        End If
        ' Clamps min to max when both are set. For example, with max 5, typing min 10 resets min
        ' to 5 and stores 5. The flag stops the reassignment from re-entering this handler. If
        ' either bound is empty, no check is made.
        If Me.nudMinValue.Value IsNot Nothing Then
            If Me.nudMaxValue.Value IsNot Nothing Then
                If Me.nudMinValue.Value > Me.nudMaxValue.Value Then
                    Me._suspendEditionEvents = True
                    Me.nudMinValue.Value = Me.nudMaxValue.Value
                    Me._suspendEditionEvents = False
                End If
            End If
        End If
        ' Stored only when the selected item is a Num.
        Dim selectedItem As Num = TryCast(Me._CurrentSelectedItem, Num)
        If selectedItem IsNot Nothing Then
            selectedItem.Min = Me.nudMinValue.Value
        End If

    End Sub

    Private Sub nudMaxValue_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        If Me._suspendEditionEvents Then
            Return
        End If
        If Me.nudMinValue.Value IsNot Nothing Then
            If Me.nudMaxValue.Value IsNot Nothing Then
                ' Mirror of the min clamp: with min 8, typing max 3 raises max to 8.
                If Me.nudMinValue.Value > Me.nudMaxValue.Value Then
                    Me._suspendEditionEvents = True
                    Me.nudMaxValue.Value = Me.nudMinValue.Value
                    Me._suspendEditionEvents = False
                End If
            End If
        End If
        Dim selectedItem As Num = TryCast(Me._CurrentSelectedItem, Num)
        If selectedItem IsNot Nothing Then
            selectedItem.Max = Me.nudMaxValue.Value
        End If

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '-- Accept button
        Me.DialogResult = DialogResult.OK
        ' Nothing is copied on OK, because all edits were already made on the clone.
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        '-- Cancel button
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

#End Region

#Region " Methods "

    Private Sub RefreshTree()

        Dim sectionNode As TreeNode
        Dim varNode As TreeNode

        ' Suppresses edit handlers while nodes and controls are rebuilt.
        Me._suspendEditionEvents = True
        Me.tvAddData.Nodes.Clear()
        ' Cleared together with the tree so that the map holds only the current nodes.
        Me._nodeDataLinks.Clear()
        For Each sect As Section In Me._editedAddData.Sections
            sectionNode = Me.tvAddData.Nodes.Add(sect.ID)
            sectionNode.ImageIndex = 0 : sectionNode.SelectedImageIndex = 0
            Me._nodeDataLinks.Add(sectionNode, sect)
            For Each var As Variable In sect.Variables
                varNode = sectionNode.Nodes.Add(var.ID)
                varNode.ImageIndex = 1 : varNode.SelectedImageIndex = 1
                Me._nodeDataLinks.Add(varNode, var)
            Next var
        Next sect
        ' Expanded so every variable is visible under its section.
        Me.tvAddData.ExpandAll()
        Me.RefreshForSelectedItem()
        Me._suspendEditionEvents = False

    End Sub

    Private Sub RefreshForSelectedItem()

        Me._suspendEditionEvents = True
        ' With no selection, editing is disabled and the boxes are cleared.
        If Me.tvAddData.SelectedNode Is Nothing Then
            Me.tsbNewVariable.Enabled = False
            Me.tsbDelete.Enabled = False
            Me.pnlEdition.Enabled = False
            Me.pnlVariable.Visible = False
            Me.txtID.Clear()
            Me.txtDescription.Clear()
        Else
            Me.tsbNewVariable.Enabled = True
            Me.tsbDelete.Enabled = True
            Me.pnlEdition.Enabled = True
            If TypeOf Me._CurrentSelectedItem Is Section Then
                Me.pnlVariable.Visible = False
                Me.txtID.Text = CType(Me._CurrentSelectedItem, Section).ID
                Me.txtDescription.Text = CType(Me._CurrentSelectedItem, Section).Description
                Me.txtID.Focus()
            Else
                Me.pnlVariable.Visible = True
                Me.txtID.Text = CType(Me._CurrentSelectedItem, Variable).ID
                Me.txtDescription.Text = CType(Me._CurrentSelectedItem, Variable).Description
                ' The variable's runtime type picks the radio button; anything that is neither
                ' Text nor Num is shown as Date.
                If TypeOf Me._CurrentSelectedItem Is Text Then
                    Me.rbTypeText.Checked = True
                ElseIf TypeOf Me._CurrentSelectedItem Is Num Then
                    Me.rbTypeNumeric.Checked = True
                    Me.nudMinValue.Value = CType(Me._CurrentSelectedItem, Num).Min
                    Me.nudMaxValue.Value = CType(Me._CurrentSelectedItem, Num).Max
                Else
                    Me.rbTypeDate.Checked = True
                End If
                ' Same visibility rule as in rbType_CheckedChanged, applied to the loaded
                ' variable.
                Me.lblMin.Visible = Me.rbTypeNumeric.Checked
                Me.lblMax.Visible = Me.rbTypeNumeric.Checked
                Me.nudMinValue.Visible = Me.rbTypeNumeric.Checked
                Me.nudMaxValue.Visible = Me.rbTypeNumeric.Checked
                Me.txtID.Focus()
            End If
        End If
        Me._suspendEditionEvents = False

    End Sub

#End Region

End Class
End Namespace
