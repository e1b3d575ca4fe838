' Stand-in for the Xceed WPF toolkit's DecimalUpDown (the package is not served here).
''' <summary>
''' An editable number: typed text that reads as a number sets Value, and Value never falls below
''' Minimum.
''' </summary>
Public Class DecimalUpDown
    Inherits TextBox

    Public Shared ReadOnly ValueProperty As DependencyProperty = DependencyProperty.Register("Value", GetType(Decimal?), GetType(DecimalUpDown), New PropertyMetadata(Nothing, AddressOf OnValueChanged, AddressOf CoerceToMinimum))
    Public Shared ReadOnly MinimumProperty As DependencyProperty = DependencyProperty.Register("Minimum", GetType(Decimal), GetType(DecimalUpDown), New PropertyMetadata(Decimal.MinValue, Sub(d, e) d.CoerceValue(ValueProperty)))

    Public Property Value As Decimal?
        Get
            Return CType(GetValue(ValueProperty), Decimal?)
        End Get
        Set(value As Decimal?)
            SetValue(ValueProperty, value)
        End Set
    End Property

    Public Property Minimum As Decimal
        Get
            Return CDec(GetValue(MinimumProperty))
        End Get
        Set(value As Decimal)
            SetValue(MinimumProperty, value)
        End Set
    End Property

    Private Shared Function CoerceToMinimum(d As DependencyObject, value As Object) As Object
        Dim minimum = CType(d, DecimalUpDown).Minimum
        If value IsNot Nothing AndAlso CDec(value) < minimum Then Return minimum
        Return value
    End Function

    Private Shared Sub OnValueChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        Dim box = CType(d, DecimalUpDown)
        Dim typed As Decimal
        ' Text that already reads as the new value is left as the user typed it.
        If Not (Decimal.TryParse(box.Text, typed) AndAlso CType(typed, Decimal?).Equals(e.NewValue)) Then box.Text = If(e.NewValue Is Nothing, "", e.NewValue.ToString())
    End Sub

    Protected Overrides Sub OnTextChanged(e As TextChangedEventArgs)
        MyBase.OnTextChanged(e)
        Dim typed As Decimal
        If Decimal.TryParse(Text, typed) Then Value = typed
    End Sub

    Protected Overrides Sub OnLostFocus(e As RoutedEventArgs)
        MyBase.OnLostFocus(e)
        ' Leaving the box shows the value it holds, so text below Minimum or not a number is set right.
        Text = If(Value.HasValue, Value.Value.ToString(), "")
    End Sub
End Class
