' Wait panel that shows an info text and a spinner, which spins only while the panel is visible.
Namespace Controls
    Public Class Wait

#Region " Properties "

        Public Property Info() As String
            Get
                Return lblInfo.Text
            End Get
            Set(ByVal value As String)
                lblInfo.Text = value
            End Set
        End Property

#End Region

#Region " Methods "

        Protected Overrides Sub OnVisibleChanged(ByVal e As System.EventArgs)
            MyBase.OnVisibleChanged(e)
            ' Runs after the base call, so the spinner stops whenever the panel is hidden.
            sProgress.IsSpinning = Visible
        End Sub

#End Region

    End Class
End Namespace
