' Prints gdtbMain as an unbound ActiveReports report: one detail row per table row with 16
' numbered columns of KOSU, URKEI and KOUSEI values, a GrpFTENPO store footer with the same
' columns, and a GrpHead header showing search conditions and column titles. DataInitialize
' declares the fields and fills the header once; FetchData then walks the table through the cursor
' mintI and calls subﾃﾞｰﾀ設定 for each row. Detail rows and store footers share mdecURKEI,
' mdecURKEI_T and mdecRITU: each reloads mdecURKEI, calls one of two ratio routines picked by
' gudt項目Data(0).mintKey, then formats mdecRITU. The counter i shades alternate rows and restarts
' for each store.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

Public Class RptMT2124_Out
    Inherits ActiveReport

    ''' <summary>
    ''' Cursor into gdtbMain: FetchData reads row mintI, then advances it, and ends the data once it
    ''' reaches mintDitailMax. It starts at 0 and is never set back to 0 in this class.
    ''' </summary>
    Dim mintI As Integer = 0
    ''' <summary>
    ''' Shading counter read by Detail_Format. The value 1 given here is replaced by 0 in
    ''' DataInitialize before any row formats, and GrpFTENPO_Format sets it back to 0 after each
    ''' store footer.
    ''' </summary>
    Dim i As Integer = 1
    ''' <summary>
    ''' Row count is taken once, while the instance is being constructed (field initializers run
    ''' inside New before InitializeReport). gdtbMain must therefore already be set and filled at
    ''' that point; rows added later are never fetched. DataInitialize also uses this count as the
    ''' progress-bar maximum.
    ''' </summary>
    Dim mintDitailMax As Integer = gdtbMain.Rows.Count
    ''' <summary>
    ''' Store code used by sub店舗計ﾃﾞｰﾀ設定 to find the store-total row for the footer ratios. FetchData
    ''' refreshes it for every row, so the footer sees the value stored by the most recent FetchData
    ''' call.
    ''' </summary>
    Dim mintTenpo As Integer
    '現在処理中のデータ行
    Dim mRow_Main As DataRow
    '２．0３ 課題対応 ---------- START
    Dim mdecURKEI(17) As Decimal
    ''' <summary>
    ''' Like mdecURKEI above it, this array has 18 slots (0..17): slots 1-16 hold the 16 URKEI
    ''' columns, slot 17 holds URKEI_T, and slot 0 is never written. mdecURKEI holds the row or
    ''' footer being printed; this array holds the matching store-total row that Sub部門構成比_店舗Get
    ''' finds in gdtbTenpoTotal.
    ''' </summary>
    Dim mdecURKEI_T(17) As Decimal
    ''' <summary>
    ''' Ratios in percent, produced by the two 部門構成比 routines for slots 1-16. Each call's results
    ''' are formatted into the KOUSEI fields or footer boxes right away; slot 17 is never written.
    ''' </summary>
    Dim mdecRITU(17) As Decimal
    '２．0３ 課題対応 ---------- END

    Private Sub RptMT2124_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize
        ' When gintIniTotalPage is 1, the page-number box and its label are hidden, Label6 is
        ' moved to Left 9.66, and the total-page box becomes a whole-report running summary.
        If gintIniTotalPage = 1 Then
            Label6.Left = 9.66
            ' SummaryRunning.All makes the box accumulate over the entire report rather than
            ' restarting per group.
            txtTotalPage.SummaryRunning = SummaryRunning.All
            txtPage.Visible = False
            Label5.Visible = False
        End If
        '検索条件、ヘッダー項目設定処理
        sub検索条件設定処理()
        ' Both header routines run once here, before the first FetchData. Columns they hide stay
        ' hidden for the whole run, and the search-condition labels they fill are not touched
        ' again per row.
        subヘッダー項目設定処理()

        ' Only the per-store footer prints. The report footer with its txtTOTAL boxes is switched
        ' off, so no grand-total band appears at the end.
        Me.GrpFTENPO.Visible = True
        Me.ReportFooter.Visible = False

        '==========================================================
        '　С-5.　印刷処理
        'Ⅰ．データフィールド設定
        Me.Fields.Add("PGMID")
        ' In unbound mode the report has no data source. Every name that FetchData and subﾃﾞｰﾀ設定
        ' later write through Me.Fields is declared here, before any row is fetched.
        Me.Fields.Add("VER")
        Me.Fields.Add("SEQ")
        Me.Fields.Add("DATE")
        Me.Fields.Add("TITLE")
        Me.Fields.Add("H_TENPO_CD")
        Me.Fields.Add("H_TENPO_NM")

        ' TENPO_KEY gets the row's TENPO value for each detail row, including 99999 for
        ' store-total rows. The text of txtTENPO_KEY is the store part of the bookmark built in
        ' Detail_Format.
        Me.Fields.Add("TENPO_KEY")
        ' KOSU_1..KOSU_16 together with URKEI_1..URKEI_16 form the 16 numbered columns. subﾃﾞｰﾀ設定
        ' fills each pair from the same-named columns of the current gdtbMain row, as
        ' thousands-grouped text.
        Me.Fields.Add("KOSU_1")
        Me.Fields.Add("KOSU_2")
        Me.Fields.Add("KOSU_3")
        Me.Fields.Add("KOSU_4")
        Me.Fields.Add("KOSU_5")
        Me.Fields.Add("KOSU_6")
        Me.Fields.Add("KOSU_7")
        Me.Fields.Add("KOSU_8")
        Me.Fields.Add("KOSU_9")
        Me.Fields.Add("KOSU_10")
        Me.Fields.Add("KOSU_11")
        Me.Fields.Add("KOSU_12")
        Me.Fields.Add("KOSU_13")
        Me.Fields.Add("KOSU_14")
        Me.Fields.Add("KOSU_15")
        Me.Fields.Add("KOSU_16")
        Me.Fields.Add("URKEI_1")
        Me.Fields.Add("URKEI_2")
        Me.Fields.Add("URKEI_3")
        Me.Fields.Add("URKEI_4")
        Me.Fields.Add("URKEI_5")
        Me.Fields.Add("URKEI_6")
        Me.Fields.Add("URKEI_7")
        Me.Fields.Add("URKEI_8")
        Me.Fields.Add("URKEI_9")
        Me.Fields.Add("URKEI_10")
        Me.Fields.Add("URKEI_11")
        Me.Fields.Add("URKEI_12")
        Me.Fields.Add("URKEI_13")
        Me.Fields.Add("URKEI_14")
        Me.Fields.Add("URKEI_15")
        Me.Fields.Add("URKEI_16")
        ' URKEI_T carries the row total. When mintKey is not 1, it is also the denominator of
        ' every KOUSEI ratio on that row.
        Me.Fields.Add("URKEI_T")
        '２．0３ 課題対応 ---------- START
        Me.Fields.Add("KOUSEI_1")
        ' KOUSEI_1..KOUSEI_16 receive the percentage strings built from mdecRITU after each row's
        ' ratio routine has run.
        Me.Fields.Add("KOUSEI_2")
        Me.Fields.Add("KOUSEI_3")
        Me.Fields.Add("KOUSEI_4")
        Me.Fields.Add("KOUSEI_5")
        Me.Fields.Add("KOUSEI_6")
        Me.Fields.Add("KOUSEI_7")
        Me.Fields.Add("KOUSEI_8")
        Me.Fields.Add("KOUSEI_9")
        Me.Fields.Add("KOUSEI_10")
        Me.Fields.Add("KOUSEI_11")
        Me.Fields.Add("KOUSEI_12")
        Me.Fields.Add("KOUSEI_13")
        Me.Fields.Add("KOUSEI_14")
        Me.Fields.Add("KOUSEI_15")
        Me.Fields.Add("KOUSEI_16")
        '２．0３ 課題対応 ---------- END
        Me.Fields.Add("TANTO_CD")
        ' Staff code and name pair, filled for each row from the TANTO column and gFnc担当者名称取得.
        Me.Fields.Add("TANTO_NM")
        ' TENPO_CD and TENPO_NM are set from the row's TENPO column. For store-total rows (99999)
        ' the code is left empty and the name becomes 店舗合計.
        Me.Fields.Add("TENPO_CD")
        Me.Fields.Add("TENPO_NM")

        ' Restarts the shading counter at 0, so the first detail row gets the gray fill in
        ' Detail_Format (0 Mod 2 = 0).
        i = 0

        ' These four fields are set only once, here, and keep the same value for every page and
        ' row.
        Me.Fields("PGMID").Value = gstrPGMID
        Me.Fields("VER").Value = gstrVER
        ' #######0 prints the sequence with at least one digit and no padding or separators, so 42
        ' prints as 42 and 0 prints as 0.
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' The Japanese text inside the pattern contains no date specifiers, so it is copied as
        ' literal text around the year, month, day and 24-hour time. The time comes from Now at
        ' the moment DataInitialize runs.
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        'プログレスバー設定
        gcntFP.mcntFPintPbar(0) = mintDitailMax
    End Sub

    ''' <summary>
    ''' Feeds one gdtbMain row per call, in table order. While mintI is below mintDitailMax it loads
    ''' row mintI into mRow_Main, writes the header, store, staff and numeric fields, advances mintI
    ''' and reports progress; otherwise it sets EOF to end the data. With an empty table the first
    ''' call already ends the data, so no detail rows print.
    ''' </summary>
    Private Sub RptMT2124_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        '値がある場合
        If mintI <= mintDitailMax - 1 Then

            ' アクティブドキュメントの項目への書き込み

            mRow_Main = gdtbMain.Rows(mintI)

            'ヘッダータイトル
            Select Case gintRbnFlag2
                ' The title suffix follows gintRbnFlag2 (1 to 6); any other value leaves TITLE as
                ' it was, which on the first row means it was never set. The same flag picks the
                ' lbl12 option text, and with value 6 it shows the To label for search index 3 in
                ' sub検索条件設定処理.
                Case 1
                    Me.Fields("TITLE").Value = gHeaderTitle & "（日次）"
                Case 2
                    Me.Fields("TITLE").Value = gHeaderTitle & "（週）"
                Case 3
                    Me.Fields("TITLE").Value = gHeaderTitle & "（月次）"
                Case 4
                    Me.Fields("TITLE").Value = gHeaderTitle & "（4半期）"
                Case 5
                    Me.Fields("TITLE").Value = gHeaderTitle & "（年次）"
                Case 6
                    Me.Fields("TITLE").Value = gHeaderTitle & "（期間）"
            End Select

            ' ####0 prints the code without separators or padding, so 123 stays 123.
            Me.Fields("TENPO_KEY").Value = Format(mRow_Main("TENPO"), "####0")

            ' A TENPO of 99999 marks a store-total row. Instead of a name lookup it gets the fixed
            ' name 店舗合計 and an empty TENPO_CD, and the header code label is hidden.
            If CInt(mRow_Main("TENPO")) = 99999 Then
                Me.Fields("H_TENPO_CD").Value = "99999"


                Me.Fields("H_TENPO_NM").Value = "店舗合計"
                ' Nothing in this class makes lblH_TENPO_CD visible again, so once a 99999 row has
                ' been fetched the label stays hidden for all later rows.
                Me.lblH_TENPO_CD.Visible = False

                Me.Fields("TENPO_CD").Value = ""
                Me.Fields("TENPO_NM").Value = "店舗合計"
            Else
                ' For ordinary store rows, the header pair (H_TENPO_*) and the footer pair
                ' (TENPO_*) get the same formatted code and looked-up name. Each pair makes its
                ' own call to gFnc店舗名称取得.
                Me.Fields("H_TENPO_CD").Value = Format(mRow_Main("TENPO"), "####0")

                Me.Fields("H_TENPO_NM").Value = gFnc店舗名称取得(mRow_Main("TENPO"))

                Me.Fields("TENPO_CD").Value = Format(mRow_Main("TENPO"), "####0")
                Me.Fields("TENPO_NM").Value = gFnc店舗名称取得(mRow_Main("TENPO"))

            End If

            ' TANTO is formatted the same way as TENPO (####0), so a code of 7 prints as 7.
            Me.Fields("TANTO_CD").Value = Format(mRow_Main("TANTO"), "####0")
            Me.Fields("TANTO_NM").Value = gFnc担当者名称取得(mRow_Main("TANTO"))
            ' Reads the store code back from the header label's current Text rather than from
            ' mRow_Main, so the value is whatever that label holds at this moment. CInt raises
            ' InvalidCastException if the text is not numeric.
            mintTenpo = CInt(Me.lblH_TENPO_CD.Text)
            ' Must run after mRow_Main is set above, because it reads every numeric column from
            ' that row and computes the ratios from them.
            Call subﾃﾞｰﾀ設定()

            ' Advancing after the fields are written keeps mintI pointing at the next unread row.
            ' For a 3-row table the calls see 0, 1 and 2, and the fourth call finds 3 > 2 and ends
            ' the data.
            mintI = mintI + 1
            '
            'プログレスバー
            gcntFP.mcntFPintPbar(1) = mintI
            ' The progress value equals the number of rows fetched so far. After the last row it
            ' matches the mintDitailMax maximum set in DataInitialize, for example 3 of 3 for a
            ' 3-row table.
            Call gcntFP.cntsubFP_Disp(6)

            ' EOF False tells ActiveReports that a record was supplied and that FetchData should
            ' be called again.
            eArgs.EOF = False


        Else
            ' EOF True stops fetching; this branch also handles the call that follows the last
            ' row.
            eArgs.EOF = True
        End If

    End Sub

    ''' <summary>
    ''' Runs as each detail row is laid out. It adds a two-level bookmark, with the backslash
    ''' putting the staff entry under the store entry, for example (店舗：12)name\(担当：5)name; the store
    ''' name comes from the text of lblH_TENPO_NM. It then sets the row background from the shared
    ''' counter i and advances i.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format

        'ブックマーク：店舗毎にグループしたときに任意の店舗を選択するリンク
        Detail.AddBookmark("(店舗：" + Me.txtTENPO_KEY.Text + ")" + Me.lblH_TENPO_NM.Text + "\" + "(担当：" + Me.txtTANTO_CD.Text + ")" + Me.txtTANTO_NM.Text)

        'データ行を１行ずつ  ｶﾗ-印刷する処理
        If i Mod 2 = 0 Then
            ' Even counts get the gray fill. Because i starts at 0 for each store, the 1st, 3rd
            ' and 5th rows of a store are gray and the 2nd and 4th are not.
            Me.Detail.BackColor = Color.Gainsboro
        Else
            ' Nothing gives Color.Empty, the default, so odd rows carry no fill of their own.
            Me.Detail.BackColor = Nothing
        End If
        ' Incremented after use, so the next row takes the other shade.
        i = i + 1
    End Sub

    ''' <summary>
    ''' Sets the 30 column-header labels and hides each numbered column whose header comes back
    ''' empty. For each of labels 1-16 left empty, the KOSU, URKEI and KOUSEI boxes in both Detail
    ''' and GrpFTENPO are hidden, so the column disappears from rows and footer alike. Only
    ''' visibility changes, so the fields are still filled. Labels 17-30 come from entry 1 of
    ''' gudt帳票ヘッダー項目Data.
    ''' </summary>
    Private Sub subヘッダー項目設定処理()
        ' Fixed at 1. It only selects the gudt帳票ヘッダー項目Data entry used for lblH17-lblH30 and is
        ' never changed.
        Dim intCount As Integer = 1
        ' fnc時間帯取得 is called once for each of columns 1-16, with the column number. Its result is
        ' both the header text and the test for hiding that column below.
        Me.lblH1.Text = fnc時間帯取得(1)
        Me.lblH2.Text = fnc時間帯取得(2)
        Me.lblH3.Text = fnc時間帯取得(3)
        Me.lblH4.Text = fnc時間帯取得(4)
        Me.lblH5.Text = fnc時間帯取得(5)
        Me.lblH6.Text = fnc時間帯取得(6)
        Me.lblH7.Text = fnc時間帯取得(7)
        Me.lblH8.Text = fnc時間帯取得(8)
        Me.lblH9.Text = fnc時間帯取得(9)
        Me.lblH10.Text = fnc時間帯取得(10)
        Me.lblH11.Text = fnc時間帯取得(11)
        Me.lblH12.Text = fnc時間帯取得(12)
        Me.lblH13.Text = fnc時間帯取得(13)
        Me.lblH14.Text = fnc時間帯取得(14)
        Me.lblH15.Text = fnc時間帯取得(15)
        Me.lblH16.Text = fnc時間帯取得(16)

        ' Column 1 has six boxes: the detail KOSU, URKEI and KOUSEI boxes and their TENPO_
        ' versions in the footer. The blocks below repeat this for columns 2-16.
        If lblH1.Text = "" Then
            txtKOSU_1.Visible = False
            txtURKEI_1.Visible = False
            '２．0３ 課題対応 ---------- START
            txtKOUSEI_1.Visible = False
            '２．0３ 課題対応 ---------- END
            txtTENPO_KOSU_1.Visible = False
            txtTENPO_URKEI_1.Visible = False
            '２．0３ 課題対応 ---------- START
            txtTENPO_KOUSEI_1.Visible = False
            '２．0３ 課題対応 ---------- END
        End If

        If lblH2.Text = "" Then
            txtKOSU_2.Visible = False
            txtURKEI_2.Visible = False
            '２．0３ 課題対応 ---------- START
            txtKOUSEI_2.Visible = False
            '２．0３ 課題対応 ---------- END
            txtTENPO_KOSU_2.Visible = False
            txtTENPO_URKEI_2.Visible = False
            '２．0３ 課題対応 ---------- START
            txtTENPO_KOUSEI_2.Visible = False
            '２．0３ 課題対応 ---------- END
        End If

        If lblH3.Text = "" Then
            txtKOSU_3.Visible = False
            txtURKEI_3.Visible = False
            '２．0３ 課題対応 ---------- START
            txtKOUSEI_3.Visible = False
            '２．0３ 課題対応 ---------- END
            txtTENPO_KOSU_3.Visible = False
            txtTENPO_URKEI_3.Visible = False
            '２．0３ 課題対応 ---------- START
            txtTENPO_KOUSEI_3.Visible = False
            '２．0３ 課題対応 ---------- END
        End If

        If lblH4.Text = "" Then
            txtKOSU_4.Visible = False
            txtURKEI_4.Visible = False
            '２．0３ 課題対応 ---------- START
            txtKOUSEI_4.Visible = False
            '２．0３ 課題対応 ---------- END
            txtTENPO_KOSU_4.Visible = False
            txtTENPO_URKEI_4.Visible = False
            '２．0３ 課題対応 ---------- START
            txtTENPO_KOUSEI_4.Visible = False
            '２．0３ 課題対応 ---------- END
        End If

        If lblH5.Text = "" Then
            txtKOSU_5.Visible = False
            txtURKEI_5.Visible = False
            '２．0３ 課題対応 ---------- START
            txtKOUSEI_5.Visible = False
            '２．0３ 課題対応 ---------- END
            txtTENPO_KOSU_5.Visible = False
            txtTENPO_URKEI_5.Visible = False
            '２．0３ 課題対応 ---------- START
            txtTENPO_KOUSEI_5.Visible = False
            '２．0３ 課題対応 ---------- END
        End If

        If lblH6.Text = "" Then
            txtKOSU_6.Visible = False
            txtURKEI_6.Visible = False
            '２．0３ 課題対応 ---------- START
            txtKOUSEI_6.Visible = False
            '２．0３ 課題対応 ---------- END
            txtTENPO_KOSU_6.Visible = False
            txtTENPO_URKEI_6.Visible = False
            '２．0３ 課題対応 ---------- START
            txtTENPO_KOUSEI_6.Visible = False
            '２．0３ 課題対応 ---------- END
        End If

        If lblH7.Text = "" Then
            txtKOSU_7.Visible = False
            txtURKEI_7.Visible = False
            '２．0３ 課題対応 ---------- START
            txtKOUSEI_7.Visible = False
            '２．0３ 課題対応 ---------- END
            txtTENPO_KOSU_7.Visible = False
            txtTENPO_URKEI_7.Visible = False
            '２．0３ 課題対応 ---------- START
            txtTENPO_KOUSEI_7.Visible = False
            '２．0３ 課題対応 ---------- END
        End If

        If lblH8.Text = "" Then
            txtKOSU_8.Visible = False
            txtURKEI_8.Visible = False
            '２．0３ 課題対応 ---------- START
            txtKOUSEI_8.Visible = False
            '２．0３ 課題対応 ---------- END
            txtTENPO_KOSU_8.Visible = False
            txtTENPO_URKEI_8.Visible = False
            '２．0３ 課題対応 ---------- START
            txtTENPO_KOUSEI_8.Visible = False
            '２．0３ 課題対応 ---------- END
        End If

        If lblH9.Text = "" Then
            txtKOSU_9.Visible = False
            txtURKEI_9.Visible = False
            '２．0３ 課題対応 ---------- START
            txtKOUSEI_9.Visible = False
            '２．0３ 課題対応 ---------- END
            txtTENPO_KOSU_9.Visible = False
            txtTENPO_URKEI_9.Visible = False
            '２．0３ 課題対応 ---------- START
            txtTENPO_KOUSEI_9.Visible = False
            '２．0３ 課題対応 ---------- END
        End If

        If lblH10.Text = "" Then
            txtKOSU_10.Visible = False
            txtURKEI_10.Visible = False
            '２．0３ 課題対応 ---------- START
            txtKOUSEI_10.Visible = False
            '２．0３ 課題対応 ---------- END
            txtTENPO_KOSU_10.Visible = False
            txtTENPO_URKEI_10.Visible = False
            '２．0３ 課題対応 ---------- START
            txtTENPO_KOUSEI_10.Visible = False
            '２．0３ 課題対応 ---------- END
        End If

        If lblH11.Text = "" Then
            txtKOSU_11.Visible = False
            txtURKEI_11.Visible = False
            '２．0３ 課題対応 ---------- START
            txtKOUSEI_11.Visible = False
            '２．0３ 課題対応 ---------- END
            txtTENPO_KOSU_11.Visible = False
            txtTENPO_URKEI_11.Visible = False
            '２．0３ 課題対応 ---------- START
            txtTENPO_KOUSEI_11.Visible = False
            '２．0３ 課題対応 ---------- END
        End If

        If lblH12.Text = "" Then
            txtKOSU_12.Visible = False
            txtURKEI_12.Visible = False
            '２．0３ 課題対応 ---------- START
            txtKOUSEI_12.Visible = False
            '２．0３ 課題対応 ---------- END
            txtTENPO_KOSU_12.Visible = False
            txtTENPO_URKEI_12.Visible = False
            '２．0３ 課題対応 ---------- START
            txtTENPO_KOUSEI_12.Visible = False
            '２．0３ 課題対応 ---------- END
        End If

        If lblH13.Text = "" Then
            txtKOSU_13.Visible = False
            txtURKEI_13.Visible = False
            '２．0３ 課題対応 ---------- START
            txtKOUSEI_13.Visible = False
            '２．0３ 課題対応 ---------- END
            txtTENPO_KOSU_13.Visible = False
            txtTENPO_URKEI_13.Visible = False
            '２．0３ 課題対応 ---------- START
            txtTENPO_KOUSEI_13.Visible = False
            '２．0３ 課題対応 ---------- END
        End If

        If lblH14.Text = "" Then
            txtKOSU_14.Visible = False
            txtURKEI_14.Visible = False
            '２．0３ 課題対応 ---------- START
            txtKOUSEI_14.Visible = False
            '２．0３ 課題対応 ---------- END
            txtTENPO_KOSU_14.Visible = False
            txtTENPO_URKEI_14.Visible = False
            '２．0３ 課題対応 ---------- START
            txtTENPO_KOUSEI_14.Visible = False
            '２．0３ 課題対応 ---------- END
        End If

        If lblH15.Text = "" Then
            txtKOSU_15.Visible = False
            txtURKEI_15.Visible = False
            '２．0３ 課題対応 ---------- START
            txtKOUSEI_15.Visible = False
            '２．0３ 課題対応 ---------- END
            txtTENPO_KOSU_15.Visible = False
            txtTENPO_URKEI_15.Visible = False
            '２．0３ 課題対応 ---------- START
            txtTENPO_KOUSEI_15.Visible = False
            '２．0３ 課題対応 ---------- END
        End If

        ' This is the last numbered column. The URKEI_T boxes in Detail and in the footer belong
        ' to no block, so they stay visible whatever the headers return.
        If lblH16.Text = "" Then
            txtKOSU_16.Visible = False
            txtURKEI_16.Visible = False
            '２．0３ 課題対応 ---------- START
            txtKOUSEI_16.Visible = False
            '２．0３ 課題対応 ---------- END
            txtTENPO_KOSU_16.Visible = False
            txtTENPO_URKEI_16.Visible = False
            '２．0３ 課題対応 ---------- START
            txtTENPO_KOUSEI_16.Visible = False
            '２．0３ 課題対応 ---------- END
        End If

        ' Headers 17-30 are only labelled here; no box is hidden based on them.
        Me.lblH17.Text = gudt帳票ヘッダー項目Data(intCount).mstrHeaderNm17
        Me.lblH18.Text = gudt帳票ヘッダー項目Data(intCount).mstrHeaderNm18
        Me.lblH19.Text = gudt帳票ヘッダー項目Data(intCount).mstrHeaderNm19
        Me.lblH20.Text = gudt帳票ヘッダー項目Data(intCount).mstrHeaderNm20
        Me.lblH21.Text = gudt帳票ヘッダー項目Data(intCount).mstrHeaderNm21
        Me.lblH22.Text = gudt帳票ヘッダー項目Data(intCount).mstrHeaderNm22
        Me.lblH23.Text = gudt帳票ヘッダー項目Data(intCount).mstrHeaderNm23
        Me.lblH24.Text = gudt帳票ヘッダー項目Data(intCount).mstrHeaderNm24
        Me.lblH25.Text = gudt帳票ヘッダー項目Data(intCount).mstrHeaderNm25
        Me.lblH26.Text = gudt帳票ヘッダー項目Data(intCount).mstrHeaderNm26
        Me.lblH27.Text = gudt帳票ヘッダー項目Data(intCount).mstrHeaderNm27
        Me.lblH28.Text = gudt帳票ヘッダー項目Data(intCount).mstrHeaderNm28
        Me.lblH29.Text = gudt帳票ヘッダー項目Data(intCount).mstrHeaderNm29
        Me.lblH30.Text = gudt帳票ヘッダー項目Data(intCount).mstrHeaderNm30

    End Sub

    ''' <summary>
    ''' Fills the search-condition area of GrpHead from gFrmプリント範囲 in three passes. First, the
    ''' From/To text of each flagged item (1-15) is copied into udtFromToData at that item's
    ''' mintIndex. Second, each item is placed in label row lbl1..lbl10 according to its mintIndex.
    ''' Third, lbl12 shows the option chosen in the second radio group. Labels are only made visible
    ''' here, never hidden.
    ''' </summary>
    Private Sub sub検索条件設定処理()
        Dim intCount As Integer = 0
        Dim i As Integer
        Dim j As Integer
        ' Slots 0..15 are indexed by mintIndex, not by item number. A mintIndex above 15 raises
        ' IndexOutOfRangeException, and slots of unflagged items keep their default values.
        Dim udtFromToData(15) As FromToData

        ' Each flagged item's pair goes to the slot of its mintIndex, where the label loop below
        ' reads it.
        For i = 1 To 15
            ' Each of items 1-15 has its own pair of From/To text boxes on gFrmプリント範囲, so each
            ' Case names its pair explicitly; the item number i only selects which pair is copied.
            With gFrmプリント範囲
                Select Case i
                    Case 1
                        ' Case 1 shows the pattern that every case follows: skip unless mintFlag
                        ' is 1, then copy the pair into the slot given by mintIndex. If two
                        ' flagged items share a mintIndex, the item with the higher number
                        ' overwrites the earlier one.
                        If .gudt項目Data(i).mintFlag = 1 Then

                            intCount = .gudt項目Data(i).mintIndex

                            ' The texts are copied exactly as they stand in the form's boxes; no
                            ' formatting or checking is applied.
                            udtFromToData(intCount).strFrom = gFrmプリント範囲.txt店舗From.Text
                            udtFromToData(intCount).strTo = gFrmプリント範囲.txt店舗To.Text
                        End If
                    Case 2
                        If .gudt項目Data(i).mintFlag = 1 Then

                            intCount = .gudt項目Data(i).mintIndex

                            udtFromToData(intCount).strFrom = gFrmプリント範囲.txt年月From.Text
                            udtFromToData(intCount).strTo = gFrmプリント範囲.txt年月To.Text
                        End If
                    Case 3
                        If .gudt項目Data(i).mintFlag = 1 Then

                            intCount = .gudt項目Data(i).mintIndex

                            udtFromToData(intCount).strFrom = gFrmプリント範囲.txt日付From.Text
                            udtFromToData(intCount).strTo = gFrmプリント範囲.txt日付To.Text
                        End If
                    Case 4
                        If .gudt項目Data(i).mintFlag = 1 Then

                            intCount = .gudt項目Data(i).mintIndex

                            udtFromToData(intCount).strFrom = gFrmプリント範囲.txt大分類From.Text
                            udtFromToData(intCount).strTo = gFrmプリント範囲.txt大分類To.Text
                        End If
                    Case 5
                        If .gudt項目Data(i).mintFlag = 1 Then

                            intCount = .gudt項目Data(i).mintIndex

                            udtFromToData(intCount).strFrom = gFrmプリント範囲.txt分類From.Text
                            udtFromToData(intCount).strTo = gFrmプリント範囲.txt分類To.Text
                        End If
                    Case 6
                        If .gudt項目Data(i).mintFlag = 1 Then

                            intCount = .gudt項目Data(i).mintIndex

                            udtFromToData(intCount).strFrom = gFrmプリント範囲.txt部門From.Text
                            udtFromToData(intCount).strTo = gFrmプリント範囲.txt部門To.Text
                        End If
                    Case 7
                        If .gudt項目Data(i).mintFlag = 1 Then

                            intCount = .gudt項目Data(i).mintIndex

                            udtFromToData(intCount).strFrom = gFrmプリント範囲.txt仕入先From.Text
                            udtFromToData(intCount).strTo = gFrmプリント範囲.txt仕入先To.Text
                        End If
                    Case 8
                        If .gudt項目Data(i).mintFlag = 1 Then

                            intCount = .gudt項目Data(i).mintIndex

                            udtFromToData(intCount).strFrom = gFrmプリント範囲.txtメーカーFrom.Text
                            udtFromToData(intCount).strTo = gFrmプリント範囲.txtメーカーTo.Text
                        End If
                    Case 9
                        If .gudt項目Data(i).mintFlag = 1 Then

                            intCount = .gudt項目Data(i).mintIndex

                            udtFromToData(intCount).strFrom = gFrmプリント範囲.txt商品From.Text
                            udtFromToData(intCount).strTo = gFrmプリント範囲.txt商品To.Text
                        End If
                    Case 10
                        If .gudt項目Data(i).mintFlag = 1 Then

                            intCount = .gudt項目Data(i).mintIndex

                            udtFromToData(intCount).strFrom = gFrmプリント範囲.txt得意先From.Text
                            udtFromToData(intCount).strTo = gFrmプリント範囲.txt得意先To.Text
                        End If
                    Case 11
                        If .gudt項目Data(i).mintFlag = 1 Then

                            intCount = .gudt項目Data(i).mintIndex

                            udtFromToData(intCount).strFrom = gFrmプリント範囲.txt担当者From.Text
                            udtFromToData(intCount).strTo = gFrmプリント範囲.txt担当者To.Text
                        End If
                    Case 12
                        If .gudt項目Data(i).mintFlag = 1 Then

                            intCount = .gudt項目Data(i).mintIndex

                            udtFromToData(intCount).strFrom = gFrmプリント範囲.txtクラスFrom.Text
                            udtFromToData(intCount).strTo = gFrmプリント範囲.txtクラスTo.Text
                        End If
                    Case 13
                        If .gudt項目Data(i).mintFlag = 1 Then

                            intCount = .gudt項目Data(i).mintIndex

                            udtFromToData(intCount).strFrom = gFrmプリント範囲.txt委託From.Text
                            udtFromToData(intCount).strTo = gFrmプリント範囲.txt委託To.Text
                        End If
                    Case 14
                        If .gudt項目Data(i).mintFlag = 1 Then

                            intCount = .gudt項目Data(i).mintIndex

                            udtFromToData(intCount).strFrom = gFrmプリント範囲.txtレポートFrom.Text
                            udtFromToData(intCount).strTo = gFrmプリント範囲.txtレポートTo.Text
                        End If
                    Case 15
                        If .gudt項目Data(i).mintFlag = 1 Then

                            intCount = .gudt項目Data(i).mintIndex

                            udtFromToData(intCount).strFrom = gFrmプリント範囲.txtレジFrom.Text
                            udtFromToData(intCount).strTo = gFrmプリント範囲.txtレジTo.Text
                        End If
                End Select
            End With
        Next i

        ' In the second pass the Select is on mintIndex, not on j, so an item's slot decides which
        ' label row it fills. Index 1 goes to lbl1, index 3 to lbl2, index 4 to lbl3, and so on up
        ' to index 11 on lbl10. Index 2 and indexes 12-15 have no Case and are never printed.
        For j = 1 To 15
            With gFrmプリント範囲
                Select Case .gudt項目Data(j).mintIndex
                    Case 1
                        If .gudt項目Data(j).mintFlag = 1 Then
                            ' The To side and its Kara label appear only when mintToTxtFlag is 1.
                            ' For example, an item with mintIndex 1, mintFlag 1 and mintToTxtFlag
                            ' 0 prints only lbl1 and lbl1From.
                            If .gudt項目Data(j).mintToTxtFlag = 1 Then
                                Me.lbl1Kara.Visible = True
                                Me.lbl1To.Visible = True
                                Me.lbl1To.Text = udtFromToData(1).strTo

                            End If

                            Me.lbl1.Visible = True
                            Me.lbl1From.Visible = True
                            ' Every asterisk is removed from the configured item name before it is
                            ' printed.
                            Me.lbl1.Text = Replace(.gudt項目Data(j).mstrName, "*", "")
                            Me.lbl1From.Text = udtFromToData(1).strFrom

                        End If
                    ' mintIndex 3 is the only slot that can show its To side without
                    ' mintToTxtFlag. With gintRbnFlag2 = 6, the value that gives FetchData's title
                    ' its （期間） suffix, lbl2Kara and lbl2To are shown anyway.
                    Case 3
                        If .gudt項目Data(j).mintFlag = 1 Then
                            If .gudt項目Data(j).mintToTxtFlag = 1 Then

                                lbl2Kara.Visible = True
                                lbl2To.Visible = True
                                lbl2To.Text = udtFromToData(3).strTo
                            ElseIf gintRbnFlag2 = 6 Then                            '2014/12/08 add start
                                ' These are the same three steps as the mintToTxtFlag branch
                                ' above, reached only when that flag is not 1.
                                lbl2Kara.Visible = True
                                lbl2To.Visible = True
                                lbl2To.Text = udtFromToData(3).strTo                            '2014/12/08 add end
                            End If
                            Me.lbl2.Visible = True
                            Me.lbl2From.Visible = True
                            Me.lbl2.Text = Replace(.gudt項目Data(j).mstrName, "*", "")
                            Me.lbl2From.Text = udtFromToData(3).strFrom

                        End If
                    ' From index 4 onward the plain rule applies, shifted by one label row: index
                    ' n fills lbl(n-1) with slot n of udtFromToData.
                    Case 4
                        If .gudt項目Data(j).mintFlag = 1 Then
                            If .gudt項目Data(j).mintToTxtFlag = 1 Then

                                lbl3Kara.Visible = True
                                lbl3To.Visible = True
                                lbl3To.Text = udtFromToData(4).strTo

                            End If
                            Me.lbl3.Visible = True
                            Me.lbl3From.Visible = True
                            Me.lbl3.Text = Replace(.gudt項目Data(j).mstrName, "*", "")
                            Me.lbl3From.Text = udtFromToData(4).strFrom

                        End If
                    Case 5
                        If .gudt項目Data(j).mintFlag = 1 Then
                            If .gudt項目Data(j).mintToTxtFlag = 1 Then

                                lbl4Kara.Visible = True
                                lbl4To.Visible = True
                                lbl4To.Text = udtFromToData(5).strTo

                            End If
                            Me.lbl4.Visible = True
                            Me.lbl4From.Visible = True
                            Me.lbl4.Text = Replace(.gudt項目Data(j).mstrName, "*", "")
                            Me.lbl4From.Text = udtFromToData(5).strFrom

                        End If
                    Case 6
                        If .gudt項目Data(j).mintFlag = 1 Then
                            If .gudt項目Data(j).mintToTxtFlag = 1 Then

                                lbl5Kara.Visible = True
                                lbl5To.Visible = True
                                lbl5To.Text = udtFromToData(6).strTo

                            End If
                            Me.lbl5.Visible = True
                            Me.lbl5From.Visible = True
                            Me.lbl5.Text = Replace(.gudt項目Data(j).mstrName, "*", "")
                            Me.lbl5From.Text = udtFromToData(6).strFrom

                        End If
                    Case 7
                        If .gudt項目Data(j).mintFlag = 1 Then
                            If .gudt項目Data(j).mintToTxtFlag = 1 Then

                                lbl6Kara.Visible = True
                                lbl6To.Visible = True
                                lbl6To.Text = udtFromToData(7).strTo

                            End If

                            Me.lbl6.Visible = True
                            Me.lbl6From.Visible = True
                            Me.lbl6.Text = Replace(.gudt項目Data(j).mstrName, "*", "")
                            Me.lbl6From.Text = udtFromToData(7).strFrom

                        End If
                    Case 8
                        If .gudt項目Data(j).mintFlag = 1 Then
                            If .gudt項目Data(j).mintToTxtFlag = 1 Then

                                lbl7Kara.Visible = True
                                lbl7To.Visible = True
                                lbl7To.Text = udtFromToData(8).strTo

                            End If

                            Me.lbl7.Visible = True
                            Me.lbl7From.Visible = True
                            Me.lbl7.Text = Replace(.gudt項目Data(j).mstrName, "*", "")
                            Me.lbl7From.Text = udtFromToData(8).strFrom

                        End If
                    Case 9
                        If .gudt項目Data(j).mintFlag = 1 Then
                            If .gudt項目Data(j).mintToTxtFlag = 1 Then

                                lbl8Kara.Visible = True
                                lbl8To.Visible = True
                                lbl8To.Text = udtFromToData(9).strTo

                            End If

                            Me.lbl8.Visible = True
                            Me.lbl8From.Visible = True
                            Me.lbl8.Text = Replace(.gudt項目Data(j).mstrName, "*", "")
                            Me.lbl8From.Text = udtFromToData(9).strFrom

                        End If
                    Case 10
                        If .gudt項目Data(j).mintFlag = 1 Then
                            If .gudt項目Data(j).mintToTxtFlag = 1 Then

                                lbl9Kara.Visible = True
                                lbl9To.Visible = True
                                lbl9To.Text = udtFromToData(10).strTo

                            End If

                            Me.lbl9.Visible = True
                            Me.lbl9From.Visible = True
                            Me.lbl9.Text = Replace(.gudt項目Data(j).mstrName, "*", "")
                            Me.lbl9From.Text = udtFromToData(10).strFrom

                        End If
                    ' Index 11 is the last index that has a label row (lbl10).
                    Case 11
                        If .gudt項目Data(j).mintFlag = 1 Then
                            If .gudt項目Data(j).mintToTxtFlag = 1 Then

                                lbl10Kara.Visible = True
                                lbl10To.Visible = True
                                lbl10To.Text = udtFromToData(11).strTo

                            End If
                            Me.lbl10.Visible = True
                            Me.lbl10From.Visible = True
                            Me.lbl10.Text = Replace(.gudt項目Data(j).mstrName, "*", "")
                            Me.lbl10From.Text = udtFromToData(11).strFrom

                        End If
                End Select
            End With
        Next j

        ' Only pass 2 does anything; pass 1 is an empty Case, so the loop amounts to a single
        ' check of gudtラジオボックス項目Data(2).
        For intCount = 1 To 2

            Select Case intCount
                Case 1
                Case 2
                    ' When that entry is flagged, lbl12 shows the group name, two spaces and the
                    ' option name picked by gintRbnFlag2. If the flag is outside 1-6, the label is
                    ' made visible but its text is not set here.
                    With gudtラジオボックス項目Data(intCount)
                        If .mintFlag = 1 Then
                            Me.lbl12.Visible = True
                            If gintRbnFlag2 = 1 Then
                                Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm1
                            ElseIf gintRbnFlag2 = 2 Then
                                Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm2
                            ElseIf gintRbnFlag2 = 3 Then
                                Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm3
                            ElseIf gintRbnFlag2 = 4 Then
                                Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm4
                            ElseIf gintRbnFlag2 = 5 Then
                                Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm5
                            ElseIf gintRbnFlag2 = 6 Then
                                Me.lbl12.Text = .mstrGbxNm & Space(2) & .mstrchkNm6
                            End If

                        End If

                    End With

            End Select
        Next intCount

    End Sub

    ''' <summary>
    ''' Runs as each store footer is laid out. It computes and writes the footer's KOUSEI ratios,
    ''' then resets i so that the first detail row of the next store is gray again.
    ''' </summary>
    Private Sub GrpFTENPO_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpFTENPO.Format
        'データ行を１行ずつ  ｶﾗ-印刷する処理
        Call sub店舗計ﾃﾞｰﾀ設定()
        ' Resetting here, after the footer, ties the shading pattern to store groups; otherwise
        ' the gray/plain sequence would carry on across stores.
        i = 0
    End Sub

    ''' <summary>
    ''' Writes the current row's 16 KOSU/URKEI pairs and URKEI_T as display strings and loads its
    ''' URKEI values as Decimal into mdecURKEI. It then runs the ratio routine chosen by
    ''' gudt項目Data(0).mintKey and writes the 16 resulting percentages to KOUSEI_1..16. In this class
    ''' it is called only from FetchData, after mRow_Main has been set.
    ''' </summary>
    Sub subﾃﾞｰﾀ設定()
        'データソースと項目の関連付け
        Me.Fields("KOSU_16").Value = Format(mRow_Main("KOSU_16"), "####,##0")
        ' ####,##0 groups thousands and rounds away any fraction, so 1234567.6 prints as
        ' 1,234,568. Writing the columns from 16 down to 1 has no effect on the result.
        Me.Fields("URKEI_16").Value = Format(mRow_Main("URKEI_16"), "####,##0")

        Me.Fields("KOSU_15").Value = Format(mRow_Main("KOSU_15"), "####,##0")
        Me.Fields("URKEI_15").Value = Format(mRow_Main("URKEI_15"), "####,##0")

        Me.Fields("KOSU_14").Value = Format(mRow_Main("KOSU_14"), "####,##0")
        Me.Fields("URKEI_14").Value = Format(mRow_Main("URKEI_14"), "####,##0")

        Me.Fields("KOSU_13").Value = Format(mRow_Main("KOSU_13"), "####,##0")
        Me.Fields("URKEI_13").Value = Format(mRow_Main("URKEI_13"), "####,##0")

        Me.Fields("KOSU_12").Value = Format(mRow_Main("KOSU_12"), "####,##0")
        Me.Fields("URKEI_12").Value = Format(mRow_Main("URKEI_12"), "####,##0")

        Me.Fields("KOSU_11").Value = Format(mRow_Main("KOSU_11"), "####,##0")
        Me.Fields("URKEI_11").Value = Format(mRow_Main("URKEI_11"), "####,##0")

        Me.Fields("KOSU_10").Value = Format(mRow_Main("KOSU_10"), "####,##0")
        Me.Fields("URKEI_10").Value = Format(mRow_Main("URKEI_10"), "####,##0")

        Me.Fields("KOSU_9").Value = Format(mRow_Main("KOSU_9"), "####,##0")
        Me.Fields("URKEI_9").Value = Format(mRow_Main("URKEI_9"), "####,##0")

        Me.Fields("KOSU_8").Value = Format(mRow_Main("KOSU_8"), "####,##0")
        Me.Fields("URKEI_8").Value = Format(mRow_Main("URKEI_8"), "####,##0")

        Me.Fields("KOSU_7").Value = Format(mRow_Main("KOSU_7"), "####,##0")
        Me.Fields("URKEI_7").Value = Format(mRow_Main("URKEI_7"), "####,##0")

        Me.Fields("KOSU_6").Value = Format(mRow_Main("KOSU_6"), "####,##0")
        Me.Fields("URKEI_6").Value = Format(mRow_Main("URKEI_6"), "####,##0")

        Me.Fields("KOSU_5").Value = Format(mRow_Main("KOSU_5"), "####,##0")
        Me.Fields("URKEI_5").Value = Format(mRow_Main("URKEI_5"), "####,##0")

        Me.Fields("KOSU_4").Value = Format(mRow_Main("KOSU_4"), "####,##0")
        Me.Fields("URKEI_4").Value = Format(mRow_Main("URKEI_4"), "####,##0")

        Me.Fields("KOSU_3").Value = Format(mRow_Main("KOSU_3"), "####,##0")
        Me.Fields("URKEI_3").Value = Format(mRow_Main("URKEI_3"), "####,##0")

        Me.Fields("KOSU_2").Value = Format(mRow_Main("KOSU_2"), "####,##0")
        Me.Fields("URKEI_2").Value = Format(mRow_Main("URKEI_2"), "####,##0")

        Me.Fields("KOSU_1").Value = Format(mRow_Main("KOSU_1"), "####,##0")
        Me.Fields("URKEI_1").Value = Format(mRow_Main("URKEI_1"), "####,##0")

        ' URKEI_T is formatted the same way; its Decimal copy goes to slot 17 below.
        Me.Fields("URKEI_T").Value = Format(mRow_Main("URKEI_T"), "####,##0")


        '２．0３ 課題対応 ---------- START
        '売上、小数点2位以下を四捨五入するを見ないので、Decimal型に
        mdecURKEI(1) = CDec(mRow_Main("URKEI_1"))
        ' CDec converts each cell of the row; a DBNull or non-numeric cell raises
        ' InvalidCastException.
        mdecURKEI(2) = CDec(mRow_Main("URKEI_2"))
        mdecURKEI(3) = CDec(mRow_Main("URKEI_3"))
        mdecURKEI(4) = CDec(mRow_Main("URKEI_4"))
        mdecURKEI(5) = CDec(mRow_Main("URKEI_5"))
        mdecURKEI(6) = CDec(mRow_Main("URKEI_6"))
        mdecURKEI(7) = CDec(mRow_Main("URKEI_7"))
        mdecURKEI(8) = CDec(mRow_Main("URKEI_8"))
        mdecURKEI(9) = CDec(mRow_Main("URKEI_9"))
        mdecURKEI(10) = CDec(mRow_Main("URKEI_10"))
        mdecURKEI(11) = CDec(mRow_Main("URKEI_11"))
        mdecURKEI(12) = CDec(mRow_Main("URKEI_12"))
        mdecURKEI(13) = CDec(mRow_Main("URKEI_13"))
        mdecURKEI(14) = CDec(mRow_Main("URKEI_14"))
        mdecURKEI(15) = CDec(mRow_Main("URKEI_15"))
        mdecURKEI(16) = CDec(mRow_Main("URKEI_16"))
        ' Slot 17 holds the row total, which Sub部門構成比_担当Get uses as the denominator.
        mdecURKEI(17) = CDec(mRow_Main("URKEI_T"))

        ' mintKey 1 selects store-based ratios, where each column is divided by the same column of
        ' the store's total row. Any other value selects row-based ratios, where each column is
        ' divided by this row's own URKEI_T.
        If gudt項目Data(0).mintKey = 1 Then
            ' The row's TENPO column is passed as the key; a 99999 row therefore looks up key
            ' 99999 in gdtbTenpoTotal.
            Call Sub部門構成比_店舗Get(mRow_Main("TENPO"))
        Else
            Call Sub部門構成比_担当Get()
        End If

        '売上、小数点2位以下を四捨五入するを見ないので、Decimal型に
        Me.Fields("KOUSEI_1").Value = Format(mdecRITU(1), "###0.00") & "%"
        ' ###0.00 gives exactly two decimals and no thousands separator, so 25 prints as 25.00%
        ' and 33.3333 as 33.33%. A column left at 0 prints 0.00%.
        Me.Fields("KOUSEI_2").Value = Format(mdecRITU(2), "###0.00") & "%"
        Me.Fields("KOUSEI_3").Value = Format(mdecRITU(3), "###0.00") & "%"
        Me.Fields("KOUSEI_4").Value = Format(mdecRITU(4), "###0.00") & "%"
        Me.Fields("KOUSEI_5").Value = Format(mdecRITU(5), "###0.00") & "%"
        Me.Fields("KOUSEI_6").Value = Format(mdecRITU(6), "###0.00") & "%"
        Me.Fields("KOUSEI_7").Value = Format(mdecRITU(7), "###0.00") & "%"
        Me.Fields("KOUSEI_8").Value = Format(mdecRITU(8), "###0.00") & "%"
        Me.Fields("KOUSEI_9").Value = Format(mdecRITU(9), "###0.00") & "%"
        Me.Fields("KOUSEI_10").Value = Format(mdecRITU(10), "###0.00") & "%"
        Me.Fields("KOUSEI_11").Value = Format(mdecRITU(11), "###0.00") & "%"
        Me.Fields("KOUSEI_12").Value = Format(mdecRITU(12), "###0.00") & "%"
        Me.Fields("KOUSEI_13").Value = Format(mdecRITU(13), "###0.00") & "%"
        Me.Fields("KOUSEI_14").Value = Format(mdecRITU(14), "###0.00") & "%"
        Me.Fields("KOUSEI_15").Value = Format(mdecRITU(15), "###0.00") & "%"
        Me.Fields("KOUSEI_16").Value = Format(mdecRITU(16), "###0.00") & "%"
        '２．0３ 課題対応 ---------- END
    End Sub

    '２．0３ 課題対応 ---------- START
    Private Sub Sub部門構成比_店舗Get(ByVal intTenpo As Integer)
        ' Store mode clears ratios 1-16, looks up the store's row in gdtbTenpoTotal by primary
        ' key, and divides each of the 16 mdecURKEI values by the same column of that row. For
        ' example, mdecURKEI(3) = 25,000 and a store URKEI_3 of 100,000 give 25000 / 100000 * 100
        ' = 25. When no row matches, every ratio stays 0.
        Dim intCount As Integer
        ' Rows.Find takes an object array with one value per primary-key column. This array
        ' supplies exactly one value, so gdtbTenpoTotal needs a single-column key.
        Dim ArrKey(0) As Object

        ' Cleared before the lookup, so a store with no total row prints 0.00% instead of the
        ' previous row's ratios.
        For intCount = 1 To 16
            mdecRITU(intCount) = 0
        Next

        ArrKey(0) = intTenpo
        ' Rows.Find needs a primary key on gdtbTenpoTotal (otherwise it raises
        ' MissingPrimaryKeyException) and returns Nothing when no row has this key.
        Dim dr As DataRow = gdtbTenpoTotal.Rows.Find(ArrKey)
        If dr Is Nothing Then
            Exit Sub
        End If

        ' All 17 columns are copied; slots 1-16 serve as the per-column denominators in the loop
        ' below.
        mdecURKEI_T(1) = CDec(dr("URKEI_1"))
        mdecURKEI_T(2) = CDec(dr("URKEI_2"))
        mdecURKEI_T(3) = CDec(dr("URKEI_3"))
        mdecURKEI_T(4) = CDec(dr("URKEI_4"))
        mdecURKEI_T(5) = CDec(dr("URKEI_5"))
        mdecURKEI_T(6) = CDec(dr("URKEI_6"))
        mdecURKEI_T(7) = CDec(dr("URKEI_7"))
        mdecURKEI_T(8) = CDec(dr("URKEI_8"))
        mdecURKEI_T(9) = CDec(dr("URKEI_9"))
        mdecURKEI_T(10) = CDec(dr("URKEI_10"))
        mdecURKEI_T(11) = CDec(dr("URKEI_11"))
        mdecURKEI_T(12) = CDec(dr("URKEI_12"))
        mdecURKEI_T(13) = CDec(dr("URKEI_13"))
        mdecURKEI_T(14) = CDec(dr("URKEI_14"))
        mdecURKEI_T(15) = CDec(dr("URKEI_15"))
        mdecURKEI_T(16) = CDec(dr("URKEI_16"))
        mdecURKEI_T(17) = CDec(dr("URKEI_T"))


        ' A zero numerator or zero store value leaves the ratio at the 0 set above. The zero check
        ' on the denominator is what prevents a DivideByZeroException on Decimal.
        For intCount = 1 To 16
            '売上が０、または、店舗計が０の場合は０％とする。
            If mdecURKEI(intCount) = 0 Or mdecURKEI_T(intCount) = 0 Then
            Else
                ' Decimal division keeps the full quotient, so 1 / 3 * 100 gives 33.333...;
                ' rounding to two places happens only when the caller formats the value.
                mdecRITU(intCount) = (mdecURKEI(intCount) / mdecURKEI_T(intCount)) * 100
            End If
        Next

        Exit Sub
    End Sub

    ''' <summary>
    ''' Row mode divides each of the 16 mdecURKEI values by mdecURKEI(17), the total of the same row
    ''' or footer, so every ratio is a share of that total. For example, mdecURKEI(3) = 25,000 and
    ''' mdecURKEI(17) = 200,000 give 12.5, printed as 12.50%. With a total of 0, every column is 0.
    ''' </summary>
    Private Sub Sub部門構成比_担当Get()
        Dim intCount As Integer

        For intCount = 1 To 16
            ' Reset inside the loop, so a slot skipped by the zero check shows 0 rather than the
            ' value left from the previous call.
            mdecRITU(intCount) = 0
            '売上が０、または、店舗計が０の場合は０％とする。
            If mdecURKEI(intCount) = 0 Or mdecURKEI(17) = 0 Then
            Else
                mdecRITU(intCount) = (mdecURKEI(intCount) / mdecURKEI(17)) * 100
            End If
        Next

        Exit Sub
    End Sub
    '２．0３ 課題対応 ---------- END

    Sub sub店舗計ﾃﾞｰﾀ設定()

        '２．0３ 課題対応 ---------- START
        '売上、小数点2位以下を四捨五入するを見ないので、Decimal型に
        mdecURKEI(1) = CDec(txtTENPO_URKEI_1.Text)
        ' The footer pass reloads mdecURKEI from the texts in the store footer's URKEI and URKEI_T
        ' boxes, runs the same ratio routine as the detail rows, and writes the percentages to
        ' txtTENPO_KOUSEI_1..16. Every slot is overwritten here, so nothing left from the last
        ' detail row feeds the footer. Text that CDec cannot read as a number raises
        ' InvalidCastException.
        mdecURKEI(2) = CDec(txtTENPO_URKEI_2.Text)
        mdecURKEI(3) = CDec(txtTENPO_URKEI_3.Text)
        mdecURKEI(4) = CDec(txtTENPO_URKEI_4.Text)
        mdecURKEI(5) = CDec(txtTENPO_URKEI_5.Text)
        mdecURKEI(6) = CDec(txtTENPO_URKEI_6.Text)
        mdecURKEI(7) = CDec(txtTENPO_URKEI_7.Text)
        mdecURKEI(8) = CDec(txtTENPO_URKEI_8.Text)
        mdecURKEI(9) = CDec(txtTENPO_URKEI_9.Text)
        mdecURKEI(10) = CDec(txtTENPO_URKEI_10.Text)
        mdecURKEI(11) = CDec(txtTENPO_URKEI_11.Text)
        mdecURKEI(12) = CDec(txtTENPO_URKEI_12.Text)
        mdecURKEI(13) = CDec(txtTENPO_URKEI_13.Text)
        mdecURKEI(14) = CDec(txtTENPO_URKEI_14.Text)
        mdecURKEI(15) = CDec(txtTENPO_URKEI_15.Text)
        mdecURKEI(16) = CDec(txtTENPO_URKEI_16.Text)
        ' The footer total in slot 17 is the denominator in row mode, so each footer ratio there
        ' is that column's share of the footer total.
        mdecURKEI(17) = CDec(txtTENPO_URKEI_T.Text)

        '構成比なので明細と同じように0処理、小数第3位四捨五入する必要なし

        If gudt項目Data(0).mintKey = 1 Then
            ' In store mode the key is mintTenpo, the code FetchData last read from lblH_TENPO_CD,
            ' not a value from this footer. For example, a footer URKEI_5 of 80,000 against a
            ' store-row URKEI_5 of 80,000 gives 100.00%.
            Call Sub部門構成比_店舗Get(mintTenpo)
        Else
            ' Row mode needs no lookup; it uses only the footer values loaded above.
            Call Sub部門構成比_担当Get()
        End If

        '売上、小数点2位以下を四捨五入するを見ないので、Decimal型に
        txtTENPO_KOUSEI_1.Text = Format(mdecRITU(1), "###0.00") & "%"
        ' Footer ratios use the same ###0.00 plus % format as the detail KOUSEI fields. They are
        ' written straight to each box's Text, because no field is declared for them.
        txtTENPO_KOUSEI_2.Text = Format(mdecRITU(2), "###0.00") & "%"
        txtTENPO_KOUSEI_3.Text = Format(mdecRITU(3), "###0.00") & "%"
        txtTENPO_KOUSEI_4.Text = Format(mdecRITU(4), "###0.00") & "%"
        txtTENPO_KOUSEI_5.Text = Format(mdecRITU(5), "###0.00") & "%"
        txtTENPO_KOUSEI_6.Text = Format(mdecRITU(6), "###0.00") & "%"
        txtTENPO_KOUSEI_7.Text = Format(mdecRITU(7), "###0.00") & "%"
        txtTENPO_KOUSEI_8.Text = Format(mdecRITU(8), "###0.00") & "%"
        txtTENPO_KOUSEI_9.Text = Format(mdecRITU(9), "###0.00") & "%"
        txtTENPO_KOUSEI_10.Text = Format(mdecRITU(10), "###0.00") & "%"
        txtTENPO_KOUSEI_11.Text = Format(mdecRITU(11), "###0.00") & "%"
        txtTENPO_KOUSEI_12.Text = Format(mdecRITU(12), "###0.00") & "%"
        txtTENPO_KOUSEI_13.Text = Format(mdecRITU(13), "###0.00") & "%"
        txtTENPO_KOUSEI_14.Text = Format(mdecRITU(14), "###0.00") & "%"
        txtTENPO_KOUSEI_15.Text = Format(mdecRITU(15), "###0.00") & "%"
        txtTENPO_KOUSEI_16.Text = Format(mdecRITU(16), "###0.00") & "%"
        '２．0３ 課題対応 ---------- END

    End Sub


#Region " ActiveReports デザイナで生成されたコード "

    ''' <summary>
    ''' Field initializers, including mintDitailMax, run right after MyBase.New and before
    ''' InitializeReport binds the controls.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '注意：ActiveReports デザイナでの作業の実行には、
        '       次の行を絶対に削除しないでください。
        InitializeReport()
    End Sub

    '注意: 次の ActiveReports プロシージャは、ActiveReports デザイナで
    '      必要です。
    '      変更にはActiveReports デザイナを使用してください。
    '      コード エディタを使用して変更しないでください。
    Private WithEvents ReportHeader As DataDynamics.ActiveReports.ReportHeader
    ''' <summary>
    ''' PageHeader is the only section declared Public; the other sections are reachable only inside
    ''' the class.
    ''' </summary>
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader
    Private WithEvents GrpHead As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents GrpHTENPO As DataDynamics.ActiveReports.GroupHeader
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail
    Private WithEvents GrpFTENPO As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents GroupFooter1 As DataDynamics.ActiveReports.GroupFooter
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter
    Private WithEvents ReportFooter As DataDynamics.ActiveReports.ReportFooter
    ''' <summary>
    ''' Control fields are plain fields without WithEvents. They are assigned only in
    ''' InitializeReport, by position within their section.
    ''' </summary>
    Private lblH5 As DataDynamics.ActiveReports.Label
    Private lblH26 As DataDynamics.ActiveReports.Label
    Private lblH25 As DataDynamics.ActiveReports.Label
    Private lblH24 As DataDynamics.ActiveReports.Label
    Private lblH23 As DataDynamics.ActiveReports.Label
    Private lblH22 As DataDynamics.ActiveReports.Label
    Private lblH21 As DataDynamics.ActiveReports.Label
    Private lblH1 As DataDynamics.ActiveReports.Label
    Private lblH2 As DataDynamics.ActiveReports.Label
    Private lblH3 As DataDynamics.ActiveReports.Label
    Private lblH14 As DataDynamics.ActiveReports.Label
    Private lblH13 As DataDynamics.ActiveReports.Label
    Private lblH12 As DataDynamics.ActiveReports.Label
    Private lblH11 As DataDynamics.ActiveReports.Label
    Private lblH10 As DataDynamics.ActiveReports.Label
    Private lblH9 As DataDynamics.ActiveReports.Label
    Private lblH8 As DataDynamics.ActiveReports.Label
    Private lblH7 As DataDynamics.ActiveReports.Label
    Private lblH6 As DataDynamics.ActiveReports.Label
    Private lblH4 As DataDynamics.ActiveReports.Label
    Private lblH15 As DataDynamics.ActiveReports.Label
    Private lblH16 As DataDynamics.ActiveReports.Label
    Private lblH17 As DataDynamics.ActiveReports.Label
    Private lblH20 As DataDynamics.ActiveReports.Label
    Private lblH19 As DataDynamics.ActiveReports.Label
    Private txtHead As DataDynamics.ActiveReports.TextBox
    Private lblDATE As DataDynamics.ActiveReports.Label
    Private Label1 As DataDynamics.ActiveReports.Label
    Private Label3 As DataDynamics.ActiveReports.Label
    Private Label4 As DataDynamics.ActiveReports.Label
    Private txtPGMID As DataDynamics.ActiveReports.TextBox
    Private txtVer As DataDynamics.ActiveReports.TextBox
    Private txtSEQ As DataDynamics.ActiveReports.TextBox
    Private txtPage As DataDynamics.ActiveReports.TextBox
    Private txtTotalPage As DataDynamics.ActiveReports.TextBox
    Private Label5 As DataDynamics.ActiveReports.Label
    Private Label6 As DataDynamics.ActiveReports.Label
    Private Line1 As DataDynamics.ActiveReports.Line
    Private Label19 As DataDynamics.ActiveReports.Label
    Private lblH_TENPO_CD As DataDynamics.ActiveReports.Label
    Private lblH_TENPO_NM As DataDynamics.ActiveReports.Label
    Private lblH27 As DataDynamics.ActiveReports.Label
    Private lblH28 As DataDynamics.ActiveReports.Label
    Private lblH29 As DataDynamics.ActiveReports.Label
    Private lblH30 As DataDynamics.ActiveReports.Label
    Private lbl1 As DataDynamics.ActiveReports.Label
    Private lbl2 As DataDynamics.ActiveReports.Label
    Private lbl3 As DataDynamics.ActiveReports.Label
    Private lbl4 As DataDynamics.ActiveReports.Label
    Private lbl5 As DataDynamics.ActiveReports.Label
    Private lbl6 As DataDynamics.ActiveReports.Label
    Private lbl1Kara As DataDynamics.ActiveReports.Label
    Private lbl2Kara As DataDynamics.ActiveReports.Label
    Private lbl4Kara As DataDynamics.ActiveReports.Label
    Private lbl3Kara As DataDynamics.ActiveReports.Label
    Private lbl1From As DataDynamics.ActiveReports.Label
    Private lbl1To As DataDynamics.ActiveReports.Label
    Private lbl2From As DataDynamics.ActiveReports.Label
    Private lbl2To As DataDynamics.ActiveReports.Label
    Private lbl3From As DataDynamics.ActiveReports.Label
    Private lbl4From As DataDynamics.ActiveReports.Label
    Private lbl3To As DataDynamics.ActiveReports.Label
    Private lbl4To As DataDynamics.ActiveReports.Label
    Private lbl5Kara As DataDynamics.ActiveReports.Label
    Private lbl6Kara As DataDynamics.ActiveReports.Label
    Private lbl5From As DataDynamics.ActiveReports.Label
    Private lbl6From As DataDynamics.ActiveReports.Label
    Private lbl5To As DataDynamics.ActiveReports.Label
    Private lbl6To As DataDynamics.ActiveReports.Label
    Private lbl7 As DataDynamics.ActiveReports.Label
    Private lbl8 As DataDynamics.ActiveReports.Label
    Private lbl7Kara As DataDynamics.ActiveReports.Label
    Private lbl8Kara As DataDynamics.ActiveReports.Label
    Private lbl7From As DataDynamics.ActiveReports.Label
    Private lbl8From As DataDynamics.ActiveReports.Label
    Private lbl7To As DataDynamics.ActiveReports.Label
    Private lbl8To As DataDynamics.ActiveReports.Label
    Private lbl9 As DataDynamics.ActiveReports.Label
    Private lbl10 As DataDynamics.ActiveReports.Label
    Private lbl9Kara As DataDynamics.ActiveReports.Label
    Private lbl9From As DataDynamics.ActiveReports.Label
    Private lbl10From As DataDynamics.ActiveReports.Label
    Private lbl9To As DataDynamics.ActiveReports.Label
    Private lbl10To As DataDynamics.ActiveReports.Label
    Private lbl10Kara As DataDynamics.ActiveReports.Label
    Private LineHead As DataDynamics.ActiveReports.Line
    Private lbl12 As DataDynamics.ActiveReports.Label
    Private lbl11 As DataDynamics.ActiveReports.Label
    Private Line11 As DataDynamics.ActiveReports.Line
    Private Line10 As DataDynamics.ActiveReports.Line
    Private lblH18 As DataDynamics.ActiveReports.Label
    ''' <summary>
    ''' Detail row boxes. subヘッダー項目設定処理 hides the KOSU, URKEI and KOUSEI sets column by column.
    ''' </summary>
    Private txtKOSU_12 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_11 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_11 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_12 As DataDynamics.ActiveReports.TextBox
    Private txtTANTO_CD As DataDynamics.ActiveReports.TextBox
    Private txtTANTO_NM As DataDynamics.ActiveReports.TextBox
    Private txtBUNRI_KEY As DataDynamics.ActiveReports.TextBox
    Private txtDBNRI_KEY As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KEY As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_10 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_9 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_10 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_9 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_6 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_8 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_7 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_7 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_8 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_6 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_4 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_5 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_5 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_4 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_3 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_3 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_2 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_2 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_1 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_1 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_16 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_16 As DataDynamics.ActiveReports.TextBox
    Private txtKOUSEI_12 As DataDynamics.ActiveReports.TextBox
    Private txtKOUSEI_11 As DataDynamics.ActiveReports.TextBox
    Private txtKOUSEI_9 As DataDynamics.ActiveReports.TextBox
    Private txtKOUSEI_10 As DataDynamics.ActiveReports.TextBox
    Private txtKOUSEI_6 As DataDynamics.ActiveReports.TextBox
    Private txtKOUSEI_7 As DataDynamics.ActiveReports.TextBox
    Private txtKOUSEI_8 As DataDynamics.ActiveReports.TextBox
    Private txtKOUSEI_4 As DataDynamics.ActiveReports.TextBox
    Private txtKOUSEI_5 As DataDynamics.ActiveReports.TextBox
    Private txtKOUSEI_3 As DataDynamics.ActiveReports.TextBox
    Private txtKOUSEI_2 As DataDynamics.ActiveReports.TextBox
    Private txtKOUSEI_1 As DataDynamics.ActiveReports.TextBox
    Private txtKOUSEI_16 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_15 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_15 As DataDynamics.ActiveReports.TextBox
    Private txtKOUSEI_15 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_14 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_14 As DataDynamics.ActiveReports.TextBox
    Private txtKOUSEI_14 As DataDynamics.ActiveReports.TextBox
    Private txtKOSU_13 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_13 As DataDynamics.ActiveReports.TextBox
    Private txtKOUSEI_13 As DataDynamics.ActiveReports.TextBox
    Private txtURKEI_T As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' Store footer boxes. sub店舗計ﾃﾞｰﾀ設定 reads back the TENPO_URKEI and TENPO_URKEI_T texts and
    ''' writes the TENPO_KOUSEI texts.
    ''' </summary>
    Private txtTENPO_KOUSEI_13 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_13 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_13 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOUSEI_14 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_14 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_14 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOUSEI_15 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_15 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_15 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOUSEI_16 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_16 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_16 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_2 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_1 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_1 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_2 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_3 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_3 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_4 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_4 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_6 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_5 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_5 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_6 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_9 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_12 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_11 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_11 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_12 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_10 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_10 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_9 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_7 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_8 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_URKEI_8 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOSU_7 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOUSEI_1 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOUSEI_2 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOUSEI_3 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOUSEI_4 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOUSEI_6 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOUSEI_5 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOUSEI_9 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOUSEI_11 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOUSEI_12 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOUSEI_10 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOUSEI_7 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_KOUSEI_8 As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_CD As DataDynamics.ActiveReports.TextBox
    Private txtTENPO_NM As DataDynamics.ActiveReports.TextBox
    Private TextBox1 As DataDynamics.ActiveReports.TextBox
    Private Line2 As DataDynamics.ActiveReports.Line
    Private txtTENPO_URKEI_T As DataDynamics.ActiveReports.TextBox
    ''' <summary>
    ''' Report footer boxes. The section is hidden in DataInitialize, so none of them print.
    ''' </summary>
    Private txtTOTAL_URIAGE_YOSAN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_ARARI_YOSAN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_ARARI_ARA As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_ARARI_ARAKIN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_ARARI_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KINGAKU_P_TANKA As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KINGAKU_K_TANKA As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KINGAKU_NEBIK As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KINGAKU_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KINGAKU_KINGAKU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KYAKU_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KYAKU_KYAKU As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KOSU_K_POINT As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KOSU_ZENNEN As DataDynamics.ActiveReports.TextBox
    Private txtTOTAL_KOSU_KOSU As DataDynamics.ActiveReports.TextBox
    Private Label7 As DataDynamics.ActiveReports.Label
    Private Line4 As DataDynamics.ActiveReports.Line

    ''' <summary>
    ''' Loads the layout and binds every section by name and every control by position. It runs from
    ''' New, so everything the event handlers touch is bound before DataInitialize runs.
    ''' </summary>
    Public Sub InitializeReport()
        ' The layout is read from the resource MT2124.RptMT2124_Out.rpx embedded in the assembly
        ' that contains this type, so the resource name must match how the file is embedded.
        Me.LoadLayout(Me.GetType, "MT2124.RptMT2124_Out.rpx")
        ' Assigning the WithEvents section fields is what attaches the Handles clauses, such as
        ' Detail_Format and GrpFTENPO_Format.
        Me.ReportHeader = CType(Me.Sections("ReportHeader"), DataDynamics.ActiveReports.ReportHeader)
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GrpHead = CType(Me.Sections("GrpHead"), DataDynamics.ActiveReports.GroupHeader)
        Me.GrpHTENPO = CType(Me.Sections("GrpHTENPO"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFTENPO = CType(Me.Sections("GrpFTENPO"), DataDynamics.ActiveReports.GroupFooter)
        Me.GroupFooter1 = CType(Me.Sections("GroupFooter1"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        Me.ReportFooter = CType(Me.Sections("ReportFooter"), DataDynamics.ActiveReports.ReportFooter)
        ' Controls are taken by index in the layout's order, so each position in GrpHead must hold
        ' a control of the type being cast to. Reordering controls in the layout would bind the
        ' wrong control or raise InvalidCastException. No control is taken from ReportHeader,
        ' PageHeader, GrpHTENPO, GroupFooter1 or PageFooter.
        Me.lblH5 = CType(Me.GrpHead.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblH26 = CType(Me.GrpHead.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblH25 = CType(Me.GrpHead.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblH24 = CType(Me.GrpHead.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblH23 = CType(Me.GrpHead.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblH22 = CType(Me.GrpHead.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblH21 = CType(Me.GrpHead.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblH1 = CType(Me.GrpHead.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblH2 = CType(Me.GrpHead.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblH3 = CType(Me.GrpHead.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblH14 = CType(Me.GrpHead.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.GrpHead.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.GrpHead.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.GrpHead.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.GrpHead.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblH9 = CType(Me.GrpHead.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblH8 = CType(Me.GrpHead.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblH7 = CType(Me.GrpHead.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GrpHead.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lblH4 = CType(Me.GrpHead.Controls(19), DataDynamics.ActiveReports.Label)
        Me.lblH15 = CType(Me.GrpHead.Controls(20), DataDynamics.ActiveReports.Label)
        Me.lblH16 = CType(Me.GrpHead.Controls(21), DataDynamics.ActiveReports.Label)
        Me.lblH17 = CType(Me.GrpHead.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lblH20 = CType(Me.GrpHead.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lblH19 = CType(Me.GrpHead.Controls(24), DataDynamics.ActiveReports.Label)
        Me.txtHead = CType(Me.GrpHead.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.GrpHead.Controls(26), DataDynamics.ActiveReports.Label)
        Me.Label1 = CType(Me.GrpHead.Controls(27), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.GrpHead.Controls(28), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.GrpHead.Controls(29), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.GrpHead.Controls(30), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.GrpHead.Controls(31), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.GrpHead.Controls(32), DataDynamics.ActiveReports.TextBox)
        Me.txtPage = CType(Me.GrpHead.Controls(33), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.GrpHead.Controls(34), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.GrpHead.Controls(35), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.GrpHead.Controls(36), DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.GrpHead.Controls(37), DataDynamics.ActiveReports.Line)
        Me.Label19 = CType(Me.GrpHead.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_CD = CType(Me.GrpHead.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lblH_TENPO_NM = CType(Me.GrpHead.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lblH27 = CType(Me.GrpHead.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lblH28 = CType(Me.GrpHead.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lblH29 = CType(Me.GrpHead.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lblH30 = CType(Me.GrpHead.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.GrpHead.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHead.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHead.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHead.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHead.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHead.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.GrpHead.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHead.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHead.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHead.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHead.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHead.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHead.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHead.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHead.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHead.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHead.Controls(61), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHead.Controls(62), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHead.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHead.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHead.Controls(65), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHead.Controls(66), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHead.Controls(67), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHead.Controls(68), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHead.Controls(69), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHead.Controls(70), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHead.Controls(71), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHead.Controls(72), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHead.Controls(73), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHead.Controls(74), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHead.Controls(75), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHead.Controls(76), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHead.Controls(77), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHead.Controls(78), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHead.Controls(79), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHead.Controls(80), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHead.Controls(81), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHead.Controls(82), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHead.Controls(83), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHead.Controls(84), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHead.Controls(85), DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.GrpHead.Controls(86), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.GrpHead.Controls(87), DataDynamics.ActiveReports.Label)
        Me.Line11 = CType(Me.GrpHead.Controls(88), DataDynamics.ActiveReports.Line)
        Me.Line10 = CType(Me.GrpHead.Controls(89), DataDynamics.ActiveReports.Line)
        Me.lblH18 = CType(Me.GrpHead.Controls(90), DataDynamics.ActiveReports.Label)
        ' Detail controls, indexes 0-53, bound by the same positional rule.
        Me.txtKOSU_12 = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_11 = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_11 = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_12 = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtTANTO_CD = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtTANTO_NM = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtBUNRI_KEY = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtDBNRI_KEY = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KEY = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_10 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_9 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_10 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_9 = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_6 = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_8 = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_7 = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_7 = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_8 = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_6 = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_4 = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_5 = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_5 = CType(Me.Detail.Controls(21), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_4 = CType(Me.Detail.Controls(22), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_3 = CType(Me.Detail.Controls(23), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_3 = CType(Me.Detail.Controls(24), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_2 = CType(Me.Detail.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_2 = CType(Me.Detail.Controls(26), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_1 = CType(Me.Detail.Controls(27), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_1 = CType(Me.Detail.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_16 = CType(Me.Detail.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_16 = CType(Me.Detail.Controls(30), DataDynamics.ActiveReports.TextBox)
        Me.txtKOUSEI_12 = CType(Me.Detail.Controls(31), DataDynamics.ActiveReports.TextBox)
        Me.txtKOUSEI_11 = CType(Me.Detail.Controls(32), DataDynamics.ActiveReports.TextBox)
        Me.txtKOUSEI_9 = CType(Me.Detail.Controls(33), DataDynamics.ActiveReports.TextBox)
        Me.txtKOUSEI_10 = CType(Me.Detail.Controls(34), DataDynamics.ActiveReports.TextBox)
        Me.txtKOUSEI_6 = CType(Me.Detail.Controls(35), DataDynamics.ActiveReports.TextBox)
        Me.txtKOUSEI_7 = CType(Me.Detail.Controls(36), DataDynamics.ActiveReports.TextBox)
        Me.txtKOUSEI_8 = CType(Me.Detail.Controls(37), DataDynamics.ActiveReports.TextBox)
        Me.txtKOUSEI_4 = CType(Me.Detail.Controls(38), DataDynamics.ActiveReports.TextBox)
        Me.txtKOUSEI_5 = CType(Me.Detail.Controls(39), DataDynamics.ActiveReports.TextBox)
        Me.txtKOUSEI_3 = CType(Me.Detail.Controls(40), DataDynamics.ActiveReports.TextBox)
        Me.txtKOUSEI_2 = CType(Me.Detail.Controls(41), DataDynamics.ActiveReports.TextBox)
        Me.txtKOUSEI_1 = CType(Me.Detail.Controls(42), DataDynamics.ActiveReports.TextBox)
        Me.txtKOUSEI_16 = CType(Me.Detail.Controls(43), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_15 = CType(Me.Detail.Controls(44), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_15 = CType(Me.Detail.Controls(45), DataDynamics.ActiveReports.TextBox)
        Me.txtKOUSEI_15 = CType(Me.Detail.Controls(46), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_14 = CType(Me.Detail.Controls(47), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_14 = CType(Me.Detail.Controls(48), DataDynamics.ActiveReports.TextBox)
        Me.txtKOUSEI_14 = CType(Me.Detail.Controls(49), DataDynamics.ActiveReports.TextBox)
        Me.txtKOSU_13 = CType(Me.Detail.Controls(50), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_13 = CType(Me.Detail.Controls(51), DataDynamics.ActiveReports.TextBox)
        Me.txtKOUSEI_13 = CType(Me.Detail.Controls(52), DataDynamics.ActiveReports.TextBox)
        Me.txtURKEI_T = CType(Me.Detail.Controls(53), DataDynamics.ActiveReports.TextBox)
        ' GrpFTENPO controls, indexes 0-52, bound by the same positional rule.
        Me.txtTENPO_KOUSEI_13 = CType(Me.GrpFTENPO.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_13 = CType(Me.GrpFTENPO.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_13 = CType(Me.GrpFTENPO.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOUSEI_14 = CType(Me.GrpFTENPO.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_14 = CType(Me.GrpFTENPO.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_14 = CType(Me.GrpFTENPO.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOUSEI_15 = CType(Me.GrpFTENPO.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_15 = CType(Me.GrpFTENPO.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_15 = CType(Me.GrpFTENPO.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOUSEI_16 = CType(Me.GrpFTENPO.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_16 = CType(Me.GrpFTENPO.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_16 = CType(Me.GrpFTENPO.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_2 = CType(Me.GrpFTENPO.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_1 = CType(Me.GrpFTENPO.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_1 = CType(Me.GrpFTENPO.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_2 = CType(Me.GrpFTENPO.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_3 = CType(Me.GrpFTENPO.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_3 = CType(Me.GrpFTENPO.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_4 = CType(Me.GrpFTENPO.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_4 = CType(Me.GrpFTENPO.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_6 = CType(Me.GrpFTENPO.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_5 = CType(Me.GrpFTENPO.Controls(21), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_5 = CType(Me.GrpFTENPO.Controls(22), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_6 = CType(Me.GrpFTENPO.Controls(23), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_9 = CType(Me.GrpFTENPO.Controls(24), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_12 = CType(Me.GrpFTENPO.Controls(25), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_11 = CType(Me.GrpFTENPO.Controls(26), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_11 = CType(Me.GrpFTENPO.Controls(27), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_12 = CType(Me.GrpFTENPO.Controls(28), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_10 = CType(Me.GrpFTENPO.Controls(29), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_10 = CType(Me.GrpFTENPO.Controls(30), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_9 = CType(Me.GrpFTENPO.Controls(31), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_7 = CType(Me.GrpFTENPO.Controls(32), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_8 = CType(Me.GrpFTENPO.Controls(33), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_URKEI_8 = CType(Me.GrpFTENPO.Controls(34), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOSU_7 = CType(Me.GrpFTENPO.Controls(35), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOUSEI_1 = CType(Me.GrpFTENPO.Controls(36), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOUSEI_2 = CType(Me.GrpFTENPO.Controls(37), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOUSEI_3 = CType(Me.GrpFTENPO.Controls(38), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOUSEI_4 = CType(Me.GrpFTENPO.Controls(39), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOUSEI_6 = CType(Me.GrpFTENPO.Controls(40), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOUSEI_5 = CType(Me.GrpFTENPO.Controls(41), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOUSEI_9 = CType(Me.GrpFTENPO.Controls(42), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOUSEI_11 = CType(Me.GrpFTENPO.Controls(43), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOUSEI_12 = CType(Me.GrpFTENPO.Controls(44), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOUSEI_10 = CType(Me.GrpFTENPO.Controls(45), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOUSEI_7 = CType(Me.GrpFTENPO.Controls(46), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_KOUSEI_8 = CType(Me.GrpFTENPO.Controls(47), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_CD = CType(Me.GrpFTENPO.Controls(48), DataDynamics.ActiveReports.TextBox)
        Me.txtTENPO_NM = CType(Me.GrpFTENPO.Controls(49), DataDynamics.ActiveReports.TextBox)
        Me.TextBox1 = CType(Me.GrpFTENPO.Controls(50), DataDynamics.ActiveReports.TextBox)
        Me.Line2 = CType(Me.GrpFTENPO.Controls(51), DataDynamics.ActiveReports.Line)
        Me.txtTENPO_URKEI_T = CType(Me.GrpFTENPO.Controls(52), DataDynamics.ActiveReports.TextBox)
        ' ReportFooter controls, indexes 0-16, bound although the section never prints.
        Me.txtTOTAL_URIAGE_YOSAN = CType(Me.ReportFooter.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_ARARI_YOSAN = CType(Me.ReportFooter.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_ARARI_ARA = CType(Me.ReportFooter.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_ARARI_ARAKIN = CType(Me.ReportFooter.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_ARARI_ZENNEN = CType(Me.ReportFooter.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KINGAKU_P_TANKA = CType(Me.ReportFooter.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KINGAKU_K_TANKA = CType(Me.ReportFooter.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KINGAKU_NEBIK = CType(Me.ReportFooter.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KINGAKU_ZENNEN = CType(Me.ReportFooter.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KINGAKU_KINGAKU = CType(Me.ReportFooter.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KYAKU_ZENNEN = CType(Me.ReportFooter.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KYAKU_KYAKU = CType(Me.ReportFooter.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KOSU_K_POINT = CType(Me.ReportFooter.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KOSU_ZENNEN = CType(Me.ReportFooter.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtTOTAL_KOSU_KOSU = CType(Me.ReportFooter.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.Label7 = CType(Me.ReportFooter.Controls(15), DataDynamics.ActiveReports.Label)
        Me.Line4 = CType(Me.ReportFooter.Controls(16), DataDynamics.ActiveReports.Line)
    End Sub

#End Region

End Class
