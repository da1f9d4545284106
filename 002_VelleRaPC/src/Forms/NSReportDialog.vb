Imports VelleRa.PC.Controls

Namespace Forms
    ''' <summary>
    ''' Asks for the analysis: Yes = standard, No = restricted, Cancel = no report.
    ''' </summary>
    Public Class NSReportDialog
        Inherits FormX

        Public Sub New()
            InitializeComponent()
        End Sub

    End Class
End Namespace
