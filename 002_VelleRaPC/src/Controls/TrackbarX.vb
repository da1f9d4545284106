Namespace Controls

    ''' <summary>
    ''' Display-only TrackBar: the program sets the value, the user cannot move it with the mouse or keys.
    ''' </summary>
    Public Class TrackbarX
        Inherits TrackBar

        Public Sub New()
            SetStyle(ControlStyles.Selectable, False)
            TabStop = False
        End Sub

        Protected Overrides Sub WndProc(ByRef m As Message)
            ' Drop keyboard (WM_KEYDOWN..WM_SYSDEADCHAR) and mouse (WM_MOUSEMOVE..WM_MOUSEHWHEEL) messages.
            If (m.Msg >= &H100 AndAlso m.Msg <= &H109) OrElse (m.Msg >= &H200 AndAlso m.Msg <= &H20E) Then Return
            MyBase.WndProc(m)
        End Sub

    End Class

End Namespace
