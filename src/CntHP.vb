''' <summary>
''' Header control of the range screen: slot 0 the title, 1 the program name, 2 the version,
''' 3 to 11 the information line (store, terminal, staff, printer).
''' </summary>
Public Class CntHP
    Inherits UserControl

    Public mcntHP_NAME(11) As String
    Private mlblTitle As New Label With {.AutoSize = True, .Location = New Point(8, 6), .Font = New Font(Me.Font.FontFamily, 16, FontStyle.Bold)}
    Private mlblPgm As New Label With {.AutoSize = True, .Anchor = AnchorStyles.Top Or AnchorStyles.Right}
    Private mlblInfo As New Label With {.AutoSize = True, .Location = New Point(10, 40)}

    Public Sub New()
        Me.Dock = DockStyle.Top
        Me.Height = 64
        Me.BackColor = Color.Navy
        Me.ForeColor = Color.White
        mlblPgm.Location = New Point(Me.Width - 200, 10)
        Me.Controls.AddRange(New Control() {mlblTitle, mlblPgm, mlblInfo})
    End Sub

    Public Sub mcntHP_Init()
        ReDim mcntHP_NAME(11)
        Call mcntHP_Disp()
    End Sub

    Public Sub mcntHP_Disp()
        mlblTitle.Text = mcntHP_NAME(0)
        mlblPgm.Text = mcntHP_NAME(1) & "  " & mcntHP_NAME(2)
        mlblInfo.Text = String.Join(" ", mcntHP_NAME, 3, 9)
    End Sub
End Class
