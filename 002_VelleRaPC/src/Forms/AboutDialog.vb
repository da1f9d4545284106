Imports VelleRa.PC.Controls

Namespace Forms
    Public Class AboutDialog
        Inherits FormX

        Public Sub New()
            InitializeComponent()
            lblName.Text = Application.ProductName
            ' The version comes from the assembly that defines this form, not from the referenced
            ' libraries.
            lblVersion.Text = GetType(AboutDialog).Assembly.GetName().Version.ToString()
        End Sub

    End Class
End Namespace
