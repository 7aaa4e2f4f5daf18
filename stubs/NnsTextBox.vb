' Stand-in for the suite's NnsTextBox control library: the range form's input box, a plain TextBox.
Namespace NnsTextBox
    Public Class NnsTextBox
        Inherits TextBox
    End Class
End Namespace
