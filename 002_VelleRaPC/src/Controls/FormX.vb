Imports System.Windows.Forms

Namespace Controls

    ''' <summary>
    ''' Base form that moves focus to the next control when Enter is pressed. The message filter is
    ''' registered only between OnShown and OnClosed.
    ''' </summary>
    Public Class FormX
        Inherits Form
        Implements IMessageFilter

#Region "Form-related stuff"

        ''' <summary>
        ''' Wire up the message filter when the form is shown
        ''' </summary>
        Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
            MyBase.OnShown(e)

            ' Add messagefilter
            Application.AddMessageFilter(Me)
        End Sub

        ''' <summary>
        ''' Unwire the message filter when the form is closed
        ''' </summary>
        Protected Overrides Sub OnClosed(ByVal e As System.EventArgs)
            MyBase.OnClosed(e)

            ' Remove messagefilter
            Application.RemoveMessageFilter(Me)
        End Sub

#End Region

#Region "Key message filters"

        ''' <summary>
        ''' Interprets Enter in the message pump
        ''' </summary>
        <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
        Public Function PreFilterMessage(ByRef message As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
            ' Win32 key-down message.
            Const WM_KEYDOWN As Integer = &H100

            If (message.Msg = WM_KEYDOWN) Then
                ' For key-down, WParam carries the virtual key code, which matches the Keys value
                ' for Enter.
                Select Case message.WParam.ToInt32()
                    Case Keys.Enter
                        ' Only execute when enabled in the settings
                        If Program.AppSettings.UseEnterForNextControl AndAlso Me.ContainsFocus Then
                            ' Only execute if the focused control is one of our choosing
                            If Not Me.ActiveControl Is Nothing AndAlso _
                               ((TypeOf (Me.ActiveControl) Is CheckBox) OrElse _
                                (TypeOf (Me.ActiveControl) Is ComboBox AndAlso CType(Me.ActiveControl, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList) OrElse _
                                (TypeOf (Me.ActiveControl) Is DateTimePicker) OrElse _
                                (TypeOf (Me.ActiveControl) Is NumericUpDown) OrElse _
                                (TypeOf (Me.ActiveControl) Is RadioButton) OrElse _
                                (TypeOf (Me.ActiveControl) Is TextBox)) Then
                                ' Use Tab to traverse child controls
                                Me.SelectNextControl(Me.ActiveControl, True, True, True, False)

                                ' True swallows this Enter, so neither the control nor the form's
                                ' own key handling receives it.
                                Return True
                            End If
                        End If
                End Select
            End If

            ' Every other message is dispatched normally.
            Return False
        End Function

#End Region
    End Class
End Namespace
