Namespace Controls

    ''' <summary>
    ''' Shows the Wait control centred over its owner form while the work of a Using block runs and
    ''' removes it on Dispose. An owner not shown yet shows the notice when it appears.
    ''' </summary>
    Public Class WaitNotice
        Implements IDisposable

        Private _owner As Form
        Private _wait As New Wait()

        Public Sub New(ByVal owner As Form)
            Me.New(owner, Nothing)
        End Sub

        Public Sub New(ByVal owner As Form, ByVal info As String)
            _owner = owner
            If info IsNot Nothing Then _wait.Info = info
            ' Anchor None keeps it centred when the owner is resized.
            _wait.Anchor = AnchorStyles.None
            _wait.Location = New Point(Math.Max(0, (owner.ClientSize.Width - _wait.Width) \ 2), Math.Max(0, (owner.ClientSize.Height - _wait.Height) \ 2))
            owner.Controls.Add(_wait)
            ' The designer resumes layout without performing it, so the docked panel still has its old size.
            _wait.PerformLayout()
            Show()
        End Sub

        Public Sub Show()
            _wait.Visible = True
            _wait.BringToFront()
            _wait.Refresh()
            Application.DoEvents()
        End Sub

        Public Sub Hide()
            _wait.Visible = False
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If _wait.IsDisposed Then Return
            If Not _owner.IsDisposed Then _owner.Controls.Remove(_wait)
            _wait.Dispose()
        End Sub

    End Class

End Namespace
