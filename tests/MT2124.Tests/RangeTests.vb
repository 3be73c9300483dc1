''' <summary>
''' Checks the input rules and saved settings of the print-range form. The cases are invalid store
''' and date boxes, a staff code entered with Shift+F1, a processing store fixed in the ini file,
''' and store flag 10 with the store pick list. Tests that change gstrIniFile read it first and
''' write it back in Finally, and the flag test deletes gstrDefFile, so shared files are left as
''' found for the other tests in the collection.
''' </summary>
<Collection("program")>
Public Class RangeTests

    <Fact>
    Public Sub A_box_that_is_no_number_no_date_out_of_range_or_above_its_To_stops_F5_until_valid()
        Dim lstError As New List(Of String)
        Run(Sub()
                With gFrmプリント範囲
                    .txt日付To.Text = "2099/12/31"
                    ' The four cases: a store that is not a number, the date 2099/02/30, which
                    ' does not exist, a store To of 100000, one above 99999, and a From of 5 above
                    ' a To of 3.
                    For Each strBox As String() In {({"ab", "99999", "2099/01/31"}), ({"0", "99999", "2099/02/30"}),
                                                     ({"0", "100000", "2099/01/31"}), ({"5", "3", "2099/01/31"})}
                        .txt店舗From.Text = strBox(0)
                        .txt店舗To.Text = strBox(1)
                        .txt日付From.Text = strBox(2)
                        .sub入力チェック()
                        lstError.Add(.mblnERR_On & " " & .CntFP.mcntFPstrMsg)
                    Next
                    ' F5 is pressed while the last bad pair (5 to 3) is still in the boxes, so it
                    ' must stop with the general input error and print nothing.
                    .subFkey_Press(5)
                    lstError.Add(.CntFP.mcntFPstrMsg)
                    .txt店舗From.Text = "0"
                    .txt店舗To.Text = "99999"
                    .txt日付From.Text = "2099/01/31"
                    .sub入力チェック()
                    lstError.Add(.mblnERR_On & " " & .CntFP.mcntFPstrMsg)
                End With
            End Sub)
        ' Each store case expects the memo text of gudt項目Data entry 1, and the impossible date
        ' expects that of entry 3.
        Dim strStore As String = "True " & gudt項目Data(1).mstrMemo1.Trim
        Assert.Equal({strStore, "True " & gudt項目Data(3).mstrMemo1.Trim, strStore, strStore,
                      "入力エラーです。条件を設定してください。", "False "}, lstError)
        Assert.Empty(glstPages)
    End Sub

    <Fact>
    Public Sub Shift_F1_shows_the_staff_code_in_the_header_and_F1_stores_it()
        Dim strIni As String = File.ReadAllText(gstrIniFile)
        Dim strSlot8 As String = ""
        Try
            ' gstrInput is set before key 13 (Shift+F1 in the test name) is pressed. The test
            ' expects that value in header slot 8 and in the ini element Xml担当者.
            gstrInput = "00202"
            Run(Sub()
                    gFrmプリント範囲.subFkey_Press(13)
                    strSlot8 = gFrmプリント範囲.CntHP.mcntHP_NAME(8)
                End Sub)
            Assert.Equal("00202", strSlot8)
            Assert.Contains("<Xml担当者>00202</Xml担当者>", File.ReadAllText(gstrIniFile))
        Finally
            File.WriteAllText(gstrIniFile, strIni)
        End Try
    End Sub

    <Fact>
    Public Sub A_processing_store_fixes_the_store_boxes_and_reads_only_that_store()
        Dim strIni As String = File.ReadAllText(gstrIniFile)
        Dim strState As String = ""
        ' Setting Xml処理店舗 to 2 in the ini before the form runs fixes store 2.
        File.WriteAllText(gstrIniFile, strIni.Replace("<Xml処理店舗>99999<", "<Xml処理店舗>2<"))
        subSales_Set()
        Try
            Run(Sub()
                    With gFrmプリント範囲
                        ' This is read before the period is set or F5 is pressed, so it reflects
                        ' only how the form set itself up from the ini value.
                        strState = String.Join(",", .txt店舗From.Text, .txt店舗To.Text, .txt店舗From.Enabled, .chk1_1.Checked, .chk1_2.Checked)
                        sub期間("2099/01/01", "2099/01/31")
                        .subFkey_Press(5)
                    End With
                End Sub)
            Assert.Equal("2,2,False,True,False", strState)
            Assert.Single(glstPages)
            ' Staff 202 and 203 appear with 0 sales, so the fixed store's staff are listed even
            ' when they have no sales.
            Assert.Equal({"2,201,1500", "2,202,0", "2,203,0"},
                         gdtbMain.Rows.Cast(Of DataRow).Select(Function(r) r("TENPO") & "," & r("TANTO") & "," & CDec(r("URKEI_T"))))
        Finally
            File.WriteAllText(gstrIniFile, strIni)
        End Try
    End Sub

    <Fact>
    Public Sub With_store_flag_10_the_stores_ticked_in_the_pick_list_feed_the_staff_list()
        subDef_Flag("Xml店舗", "0010")
        subSales_Set()
        Try
            ' glstTenpoCheck supplies the stores taken as ticked in the pick list; here that is
            ' store 2 only.
            glstTenpoCheck = {2}.ToList
            Run(Sub()
                    sub期間("2099/01/01", "2099/01/31")
                    ' OnDoubleClick is Protected, so reflection calls it to raise the store box's
                    ' DoubleClick handlers as a user's double-click would.
                    GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(gFrmプリント範囲.txt店舗From, {EventArgs.Empty})
                    gFrmプリント範囲.chk1_2.Checked = False
                    gFrmプリント範囲.subFkey_Press(5)
                End Sub)
            ' 店舗3（3番目）の担当者は売上がなくても出る、店舗1の103は出ない
            Assert.Equal({"1,101", "1,102", "2,201", "3,301", "3,302", "3,303"},
                         gdtbMain.Rows.Cast(Of DataRow).Select(Function(r) r("TENPO") & "," & r("TANTO")).OrderBy(Function(s) s))
        Finally
            ' The pick-list choice and the flag file are cleared in Finally, so they cannot leak
            ' into other tests.
            glstTenpoCheck.Clear()
            File.Delete(gstrDefFile)
        End Try
    End Sub

End Class
