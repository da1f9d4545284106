Imports VelleRa.PC.Forms

''' <summary>
''' The program starts from its real classes far enough to open each form with its resources.
''' </summary>
<Collection("Program")>
Public Class StartTests

    <Fact>
    Public Sub EachFormOpensWithItsResources()
        ' Thirteen forms are built, and the constructors that need arguments get minimal ones.
        Dim forms As Form() = {New Start(), New ACMain(), New IAMain(), New NSMain(), New SettingsDialog(), New AboutDialog(), New Help(),
                               New IASearchDialog(), New IAOptionsDialog(), New NSReportDialog(), New NSFilterDialog(New String() {"A", "B"}),
                               New NSImportDialog(New List(Of String) From {"Weight"}), New MMDialog(VelleRa.BLL.MotorMilestone.MM1)}
        For Each f As Form In forms
            f.Show()
            ' DoEvents lets the pending load and layout messages run before the title and controls
            ' are checked.
            Application.DoEvents()
            Assert.False(String.IsNullOrEmpty(f.Text), f.GetType().Name & " has no title")
            Dim labelled As Integer = 0
            For Each c As Control In f.Controls
                ' Only top-level controls with a non-zero width and height are counted. Nested
                ' controls are not visited.
                If c.Width > 0 AndAlso c.Height > 0 Then labelled += 1
            Next
            Assert.True(labelled > 0, f.GetType().Name & " shows no control")
            f.Close()
            f.Dispose()
        Next
    End Sub

End Class
