Imports VelleRa.BLL
Imports VelleRa.BLL.Core
Imports VelleRa.PC.Controls

Namespace Forms
    Public Class IAOptionsDialog
        Inherits FormX

        Public Sub New()
            InitializeComponent()
            ' Each radio button mirrors the shared current standard. A standard that is neither
            ' leaves both unchecked.
            rbMELVADEX.Checked = AnthroComputation.IACurrentStandards = AnthroMode.MELVADEX
            rbNCHS.Checked = AnthroComputation.IACurrentStandards = AnthroMode.NCHS
            cbAutoID.Checked = Program.AppSettings.IAAutoID
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs)
            ' Anything other than NCHS checked stores MELVADEX. The standard is set on the shared
            ' AnthroComputation property, and settings are saved immediately.
            AnthroComputation.IACurrentStandards = If(rbNCHS.Checked, AnthroMode.NCHS, AnthroMode.MELVADEX)
            Program.AppSettings.IAAutoID = cbAutoID.Checked
            Program.AppSettings.Save()
        End Sub

    End Class
End Namespace
