Namespace Controls

    ''' <summary>
    ''' DateTimePicker whose Value can be Nothing: the box is then blank (custom format " ") until a
    ''' value is set or the user picks one, which brings back the format the designer set.
    ''' </summary>
    Public Class NullableDateTimePicker
        Inherits DateTimePicker

        Private _isNull As Boolean
        Private _format As DateTimePickerFormat
        Private _customFormat As String

        Public Shadows Property Value() As Date?
            Get
                If _isNull Then Return Nothing
                Return MyBase.Value
            End Get
            Set(ByVal value As Date?)
                If value Is Nothing Then
                    If _isNull Then Return
                    _format = Format
                    _customFormat = CustomFormat
                    _isNull = True
                    CustomFormat = " "
                    Format = DateTimePickerFormat.Custom
                    MyBase.OnValueChanged(EventArgs.Empty)
                ElseIf _isNull AndAlso value.Value = MyBase.Value Then
                    ShowValue()
                    OnValueChanged(EventArgs.Empty)
                Else
                    ShowValue()
                    MyBase.Value = value.Value
                End If
            End Set
        End Property

        Private Sub ShowValue()
            If Not _isNull Then Return
            _isNull = False
            Format = _format
            CustomFormat = _customFormat
        End Sub

        ''' <summary>A date the user picks or types fills an empty box.</summary>
        Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
            ShowValue()
            MyBase.OnValueChanged(e)
        End Sub

        ''' <summary>Mono raises no CloseUp, so a click on an empty box fills it with the date the calendar opens on.</summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            If _isNull Then Value = MyBase.Value
            MyBase.OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnCloseUp(ByVal e As EventArgs)
            If _isNull Then Value = MyBase.Value
            MyBase.OnCloseUp(e)
        End Sub

    End Class

End Namespace
