<Collection("program")>
Public Class StartTests

    <Fact>
    Public Sub Start_writes_the_definition_loads_the_system_row_and_F1_stores_the_settings()
        Dim strIni As String = File.ReadAllText(gstrIniFile)
        Dim strTitle As String = ""
        Dim intState As ConnectionState
        File.Delete(gstrDefFile)
        Try
            Run(Sub()
                    strTitle = gFrmプリント範囲.Text
                    intState = mcnnMate.State
                    gstrIniCSV_WRITE_PATHLast = "/var/tmp"
                End Sub)
            Assert.Equal("MT2124担当者別時間帯売上表", strTitle)
            Assert.Equal(ConnectionState.Open, intState)
            Assert.True(File.Exists(gstrDefFile))
            Assert.Equal(4, gint期首)
            Assert.Equal("07:00", fnc時間帯取得(1))
            Assert.Equal("", fnc時間帯取得(17))
            Assert.Contains("<XmlCSV_WRITE_PATHLast>/var/tmp</XmlCSV_WRITE_PATHLast>", File.ReadAllText(gstrIniFile))
            Assert.Contains("<Xml担当者>00101</Xml担当者>", File.ReadAllText(gstrIniFile))

            '次の起動は書かれた定義を読む
            File.WriteAllText(gstrDefFile, File.ReadAllText(gstrDefFile, Encoding.GetEncoding("Shift_JIS")).Replace("担当者別時間帯売上表   ", "担当者別時間帯売上表Ｘ "), Encoding.GetEncoding("Shift_JIS"))
            Run(Sub() strTitle = gFrmプリント範囲.Text)
            Assert.Equal("MT2124担当者別時間帯売上表Ｘ", strTitle)
        Finally
            File.Delete(gstrDefFile)
            File.WriteAllText(gstrIniFile, strIni)
        End Try
    End Sub

    <Fact>
    Public Sub An_unreadable_definition_shows_message_90_and_closes()
        Dim blnShown As Boolean = False
        File.WriteAllText(gstrDefFile, "<XmlData><broken")
        Try
            Run(Sub() blnShown = True)
            Assert.False(blnShown)
            Assert.Equal({"画面定義ファイルが読めません。プログラムを終了します。"}, gstrMessages)
        Finally
            File.Delete(gstrDefFile)
        End Try
    End Sub

End Class
