''' <summary>
''' Store pick list: the stores of the store master with check boxes. mudtTENPO_SET(0 To
''' mintTenpo_Max - 1) holds each store's code and whether it is ticked.
''' </summary>
Public Class Frm店舗選択
    Inherits Form

    Public Structure udtTENPO_SET
        Public intCd As Integer
        Public blnTSEL As Boolean
    End Structure

    Public mintTenpo_Max As Integer
    ''' <summary>
    ''' After subTenpo_Set the array has mintTenpo_Max + 1 slots. Only 0 to mintTenpo_Max - 1 are
    ''' used.
    ''' </summary>
    Public mudtTENPO_SET(0) As udtTENPO_SET
    Private mclbTenpo As New CheckedListBox With {.Dock = DockStyle.Fill, .CheckOnClick = True}
    Private mbtnOK As New Button With {.Text = "OK", .Dock = DockStyle.Bottom, .DialogResult = DialogResult.OK}

    Public Sub New()
        Me.Text = "店舗選択"
        Me.Size = New Size(300, 400)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.Controls.Add(mclbTenpo)
        Me.Controls.Add(mbtnOK)
        Me.AcceptButton = mbtnOK
    End Sub

    '店舗マスターの読込み
    Public Sub subTenpo_Set()
        Dim dtb As DataTable = gobjTenpo.fncTenpo_DataTable_Get()
        Dim intI As Integer
        mintTenpo_Max = dtb.Rows.Count
        ' ReDim without Preserve clears every earlier tick. Slot i and list item i stay paired,
        ' because both are filled in row order.
        ReDim mudtTENPO_SET(mintTenpo_Max)
        mclbTenpo.Items.Clear()
        For intI = 0 To mintTenpo_Max - 1
            mudtTENPO_SET(intI).intCd = CInt(dtb.Rows(intI)("TENPO"))
            mclbTenpo.Items.Add(Format(mudtTENPO_SET(intI).intCd, "00000") & " " & dtb.Rows(intI)("TENPO_NM").ToString)
        Next
    End Sub

    Private Sub Frm店舗選択_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Dim intI As Integer
        For intI = 0 To mintTenpo_Max - 1
            ' The ticks are copied on every close, whether by OK or by the window's close box.
            mudtTENPO_SET(intI).blnTSEL = mclbTenpo.GetItemChecked(intI)
        Next
    End Sub
End Class
