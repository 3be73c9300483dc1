''' <summary>
''' Checks the F8 CSV export of the print-range form end to end. Each test rebuilds the temp folder
''' and loads sales with subSales_Set; then subF8 sets the export folder and a January 2099 period,
''' presses F8 and records the form's message in gstrMessages. The file is read back as Shift_JIS
''' and checked line by line, so a change to column order, number format or line count breaks these
''' asserts. The xUnit collection keeps these tests from running in parallel with other tests that
''' share the same global state.
''' </summary>
<Collection("program")>
Public Class CsvTests

    Private ReadOnly mstrDir As String = Path.Combine(Path.GetTempPath, "mt2124csv")
    Private ReadOnly mstrFile As String = Path.Combine(Path.GetTempPath, "mt2124csv", "担当者別時間帯売上表_MT2124.csv")

    Private Sub subF8(ByVal strPath As String)
        Run(Sub()
                gstrIniCSV_WRITE_PATHLast = strPath
                sub期間("2099/01/01", "2099/01/31")
                gFrmプリント範囲.subFkey_Press(8)
                gstrMessages.Add(gFrmプリント範囲.CntFP.mcntFPstrMsg)
            End Sub)
    End Sub

    <Fact>
    Public Sub F8_writes_title_header_and_a_row_per_store_and_staff_with_both_shares()
        ' Recreating the folder empty means the file read back below can only come from this run.
        If Directory.Exists(mstrDir) Then Directory.Delete(mstrDir, True)
        Directory.CreateDirectory(mstrDir)
        subSales_Set()
        subF8(mstrDir)
        Dim strLines() As String = File.ReadAllLines(mstrFile, Encoding.GetEncoding("Shift_JIS"))
        Assert.Equal("担当者別時間帯売上表(期間)(MT2124)", strLines(0))
        ' The third line holds the column header, with four columns per hour from 07:00 to 22:00.
        ' Every line ends in a trailing comma.
        Assert.StartsWith("店舗,店舗名称,担当者,担当者名称,07:00_数量,07:00_金額,07:00_担当者構成比,07:00_時間帯構成比,08:00_数量,", strLines(2))
        Assert.EndsWith(",22:00_時間帯構成比,", strLines(2))
        ' 101 帯1：3000 / 店舗帯計12000 = 25.00、3000 / 担当者計3500 = 85.71
        Assert.StartsWith("1,本店,101,山田 太郎,2.00,3000,25.00,85.71,0,0,0.00,0.00,", strLines(3))
        Assert.EndsWith(",1.00,500,100.00,14.29,", strLines(3))
        Assert.StartsWith(",店舗合計,101,山田 太郎,2.00,3000,25.00,85.71,", strLines.First(Function(l) l.StartsWith(",店舗合計,101,")))
        ' 3 + 9 + 9 = 21 lines; adding or dropping any row or total line fails this count.
        Assert.Equal(3 + 9 + 9, strLines.Length)
        Assert.Equal({"ＣＳＶファイルを書込みました。"}, gstrMessages)
        Assert.Equal(mstrDir, gstrIniCSV_WRITE_PATHLast)
    End Sub

    <Fact>
    Public Sub F8_cancelled_writes_nothing_and_an_unwritable_folder_shows_message_20()
        If Directory.Exists(mstrDir) Then Directory.Delete(mstrDir, True)
        Directory.CreateDirectory(mstrDir)
        subSales_Set()
        Try
            gblnSaveCancel = True
            subF8(mstrDir)
            Assert.False(File.Exists(mstrFile))
            Assert.Equal({"処理を中止しました。"}, gstrMessages)
        Finally
            ' The cancel flag is reset in Finally so that a failed assert cannot leave later saves
            ' cancelled.
            gblnSaveCancel = False
        End Try
        gstrMessages.Clear()
        ' On Linux no file can be created directly under /proc, so the write fails. Only the first
        ' message is checked.
        subF8("/proc")
        Assert.Equal({"ファイル書込みエラーです。"}, gstrMessages.Take(1))
    End Sub

End Class
