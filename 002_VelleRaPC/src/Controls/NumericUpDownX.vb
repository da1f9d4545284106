Namespace Controls

    ''' <summary>
    ''' NumericUpDown whose Value can be empty (Nothing, blank text) when IsNullable is set. With the
    ''' setting DisableDefaultUpDownBehaviour, the arrow keys and the mouse wheel leave the value alone.
    ''' </summary>
    Public Class NumericUpDownX
        Inherits NumericUpDown

        Private _isNullable As Boolean = True
        Private _isNull As Boolean
        ''' <summary>Set when ValueChanged is raised, so ValidateEditText knows whether the base class raised it.</summary>
        Private _raised As Boolean

        Public Property IsNullable() As Boolean
            Get
                Return _isNullable
            End Get
            Set(ByVal value As Boolean)
                _isNullable = value
                If Not value AndAlso _isNull Then SetNull(False)
            End Set
        End Property

        ''' <summary>
        ''' Nothing when empty. Setting Nothing empties a nullable box and sets a non-nullable one to
        ''' Minimum; other values are kept between Minimum and Maximum.
        ''' </summary>
        Public Shadows Property Value() As Decimal?
            Get
                If UserEdit Then ValidateEditText()
                If _isNull Then Return Nothing
                Return MyBase.Value
            End Get
            Set(ByVal value As Decimal?)
                If value Is Nothing AndAlso _isNullable Then
                    SetNull(True)
                    Return
                End If
                Dim v As Decimal = Math.Min(Maximum, Math.Max(Minimum, If(value, Minimum)))
                If _isNull AndAlso v = MyBase.Value Then
                    SetNull(False)
                Else
                    _isNull = False
                    MyBase.Value = v
                End If
            End Set
        End Property

        Private Sub SetNull(ByVal isNull As Boolean)
            If _isNull = isNull Then Return
            _isNull = isNull
            UpdateEditText()
            OnValueChanged(EventArgs.Empty)
        End Sub

        ''' <summary>Blank text empties a nullable box; other text is parsed as usual.</summary>
        Protected Overrides Sub ValidateEditText()
            If _isNullable AndAlso Text.Trim().Length = 0 Then
                UserEdit = False
                SetNull(True)
                UpdateEditText()
            Else
                Dim wasNull As Boolean = _isNull
                _isNull = False
                _raised = False
                MyBase.ValidateEditText()
                If wasNull AndAlso Not _raised Then OnValueChanged(EventArgs.Empty)
            End If
        End Sub

        Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
            _raised = True
            MyBase.OnValueChanged(e)
        End Sub

        Protected Overrides Sub UpdateEditText()
            ' Typed text is parsed first (as the base does), so leaving the box keeps what was typed.
            If UserEdit Then
                ValidateEditText()
            ElseIf _isNull Then
                ' ChangingText keeps this change from counting as a user edit; reset it in case the
                ' text was already empty and no change event cleared it.
                ChangingText = True
                Text = String.Empty
                ChangingText = False
            Else
                MyBase.UpdateEditText()
            End If
        End Sub

        ''' <summary>On an empty box the first up or down shows the last value again.</summary>
        Public Overrides Sub UpButton()
            If UserEdit Then ValidateEditText()
            If _isNull Then SetNull(False) Else MyBase.UpButton()
        End Sub

        Public Overrides Sub DownButton()
            If UserEdit Then ValidateEditText()
            If _isNull Then SetNull(False) Else MyBase.DownButton()
        End Sub

        Private ReadOnly Property UpDownDisabled() As Boolean
            Get
                Return Program.AppSettings IsNot Nothing AndAlso Program.AppSettings.DisableDefaultUpDownBehaviour
            End Get
        End Property

        Protected Overrides Sub OnEnter(ByVal e As EventArgs)
            InterceptArrowKeys = Not UpDownDisabled
            MyBase.OnEnter(e)
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            If Not UpDownDisabled Then MyBase.OnMouseWheel(e)
        End Sub

    End Class

End Namespace
