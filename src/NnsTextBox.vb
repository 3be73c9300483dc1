Namespace NnsTextBox
    '入力テキストボックス
    Public Class NnsTextBox
        Inherits TextBox
    End Class
End Namespace
