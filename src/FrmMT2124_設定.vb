''' <summary>
''' Report settings (Shift+F5): the printer. OK stores the name in gstrPrinterNm and in
''' Xmlプリンター of the screen definition file; Cancel leaves both.
''' </summary>
Public Class FrmMT2124_設定
    Inherits Form

    Public txtプリンター As New TextBox With {.Location = New Point(110, 20), .Width = 260}
    Public WithEvents btnOK As New Button With {.Text = "OK", .Location = New Point(200, 60), .DialogResult = DialogResult.OK}
    Public btnCancel As New Button With {.Text = "キャンセル", .Location = New Point(290, 60), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "設定"
        Me.ClientSize = New Size(390, 100)
        Me.StartPosition = FormStartPosition.CenterParent
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
        Me.Controls.AddRange(New Control() {New Label With {.Text = "プリンター:", .Location = New Point(20, 23), .AutoSize = True},
                                            txtプリンター, btnOK, btnCancel})
        ' The box opens with the printer name currently in use.
        txtプリンター.Text = gstrPrinterNm
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        ' The whole file is read and written back, so the other fields of XmlData keep their
        ' stored values and only Xmlプリンター changes.
        Dim strFile As String = gstrAPL_PATH & gFrmプリント範囲.mstr画面定義_File
        ' Shift_JIS is used for both reading and writing, so the file keeps the encoding it was
        ' read in.
        Dim encShift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
        Dim serializer As New XmlSerializer(GetType(mFrmMT2124.XmlData))
        Dim udtXml As mFrmMT2124.XmlData

        Using objReader As New StreamReader(strFile, encShift_JIS)
            udtXml = serializer.Deserialize(objReader)
        End Using
        udtXml.Xmlプリンター = txtプリンター.Text.Trim
        Using objWriter As New StreamWriter(strFile, False, encShift_JIS)
            serializer.Serialize(objWriter, udtXml)
        End Using
        ' The global is updated only after the file has been written. If reading or writing
        ' throws, gstrPrinterNm keeps its old value.
        gstrPrinterNm = udtXml.Xmlプリンター
    End Sub

End Class
