''' <summary>
''' A text box that takes digits only, and spaces only where AllowSpace is True.
''' </summary>
Public Class NumericTextBox
    Inherits TextBox

    Public Property AllowSpace As Boolean

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        MyBase.OnKeyPress(e)
        If Not (Char.IsDigit(e.KeyChar) Or Char.IsControl(e.KeyChar) Or (AllowSpace And e.KeyChar = " "c)) Then
            e.Handled = True
        End If
    End Sub
End Class
