''' <summary>
''' Function-key control of the range screen: the message line, the progress bar, and one button
''' per key, F1–F12 (1–12) and Shift+F1–F12 (13–24). A button shows when its key has a name and
''' acts while mcntFPintF_FUNC is True; clicking it raises FKeyClick.
''' </summary>
Public Class CntFP
    Inherits UserControl

    Public Event FKeyClick(ByVal intKey As Integer)

    ''' <summary>
    ''' Every per-key array is indexed 1 to 24 to match the buttons; slot 0 exists but nothing in
    ''' this control reads it.
    ''' </summary>
    Public mcntFPintF_FUNC(24) As Boolean
    Public mcntFPstrL_NAME(24) As String
    Public mcntFPstrB_NAME(24) As String
    Public mcntFPcolBColor(24) As Color
    Public mcntFPcolFColor(24) As Color
    Public mcntFPstrMsg As String = ""
    ''' <summary>
    ''' Slot 0 is the progress bar's maximum and slot 1 its value; only cntsubFP_Disp(6) reads them.
    ''' </summary>
    Public mcntFPintPbar(1) As Integer

    Private mbtnKey(24) As Button
    Private mlblMsg As New Label With {.Location = New Point(6, 6), .Size = New Size(640, 20), .BackColor = Color.White, .ForeColor = Color.Red}
    Private mpbr As New ProgressBar With {.Location = New Point(660, 6), .Size = New Size(220, 20)}

    Public Sub New()
        Dim intI As Integer
        Me.Dock = DockStyle.Bottom
        Me.Height = 124
        Me.Controls.Add(mlblMsg)
        Me.Controls.Add(mpbr)
        For intI = 1 To 24
            mbtnKey(intI) = New Button With {.Tag = intI, .Visible = False, .Size = New Size(70, 40),
                .Location = New Point(6 + ((intI - 1) Mod 12) * 73 + ((intI - 1) Mod 12) \ 4 * 6, 32 + ((intI - 1) \ 12) * 44)}
            AddHandler mbtnKey(intI).Click, AddressOf subKey_Click
            Me.Controls.Add(mbtnKey(intI))
        Next
    End Sub

    Public Sub mcntFP_Init()
        ' ReDim without Preserve empties every name, colour and flag, so all buttons hide and
        ' disable the next time cntsubFP_Disp(1) runs.
        ReDim mcntFPintF_FUNC(24)
        ReDim mcntFPstrL_NAME(24)
        ReDim mcntFPstrB_NAME(24)
        ReDim mcntFPcolBColor(24)
        ReDim mcntFPcolFColor(24)
        ReDim mcntFPintPbar(1)
        mcntFPstrMsg = ""
    End Sub

    '表示：1 キー、5 メッセージ、6 プログレスバー
    Public Sub cntsubFP_Disp(ByVal intType As Integer)
        Dim intI As Integer
        Select Case intType
            Case 1
                For intI = 1 To 24
                    mbtnKey(intI).Text = mcntFPstrL_NAME(intI) & vbCrLf & mcntFPstrB_NAME(intI)
                    mbtnKey(intI).BackColor = mcntFPcolBColor(intI)
                    mbtnKey(intI).ForeColor = mcntFPcolFColor(intI)
                    ' A name never set is Nothing, which VB compares equal to "", so that key
                    ' stays hidden.
                    mbtnKey(intI).Visible = (mcntFPstrL_NAME(intI) <> "")
                    mbtnKey(intI).Enabled = mcntFPintF_FUNC(intI)
                Next
            Case 5
                mlblMsg.Text = mcntFPstrMsg
            Case 6
                ' Maximum is set first and Value is clamped into 0..Maximum, so the bar never gets
                ' an out-of-range value: {100, 150} shows 100 of 100, and {-5, 3} shows 0 of 0.
                mpbr.Maximum = Math.Max(mcntFPintPbar(0), 0)
                mpbr.Value = Math.Min(Math.Max(mcntFPintPbar(1), 0), mpbr.Maximum)
        End Select
        ' The control repaints at once, so a new message or progress step shows even while the
        ' caller keeps the UI thread busy.
        Me.Update()
    End Sub

    Private Sub subKey_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Tag holds the key number 1–24 that the constructor gave the button.
        RaiseEvent FKeyClick(CInt(CType(sender, Button).Tag))
    End Sub
End Class
