Option Strict Off
Option Explicit On

Imports System
Imports System.Xml
Imports System.Xml.Serialization
Imports System.IO
Imports System.Text

''' <summary>
''' Hidden start-up form. It opens the shared connection, loads the screen definition, and merges
''' aggregation rows into gdtbMain and gdtbTenpoTotal. The range form raises the events handled
''' here.
''' </summary>
Public Class mFrmMT2124
    '-------------------------------------------------------------------------------
    '　機能：担当者別時間帯表起動フォーム
    '　引数：なし
    '　備考：
    '-------------------------------------------------------------------------------

    Dim mblnDBOpen As Boolean                   'DBオープンT=OPEN
    '画面定義用
    Private mstr画面定義_File As String = "\INI\MT2124_担当売上時間帯表.xml"   '総括台帳_画面定義xmlファイル
    ''' <summary>
    ''' Holds the full path of the screen-definition file. subXml_画面定義_Read builds it by putting the
    ''' startup path in front of mstr画面定義_File. That relative part begins with a backslash, so plain
    ''' concatenation gives a valid separator. subXML_NoFile writes to the same path, so the read
    ''' routine must set it before the defaults are written.
    ''' </summary>
    Private mstrXml画面定義_File As String          '総括台帳_画面定義xmlファイル名称
    ''' <summary>
    ''' The same encoding is used for reading and writing, so the definition file round-trips
    ''' unchanged.
    ''' </summary>
    Private Shift_JIS As Encoding = Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' XmlData is a Structure, so its string fields start as Nothing. Only a successful Deserialize
    ''' or subXML_NoFile fills them. Load relies on this: when deserializing throws, the assignment
    ''' never happens and Xmlタイトル stays Nothing.
    ''' </summary>
    Public mXml画面定義 As XmlData

    ''' <summary>
    ''' One serializer built for XmlData does both the read and the write. The XML element names
    ''' therefore follow the field names of XmlData, and renaming or reordering a field changes
    ''' which element a saved file must contain.
    ''' </summary>
    Dim serializer As XmlSerializer = New XmlSerializer(GetType(XmlData))
    '件数カウント
    Public mdecRec_Cnt As Decimal = 0
    Public mdecRec_Cnt_M As Decimal = 0
    Public mdecRec_Cnt_T As Decimal = 0

    '入力チェック用
    Private mTxtBox As NnsTextBox.NnsTextBox
    Private mintTag As Integer              'コントロールタブ制御コントロール
    ''' <summary>
    ''' Receives the raw Command$() text in Load. subXml_to_項目Data splits this text on commas, so it
    ''' must be set before subXml_画面定義_Read is called.
    ''' </summary>
    Private mstrCommand As String
    ''' <summary>
    ''' Set only by fncCSV_Write_Title and read by fncCSV_Write_Item as the band count per row.
    ''' </summary>
    Private mintTime_CO As Integer

    '************************************************************************
    '*　機能：起動のみの場合、ファンクションキー制御
    '*　引数：
    '*　戻値：
    '*　備考：
    '************************************************************************
    'ファンクションキー定義 F1,F3,F5,F8,F12,F17
    Private Const C_F終了 As Integer = 1
    ''' <summary>
    ''' Each key value is used both as an index into the CntFP arrays and Fkey and as the code
    ''' compared in gFrmプリント範囲_Out. Values must stay within 1 to 24, the range that Shown copies
    ''' into Fkey.
    ''' </summary>
    Private Const C_F中止 As Integer = 3
    Private Const C_F印刷 As Integer = 5
    Private Const C_F即印刷 As Integer = 6
    Private Const C_FＰＤＦ As Integer = 7
    Private Const C_FＣＳＶ As Integer = 8
    Private Const C_F実行 As Integer = 12
    Private Const C_F担当 As Integer = 13
    Private Const C_F設定 As Integer = 17
    'CheckBoxの定義
    Private Const C_店舗 As Integer = 1
    ''' <summary>
    ''' These values index gudt項目Data, where slot 0 is the title row. Several of them are also
    ''' reused as gPara基本 slots in sub集計明細_共通項目作成, such as C_大分, C_部門 and C_担当者. Changing one of
    ''' these numbers moves both the screen item and the query parameter it feeds.
    ''' </summary>
    Private Const C_年月 As Integer = 2
    Private Const C_日付 As Integer = 3
    Private Const C_大分 As Integer = 4
    Private Const C_分類 As Integer = 5
    Private Const C_部門 As Integer = 6
    Private Const C_仕入先 As Integer = 7
    Private Const C_メーカー As Integer = 8
    Private Const C_商品 As Integer = 9
    Private Const C_得意先 As Integer = 10
    Private Const C_担当者 As Integer = 11
    Private Const C_担当者変更 As Integer = 91
    Private Const C_クラス As Integer = 12
    Private Const C_委託 As Integer = 13
    Private Const C_レポート As Integer = 14
    Private Const C_レジ As Integer = 15

    'チェックボックスの定義
    Private Const C_チェック1 As Integer = 1
    ''' <summary>
    ''' Index gudtチェックボックス項目Data. C_チェック1 is the store-output group whose two boxes set the
    ''' per-store and all-store flags.
    ''' </summary>
    Private Const C_チェック2 As Integer = 2
    'ラジオボタンの定義
    Private Const C_ラジオ1 As Integer = 1
    ''' <summary>
    ''' Index gudtラジオボックス項目Data. C_ラジオ2 is the period group; subCommand_処理 and the defaults in Shown
    ''' both address it through this constant.
    ''' </summary>
    Private Const C_ラジオ2 As Integer = 2

    '帳票ヘッダーの定義
    Private Const C_ヘッダー1 As Integer = 1
    ''' <summary>
    ''' Slots 1 to 4 of gudt帳票ヘッダー項目Data receive Xml帳票ヘッダーA to D in that order.
    ''' </summary>
    Private Const C_ヘッダー2 As Integer = 2
    Private Const C_ヘッダー3 As Integer = 3
    Private Const C_ヘッダー4 As Integer = 4
    '対象表
    Private Const C_基本 As Integer = 0
    ''' <summary>
    ''' Passed as gintBaraType in sub集計明細_共通項目作成; only C_基本 is used there.
    ''' </summary>
    Private Const C_バラ As Integer = 1

    ''' <summary>
    ''' The three settings are written back into Xml初期設定 before psb共通終了 runs. Format pads the staff
    ''' code to five digits, so 42 becomes "00042", and formats the level as a single digit.
    ''' </summary>
    Private Sub mFrmMT2124_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        '初期設定保存
        gobjCommDB.Xml初期設定.Xml担当者 = Format$(glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format$(gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = gstrIniCSV_WRITE_PATHLast
        '共通設定終了
        Call gobjCommDB.psb共通終了()

        ' The connection is closed only if this form opened it. A connection that was already open
        ' at Load belongs to the code that opened it.
        If mblnDBOpen = True Then               'DBオープンT=OPEN
            ' Closed only on the path where Load itself opened the connection and set mblnDBOpen.
            Call gobjCommDB.mcnnMate.Close()    'すでにOpenしていたらClose
        End If

        ' The shared objects and forms that Load wired to the connection are released here.
        ' Nothing may use these globals once FormClosed has run.
        gobjCommDB = Nothing
        '店舗クラスのインスタンスを破棄
        gobjTenpo = Nothing
        gobjDbnri = Nothing
        gobjBunri = Nothing
        gobjBumon = Nothing

        gobjTanto = Nothing
        gobjSiire = Nothing
        gobjMaker = Nothing
        gobjRegmf = Nothing
        gobjSystm = Nothing
        gobjClass = Nothing
        gobjSname = Nothing

        gFrmMs_Get = Nothing
        gFrm集計明細 = Nothing
        gFrmプリント範囲 = Nothing
    End Sub

    ''' <summary>
    ''' Start-up runs in a fixed order: find the program path, start the common object, open or
    ''' reuse the connection, and hand that connection to every helper. It then copies the settings,
    ''' reads the screen definition, loads system info, and builds the tables and the name table.
    ''' Each later step needs an open connection or the settings copied before it.
    ''' </summary>
    Private Sub mFrmMT2124_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        'プログラムパス取得
        gstrAPL_PATH = System.Windows.Forms.Application.StartupPath
        ' The startup path is given to the common object before pfc共通開始 runs, and gstrAPL_PATH is
        ' later the prefix of the definition file path.
        gobjCommDB.mstrPATH = gstrAPL_PATH
        'プログラム開始 pfc共通開始(ByVal mstrMODULEID As String)
        If gobjCommDB.pfc共通開始() = False Then
            ' End stops the process at once, so FormClosed and its cleanup do not run on this
            ' path.
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        '-------------------------------------------------------------------------------
        'データベースオープン G_cnnMate:"INI/MateHikiwari.ini"を使用した
        '-------------------------------------------------------------------------------

        If mcnnMate.State = ConnectionState.Closed Then    'Closed されていたら

            ' A connection is opened only when the module connection is closed. After a successful
            ' open, the common object's connection becomes the shared one.
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If

            ' The module-level connection is pointed at the newly opened one, so the wiring below
            ' and later code see the same object.
            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True                       'DBオープンT=OPEN
        Else
            ' Reuses the connection that is already open; mblnDBOpen stays False so it is not
            ' closed on exit.
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False                      'DBオープンF=対象外
        End If

        '-------------------------------------------------------------------------------
        '商品クラスのインスタンス作成cnnCurは現在使用可能なOPENした
        'コネクションにする。
        '-------------------------------------------------------------------------------
        gobjTenpo.mcnnMate = gobjCommDB.mcnnMate
        ' Every helper object and form receives the same open connection. This must happen before
        ' any of them runs a query, including fncシステム_get and subGetSnameNM at the end of Load.
        gobjDbnri.mcnnMate = gobjCommDB.mcnnMate  'コネクション設定
        gobjBunri.mcnnMate = gobjCommDB.mcnnMate  'コネクション設定
        gobjBumon.mcnnMate = gobjCommDB.mcnnMate  'コネクション設定

        gobjTanto.mcnnMate = gobjCommDB.mcnnMate  'コネクション設定
        gobjSiire.mcnnMate = gobjCommDB.mcnnMate
        gobjMaker.mcnnMate = gobjCommDB.mcnnMate
        gobjSyohn.mcnnMate = gobjCommDB.mcnnMate
        gobjKmf.mcnnMate = gobjCommDB.mcnnMate
        gobjClass.mcnnMate = gobjCommDB.mcnnMate
        gobjSname.mcnnMate = gobjCommDB.mcnnMate

        gobjRegmf.mcnnMate = gobjCommDB.mcnnMate
        gobjSystm.mcnnMate = gobjCommDB.mcnnMate

        gFrmMs_Get.mcnnMate = gobjCommDB.mcnnMate
        gFrm集計明細.gcnnMate = gobjCommDB.mcnnMate
        gFrmプリント範囲.mcnnMate = gobjCommDB.mcnnMate

        ' The helpers also share the one common object, so message lookups and settings come from
        ' the same instance everywhere.
        gobjTenpo.mobjcommDB = gobjCommDB
        gobjDbnri.mobjcommDB = gobjCommDB
        gobjBunri.mobjcommDB = gobjCommDB
        gobjBumon.mobjcommDB = gobjCommDB

        gobjTanto.mobjcommDB = gobjCommDB
        gobjSiire.mobjcommDB = gobjCommDB
        gobjMaker.mobjcommDB = gobjCommDB
        gobjRegmf.mobjcommDB = gobjCommDB
        gobjSystm.mobjcommDB = gobjCommDB
        gobjSyohn.mobjcommDB = gobjCommDB
        gobjKmf.mobjcommDB = gobjCommDB
        gobjClass.mobjcommDB = gobjCommDB
        gobjSname.mobjcommDB = gobjCommDB

        ' The range form gets the common object too, for its own message and setting access.
        gFrmプリント範囲.gobjCommDB = gobjCommDB

        '-------------------------------------------------------------------------------
        '初期処理 前のアプリケーションの起動日時を求める
        '-------------------------------------------------------------------------------
        gobjCommDB.pfcGetSysdate()
        ' The system date and time are captured once at start-up, from the value that
        ' pfcGetSysdate has just refreshed.
        gintSTART_Date = gobjCommDB.mintSYSDATE             'アプリケーション開始時システム日付（日）
        gintSTART_Time = gobjCommDB.mintSYSDATE_Time        'アプリケーション開始時システム日付（時分）

        '初期設定(C_INI_Path)の取得

        gintIni会社 = gobjCommDB.Xml初期設定.Xml会社
        ' Settings are copied into globals once. Three of them—the staff code, the staff level and
        ' the last CSV folder—are written back in FormClosed, so changes made during the run
        ' survive to the next start.
        gintIni店舗 = gobjCommDB.Xml初期設定.Xml店舗
        gstrIni名称 = gobjCommDB.Xml初期設定.Xml名称
        gintIni端末 = gobjCommDB.Xml初期設定.Xml端末
        gstrIni端末名称 = gobjCommDB.Xml初期設定.Xml端末名称
        glngIni担当者 = gobjCommDB.Xml初期設定.Xml担当者
        gintIni複数起動 = gobjCommDB.Xml初期設定.Xml複数起動
        gstrIniオラクル = gobjCommDB.Xml初期設定.Xmlオラクル

        gstrIniCSV_READ_PATH = gobjCommDB.Xml初期設定.XmlCSV_READ_PATH
        gstrIniCSV_READ_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_READ_PATHLast
        gintIniCSV_READ_Last = gobjCommDB.Xml初期設定.XmlCSV_READ_Last

        gstrIniCSV_WRITE_PATH = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATH
        gstrIniCSV_WRITE_PATHLast = gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast
        gintIniCSV_WRITE_Last = gobjCommDB.Xml初期設定.XmlCSV_WRITE_Last

        gstrIniEXCEL_PATH = gobjCommDB.Xml初期設定.XmlEXCEL_PATH
        gstrIniPDF_PATH = gobjCommDB.Xml初期設定.XmlPDF_PATH
        gstrIniLOG_PATH = gobjCommDB.Xml初期設定.XmlLOG_PATH
        gstrIniLOG = gobjCommDB.Xml初期設定.XmlLOG

        gintIni端末Level = gobjCommDB.Xml初期設定.Xml端末Level
        gintIni担当Level = gobjCommDB.Xml初期設定.Xml担当Level
        gintIniメンテMode = gobjCommDB.Xml初期設定.XmlメンテMode
        gblnIni実行chk = gobjCommDB.Xml初期設定.Xml実行チェック
        gintIniSuperPassWord = gobjCommDB.Xml初期設定.XmlSuperPassWord
        gintIniPrintNo = gobjCommDB.Xml初期設定.XmlPrintNo
        gintIni検索 = gobjCommDB.Xml初期設定.Xml検索
        gintIni処理店舗 = gobjCommDB.Xml初期設定.Xml処理店舗
        gstrIniプリンター = gobjCommDB.Xml初期設定.Xmlプリンター
        gintIni週開始曜日 = gobjCommDB.Xml初期設定.Xml週開始曜日

        gintIniTotalPage = gobjCommDB.Xml初期設定.XmlTotalPage

        '【ArgumentList V1.1 '2012/03/31】----------START131
        mstrCommand = Command$()

        '画面定義用
        Call subXml_画面定義_Read()
        ' A definition that could not be read has already closed the form and released the objects.
        If mXml画面定義.Xmlタイトル Is Nothing Then
            Exit Sub
        End If

        ' System information is cleared and re-read for the configured company. The fiscal start
        ' and closing day taken from it are handed to gobj日付管理 at each report run.
        With gobjSystm
            'システム情報のクリア
            gobjSystm.subシステム_Clear_All()
            ' The company code is placed in row 0 after the clear, because clearing would
            ' otherwise reset it before fncシステム_get reads it.
            gobjSystm.mudtSYSTM(0).mintKAISYA = gintIni会社
            gobjSystm.fncシステム_get()
            gint期首 = .mudtSYSTM(0).mintHAJIME
            gint締日 = .mudtSYSTM(0).mintSIME
        End With

        ' Table schemas are built once here; each report run only clears the rows.
        Call subMainDataTable_Set()
        Call subTenpoTotalDataTable_Set()

        ' Loads the name table once at start-up; it needs the connection and the company setting
        ' copied above.
        Call subGetSnameNM()
    End Sub
    ''' <summary>
    ''' Raised by the range form. With a fixed processing store, the store item's ToTxtFlag is
    ''' cleared and the year-month From box gets its text selected. With the all-store setting 99999
    ''' nothing changes.
    ''' </summary>
    Private Sub gFrmプリント範囲_ShownGo()
        If gintIni処理店舗 <> 99999 Then
            gFrmプリント範囲.gudt項目Data(C_店舗).mintToTxtFlag = 0
            gFrmプリント範囲.txt年月From.SelectAll()
        End If
    End Sub
    ''' <summary>
    ''' Configures the range form, shares the definition arrays with it, fills its header and
    ''' function-key bar, and applies command-line defaults. It then shows the range form modally.
    ''' All report work happens inside the events that the range form raises while it is open.
    ''' </summary>
    Private Sub mFrmMT2124_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Under Mono, Shown is raised even after Load has closed the form.
        If gFrmプリント範囲 Is Nothing Then
            Exit Sub
        End If

        'プリント範囲選択フォームの設定
        With gFrmプリント範囲
            '総括台帳のパス設定
            Dim intI As Integer = 0
            ' Both handlers are attached before ShowDialog, so key presses and the shown event on
            ' the range form reach gFrmプリント範囲_Out and gFrmプリント範囲_ShownGo.
            AddHandler gFrmプリント範囲.Frmプリント範囲_Out, AddressOf gFrmプリント範囲_Out
            AddHandler gFrmプリント範囲.Frmプリント範囲_ShownGo, AddressOf gFrmプリント範囲_ShownGo

            ' The range form receives the same relative definition path used here to locate the
            ' XML file.
            .mstr画面定義_File = mstr画面定義_File

            ' Array assignment shares the reference, so after these lines both forms use the same
            ' arrays. Changes made on the range form are seen here.
            ReDim .gudtCommandData(UBound(gudtCommandData) + 1)
            .gudtCommandData = gudtCommandData
            ReDim .gudtチェックボックス項目Data(UBound(gudtチェックボックス項目Data) + 1)
            .gudtチェックボックス項目Data = gudtチェックボックス項目Data
            ReDim .gudtラジオボックス項目Data(UBound(gudtラジオボックス項目Data) + 1)
            .gudtラジオボックス項目Data = gudtラジオボックス項目Data

            ReDim .gudt項目Data(UBound(gudt項目Data) + 1)
            .gudt項目Data = gudt項目Data
            'タイトル行設定
            gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()
            ' The caption is the program ID followed by the title with every half-width and
            ' full-width space removed.
            .Text = gstrPGMID & Replace(Replace(gHeaderTitle, " ", ""), "　", "")

            'システムインフォメーション情報の設定
            .CntHP.mcntHP_Init()

            .CntHP.mcntHP_NAME(0) = gHeaderTitle
            .CntHP.mcntHP_NAME(1) = gstrName
            .CntHP.mcntHP_NAME(2) = gstrVER
            .CntHP.mcntHP_NAME(3) = "店舗番号:"
            ' Format "####0" writes numbers without padding, so store 5 shows as "5" in the
            ' header.
            .CntHP.mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .CntHP.mcntHP_NAME(5) = "端末番号:"
            .CntHP.mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .CntHP.mcntHP_NAME(7) = "担当者:"
            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "####0")

            ' A non-blank printer name in the screen definition is shown in header slot 11.
            If Len(mXml画面定義.Xmlプリンター.Trim) > 0 Then
                .CntHP.mcntHP_NAME(11) = mXml画面定義.Xmlプリンター
            End If
            ' Header slots 9 and 10 are never set here; slot 11 is set only when the definition
            ' names a printer.
            .CntHP.mcntHP_Disp()

            ' Footer flags and labels set below are indexed by the function-key constants. Slot 0
            ' is turned on separately from the numbered keys.
            .CntFP.mcntFP_Init()                                '初期処理でプログラム名を渡す

            .CntFP.mcntFPintF_FUNC(0) = True
            .CntFP.mcntFPintF_FUNC(C_F終了) = True
            .CntFP.mcntFPstrL_NAME(C_F終了) = "F1"
            .CntFP.mcntFPstrB_NAME(C_F終了) = "終了"
            .CntFP.mcntFPcolBColor(C_F終了) = Color.LightCoral
            .CntFP.mcntFPcolFColor(C_F終了) = Color.Black
            ' F3 starts disabled in the footer flags but is switched on in Fkey further down,
            ' after the footer has been drawn.
            .CntFP.mcntFPintF_FUNC(C_F中止) = False
            .CntFP.mcntFPstrL_NAME(C_F中止) = "F3"
            .CntFP.mcntFPstrB_NAME(C_F中止) = "中止"
            .CntFP.mcntFPcolBColor(C_F中止) = Color.LightPink
            .CntFP.mcntFPcolFColor(C_F中止) = Color.Red

            .CntFP.mcntFPintF_FUNC(C_F印刷) = True
            .CntFP.mcntFPstrL_NAME(C_F印刷) = "F5"
            .CntFP.mcntFPstrB_NAME(C_F印刷) = "表示"
            .CntFP.mcntFPcolBColor(C_F印刷) = gcolB表示
            .CntFP.mcntFPcolFColor(C_F印刷) = gcolF表示

            .CntFP.mcntFPintF_FUNC(C_F即印刷) = True
            .CntFP.mcntFPstrL_NAME(C_F即印刷) = "F6"
            .CntFP.mcntFPstrB_NAME(C_F即印刷) = "即印字"
            .CntFP.mcntFPcolBColor(C_F即印刷) = gcolB即印字
            .CntFP.mcntFPcolFColor(C_F即印刷) = gcolF即印字

            .CntFP.mcntFPintF_FUNC(C_FＰＤＦ) = True
            .CntFP.mcntFPstrL_NAME(C_FＰＤＦ) = "F7"
            .CntFP.mcntFPstrB_NAME(C_FＰＤＦ) = "ＰＤＦ"
            .CntFP.mcntFPcolBColor(C_FＰＤＦ) = gcolBＰＤＦ
            .CntFP.mcntFPcolFColor(C_FＰＤＦ) = gcolFＰＤＦ

            .CntFP.mcntFPintF_FUNC(C_FＣＳＶ) = True
            .CntFP.mcntFPstrL_NAME(C_FＣＳＶ) = "F8"
            .CntFP.mcntFPstrB_NAME(C_FＣＳＶ) = "ＣＳＶ"
            .CntFP.mcntFPcolBColor(C_FＣＳＶ) = gcolBＣＳＶ
            .CntFP.mcntFPcolFColor(C_FＣＳＶ) = gcolFＣＳＶ


            ' Slots 13 and 17 likewise start disabled in the footer flags and are enabled in Fkey
            ' below.
            .CntFP.mcntFPintF_FUNC(C_F担当) = False
            .CntFP.mcntFPstrL_NAME(C_F担当) = "F1 "
            .CntFP.mcntFPstrB_NAME(C_F担当) = "担当者"
            .CntFP.mcntFPcolBColor(C_F担当) = Color.LightGray
            .CntFP.mcntFPcolFColor(C_F担当) = Color.Black

            .CntFP.mcntFPintF_FUNC(C_F設定) = False
            .CntFP.mcntFPstrL_NAME(C_F設定) = "F5 "
            .CntFP.mcntFPstrB_NAME(C_F設定) = "設定"
            .CntFP.mcntFPcolBColor(C_F設定) = Color.LightGray
            .CntFP.mcntFPcolFColor(C_F設定) = Color.Black

            ' Fキー制御のフォームへの設定
            For intI = 1 To 24
                .Fkey(intI) = .CntFP.mcntFPintF_FUNC(intI)
            Next intI
            .CntFP.cntsubFP_Disp(1)
            ' The cancel flag is cleared before the form opens, so no run starts in a cancelled
            ' state.
            .mblnChk_Cancel = False

            'Fキー制御のフォームへの設定

            .CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
            .CntHP.mcntHP_Disp()
            ' These Fkey values, set after cntsubFP_Disp(1), are the ones that subFkey_Function
            ' applies to the range form.
            .Fkey(C_F終了) = True
            .Fkey(C_F中止) = True
            .Fkey(C_F印刷) = True
            .Fkey(C_F即印刷) = True
            .Fkey(C_FＰＤＦ) = True
            .Fkey(C_FＣＳＶ) = True

            .Fkey(C_F担当) = True
            .Fkey(C_F設定) = True
            .subFkey_Function()
            ' Setting 99999 processes all stores, so both per-store and all-store output are
            ' ticked. A fixed store ticks only per-store output.
            If gintIni処理店舗 = 99999 Then
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm1_Chk = True
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm2_Chk = True
            Else
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm1_Chk = True
                .gudtチェックボックス項目Data(C_チェック1).mblnchkNm2_Chk = False
            End If

            ' The first option of the detail group starts ticked. subCommand_処理 does not touch
            ' this group.
            .gudtラジオボックス項目Data(C_ラジオ1).mblnchkNm1_Chk = True


            ' The command-line period must be applied before ShowDialog. ShowDialog blocks until
            ' the range form closes, and Me.Close then ends the program through FormClosed.
            Call subCommand_処理()
            .ShowDialog()

            Me.Close()
        End With
    End Sub


    ''' <summary>
    ''' Reads the first command-line field and ticks one period option on the range form. Because
    ''' Shown made the arrays shared, ticking it here also changes the module's own copy. No value,
    ''' a non-number, 0, or anything outside 1 to 6 ticks option 6; a value from 1 to 6 ticks that
    ''' option.
    ''' </summary>
    Private Sub subCommand_処理()
        With gFrmプリント範囲
            ' The first command-line field only applies when the period group's flag is 1.
            If .gudtラジオボックス項目Data(C_ラジオ2).mintFlag = 1 Then
                '帳票明細区分 F6=1 部門別    F6=2 分類別
                If gudtCommandData(1).mstrConnand = Nothing Then
                    ' A string compared with Nothing by = is also true when it is empty. An empty
                    ' first field therefore takes this branch and ticks option 6.
                    .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                ElseIf Not IsNumeric(gudtCommandData(1).mstrConnand) Then
                    .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                Else
                    ' CInt rounds a numeric string, so "2.6" becomes 3 and ticks option 3, while
                    ' "0.4" becomes 0 and takes this branch.
                    If CInt(gudtCommandData(1).mstrConnand) = 0 Then
                        .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                    Else
                        ' Only the flag of the chosen option is set to True here. Flags of the
                        ' other options are left as they were.
                        Select Case CInt(gudtCommandData(1).mstrConnand)
                            Case 1
                                .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm1_Chk = True
                            Case 2
                                .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm2_Chk = True
                            Case 3
                                .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm3_Chk = True
                            Case 4
                                .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm4_Chk = True
                            Case 5
                                .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm5_Chk = True
                            Case 6
                                .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                            Case Else
                                .gudtラジオボックス項目Data(C_ラジオ2).mblnchkNm6_Chk = True
                        End Select
                    End If
                End If
            End If
        End With
    End Sub

    '------------------------------------------------------------
    '画面項目定義変換処理
    '代入される文字列をカンマで分割して代入する。
    '画面項目定義ファイルをXMLシリアル化に変換
    '------------------------------------------------------------
    Private Sub subXml_画面定義_Read()
        ' Example: if the program starts from folder P, the file read is P followed by the
        ' relative path in mstr画面定義_File.
        mstrXml画面定義_File = gstrAPL_PATH & mstr画面定義_File
        Dim objStrmReader_画面定義 As StreamReader

        ' An existing file is read as Shift_JIS. If it fails to load or parse, message 90 is shown
        ' and the form closes.
        If System.IO.File.Exists(mstrXml画面定義_File) = True Then
            objStrmReader_画面定義 = New StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' Deserialize returns Object. With Option Strict Off the result converts
                ' implicitly to XmlData, and the whole structure is replaced at once.
                Me.mXml画面定義 = serializer.Deserialize(objStrmReader_画面定義)
                objStrmReader_画面定義.Close()
                ' Parsing happens inside the Try, so a definition string with too few fields, or a
                ' non-number where CInt or CLng expects one, also ends in message 90 and closes
                ' the form.
                Call subXml_to_項目Data()                       '各項目定義
            Catch ex As Exception
                If gobjCommDB.FncGET_MSG(90, 90) = True Then            ' Messageがあるか
                    MsgBox(gobjCommDB.mstrMsg_1)
                End If
                objStrmReader_画面定義.Close()
                Me.Close()
            End Try
        Else
            ' With no file, the defaults are written out first and then parsed the same way, so
            ' the next start reads them from disk.
            Call subXML_NoFile()
            ' On this path mXml画面定義 already holds the defaults in memory, so parsing uses those
            ' strings directly rather than re-reading the file just written.
            Call subXml_to_項目Data()                       '各項目定義
        End If
    End Sub

    '------------------------------------------------------------
    '画面項目定義ファイルが存在しないとき処理
    '------------------------------------------------------------
    Private Sub subXML_NoFile()
        '------------------表の項目を定義--------------------------------------------------------
        mXml画面定義.Xml名称 = "Dummy,Name           ,Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag,Memo1                                                      ,Meno2             ,"

        ' Field 2 ("0001") becomes gudt項目Data(0).mintFlag, which turns on the staff pre-fill in
        ' subプリント実行処理. Field 17 is the report title.
        mXml画面定義.Xmlタイトル = "Dummy,           ,0001,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000,担当者別時間帯売上表                              ,                  ,"

        ' Trace of the store defaults: "0001" gives mintFlag 1, so sub集計明細_共通項目作成 applies the
        ' store range. "003" gives key 3, and the To value "0000000099999" becomes 99999 through
        ' CLng.
        mXml画面定義.Xml店舗 = "Dummy,店舗コード*:   ,0001,003,0270,0124,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001,店舗を設定してください。　０－９９９９９                   ,                  ,"

        mXml画面定義.Xml年月 = "Dummy,基準年月*:     ,0001,000,0270,0176,0002,0001,0900,00000,0002,年月                  ,000000001,0000000000000,0000000999999,0000000008,00000000,年月を設定してください。                                   ,                  ,"

        mXml画面定義.Xml日付 = "Dummy,基準日付*:     ,0001,001,0270,0202,0003,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000099999999,0000000007,00000000,日付を設定してください。                                   ,                  ,"

        ' This item and the others below with flag "0000" get mintFlag 0. Their From/To boxes are
        ' then skipped when query conditions are built.
        mXml画面定義.Xml大分類 = "Dummy,大分類*:     ,0000,004,0220,0234,0000,0001,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001,大分類を設定してください。　０－９９９９                   ,                  ,"

        mXml画面定義.Xml分類 = "Dummy,分類*:         ,0000,005,0220,0286,0000,0001,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001,分類を設定してください。　０－９９９９                     ,                  ,"

        mXml画面定義.Xml部門 = "Dummy,部門*:         ,0000,006,0220,0336,0000,0001,0005,00001,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001,部門を設定してください。　０－９９９９                     ,                  ,"

        mXml画面定義.Xml仕入先 = "Dummy,仕入先*:     ,0000,007,0220,0386,0000,0001,0008,00001,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001,仕入先を設定してください。　０－９９９９９９               ,                  ,"

        mXml画面定義.Xmlメーカー = "Dummy,メーカー*: ,0000,008,0220,0442,0000,0001,0009,00001,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001,メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"

        mXml画面定義.Xml商品 = "Dummy,商品*:         ,0000,010,0220,0498,0000,0001,0101,00001,0000,商品　　              ,000000001,0000000000000,0999999999999,0000000013,00000001,商品を設定してください。　０－９９９９９９９９９           ,                  ,"

        mXml画面定義.Xml得意先 = "Dummy,得意先*:     ,0000,012,0220,0234,0000,0001,0022,00001,0000,得意先　              ,000000001,0000000000000,0999999999999,0000000013,00000001,得意先を設定してください。　０－９９９９９９９９９         ,                  ,"

        ' Flag "0001" enables the staff condition, and subプリント実行処理 reads both staff boxes with
        ' CLng when loading staff rows.
        mXml画面定義.Xml担当者 = "Dummy,担当者*:   　,0001,011,0270,0234,0004,0001,0014,00001,0000,担当者　　            ,000000001,0000000000000,0000000099999,0000000005,00000001,担当者を設定してください。　０－９９９９９９９９９         ,                  ,"

        mXml画面定義.Xmlクラス = "Dummy,クラス*:   　,0000,009,0220,0498,0000,0001,0023,00001,0000,クラス　　            ,000000001,0000000000000,0000000009999,0000000004,00000001,クラスを設定してください。　０－９９９９                   ,                  ,"

        mXml画面定義.Xml委託 = "Dummy,委託   :     　,0000,019,0220,0554,0000,0001,0999,00001,0000,委託　　　            ,000000001,0000000000000,0000000000009,0000000001,00000001,委託を設定してください。　０－９  　　               　　　,                  ,"

        mXml画面定義.Xmlレポート = "Dummy,レポート : ,0000,015,0220,0582,0000,0001,0999,00001,0000,レポート　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レポート番号を設定してください。　０－９９９９  　　       ,                  ,"

        mXml画面定義.Xmlレジ = "Dummy,レジ番号 :     ,0000,020,0220,0480,0000,0001,0999,00001,0000,レジ番号　            ,000000001,0000000000000,0000000009999,0000000004,00000001,レジ番号を設定してください。　０－９９９９  　　      　　 ,                  ,"

        ' Check-box layout: field 1 is the group flag, field 2 the group caption, and fields 3 to
        ' 6 are location and size. Six groups of flag, X, Y and label follow. In this string boxes
        ' 1 and 2 have flag 1 and boxes 3 to 6 have flag 0. CBool turns "1" into True and "0" into
        ' False.
        mXml画面定義.Xmlチェック1 = "Dummy,1,プリント店舗,270,410,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
        mXml画面定義.Xmlチェック2 = "Dummy,0,プリント店舗,222,400,590,062,1,152,024,個別店舗,1,388,024,店舗合計,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
        ' The leading full-width space sits in field 0, which the parsers never read, so it has no
        ' effect.
        mXml画面定義.Xmlラジオ1 = "　Dummy,0,プリント明細,220,480,590,062,1,152,024,部門別  ,1,388,024,分類別  ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,"
        ' Six period options in the order that gintRbnFlag2 uses: daily, weekly, monthly,
        ' quarterly, yearly, free period.
        mXml画面定義.Xmlラジオ2 = "　Dummy,1,期間指定    ,030,114,220,300,1,060,040,日 次   ,1,060,080,週      ,1,060,120,月　次  ,1,060,160,４半期  ,1,060,200,年　次  ,1,060,240,期間指定,"

        '表の項目を定義　
        mXml画面定義.Xml帳票ヘッダーA = "Dummy,時間帯,時間帯,時間帯,時間帯,時間帯,時間帯,時間帯,時間帯,時間帯,時間帯,時間帯,時間帯,時間帯,時間帯,時間帯,時間帯,担当者,数量,担当者名称,金額,構成比,,,,,,,,,,"
        ' The runs of empty fields keep rows B to D long enough for the thirty reads in
        ' sub帳票ヘッダー項目定義変換処理. An empty field simply stores an empty header name.
        mXml画面定義.Xml帳票ヘッダーB = "Dummy,部門,   ,数量　,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "Dummy,部門名称,金額　,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "Dummy,        ,構成比,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        ' An empty printer name leaves header slot 11 unset in Shown and sets gstrPrinterNm to an
        ' empty string.
        mXml画面定義.Xmlプリンター = ""
        '------------------------------------------------------------------------------------------
        Dim objStrmWriter_画面定義 As New StreamWriter(mstrXml画面定義_File, False, Shift_JIS)

        serializer.Serialize(objStrmWriter_画面定義, mXml画面定義)
        ' The writer is closed right after serializing, so the file is complete on disk before
        ' parsing continues.
        objStrmWriter_画面定義.Close()
    End Sub
    '------------------------------------------------------------
    '画面項目定義ファイルの設定が存在しない項目があるとき
    '------------------------------------------------------------
    Private Sub subXml_to_項目Data()
        '各項目定義 
        gudt項目Data(0).mintHome = C_レポート
        ' The next call assigns mintHome for item 0 from field 8 of the title string. With the
        ' defaults "0999" it ends as 999, replacing the C_レポート value set just above.
        Dim strData() As String
        'タイトル
        strData = Split(mXml画面定義.Xmlタイトル, ",")
        ' Each Split result is passed straight on. A string with fewer fields than the converter
        ' reads makes the indexing throw.
        Call sub各項目定義変換処理(strData, 0)

        '店舗
        strData = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(strData, C_店舗)    '1

        '文字列;年月
        strData = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(strData, C_年月)

        '文字列;日付
        strData = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(strData, C_日付)

        '大分類
        strData = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(strData, C_大分)

        '分類
        strData = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(strData, C_分類)

        '部門
        strData = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(strData, C_部門)

        '仕入先
        strData = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(strData, C_仕入先)

        'メーカー
        strData = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(strData, C_メーカー)

        '商品
        strData = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(strData, C_商品)

        '得意先
        strData = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(strData, C_得意先)

        '担当者
        strData = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(strData, C_担当者)

        'クラス
        strData = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(strData, C_クラス)

        '委託
        strData = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(strData, C_委託)

        'レポート
        strData = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(strData, C_レポート)

        'レジ
        strData = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(strData, C_レジ)

        '------------------------------------------------------------------------------------------
        'チェックボックス
        'プリント店舗
        strData = Split(mXml画面定義.Xmlチェック1, ",")
        ' Both store check-box groups use the same 31-field layout, so they share one converter.
        Call subチェックボックス定義変換処理(strData, C_チェック1)

        strData = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(strData, C_チェック2)
        '------------------------------------------------------------------------------------------
        'ラジオボタン
        'プリント明細
        strData = Split(mXml画面定義.Xmlラジオ1, ",")
        ' The radio groups use the same layout as the check boxes but fill gudtラジオボックス項目Data.
        Call subラジオボックス定義変換処理(strData, C_ラジオ1)

        '期間指定
        strData = Split(mXml画面定義.Xmlラジオ2, ",")
        Call subラジオボックス定義変換処理(strData, C_ラジオ2)
        '------------------------------------------------------------------------------------------
        '帳票ヘッダー情報の設定
        strData = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        ' The four header rows go into slots 1 to 4 in the order A, B, C, D.
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー1)

        strData = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー2)

        strData = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー3)

        strData = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        Call sub帳票ヘッダー項目定義変換処理(strData, C_ヘッダー4)

        ' The printer name is copied to a global as it stands, including an empty value.
        gstrPrinterNm = mXml画面定義.Xmlプリンター
        '------------------------------------------------------------------------------------------
        'コマンドライン入力　00000000,00000000,99999999,00000000,000000
        strData = Split(mstrCommand, ",")
        ' Only the first five comma fields are kept, in gudtCommandData(1) to (5). An empty
        ' command line still yields one empty field, which subCommand_処理 treats like no value.
        Call subＣｏｍｍａｎｄ項目定義変換処理(strData)

    End Sub

    '------------------------------------------------------------
    '項目定義をコマンドライン文字列項目定義変換処理
    '代入される文字列をカンマで分割して代入する。
    'CommandLine項目定義ファイル 
    '------------------------------------------------------------
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        ' Only fields 0 to 4 are stored, into slots 1 to 5. Extra fields are ignored, and slots
        ' beyond the fields given keep their previous values. Example: "2,5" stores "2" in slot 1
        ' and "5" in slot 2, leaving slots 3 to 5 untouched.
        Dim intI As Integer
        For intI = 0 To strData.GetUpperBound(0)
            Select Case intI
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select

        Next intI
    End Sub

    '------------------------------------------------------------
    '各項目定義変換処理
    '代入される文字列をカンマで分割して代入する。
    '画面項目定義ファイル　項目用 
    '------------------------------------------------------------
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        ' Needs at least 31 comma fields.
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm1 = strData(1)
        ' Field n goes into mstrHeaderNm n for n from 1 to 30. Field 0 is skipped, and any field
        ' after 30 is ignored.
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm5 = strData(5)

        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm10 = strData(10)

        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm20 = strData(20)

        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(intI).mstrHeaderNm30 = strData(30)

    End Sub
    '------------------------------------------------------------
    '各項目定義をチェックボックスの項目定義変処理
    '代入される文字列をカンマで分割して代入する。
    'チェックボックス項目定義ファイル
    '------------------------------------------------------------
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        'チェックボックスの基本項目定義設定
        gudtチェックボックス項目Data(intI).mintFlag = CInt(strData(1))
        gudtチェックボックス項目Data(intI).mstrGbxNm = strData(2)
        gudtチェックボックス項目Data(intI).mintLocationX = CInt(strData(3))
        gudtチェックボックス項目Data(intI).mintLocationY = CInt(strData(4))
        gudtチェックボックス項目Data(intI).mintSizeWidth = CInt(strData(5))
        gudtチェックボックス項目Data(intI).mintSizeHeight = CInt(strData(6))

        ' Each of the six boxes takes four consecutive fields. Box k starts at field 4k+3, so box
        ' 1 reads fields 7 to 10 and box 6 reads fields 27 to 30.
        gudtチェックボックス項目Data(intI).mblnchkNm1Flag = CBool(strData(7))
        gudtチェックボックス項目Data(intI).mintchkNm1_X = CInt(strData(8))
        gudtチェックボックス項目Data(intI).mintchkNm1_Y = CInt(strData(9))
        gudtチェックボックス項目Data(intI).mstrchkNm1 = strData(10)

        gudtチェックボックス項目Data(intI).mblnchkNm2Flag = CBool(strData(11))
        gudtチェックボックス項目Data(intI).mintchkNm2_X = CInt(strData(12))
        gudtチェックボックス項目Data(intI).mintchkNm2_Y = CInt(strData(13))
        gudtチェックボックス項目Data(intI).mstrchkNm2 = strData(14)

        gudtチェックボックス項目Data(intI).mblnchkNm3Flag = CBool(strData(15))
        gudtチェックボックス項目Data(intI).mintchkNm3_X = CInt(strData(16))
        gudtチェックボックス項目Data(intI).mintchkNm3_Y = CInt(strData(17))
        gudtチェックボックス項目Data(intI).mstrchkNm3 = strData(18)

        gudtチェックボックス項目Data(intI).mblnchkNm4Flag = CBool(strData(19))
        gudtチェックボックス項目Data(intI).mintchkNm4_X = CInt(strData(20))
        gudtチェックボックス項目Data(intI).mintchkNm4_Y = CInt(strData(21))
        gudtチェックボックス項目Data(intI).mstrchkNm4 = strData(22)

        gudtチェックボックス項目Data(intI).mblnchkNm5Flag = CBool(strData(23))
        gudtチェックボックス項目Data(intI).mintchkNm5_X = CInt(strData(24))
        gudtチェックボックス項目Data(intI).mintchkNm5_Y = CInt(strData(25))
        gudtチェックボックス項目Data(intI).mstrchkNm5 = strData(26)

        gudtチェックボックス項目Data(intI).mblnchkNm6Flag = CBool(strData(27))
        gudtチェックボックス項目Data(intI).mintchkNm6_X = CInt(strData(28))
        gudtチェックボックス項目Data(intI).mintchkNm6_Y = CInt(strData(29))
        gudtチェックボックス項目Data(intI).mstrchkNm6 = strData(30)

    End Sub

    '------------------------------------------------------------
    '各項目定義をラジオボックスの項目定義変換処理
    '代入される文字列をカンマで分割して代入する。
    'ラジオボックス項目定義ファイル
    '------------------------------------------------------------
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        'ラジオボックスの基本項目定義設定
        gudtラジオボックス項目Data(intI).mintFlag = CInt(strData(1))
        gudtラジオボックス項目Data(intI).mstrGbxNm = strData(2)
        gudtラジオボックス項目Data(intI).mintLocationX = CInt(strData(3))
        gudtラジオボックス項目Data(intI).mintLocationY = CInt(strData(4))
        gudtラジオボックス項目Data(intI).mintSizeWidth = CInt(strData(5))
        gudtラジオボックス項目Data(intI).mintSizeHeight = CInt(strData(6))

        ' Labels are stored untrimmed, so "日 次   " keeps its inner and trailing spaces.
        gudtラジオボックス項目Data(intI).mblnchkNm1Flag = CBool(strData(7))
        gudtラジオボックス項目Data(intI).mintchkNm1_X = CInt(strData(8))
        gudtラジオボックス項目Data(intI).mintchkNm1_Y = CInt(strData(9))
        gudtラジオボックス項目Data(intI).mstrchkNm1 = strData(10)

        gudtラジオボックス項目Data(intI).mblnchkNm2Flag = CBool(strData(11))
        gudtラジオボックス項目Data(intI).mintchkNm2_X = CInt(strData(12))
        gudtラジオボックス項目Data(intI).mintchkNm2_Y = CInt(strData(13))
        gudtラジオボックス項目Data(intI).mstrchkNm2 = strData(14)

        gudtラジオボックス項目Data(intI).mblnchkNm3Flag = CBool(strData(15))
        gudtラジオボックス項目Data(intI).mintchkNm3_X = CInt(strData(16))
        gudtラジオボックス項目Data(intI).mintchkNm3_Y = CInt(strData(17))
        gudtラジオボックス項目Data(intI).mstrchkNm3 = strData(18)

        gudtラジオボックス項目Data(intI).mblnchkNm4Flag = CBool(strData(19))
        gudtラジオボックス項目Data(intI).mintchkNm4_X = CInt(strData(20))
        gudtラジオボックス項目Data(intI).mintchkNm4_Y = CInt(strData(21))
        gudtラジオボックス項目Data(intI).mstrchkNm4 = strData(22)

        gudtラジオボックス項目Data(intI).mblnchkNm5Flag = CBool(strData(23))
        gudtラジオボックス項目Data(intI).mintchkNm5_X = CInt(strData(24))
        gudtラジオボックス項目Data(intI).mintchkNm5_Y = CInt(strData(25))
        gudtラジオボックス項目Data(intI).mstrchkNm5 = strData(26)

        gudtラジオボックス項目Data(intI).mblnchkNm6Flag = CBool(strData(27))
        gudtラジオボックス項目Data(intI).mintchkNm6_X = CInt(strData(28))
        gudtラジオボックス項目Data(intI).mintchkNm6_Y = CInt(strData(29))
        gudtラジオボックス項目Data(intI).mstrchkNm6 = strData(30)

    End Sub

    '------------------------------------------------------------
    '各項目定義変換処理
    '代入される文字列をカンマで分割して代入する。
    '画面項目定義ファイル　項目用 
    '------------------------------------------------------------
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        '項目定義設定
        gudt項目Data(intI).mstrName = strData(1)
        gudt項目Data(intI).mintFlag = CInt(strData(2))
        gudt項目Data(intI).mintKey = CInt(strData(3))
        gudt項目Data(intI).mintPosX = CInt(strData(4))
        gudt項目Data(intI).mintPosY = CInt(strData(5))
        gudt項目Data(intI).mintIndex = CInt(strData(6))

        gudt項目Data(intI).mintTabStop = CInt(strData(7))
        gudt項目Data(intI).mintHome = CInt(strData(8))
        gudt項目Data(intI).mintOrder = CInt(strData(9))
        gudt項目Data(intI).mintNoteFlag = CInt(strData(10))
        gudt項目Data(intI).mstrNoteContents = strData(11)

        gudt項目Data(intI).mintToTxtFlag = CInt(strData(12))
        ' The From and To values use CLng because some defaults have thirteen digits, such as
        ' 0999999999999 for the product item, which would overflow an Integer.
        gudt項目Data(intI).mlngInitFrom = CLng(strData(13))
        gudt項目Data(intI).mlngInitTo = CLng(strData(14))
        gudt項目Data(intI).mintNnsMaxByte = CInt(strData(15))
        gudt項目Data(intI).mintCopyFlag = CInt(strData(16))
        ' Memo1 keeps trailing spaces here; Shown trims them only for the title row.
        gudt項目Data(intI).mstrMemo1 = strData(17)
        gudt項目Data(intI).mstrMemo2 = strData(18)

    End Sub

    ''' <summary>
    ''' Runs one quarterly aggregation. It does the common parameter setup, advances the progress
    ''' bar to 2, sets the quarter date bounds, and runs the aggregation form modally. It then adds
    ''' the source row count and merges the rows into the report tables before moving progress to 3.
    ''' </summary>
    Public Sub sub4半期ﾃﾞｰﾀ取得()

        With gFrmプリント範囲
            sub集計明細_共通項目作成()

            ' Progress step 2 of the four that subプリント実行処理 set as the maximum.
            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)

            With gFrm集計明細
                ' Set after the common setup, so these are the last values written to the date
                ' condition before the query runs.
                .gPara基本(1).lngFrom = gobj日付管理.mintStart４半日付
                .gPara基本(1).lngTo = gobj日付管理.mintEnd４半日付

                ' ShowDialog blocks until the aggregation form closes; only then are its output
                ' rows counted and merged.
                .ShowDialog()
                ' The count is added rather than assigned, so it builds up across a run.
                ' subプリント実行処理 resets it to 0 before the period routine is called.
                mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count  '総件数
            End With
            ' Merging follows the count, so the rows just counted are the ones folded into
            ' gdtbMain and gdtbTenpoTotal.
            Call subdtbData_To_dtbMain_Syori()
            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)
        End With
    End Sub

    '*****************************************************************************
    '*　機能：ＣＳＶ書出処理
    '*　引数：なし
    '*　戻値：無し
    '*　備考：
    '*****************************************************************************

    Private Sub subＣＳＶ書出処理()
        ' Fills the file-dialog settings on the common object, lets pfcCSV_Write_Main ask for the
        ' file, and branches on the returned status. Status 0 writes the title line, the column
        ' line and one line per gdtbMain row in that order; the other statuses only show a
        ' message.
        Dim intFileFlag As Integer

        'CSVファイル出力確認
        With gobjCommDB
            If .FncGET_MSG(26, 26) = True Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        ' Example: title "担当者別 時間帯" becomes "担当者別時間帯ＣＳＶ書出し" once both kinds of space are removed.
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"        'CSV書き込みタイトル

        ' When the setting is 1, the CSV dialog starts in the last folder used; otherwise it
        ' starts in the configured write folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH            'CSV書き込みフォルダー
        End If

        ' Example name: the title with every half-width and full-width space removed, then "_",
        ' the program ID and ".csv".
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"           'CSV書き込みファイル名
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"            'CSV書き込み拡張子
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"                             'CSV書き込み拡張子チェック用
        ' The status is read from mintCSV_Write_Status right after the call, not from a return
        ' value.
        gobjCommDB.pfcCSV_Write_Main()                                          'CSV書き込み
        intFileFlag = gobjCommDB.mintCSV_Write_Status

        Select Case intFileFlag
            Case 0                  '実行
                '見出し行書出処理
                If fncCSV_Write_Head() = True Then             '項目処理
                    '項目行書出処理
                    If fncCSV_Write_Item() = True Then
                        With gobjCommDB
                            If .FncGET_MSG(27, 27) = True Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        ' The last CSV folder is remembered only after the title, header and every
                        ' row are written. FormClosed stores it in the settings.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path  'CSV書き込み最後
                    End If
                End If

            ' Statuses 1 and 2 and any other value each show their own message and write nothing.
            Case 1                  '中止
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case 2                  '前指定のファイル無し
                With gobjCommDB
                    If .FncGET_MSG(22, 22) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case Else               'エラー処理
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End Select

    End Sub

    '*****************************************************************************
    '*　機能：ＣＳＶファイルを課する見出し書出処理
    '*　引数：ByVal mstrCSV_Db_Name
    '*　戻値：True,False
    '*　備考：
    '*****************************************************************************

    Private Function fncCSV_Write_Head() As Boolean
        ' Builds the first line from the title and the period chosen, writes it, then writes the
        ' column-name line. Returns True only when both writes succeed.
        Dim strSpc As String        '見出し行ファイル文字列設定

        strSpc = ""

        ' The title line names the period chosen: 1 daily, 2 weekly, 3 monthly, 4 quarterly, 5
        ' yearly, 6 free period.
        Select Case gintRbnFlag2
        Case 1
            ' Example: with the title "担当者別時間帯売上表" and the daily option, the line is that title
            ' with "(日次)", then the program ID in parentheses, then CR LF.
            strSpc = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(日次)(" & gstrPGMID & ")" & vbCrLf
        Case 2
            strSpc = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(週)(" & gstrPGMID & ")" & vbCrLf
        Case 3
            strSpc = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(月次)(" & gstrPGMID & ")" & vbCrLf
        Case 4
            strSpc = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(4半期)(" & gstrPGMID & ")" & vbCrLf
        Case 5
            strSpc = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(年次)(" & gstrPGMID & ")" & vbCrLf
        Case 6
            strSpc = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(期間)(" & gstrPGMID & ")" & vbCrLf
        End Select


        ' This first write is the only one that passes False as the second argument; the column
        ' line and every data row pass True.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strSpc) = True Then    'ファイルへ書き込み
            '項目名行
            If fncCSV_Write_Title() = True Then
                Return True
            Else
                Return False
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If
    End Function
    '*****************************************************************************
    '*　機能：CSVファイルtitle項目書出処理
    '*　引数：ByVal mstrCSV_Db_Name
    '*　戻値：True,False
    '*　備考：
    '*****************************************************************************

    Private Function fncCSV_Write_Title() As Boolean
        Dim strSpc As String        '見出し行ファイル文字列設定
        Dim strItemNm As String
        Dim Flag As Integer

        ' Each named band adds four columns after these four fixed ones. Example: three bands give
        ' 4 + 12 = 16 fields, each followed by a comma.
        strSpc = "店舗,店舗名称,担当者,担当者名称,"
        ' Reset on each call, so every CSV run counts its bands again.
        mintTime_CO = 0
        ' At most 16 bands, matching the KOSU_n and URKEI_n columns 1 to 16 in gdtbMain.
        For Flag = 1 To 16
            strItemNm = fnc時間帯取得(Flag)
            ' Columns stop at the first band with no name. mintTime_CO then holds the last band
            ' that got columns.
            If strItemNm = "" Then
                Exit For
            End If
            ' The four column names per band follow the order of the values fncCSV_Write_Item
            ' writes: quantity, amount, the share within the store band total, and the share
            ' within the staff total.
            strSpc = strSpc & strItemNm & "_数量,"
            strSpc = strSpc & strItemNm & "_金額,"
            strSpc = strSpc & strItemNm & "_担当者構成比,"
            strSpc = strSpc & strItemNm & "_時間帯構成比,"
            mintTime_CO = Flag
        Next

        ' The whole column line, including its trailing comma, goes out in one write.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strSpc) = True Then    'ファイルへ書き込み
            Return True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
            Return False
        End If
    End Function

    ''' <summary>
    ''' Writes one CSV line per gdtbMain row, in the table's current order, which subプリント実行処理 set by
    ''' store and staff. Each line holds the store, store name, staff code and staff name, then four
    ''' values for each of the first mintTime_CO bands. Every field, the last included, is followed
    ''' by a comma.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        Dim intCol_TTL As Integer
        Dim intCOUNT As Integer
        Dim drowData As DataRow
        Dim strSpc As String        '見出し行ファイル文字列設定
        Dim intI As Integer
        Dim drowFind As DataRow
        intCol_TTL = gdtbMain.Columns.Count
        intCOUNT = 0

        ' Progress maximum is the row count; slot 1 carries the current row number.
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbMain.Rows.Count
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intCOUNT

        ' Returns True when every row is written, including when gdtbMain has no rows. It returns
        ' False at the first row whose write fails.
        fncCSV_Write_Item = True

        ' The progress bar's maximum is the row count, and the current value is raised once per
        ' row before that row is built.
        For Each drowData In gdtbMain.Rows
            'ｶｳﾝﾀｰ+1
            intCOUNT = intCOUNT + 1

            'カウント表示
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intCOUNT
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            '書込データ作成
            strSpc = ""

            '店舗
            If CInt(drowData("TENPO")) = 99999 Then
                strSpc = strSpc & ","
                strSpc = strSpc & "店舗合計,"
            Else
                strSpc = strSpc & drowData("TENPO").ToString & ","    '店舗
                strSpc = strSpc & gFnc店舗名称取得(CInt(drowData("TENPO"))) & ","    '店舗名称
            End If

            '担当者
            strSpc = strSpc & drowData("TANTO").ToString & ","    '担当者
            ' The staff name is looked up through gFnc担当者名称取得 with the staff code converted by
            ' CLng.
            strSpc = strSpc & gFnc担当者名称取得(CLng(drowData("TANTO"))) & ","     '担当者名称
            ' A one-element key array for gdtbTenpoTotal.Find. It is refilled with the same store
            ' in every band, so each band finds the same store row.
            Dim keys(0) As Object

            ' The number of bands comes from mintTime_CO, which only fncCSV_Write_Title sets. The
            ' title line must be written before the data rows so that each row has the same band
            ' columns as the header.
            For intI = 1 To mintTime_CO
                Select Case intI
                    Case 1
                        strSpc = strSpc & drowData("KOSU_1").ToString & ","    '数量
                        strSpc = strSpc & drowData("URKEI_1").ToString & ","    '金額
                        keys(0) = drowData("TENPO")
                        drowFind = gdtbTenpoTotal.Rows.Find(keys)

                        ' When the row's store has no entry in gdtbTenpoTotal, the store share is
                        ' written as 0.00 rather than failing.
                        If drowFind Is Nothing Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            ' Either amount being zero writes 0.00 instead of dividing, so a band
                            ' with no sales, or a store with no sales in that band, never divides
                            ' by zero.
                            If CDec(drowData("URKEI_1")) = 0 Or CDec(drowFind("URKEI_1")) = 0 Then
                                strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                            Else
                                ' Share of this staff member within the store's band total, times
                                ' 100. Example: the row has 3000 in band 1 and the store's band 1
                                ' total is 12000, so 3000 / 12000 * 100 writes "25.00".
                                strSpc = strSpc & Format((CDec(drowData("URKEI_1")) / CDec(drowFind("URKEI_1"))) * 100, "###0.00") & ","     '構成比
                            End If
                        End If
                        ' VB's Or evaluates both sides, so both columns must hold numbers. Rows
                        ' created through NewRow in subMain_Insert get 0 defaults for every band
                        ' and URKEI_T.
                        If CDec(drowData("URKEI_1")) = 0 Or CDec(drowData("URKEI_T")) = 0 Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            ' Share of this band within the staff member's own total URKEI_T,
                            ' times 100. Example: 3000 in band 1 out of 20000 across all bands
                            ' writes "15.00"; 1000 out of 3000 writes "33.33".
                            strSpc = strSpc & Format((CDec(drowData("URKEI_1")) / CDec(drowData("URKEI_T"))) * 100, "###0.00") & ","     '構成比
                        End If
                    ' Bands 2 to 16 repeat the band 1 steps with their own KOSU_n and URKEI_n
                    ' columns. A change to either share formula has to be repeated in every case,
                    ' or the bands will disagree.
                    Case 2
                        strSpc = strSpc & drowData("KOSU_2").ToString & ","    '数量
                        strSpc = strSpc & drowData("URKEI_2").ToString & ","    '金額
                        keys(0) = drowData("TENPO")
                        drowFind = gdtbTenpoTotal.Rows.Find(keys)

                        If drowFind Is Nothing Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            If CDec(drowData("URKEI_2")) = 0 Or CDec(drowFind("URKEI_2")) = 0 Then
                                strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                            Else
                                strSpc = strSpc & Format((CDec(drowData("URKEI_2")) / CDec(drowFind("URKEI_2"))) * 100, "###0.00") & ","     '構成比
                            End If
                        End If
                        If CDec(drowData("URKEI_2")) = 0 Or CDec(drowData("URKEI_T")) = 0 Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            strSpc = strSpc & Format((CDec(drowData("URKEI_2")) / CDec(drowData("URKEI_T"))) * 100, "###0.00") & ","     '構成比
                        End If
                    Case 3
                        strSpc = strSpc & drowData("KOSU_3").ToString & ","    '数量
                        strSpc = strSpc & drowData("URKEI_3").ToString & ","    '金額
                        keys(0) = drowData("TENPO")
                        drowFind = gdtbTenpoTotal.Rows.Find(keys)

                        If drowFind Is Nothing Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            If CDec(drowData("URKEI_3")) = 0 Or CDec(drowFind("URKEI_3")) = 0 Then
                                strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                            Else
                                strSpc = strSpc & Format((CDec(drowData("URKEI_3")) / CDec(drowFind("URKEI_3"))) * 100, "###0.00") & ","     '構成比
                            End If
                        End If
                        If CDec(drowData("URKEI_3")) = 0 Or CDec(drowData("URKEI_T")) = 0 Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            strSpc = strSpc & Format((CDec(drowData("URKEI_3")) / CDec(drowData("URKEI_T"))) * 100, "###0.00") & ","     '構成比
                        End If
                    Case 4
                        strSpc = strSpc & drowData("KOSU_4").ToString & ","    '数量
                        strSpc = strSpc & drowData("URKEI_4").ToString & ","    '金額
                        keys(0) = drowData("TENPO")
                        drowFind = gdtbTenpoTotal.Rows.Find(keys)

                        If drowFind Is Nothing Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            If CDec(drowData("URKEI_4")) = 0 Or CDec(drowFind("URKEI_4")) = 0 Then
                                strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                            Else
                                strSpc = strSpc & Format((CDec(drowData("URKEI_4")) / CDec(drowFind("URKEI_4"))) * 100, "###0.00") & ","     '構成比
                            End If
                        End If
                        If CDec(drowData("URKEI_4")) = 0 Or CDec(drowData("URKEI_T")) = 0 Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            strSpc = strSpc & Format((CDec(drowData("URKEI_4")) / CDec(drowData("URKEI_T"))) * 100, "###0.00") & ","     '構成比
                        End If
                    Case 5
                        strSpc = strSpc & drowData("KOSU_5").ToString & ","    '数量
                        strSpc = strSpc & drowData("URKEI_5").ToString & ","    '金額
                        keys(0) = drowData("TENPO")
                        drowFind = gdtbTenpoTotal.Rows.Find(keys)

                        If drowFind Is Nothing Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            If CDec(drowData("URKEI_5")) = 0 Or CDec(drowFind("URKEI_5")) = 0 Then
                                strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                            Else
                                strSpc = strSpc & Format((CDec(drowData("URKEI_5")) / CDec(drowFind("URKEI_5"))) * 100, "###0.00") & ","     '構成比
                            End If
                        End If
                        If CDec(drowData("URKEI_5")) = 0 Or CDec(drowData("URKEI_T")) = 0 Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            strSpc = strSpc & Format((CDec(drowData("URKEI_5")) / CDec(drowData("URKEI_T"))) * 100, "###0.00") & ","     '構成比
                        End If
                    Case 6
                        strSpc = strSpc & drowData("KOSU_6").ToString & ","    '数量
                        strSpc = strSpc & drowData("URKEI_6").ToString & ","    '金額
                        keys(0) = drowData("TENPO")
                        drowFind = gdtbTenpoTotal.Rows.Find(keys)

                        If drowFind Is Nothing Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            If CDec(drowData("URKEI_6")) = 0 Or CDec(drowFind("URKEI_6")) = 0 Then
                                strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                            Else
                                strSpc = strSpc & Format((CDec(drowData("URKEI_6")) / CDec(drowFind("URKEI_6"))) * 100, "###0.00") & ","     '構成比
                            End If
                        End If
                        If CDec(drowData("URKEI_6")) = 0 Or CDec(drowData("URKEI_T")) = 0 Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            strSpc = strSpc & Format((CDec(drowData("URKEI_6")) / CDec(drowData("URKEI_T"))) * 100, "###0.00") & ","     '構成比
                        End If
                    Case 7
                        strSpc = strSpc & drowData("KOSU_7").ToString & ","    '数量
                        strSpc = strSpc & drowData("URKEI_7").ToString & ","    '金額
                        keys(0) = drowData("TENPO")
                        drowFind = gdtbTenpoTotal.Rows.Find(keys)

                        If drowFind Is Nothing Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            If CDec(drowData("URKEI_7")) = 0 Or CDec(drowFind("URKEI_7")) = 0 Then
                                strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                            Else
                                strSpc = strSpc & Format((CDec(drowData("URKEI_7")) / CDec(drowFind("URKEI_7"))) * 100, "###0.00") & ","     '構成比
                            End If
                        End If
                        If CDec(drowData("URKEI_7")) = 0 Or CDec(drowData("URKEI_T")) = 0 Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            strSpc = strSpc & Format((CDec(drowData("URKEI_7")) / CDec(drowData("URKEI_T"))) * 100, "###0.00") & ","     '構成比
                        End If
                    Case 8
                        strSpc = strSpc & drowData("KOSU_8").ToString & ","    '数量
                        strSpc = strSpc & drowData("URKEI_8").ToString & ","    '金額
                        keys(0) = drowData("TENPO")
                        drowFind = gdtbTenpoTotal.Rows.Find(keys)

                        If drowFind Is Nothing Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            If CDec(drowData("URKEI_8")) = 0 Or CDec(drowFind("URKEI_8")) = 0 Then
                                strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                            Else
                                strSpc = strSpc & Format((CDec(drowData("URKEI_8")) / CDec(drowFind("URKEI_8"))) * 100, "###0.00") & ","     '構成比
                            End If
                        End If
                        If CDec(drowData("URKEI_8")) = 0 Or CDec(drowData("URKEI_T")) = 0 Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            strSpc = strSpc & Format((CDec(drowData("URKEI_8")) / CDec(drowData("URKEI_T"))) * 100, "###0.00") & ","     '構成比
                        End If
                    Case 9
                        strSpc = strSpc & drowData("KOSU_9").ToString & ","    '数量
                        strSpc = strSpc & drowData("URKEI_9").ToString & ","    '金額
                        keys(0) = drowData("TENPO")
                        drowFind = gdtbTenpoTotal.Rows.Find(keys)

                        If drowFind Is Nothing Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            If CDec(drowData("URKEI_9")) = 0 Or CDec(drowFind("URKEI_9")) = 0 Then
                                strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                            Else
                                strSpc = strSpc & Format((CDec(drowData("URKEI_9")) / CDec(drowFind("URKEI_9"))) * 100, "###0.00") & ","     '構成比
                            End If
                        End If
                        If CDec(drowData("URKEI_9")) = 0 Or CDec(drowData("URKEI_T")) = 0 Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            strSpc = strSpc & Format((CDec(drowData("URKEI_9")) / CDec(drowData("URKEI_T"))) * 100, "###0.00") & ","     '構成比
                        End If
                    Case 10
                        strSpc = strSpc & drowData("KOSU_10").ToString & ","    '数量
                        strSpc = strSpc & drowData("URKEI_10").ToString & ","    '金額
                        keys(0) = drowData("TENPO")
                        drowFind = gdtbTenpoTotal.Rows.Find(keys)

                        If drowFind Is Nothing Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            If CDec(drowData("URKEI_10")) = 0 Or CDec(drowFind("URKEI_10")) = 0 Then
                                strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                            Else
                                strSpc = strSpc & Format((CDec(drowData("URKEI_10")) / CDec(drowFind("URKEI_10"))) * 100, "###0.00") & ","     '構成比
                            End If
                        End If
                        If CDec(drowData("URKEI_10")) = 0 Or CDec(drowData("URKEI_T")) = 0 Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            strSpc = strSpc & Format((CDec(drowData("URKEI_10")) / CDec(drowData("URKEI_T"))) * 100, "###0.00") & ","     '構成比
                        End If
                    Case 11
                        strSpc = strSpc & drowData("KOSU_11").ToString & ","    '数量
                        strSpc = strSpc & drowData("URKEI_11").ToString & ","    '金額
                        keys(0) = drowData("TENPO")
                        drowFind = gdtbTenpoTotal.Rows.Find(keys)

                        If drowFind Is Nothing Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            If CDec(drowData("URKEI_11")) = 0 Or CDec(drowFind("URKEI_11")) = 0 Then
                                strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                            Else
                                strSpc = strSpc & Format((CDec(drowData("URKEI_11")) / CDec(drowFind("URKEI_11"))) * 100, "###0.00") & ","     '構成比
                            End If
                        End If
                        If CDec(drowData("URKEI_11")) = 0 Or CDec(drowData("URKEI_T")) = 0 Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            strSpc = strSpc & Format((CDec(drowData("URKEI_11")) / CDec(drowData("URKEI_T"))) * 100, "###0.00") & ","     '構成比
                        End If
                    Case 12
                        strSpc = strSpc & drowData("KOSU_12").ToString & ","    '数量
                        strSpc = strSpc & drowData("URKEI_12").ToString & ","    '金額
                        keys(0) = drowData("TENPO")
                        drowFind = gdtbTenpoTotal.Rows.Find(keys)

                        If drowFind Is Nothing Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            If CDec(drowData("URKEI_12")) = 0 Or CDec(drowFind("URKEI_12")) = 0 Then
                                strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                            Else
                                strSpc = strSpc & Format((CDec(drowData("URKEI_12")) / CDec(drowFind("URKEI_12"))) * 100, "###0.00") & ","     '構成比
                            End If
                        End If
                        If CDec(drowData("URKEI_12")) = 0 Or CDec(drowData("URKEI_T")) = 0 Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            strSpc = strSpc & Format((CDec(drowData("URKEI_12")) / CDec(drowData("URKEI_T"))) * 100, "###0.00") & ","     '構成比
                        End If
                    Case 13
                        strSpc = strSpc & drowData("KOSU_13").ToString & ","    '数量
                        strSpc = strSpc & drowData("URKEI_13").ToString & ","    '金額
                        keys(0) = drowData("TENPO")
                        drowFind = gdtbTenpoTotal.Rows.Find(keys)

                        If drowFind Is Nothing Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            If CDec(drowData("URKEI_13")) = 0 Or CDec(drowFind("URKEI_13")) = 0 Then
                                strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                            Else
                                strSpc = strSpc & Format((CDec(drowData("URKEI_13")) / CDec(drowFind("URKEI_13"))) * 100, "###0.00") & ","     '構成比
                            End If
                        End If
                        If CDec(drowData("URKEI_13")) = 0 Or CDec(drowData("URKEI_T")) = 0 Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            strSpc = strSpc & Format((CDec(drowData("URKEI_13")) / CDec(drowData("URKEI_T"))) * 100, "###0.00") & ","     '構成比
                        End If
                    Case 14
                        strSpc = strSpc & drowData("KOSU_14").ToString & ","    '数量
                        strSpc = strSpc & drowData("URKEI_14").ToString & ","    '金額
                        keys(0) = drowData("TENPO")
                        drowFind = gdtbTenpoTotal.Rows.Find(keys)

                        If drowFind Is Nothing Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            If CDec(drowData("URKEI_14")) = 0 Or CDec(drowFind("URKEI_14")) = 0 Then
                                strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                            Else
                                strSpc = strSpc & Format((CDec(drowData("URKEI_14")) / CDec(drowFind("URKEI_14"))) * 100, "###0.00") & ","     '構成比
                            End If
                        End If
                        If CDec(drowData("URKEI_14")) = 0 Or CDec(drowData("URKEI_T")) = 0 Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            strSpc = strSpc & Format((CDec(drowData("URKEI_14")) / CDec(drowData("URKEI_T"))) * 100, "###0.00") & ","     '構成比
                        End If
                    Case 15
                        strSpc = strSpc & drowData("KOSU_15").ToString & ","    '数量
                        strSpc = strSpc & drowData("URKEI_15").ToString & ","    '金額
                        keys(0) = drowData("TENPO")
                        drowFind = gdtbTenpoTotal.Rows.Find(keys)

                        If drowFind Is Nothing Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            If CDec(drowData("URKEI_15")) = 0 Or CDec(drowFind("URKEI_15")) = 0 Then
                                strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                            Else
                                strSpc = strSpc & Format((CDec(drowData("URKEI_15")) / CDec(drowFind("URKEI_15"))) * 100, "###0.00") & ","     '構成比
                            End If
                        End If
                        If CDec(drowData("URKEI_15")) = 0 Or CDec(drowData("URKEI_T")) = 0 Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            strSpc = strSpc & Format((CDec(drowData("URKEI_15")) / CDec(drowData("URKEI_T"))) * 100, "###0.00") & ","     '構成比
                        End If
                    Case 16
                        strSpc = strSpc & drowData("KOSU_16").ToString & ","    '数量
                        strSpc = strSpc & drowData("URKEI_16").ToString & ","    '金額
                        keys(0) = drowData("TENPO")
                        drowFind = gdtbTenpoTotal.Rows.Find(keys)

                        If drowFind Is Nothing Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            If CDec(drowData("URKEI_16")) = 0 Or CDec(drowFind("URKEI_16")) = 0 Then
                                strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                            Else
                                strSpc = strSpc & Format((CDec(drowData("URKEI_16")) / CDec(drowFind("URKEI_16"))) * 100, "###0.00") & ","     '構成比
                            End If
                        End If
                        If CDec(drowData("URKEI_16")) = 0 Or CDec(drowData("URKEI_T")) = 0 Then
                            strSpc = strSpc & Format(0, "###0.00") & ","     '構成比
                        Else
                            strSpc = strSpc & Format((CDec(drowData("URKEI_16")) / CDec(drowData("URKEI_T"))) * 100, "###0.00") & ","     '構成比
                        End If
                End Select
            Next



            ' Each line is written as soon as it is built. The success branch is empty and the
            ' loop moves straight to the next row.
            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strSpc) = True Then    'ファイルへ書き込み
            Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                ' The function result is set to False before leaving, so the caller skips the
                ' completion message. Lines already written stay in the file.
                fncCSV_Write_Item = False
                Exit Function
            End If
        Next


    End Function

    Private Sub subMainDataTable_Set()
        ' The key order TENPO then TANTO must match the order of keys2 in subRowData_Syori, or
        ' Find would look up the wrong pair.
        Dim keys(1) As DataColumn

        ' Clear removes rows only. Columns.Add below throws if a column of that name already
        ' exists, so this must run once per table object; Load is the only caller.
        Call gdtbMain.Clear()
        'キー設定
        keys(0) = gdtbMain.Columns.Add("TENPO", GetType(Integer))
        ' TENPO is Integer and TANTO is Long. The values placed in keys2 come from CInt and CLng
        ' in subRowData_Syori, so they match these types.
        keys(1) = gdtbMain.Columns.Add("TANTO", GetType(Long))

        ' Zero defaults on every column mean a row from NewRow never holds DBNull, which the CDec
        ' additions in subMain_Update depend on.
        gdtbMain.Columns("TENPO").DefaultValue = 0
        gdtbMain.Columns("TANTO").DefaultValue = 0

        ' The compound key keeps one row per store and staff pair. Adding a second row with the
        ' same pair throws a ConstraintException from the DataTable.
        gdtbMain.PrimaryKey = keys

        ' Set only when a row is inserted and never updated. It holds the zone of the first record
        ' merged into that store and staff row.
        gdtbMain.Columns.Add("TZONE", GetType(Integer))
        gdtbMain.Columns("TZONE").DefaultValue = 0

        ' Band n is chosen by zone value n in subMain_Update. For example, a record with zone 3
        ' adds to KOSU_3 and URKEI_3.
        gdtbMain.Columns.Add("KOSU_1", GetType(Decimal))
        gdtbMain.Columns("KOSU_1").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI_1", GetType(Decimal))
        gdtbMain.Columns("URKEI_1").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU_2", GetType(Decimal))
        gdtbMain.Columns("KOSU_2").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI_2", GetType(Decimal))
        gdtbMain.Columns("URKEI_2").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU_3", GetType(Decimal))
        gdtbMain.Columns("KOSU_3").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI_3", GetType(Decimal))
        gdtbMain.Columns("URKEI_3").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU_4", GetType(Decimal))
        gdtbMain.Columns("KOSU_4").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI_4", GetType(Decimal))
        gdtbMain.Columns("URKEI_4").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU_5", GetType(Decimal))
        gdtbMain.Columns("KOSU_5").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI_5", GetType(Decimal))
        gdtbMain.Columns("URKEI_5").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU_6", GetType(Decimal))
        gdtbMain.Columns("KOSU_6").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI_6", GetType(Decimal))
        gdtbMain.Columns("URKEI_6").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU_7", GetType(Decimal))
        gdtbMain.Columns("KOSU_7").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI_7", GetType(Decimal))
        gdtbMain.Columns("URKEI_7").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU_8", GetType(Decimal))
        gdtbMain.Columns("KOSU_8").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI_8", GetType(Decimal))
        gdtbMain.Columns("URKEI_8").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU_9", GetType(Decimal))
        gdtbMain.Columns("KOSU_9").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI_9", GetType(Decimal))
        gdtbMain.Columns("URKEI_9").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU_10", GetType(Decimal))
        gdtbMain.Columns("KOSU_10").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI_10", GetType(Decimal))
        gdtbMain.Columns("URKEI_10").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU_11", GetType(Decimal))
        gdtbMain.Columns("KOSU_11").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI_11", GetType(Decimal))
        gdtbMain.Columns("URKEI_11").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU_12", GetType(Decimal))
        gdtbMain.Columns("KOSU_12").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI_12", GetType(Decimal))
        gdtbMain.Columns("URKEI_12").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU_13", GetType(Decimal))
        gdtbMain.Columns("KOSU_13").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI_13", GetType(Decimal))
        gdtbMain.Columns("URKEI_13").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU_14", GetType(Decimal))
        gdtbMain.Columns("KOSU_14").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI_14", GetType(Decimal))
        gdtbMain.Columns("URKEI_14").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU_15", GetType(Decimal))
        gdtbMain.Columns("KOSU_15").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI_15", GetType(Decimal))
        gdtbMain.Columns("URKEI_15").DefaultValue = 0

        gdtbMain.Columns.Add("KOSU_16", GetType(Decimal))
        gdtbMain.Columns("KOSU_16").DefaultValue = 0
        gdtbMain.Columns.Add("URKEI_16", GetType(Decimal))
        gdtbMain.Columns("URKEI_16").DefaultValue = 0

        ' The running amount total of the row across all merged records. It is the denominator of
        ' the fourth CSV value for each band.
        gdtbMain.Columns.Add("URKEI_T", GetType(Decimal))
        gdtbMain.Columns("URKEI_T").DefaultValue = 0

    End Sub
    ''' <summary>
    ''' Holds one row per store with band amounts only, used as the denominator for the staff share
    ''' in the CSV. Key TENPO must match drowData("TENPO") in fncCSV_Write_Item.
    ''' </summary>
    Private Sub subTenpoTotalDataTable_Set()
        Dim keys(0) As DataColumn

        ' Clear removes rows only; the Columns.Add calls below need a table that has no columns
        ' yet.
        Call gdtbTenpoTotal.Clear()
        'キー設定
        keys(0) = gdtbTenpoTotal.Columns.Add("TENPO", GetType(Integer))

        gdtbTenpoTotal.Columns("TENPO").DefaultValue = 0

        ' With TENPO as the only key, all staff of a store fold into one row. Example: staff 1
        ' with 3000 and staff 2 with 9000 in band 1 of store 5 give a band 1 total of 12000 for
        ' store 5.
        gdtbTenpoTotal.PrimaryKey = keys

        ' Only amounts are kept per store; quantities are summed only in gdtbMain.
        gdtbTenpoTotal.Columns.Add("URKEI_1", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_1").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("URKEI_2", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_2").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("URKEI_3", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_3").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("URKEI_4", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_4").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("URKEI_5", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_5").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("URKEI_6", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_6").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("URKEI_7", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_7").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("URKEI_8", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_8").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("URKEI_9", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_9").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("URKEI_10", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_10").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("URKEI_11", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_11").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("URKEI_12", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_12").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("URKEI_13", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_13").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("URKEI_14", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_14").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("URKEI_15", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_15").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("URKEI_16", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_16").DefaultValue = 0

        gdtbTenpoTotal.Columns.Add("URKEI_T", GetType(Decimal))
        gdtbTenpoTotal.Columns("URKEI_T").DefaultValue = 0

    End Sub

    ''' <summary>
    ''' Passes each row returned by the aggregation form to subRowData_Syori in the order the form
    ''' returned them.
    ''' </summary>
    Private Sub subdtbData_To_dtbMain_Syori()
        Dim ii As Integer
        Dim kk As Integer

        With gFrm集計明細
            ' An empty result gives -1, so the loop does not run and nothing is merged.
            kk = .gudtOutTable_1.Rows.Count - 1
            For ii = 0 To kk
                Call subRowData_Syori(.gudtOutTable_1.Rows(ii))
            Next
        End With
    End Sub

    Private Sub subRowData_Syori(ByVal dROW As DataRow)
        Dim drowFind As DataRow

        Dim keys2(1) As Object
        Dim keys(0) As Object

        ' Insert and update routines read gItemData, not the row, so every field must be loaded
        ' here before they are called. A null in any of these columns makes the CDec or CInt
        ' conversion throw.
        gItemData.intTENPO = CInt(dROW("GTENPO"))
        gItemData.lngTanto = CLng(dROW("GTANTO"))
        gItemData.intTzone = CInt(dROW("GTZONE"))
        gItemData.decKosu = CDec(dROW("URI_T_KOSU"))
        gItemData.decUrkei = CDec(dROW("URI_T_URKEI"))
        ' gblnItemTenpo comes from the per-store check box, read once per run. Worked trace with
        ' both boxes ticked: store 5, staff 42, zone 3 and amount 1000 add 1000 to URKEI_3 of
        ' gdtbMain rows (5,42) and (99999,42), and to URKEI_3 of gdtbTenpoTotal rows 5 and 99999.
        If gblnItemTenpo = True Then
            '主処理
            keys2(0) = gItemData.intTENPO
            keys2(1) = gItemData.lngTanto
            ' Find uses the compound key in the order TENPO, TANTO. Nothing means this pair has no
            ' row yet, so one is inserted with the amounts already added.
            drowFind = gdtbMain.Rows.Find(keys2)

            If drowFind Is Nothing Then
                Call subMain_Insert(gItemData.intTzone)
            Else
                Call subMain_Update(gItemData.intTzone, drowFind)
            End If

            '店舗合計処理
            keys(0) = gItemData.intTENPO
            ' The store-total row is looked up by store alone, so every staff member of the store
            ' adds to the same row.
            drowFind = gdtbTenpoTotal.Rows.Find(keys)

            If drowFind Is Nothing Then
                Call subTenpoTotal_Insert(gItemData.intTzone)
            Else
                Call subTenpoTotal_Update(gItemData.intTzone, drowFind)
            End If
        End If


        ' When all-store totals are wanted, the same record is merged a second time under store
        ' 99999. If both check boxes are on, each source row counts twice: once for its own store
        ' and once in the all-store rows.
        If gblnAllTenpo = True Then
            ' This overwrites the store in the shared gItemData. The per-store pass above must
            ' therefore run first, because it still needs the real store code.
            gItemData.intTENPO = 99999

            '主処理
            keys2(0) = gItemData.intTENPO
            ' The staff code is kept, so the all-store rows still come one per staff member, now
            ' summed over every store.
            keys2(1) = gItemData.lngTanto
            drowFind = gdtbMain.Rows.Find(keys2)

            If drowFind Is Nothing Then
                Call subMain_Insert(gItemData.intTzone)
            Else
                Call subMain_Update(gItemData.intTzone, drowFind)
            End If

            '店舗合計処理
            keys(0) = gItemData.intTENPO
            ' Store 99999 gets its own row in gdtbTenpoTotal, used as the denominator for the
            ' all-store rows in the CSV.
            drowFind = gdtbTenpoTotal.Rows.Find(keys)

            If drowFind Is Nothing Then
                Call subTenpoTotal_Insert(gItemData.intTzone)
            Else
                Call subTenpoTotal_Update(gItemData.intTzone, drowFind)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Builds a new row for the current store and staff from gItemData and sets its band columns to
    ''' 0. It adds this record's amounts, then appends the row. intType is the record's zone, which
    ''' picks the band.
    ''' </summary>
    Private Sub subMain_Insert(ByVal intType As Integer)
        'Insert処理
        Dim drowIns As DataRow
        ' NewRow fills each column from its DefaultValue, so URKEI_T starts at 0 even though it is
        ' not set below. CDec in subMain_Update depends on that.
        drowIns = gdtbMain.NewRow
        drowIns("TENPO") = gItemData.intTENPO
        drowIns("TANTO") = gItemData.lngTanto

        ' TZONE is written only here; later records for the same pair never change it.
        drowIns("TZONE") = gItemData.intTzone

        drowIns("KOSU_1") = 0
        drowIns("URKEI_1") = 0

        drowIns("KOSU_2") = 0
        drowIns("URKEI_2") = 0

        drowIns("KOSU_3") = 0
        drowIns("URKEI_3") = 0

        drowIns("KOSU_4") = 0
        drowIns("URKEI_4") = 0

        drowIns("KOSU_5") = 0
        drowIns("URKEI_5") = 0

        drowIns("KOSU_6") = 0
        drowIns("URKEI_6") = 0

        drowIns("KOSU_7") = 0
        drowIns("URKEI_7") = 0

        drowIns("KOSU_8") = 0
        drowIns("URKEI_8") = 0

        drowIns("KOSU_9") = 0
        drowIns("URKEI_9") = 0

        drowIns("KOSU_10") = 0
        drowIns("URKEI_10") = 0

        drowIns("KOSU_11") = 0
        drowIns("URKEI_11") = 0

        drowIns("KOSU_12") = 0
        drowIns("URKEI_12") = 0

        drowIns("KOSU_13") = 0
        drowIns("URKEI_13") = 0

        drowIns("KOSU_14") = 0
        drowIns("URKEI_14") = 0

        drowIns("KOSU_15") = 0
        drowIns("URKEI_15") = 0

        drowIns("KOSU_16") = 0
        drowIns("URKEI_16") = 0

        ' The amounts are merged into the detached new row before Rows.Add, so the row enters the
        ' table already totalled and the primary key check sees it only once.
        Call subMain_Update(intType, drowIns)

        ' Adding the row enforces the primary key. Calling this for a pair that already has a row
        ' would throw, which is why the caller uses Find first.
        gdtbMain.Rows.Add(drowIns)

    End Sub
    ''' <summary>
    ''' Adds gItemData's quantity and amount to the band chosen by intType, then adds the amount to
    ''' URKEI_T.
    ''' </summary>
    Private Sub subMain_Update(ByVal intType As Integer, ByVal rowFind As DataRow)
        'Update処理
        Select Case intType
            ' Example: a row with KOSU_1 2 and URKEI_1 500 receiving a quantity of 3 and an amount
            ' of 700 ends with KOSU_1 5, URKEI_1 1200, and URKEI_T raised by 700.
            Case 1
                rowFind("KOSU_1") = CDec(rowFind("KOSU_1")) + gItemData.decKosu
                rowFind("URKEI_1") = CDec(rowFind("URKEI_1")) + gItemData.decUrkei
            Case 2
                rowFind("KOSU_2") = CDec(rowFind("KOSU_2")) + gItemData.decKosu
                rowFind("URKEI_2") = CDec(rowFind("URKEI_2")) + gItemData.decUrkei
            Case 3
                rowFind("KOSU_3") = CDec(rowFind("KOSU_3")) + gItemData.decKosu
                rowFind("URKEI_3") = CDec(rowFind("URKEI_3")) + gItemData.decUrkei
            Case 4
                rowFind("KOSU_4") = CDec(rowFind("KOSU_4")) + gItemData.decKosu
                rowFind("URKEI_4") = CDec(rowFind("URKEI_4")) + gItemData.decUrkei
            Case 5
                rowFind("KOSU_5") = CDec(rowFind("KOSU_5")) + gItemData.decKosu
                rowFind("URKEI_5") = CDec(rowFind("URKEI_5")) + gItemData.decUrkei
            Case 6
                rowFind("KOSU_6") = CDec(rowFind("KOSU_6")) + gItemData.decKosu
                rowFind("URKEI_6") = CDec(rowFind("URKEI_6")) + gItemData.decUrkei
            Case 7
                rowFind("KOSU_7") = CDec(rowFind("KOSU_7")) + gItemData.decKosu
                rowFind("URKEI_7") = CDec(rowFind("URKEI_7")) + gItemData.decUrkei
            Case 8
                rowFind("KOSU_8") = CDec(rowFind("KOSU_8")) + gItemData.decKosu
                rowFind("URKEI_8") = CDec(rowFind("URKEI_8")) + gItemData.decUrkei
            Case 9
                rowFind("KOSU_9") = CDec(rowFind("KOSU_9")) + gItemData.decKosu
                rowFind("URKEI_9") = CDec(rowFind("URKEI_9")) + gItemData.decUrkei
            Case 10
                rowFind("KOSU_10") = CDec(rowFind("KOSU_10")) + gItemData.decKosu
                rowFind("URKEI_10") = CDec(rowFind("URKEI_10")) + gItemData.decUrkei
            Case 11
                rowFind("KOSU_11") = CDec(rowFind("KOSU_11")) + gItemData.decKosu
                rowFind("URKEI_11") = CDec(rowFind("URKEI_11")) + gItemData.decUrkei
            Case 12
                rowFind("KOSU_12") = CDec(rowFind("KOSU_12")) + gItemData.decKosu
                rowFind("URKEI_12") = CDec(rowFind("URKEI_12")) + gItemData.decUrkei
            Case 13
                rowFind("KOSU_13") = CDec(rowFind("KOSU_13")) + gItemData.decKosu
                rowFind("URKEI_13") = CDec(rowFind("URKEI_13")) + gItemData.decUrkei
            Case 14
                rowFind("KOSU_14") = CDec(rowFind("KOSU_14")) + gItemData.decKosu
                rowFind("URKEI_14") = CDec(rowFind("URKEI_14")) + gItemData.decUrkei
            Case 15
                rowFind("KOSU_15") = CDec(rowFind("KOSU_15")) + gItemData.decKosu
                rowFind("URKEI_15") = CDec(rowFind("URKEI_15")) + gItemData.decUrkei
            Case 16
                rowFind("KOSU_16") = CDec(rowFind("KOSU_16")) + gItemData.decKosu
                rowFind("URKEI_16") = CDec(rowFind("URKEI_16")) + gItemData.decUrkei
        End Select

        ' URKEI_T grows with every merged amount, whatever its zone. It equals the sum of URKEI_1
        ' to URKEI_16 only while all zones are 1 to 16, because a zone outside that range changes
        ' no band column.
        rowFind("URKEI_T") = CDec(rowFind("URKEI_T")) + gItemData.decUrkei


    End Sub

    ''' <summary>
    ''' Creates the store-total row for the current store, adds this record's amount through
    ''' subTenpoTotal_Update, then appends the row. gdtbTenpoTotal's key rejects a second row for
    ''' the same store.
    ''' </summary>
    Private Sub subTenpoTotal_Insert(ByVal intType As Integer)
        'Insert処理
        Dim drowIns As DataRow
        drowIns = gdtbTenpoTotal.NewRow
        drowIns("TENPO") = gItemData.intTENPO
        ' Only the band being added is zeroed here. Every other band column and URKEI_T get 0 from
        ' the DefaultValue set in subTenpoTotalDataTable_Set; without that default, CDec on a
        ' DBNull would throw.
        Select Case intType
            Case 1
                drowIns("URKEI_1") = 0
            Case 2
                drowIns("URKEI_2") = 0
            Case 3
                drowIns("URKEI_3") = 0
            Case 4
                drowIns("URKEI_4") = 0
            Case 5
                drowIns("URKEI_5") = 0
            Case 6
                drowIns("URKEI_6") = 0
            Case 7
                drowIns("URKEI_7") = 0
            Case 8
                drowIns("URKEI_8") = 0
            Case 9
                drowIns("URKEI_9") = 0
            Case 10
                drowIns("URKEI_10") = 0
            Case 11
                drowIns("URKEI_11") = 0
            Case 12
                drowIns("URKEI_12") = 0
            Case 13
                drowIns("URKEI_13") = 0
            Case 14
                drowIns("URKEI_14") = 0
            Case 15
                drowIns("URKEI_15") = 0
            Case 16
                drowIns("URKEI_16") = 0
        End Select

        ' The amount is merged while the row is still detached, so the row enters the table
        ' already holding this record's value.
        Call subTenpoTotal_Update(intType, drowIns)

        gdtbTenpoTotal.Rows.Add(drowIns)

    End Sub
    ''' <summary>
    ''' Adds only the amount, to the band chosen by intType and to URKEI_T. Example: a band 2 total
    ''' of 4000 receiving 1500 becomes 5500.
    ''' </summary>
    Private Sub subTenpoTotal_Update(ByVal intType As Integer, ByVal rowFind As DataRow)

        Select Case intType
            Case 1
                rowFind("URKEI_1") = CDec(rowFind("URKEI_1")) + gItemData.decUrkei
            Case 2
                rowFind("URKEI_2") = CDec(rowFind("URKEI_2")) + gItemData.decUrkei
            Case 3
                rowFind("URKEI_3") = CDec(rowFind("URKEI_3")) + gItemData.decUrkei
            Case 4
                rowFind("URKEI_4") = CDec(rowFind("URKEI_4")) + gItemData.decUrkei
            Case 5
                rowFind("URKEI_5") = CDec(rowFind("URKEI_5")) + gItemData.decUrkei
            Case 6
                rowFind("URKEI_6") = CDec(rowFind("URKEI_6")) + gItemData.decUrkei
            Case 7
                rowFind("URKEI_7") = CDec(rowFind("URKEI_7")) + gItemData.decUrkei
            Case 8
                rowFind("URKEI_8") = CDec(rowFind("URKEI_8")) + gItemData.decUrkei
            Case 9
                rowFind("URKEI_9") = CDec(rowFind("URKEI_9")) + gItemData.decUrkei
            Case 10
                rowFind("URKEI_10") = CDec(rowFind("URKEI_10")) + gItemData.decUrkei
            Case 11
                rowFind("URKEI_11") = CDec(rowFind("URKEI_11")) + gItemData.decUrkei
            Case 12
                rowFind("URKEI_12") = CDec(rowFind("URKEI_12")) + gItemData.decUrkei
            Case 13
                rowFind("URKEI_13") = CDec(rowFind("URKEI_13")) + gItemData.decUrkei
            Case 14
                rowFind("URKEI_14") = CDec(rowFind("URKEI_14")) + gItemData.decUrkei
            Case 15
                rowFind("URKEI_15") = CDec(rowFind("URKEI_15")) + gItemData.decUrkei
            Case 16
                rowFind("URKEI_16") = CDec(rowFind("URKEI_16")) + gItemData.decUrkei
        End Select

        ' Per-store total across all bands. Store 99999 holds the total of every store when the
        ' all-store pass is active.
        rowFind("URKEI_T") = CDec(rowFind("URKEI_T")) + gItemData.decUrkei



    End Sub

    ''' <summary>
    ''' Handles the key code raised by the range form. It first clears the progress bar and message
    ''' line and works out gintRbnFlag2 from the period options. It then opens the settings form,
    ''' closes, or rebuilds the report data and sends it to the viewer, printer, PDF or CSV.
    ''' </summary>
    Private Sub gFrmプリント範囲_Out(ByVal e As Integer)

        ' A new viewer form is created on each event. The branches that show it dispose of it once
        ' ShowDialog returns.
        Dim FrmRptView As New mFrmRptPrint
        Dim intRtn As Integer 'PDF
        Dim subForm As FrmMT2124_設定
        With gFrmプリント範囲
            .CntFP.mcntFPintPbar(1) = 0
            .CntFP.cntsubFP_Disp(6)
            .CntFP.mcntFPstrMsg = ""
            .CntFP.cntsubFP_Disp(5)

            ' Stays 0 if no period option is checked. In that case no period routine runs, the row
            ' count stays 0, and the CSV title line gets no text.
            gintRbnFlag2 = 0
            ' The checks run from option 1 to option 6, and the first checked option wins.
            If gFrmプリント範囲.rbn2_1.Checked = True Then
                gintRbnFlag2 = 1
            ElseIf gFrmプリント範囲.rbn2_2.Checked = True Then
                gintRbnFlag2 = 2
            ElseIf gFrmプリント範囲.rbn2_3.Checked = True Then
                gintRbnFlag2 = 3
            ElseIf gFrmプリント範囲.rbn2_4.Checked = True Then
                gintRbnFlag2 = 4
            ElseIf gFrmプリント範囲.rbn2_5.Checked = True Then
                gintRbnFlag2 = 5
            ElseIf gFrmプリント範囲.rbn2_6.Checked = True Then
                gintRbnFlag2 = 6
            End If

        End With

        ' e is the function key number raised by the range form. Keys such as 3 and 13 have no
        ' case here and do nothing.
        Select Case e
            ' The settings form is modal. After it closes, the footer is redrawn with display mode
            ' 1.
            Case C_F設定
                subForm = New FrmMT2124_設定         'フォーム設定
                subForm.ShowDialog()
                subForm.Dispose()
                subForm = Nothing        'フォーム設定
                gFrmプリント範囲.CntFP.cntsubFP_Disp(1)

            Case C_F終了
                ' Copied back so FormClosed saves the staff code last used on the range form.
                glngIni担当者 = gFrmプリント範囲.glngIni担当者

                ' Closing the range form ends its ShowDialog call in mFrmMT2124_Shown.
                gFrmプリント範囲.Close()
                Me.Close()
            Case C_F印刷
                ' Each output key validates the inputs and rebuilds all report data from scratch,
                ' so the output always reflects the current range entries.
                If fnc実行条件チェック() = True Then
                    'データ作成
                    Call subプリント実行処理()

                    ' The viewer opens only when the aggregation read at least one source row.
                    If mdecRec_Cnt > 0 Then
                        ' gintPrintType is set to a different value for each output key before the
                        ' viewer is shown: 1 for display, 2 for immediate print, 3 for PDF.
                        gintPrintType = 1
                        FrmRptView.ShowDialog()
                        FrmRptView.Dispose()
                        FrmRptView = Nothing
                    End If
                End If
            Case C_F即印刷
                If fnc実行条件チェック() = True Then
                    'データ作成
                    Call subプリント実行処理()

                    If mdecRec_Cnt > 0 Then
                        With gobjCommDB
                            If .FncGET_MSG(24, 24) = True Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 '「プリント終了処理します・・・・」
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        ' Refresh repaints the footer so the message shows before the modal viewer
                        ' opens.
                        gFrmプリント範囲.CntFP.Refresh()
                        gintPrintType = 2
                        FrmRptView.ShowDialog()
                        FrmRptView.Dispose()
                        FrmRptView = Nothing

                        With gobjCommDB
                            If .FncGET_MSG(25, 25) = True Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 ' 「プリント終了処理をしました。」
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                        gFrmプリント範囲.CntFP.Refresh()
                    End If
                End If
            Case C_FＰＤＦ
                If fnc実行条件チェック() = True Then

                    'データ作成
                    Call subプリント実行処理()

                    If mdecRec_Cnt > 0 Then
                        With gobjCommDB
                            If .FncGET_MSG(28, 28) = True Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 ' 「PDFファイル書込み中・・・・・」
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                        ' Returns the dialog status. Only status 0 leads on to the viewer below.
                        intRtn = subPDFFile_Out()

                        ' The viewer opens only when the save dialog returned status 0; a cancel
                        ' or an error only shows its message.
                        If intRtn = 0 Then
                            gintPrintType = 3
                            FrmRptView.ShowDialog()
                            FrmRptView.Dispose()
                            FrmRptView = Nothing
                        End If
                    Else
                        With gobjCommDB
                            gFrmプリント範囲.CntFP.mcntFPstrMsg = "" 'プリントファイルが０件です
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                    End If
                End If

            Case C_FＣＳＶ
                If fnc実行条件チェック() = True Then

                    'データ作成
                    Call subプリント実行処理()

                    If mdecRec_Cnt > 0 Then

                        ' Runs only when at least one source row was counted; otherwise the
                        ' message line is cleared.
                        Call subＣＳＶ書出処理()

                    Else
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = "" 'プリントファイルが０件です
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
                    End If
                End If
        End Select
        'Windows起動Ｆ５ｷｰ
        e = 0

    End Sub

    ''' <summary>
    ''' Returns False, after showing message 17, when the range form reports an input error or
    ''' neither store-output box is ticked; otherwise it returns True.
    ''' </summary>
    Private Function fnc実行条件チェック() As Boolean
        Dim blnRet As Boolean = True

        With gFrmプリント範囲
            If .mblnERR_On = True Then
                With gobjCommDB
                    ' Message 17 is shown both for an input error and when no store output box is
                    ' ticked; either case stops the run.
                    If .FncGET_MSG(17, 17) = True Then
                        ' ｴﾗｰが有る場合は処理しない
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                blnRet = False
                Return blnRet

            ' Both boxes are read through And, so the run stops only when both are unticked.
            ElseIf .chk1_1.Checked = False And .chk1_2.Checked = False Then
                With gobjCommDB
                    'プリント店舗処理が設定されていない
                    If .FncGET_MSG(17, 17) = True Then
                        '設定してください。
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                .CntFP.cntsubFP_Disp(5)
                blnRet = False
                Return blnRet
            End If

        End With

        Return blnRet
    End Function

    ''' <summary>
    ''' Runs one yearly aggregation, taking the year bounds from gobj日付管理 after subプリント実行処理 has run
    ''' its range functions on the base date.
    ''' </summary>
    Public Sub sub年次ﾃﾞｰﾀ取得()

        With gFrmプリント範囲
            sub集計明細_共通項目作成()

            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)

            With gFrm集計明細
                .gPara基本(1).lngFrom = gobj日付管理.mintStart年日付
                .gPara基本(1).lngTo = gobj日付管理.mintEnd年日付

                .ShowDialog()
                mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count  '総件数
            End With
            Call subdtbData_To_dtbMain_Syori()
            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)
        End With
    End Sub

    ''' <summary>
    ''' Runs one daily aggregation. CLng fails if the From date box holds anything other than digits
    ''' and slashes.
    ''' </summary>
    Public Sub sub日次ﾃﾞｰﾀ取得()

        With gFrmプリント範囲
            sub集計明細_共通項目作成()

            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)

            With gFrm集計明細
                ' The daily report uses the From date as both bounds, so exactly one day is read.
                .gPara基本(1).lngFrom = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
                .gPara基本(1).lngTo = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
                .ShowDialog()
                mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count  '総件数
            End With
            Call subdtbData_To_dtbMain_Syori()
            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)

        End With
    End Sub

    ''' <summary>
    ''' Prepares the aggregation form for one run. subPara_new comes first, and every other setting
    ''' here is written after it. It sets the output table, display mode, grouping order and fetched
    ''' columns, plus a From/To condition for each enabled item whose range is narrower than its
    ''' full span.
    ''' </summary>
    Private Sub sub集計明細_共通項目作成()
        With gFrm集計明細
            Call .subPara_new()

            ' Output table 1 is the one read back through gudtOutTable_1 in the period routines.
            .gintDataTableNo = 1                    '出力テーブルNo    0:集計結果 1:明細結果 2商品売上要約 3:天候項目 4:DataMaster用
            .gintBaraType = C_基本             '0:基本　1:バラエティ
            .gblnFrmDisp = True                  '0:フォームの表示しない　1:フォームの表示する
            .gintTanaDate = 0                       '0:棚卸日無　1:棚卸日付け有
            ' The aggregation form is shown minimized when the period routines call ShowDialog.
            .WindowState = FormWindowState.Minimized    'フォームを最小化

            '集計順位
            .gPara基本(3).intGroup = 0
            .gPara基本(C_担当者).intGroup = 1
            .gPara基本(18).intGroup = 2

            'データ取得カラム
            .gPara取得(26).blnGetFlag = True                    'True:取得, False:取得しない
            .gPara明細(1).blnGetFlag = True                    'True:取得, False:取得しない
            .gPara明細(4).blnGetFlag = True                    'True:取得, False:取得しない


            ' オプティマイザヒントの設定

            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_1) */ "

            '基本データの抽出条件の設定
            If gudt項目Data(C_店舗).mintFlag = 1 Then
                If gintIni処理店舗 = 99999 Then
                    ' From 0 with To at 99999 or more means all stores, so no store condition is
                    ' set. Any narrower range is passed as From and To.
                    If CLng(gFrmプリント範囲.txt店舗From.Text) = 0 And CLng(gFrmプリント範囲.txt店舗To.Text) >= 99999 Then
                        .gPara基本(3).blnWhereFlag = False
                    Else
                        .gPara基本(3).blnWhereFlag = True
                        .gPara基本(3).lngFrom = CLng(gFrmプリント範囲.txt店舗From.Text)
                        .gPara基本(3).lngTo = CLng(gFrmプリント範囲.txt店舗To.Text)
                    End If
                Else
                    ' With a fixed processing store in the settings, only that store is read,
                    ' whatever was typed.
                    .gPara基本(3).blnWhereFlag = True
                    ' Both bounds are the configured store, so the query reads that store alone.
                    .gPara基本(3).lngFrom = gintIni処理店舗
                    .gPara基本(3).lngTo = gintIni処理店舗
                End If
            End If

            ' The date condition is always applied; each period routine sets its From and To after
            ' this setup.
            .gPara基本(1).blnWhereFlag = True


            If gudt項目Data(C_大分).mintFlag = 1 Then
                ' From 0 with To at the item's maximum leaves the condition as it was; anything
                ' else sets a From/To filter. CLng throws if either box holds no number.
                If CLng(gFrmプリント範囲.txt大分類From.Text) = 0 And CLng(gFrmプリント範囲.txt大分類To.Text) >= 9999 Then
                Else
                    .gPara基本(C_大分).blnWhereFlag = True
                    .gPara基本(C_大分).lngFrom = CLng(gFrmプリント範囲.txt大分類From.Text)
                    .gPara基本(C_大分).lngTo = CLng(gFrmプリント範囲.txt大分類To.Text)
                End If
            End If

            ' Same pattern as the major classification: From 0 with To 9999 or more leaves the
            ' condition unset.
            If gudt項目Data(C_分類).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt分類From.Text) = 0 And CLng(gFrmプリント範囲.txt分類To.Text) >= 9999 Then
                Else
                    .gPara基本(C_分類).blnWhereFlag = True
                    .gPara基本(C_分類).lngFrom = CLng(gFrmプリント範囲.txt分類From.Text)
                    .gPara基本(C_分類).lngTo = CLng(gFrmプリント範囲.txt分類To.Text)
                End If
            End If

            If gudt項目Data(C_部門).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt部門From.Text) = 0 And CLng(gFrmプリント範囲.txt部門To.Text) >= 9999 Then
                Else
                    .gPara基本(C_部門).blnWhereFlag = True
                    .gPara基本(C_部門).lngFrom = CLng(gFrmプリント範囲.txt部門From.Text)
                    .gPara基本(C_部門).lngTo = CLng(gFrmプリント範囲.txt部門To.Text)
                End If
            End If

            ' For suppliers the full span is treated as reaching 999999 or more.
            If gudt項目Data(C_仕入先).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt仕入先From.Text) = 0 And CLng(gFrmプリント範囲.txt仕入先To.Text) >= 999999 Then
                Else
                    .gPara基本(C_仕入先).blnWhereFlag = True
                    .gPara基本(C_仕入先).lngFrom = CLng(gFrmプリント範囲.txt仕入先From.Text)
                    .gPara基本(C_仕入先).lngTo = CLng(gFrmプリント範囲.txt仕入先To.Text)
                End If
            End If

            ' For makers the full span is treated as reaching 999999999 or more.
            If gudt項目Data(C_メーカー).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtメーカーFrom.Text) = 0 And CLng(gFrmプリント範囲.txtメーカーTo.Text) >= 999999999 Then
                Else
                    .gPara基本(C_メーカー).blnWhereFlag = True
                    .gPara基本(C_メーカー).lngFrom = CLng(gFrmプリント範囲.txtメーカーFrom.Text)
                    .gPara基本(C_メーカー).lngTo = CLng(gFrmプリント範囲.txtメーカーTo.Text)
                End If
            End If


            ' The class range goes into slot 9.
            If gudt項目Data(C_クラス).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtクラスFrom.Text) = 0 And CLng(gFrmプリント範囲.txtクラスTo.Text) >= 9999 Then
                Else
                    .gPara基本(9).blnWhereFlag = True
                    .gPara基本(9).lngFrom = CLng(gFrmプリント範囲.txtクラスFrom.Text)
                    .gPara基本(9).lngTo = CLng(gFrmプリント範囲.txtクラスTo.Text)
                End If
            End If


            ' The product range goes into gPara基本 slot 10, not slot 9.
            If gudt項目Data(C_商品).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt商品From.Text) = 0 And CLng(gFrmプリント範囲.txt商品To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(10).blnWhereFlag = True
                    .gPara基本(10).lngFrom = CLng(gFrmプリント範囲.txt商品From.Text)
                    .gPara基本(10).lngTo = CLng(gFrmプリント範囲.txt商品To.Text)
                End If
            End If

            ' Example: From 0 with To 99999 is below 9999999999999, so a staff condition from 0 to
            ' 99999 is still set.
            If gudt項目Data(C_担当者).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt担当者From.Text) = 0 And CLng(gFrmプリント範囲.txt担当者To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(C_担当者).blnWhereFlag = True
                    .gPara基本(C_担当者).lngFrom = CLng(gFrmプリント範囲.txt担当者From.Text)
                    .gPara基本(C_担当者).lngTo = CLng(gFrmプリント範囲.txt担当者To.Text)
                End If
            End If

            ' The customer range goes into gPara基本 slot 12.
            If gudt項目Data(C_得意先).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt得意先From.Text) = 0 And CLng(gFrmプリント範囲.txt得意先To.Text) >= 9999999999999 Then
                Else
                    .gPara基本(12).blnWhereFlag = True
                    .gPara基本(12).lngFrom = CLng(gFrmプリント範囲.txt得意先From.Text)
                    .gPara基本(12).lngTo = CLng(gFrmプリント範囲.txt得意先To.Text)
                End If
            End If

            ' Here To must equal 999999999 exactly for the condition to be skipped. Any other To,
            ' larger or smaller, sets the condition.
            If gudt項目Data(C_委託).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txt委託From.Text) = 0 And CLng(gFrmプリント範囲.txt委託To.Text) = 999999999 Then
                Else
                    .gPara基本(19).blnWhereFlag = True
                    .gPara基本(19).lngFrom = CLng(gFrmプリント範囲.txt委託From.Text)
                    .gPara基本(19).lngTo = CLng(gFrmプリント範囲.txt委託To.Text)
                End If
            End If

            ' The report range goes into slot 15, and the register range below into slot 20.
            If gudt項目Data(C_レポート).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtレポートFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレポートTo.Text) >= 9999 Then
                Else
                    .gPara基本(15).blnWhereFlag = True
                    .gPara基本(15).lngFrom = CLng(gFrmプリント範囲.txtレポートFrom.Text)
                    .gPara基本(15).lngTo = CLng(gFrmプリント範囲.txtレポートTo.Text)

                End If
            End If

            If gudt項目Data(C_レジ).mintFlag = 1 Then
                If CLng(gFrmプリント範囲.txtレジFrom.Text) = 0 And CLng(gFrmプリント範囲.txtレジTo.Text) >= 9999 Then
                Else
                    .gPara基本(20).blnWhereFlag = True
                    .gPara基本(20).lngFrom = CLng(gFrmプリント範囲.txtレジFrom.Text)
                    .gPara基本(20).lngTo = CLng(gFrmプリント範囲.txtレジTo.Text)
                End If
            End If

        End With
    End Sub


    ''' <summary>
    ''' Runs one monthly aggregation with the month bounds held in gobj日付管理.
    ''' </summary>
    Public Sub sub月次ﾃﾞｰﾀ取得()

        With gFrmプリント範囲
            sub集計明細_共通項目作成()

            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)

            With gFrm集計明細
                '      検索用
                .gPara基本(1).lngFrom = gobj日付管理.mintStart月日付
                .gPara基本(1).lngTo = gobj日付管理.mintEnd月日付

                .ShowDialog()
                mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count  '総件数
            End With
            Call subdtbData_To_dtbMain_Syori()
            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)

        End With

    End Sub


    ''' <summary>
    ''' Runs one aggregation over the free period typed into both date boxes.
    ''' </summary>
    Public Sub sub期間ﾃﾞｰﾀ取得()

        With gFrmプリント範囲
            sub集計明細_共通項目作成()

            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)

            With gFrm集計明細
                ' The free period uses both date boxes; the slashes are removed before conversion.
                .gPara基本(1).lngFrom = CLng(Replace(gFrmプリント範囲.txt日付From.Text, "/", ""))
                .gPara基本(1).lngTo = CLng(Replace(gFrmプリント範囲.txt日付To.Text, "/", ""))
                .ShowDialog()
                mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count  '総件数
            End With
            Call subdtbData_To_dtbMain_Syori()
            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)

        End With


    End Sub

    ''' <summary>
    ''' Runs one weekly aggregation with the week bounds from gobj日付管理. Those bounds depend on the
    ''' week-start day set in subプリント実行処理.
    ''' </summary>
    Public Sub sub週ﾃﾞｰﾀ取得()

        With gFrmプリント範囲
            sub集計明細_共通項目作成()

            .CntFP.mcntFPintPbar(1) = 2
            .CntFP.cntsubFP_Disp(6)

            With gFrm集計明細
                .gPara基本(1).lngFrom = gobj日付管理.mintStart週日付
                .gPara基本(1).lngTo = gobj日付管理.mintEnd週日付

                .ShowDialog()
                mdecRec_Cnt = mdecRec_Cnt + .gudtOutTable_1.Rows.Count  '総件数
            End With
            Call subdtbData_To_dtbMain_Syori()
            .CntFP.mcntFPintPbar(1) = 3
            .CntFP.cntsubFP_Disp(6)

        End With
    End Sub

    '*****************************************************************************
    '* 機能：PDF帳票出力処理
    '* 引数：
    '* 戻値：
    '*　備考：
    '*****************************************************************************

    Private Function subPDFFile_Out() As Integer
        ' Sets up the file dialog for a PDF, runs it, shows the message for the returned status
        ' and returns that status. The caller opens the viewer only on 0.
        Dim intFileFlag As Integer

        gobjCommDB.mstrCSV_Write_Title = Replace(gHeaderTitle, "　", "") & "ＰＤＦ書出し"        'PDF書き込みタイトル
        ' The dialog always starts in the configured PDF folder; unlike the CSV path, no last-used
        ' folder is kept.
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH         'PDF書きこみフォルダ
        ' Unlike the CSV name, only full-width spaces are removed here, so a half-width space in
        ' the title stays in the PDF file name.
        gobjCommDB.mstrCSV_Write_Name = Replace(gHeaderTitle, "　", "") & "_" & gstrPGMID & ".PDF"          'PDF書き込みファイル名
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"            'PDF書き込み拡張子
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"                            'PDF書き込み拡張子チェック用
        gobjCommDB.pfcCSV_Write_Main()                                          'PDF書きこみメイン
        intFileFlag = gobjCommDB.mintCSV_Write_Status

        Select Case intFileFlag
            Case 0        '実行
                With gobjCommDB
                    If .FncGET_MSG(29, 29) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1 ' 「PDFファイル書込中・・・・・・・」
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 1        '中止
                With gobjCommDB
                    If .FncGET_MSG(21, 21) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            ' A status of 2 shows message 23 here, where the CSV routine shows 22.
            Case 2        '前指定のファイル無し
                With gobjCommDB
                    If .FncGET_MSG(23, 23) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case Else     'エラー処理
                With gobjCommDB
                    If .FncGET_MSG(20, 20) = True Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End Select

        Return intFileFlag

    End Function

    ''' <summary>
    ''' Rebuilds the report data for one run. It clears both tables, sets up gobj日付管理 and loads the
    ''' staff rows when the title flag is 1. It then runs the chosen period routine and re-creates
    ''' gdtbMain sorted by store, staff and zone. The row count it leaves in mdecRec_Cnt decides
    ''' whether any output follows.
    ''' </summary>
    Private Sub subプリント実行処理()
        Dim intI As Integer
        Dim intR As Integer
        ' Because store and staff form the primary key, two rows never share both, so the zone key
        ' never decides the order.
        Dim strSQL As String = "TENPO , TANTO , TZONE "
        Dim strTenpo As String = ""
        Dim dtbSort_WK As DataTable
        Dim dvDef As DataView
        Dim drv As DataRowView


        With gFrmプリント範囲
            ' Progress runs in four steps: 1 here, 2 before the aggregation query, 3 after
            ' merging, and 4 after sorting.
            .CntFP.mcntFPintPbar(0) = 4
            .CntFP.mcntFPintPbar(1) = 1
            .CntFP.cntsubFP_Disp(6)
            With gobjCommDB
                If .FncGET_MSG(37, 37) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
            End With
            gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            ' The check boxes are read once per run. subRowData_Syori uses these two flags for
            ' every merged record.
            gblnItemTenpo = gFrmプリント範囲.chk1_1.Checked
            gblnAllTenpo = gFrmプリント範囲.chk1_2.Checked

            'データテーブル初期処理
            gdtbMain.Clear()
            gdtbTenpoTotal.Clear()

            ' Week start, fiscal start and closing day go in before the range functions are
            ' called, because those functions work from them.
            gobj日付管理.mint週開始 = gintIni週開始曜日
            gobj日付管理.mint期首 = gint期首
            gobj日付管理.mint締日 = gint締日
            '基準日付編集
            gobj日付管理.mintStartDate = CInt(Replace(.txt日付From.Text, "/", ""))
            gobj日付管理.mintEndDate = CInt(Replace(.txt日付From.Text, "/", ""))

            ' The period routines later read their bounds from gobj日付管理, so both range functions
            ' must run before the Select below.
            gobj日付管理.Fnc日付範囲取得()
            gobj日付管理.Fnc年月範囲取得()
            ' Reset before the period routines add their source row counts. A zero count after
            ' them shows the no-data message and blocks display, print, PDF and CSV output.
            mdecRec_Cnt = 0
            ' Item 0 is the title row; its flag comes from the third field of Xmlタイトル ("0001" by
            ' default).
            If gudt項目Data(0).mintFlag = 1 Then
                ' The company code is set on the staff object before its table load is called.
                gobjTanto.mintKAISYA = gintIni会社
                If gintIni処理店舗 = 99999 Then
                    ' With store flag 10 or 11, stores come from the selection form's ticked list;
                    ' otherwise a From/To range is used.
                    If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
                        intR = .gFrm店舗選択.mintTenpo_Max
                        ' The list starts with 0 so the IN clause stays valid when no store is
                        ' ticked. Example: stores 3 and 7 ticked gives " IN ( 0 ,3,7 ) ".
                        strTenpo = " IN ( 0 "
                        ' Only the first mintTenpo_Max entries of the selection list are examined,
                        ' and each ticked store appends its code.
                        For intI = 0 To intR - 1
                            If .gFrm店舗選択.mudtTENPO_SET(intI).blnTSEL = True Then
                                strTenpo = strTenpo & "," & Format(.gFrm店舗選択.mudtTENPO_SET(intI).intCd, "#0")
                            End If
                        Next
                        strTenpo = strTenpo & " ) "
                    Else
                        ' Equal From and To give " = n"; otherwise a BETWEEN range. Example: 3 and
                        ' 5 give " BETWEEN 3    AND 5".
                        If CInt(.txt店舗From.Text) = CInt(.txt店舗To.Text) Then
                            strTenpo = " = " & Format(CInt(.txt店舗From.Text), "#0")
                        Else
                            strTenpo = " BETWEEN " & Format(CInt(.txt店舗From.Text), "#0")
                            strTenpo = strTenpo & "    AND " & Format(CInt(.txt店舗To.Text), "#0")
                        End If
                    End If
                Else
                    ' Format "0#" gives at least two digits, so store 5 becomes "05".
                    strTenpo = " = " & Format(CInt(.txt店舗From.Text), "0#")

                End If

                ' Runs after the clear and before the period routine, so any rows it adds to
                ' gdtbMain are already there when subRowData_Syori looks up store and staff pairs.
                gobjTanto.FncTANTO_DataTable_Get_Tenpo(gdtbMain, gblnItemTenpo, _
                        gblnAllTenpo, strTenpo, CLng(.txt担当者From.Text) _
                        , CLng(.txt担当者To.Text))
            End If

            ' Exactly one period routine runs. With gintRbnFlag2 at 0, none runs and the count
            ' stays 0.
            Select Case gintRbnFlag2
                Case 1
                    '計算方法　日次
                    Call sub日次ﾃﾞｰﾀ取得()
                Case 2
                    '計算方法　週
                    Call sub週ﾃﾞｰﾀ取得()
                Case 3
                    '計算方法　月次
                    Call sub月次ﾃﾞｰﾀ取得()
                Case 4
                    '計算方法　4半期
                    Call sub4半期ﾃﾞｰﾀ取得()
                Case 5
                    '計算方法　年次
                    Call sub年次ﾃﾞｰﾀ取得()
                Case 6
                    '計算方法　期間
                    Call sub期間ﾃﾞｰﾀ取得()
            End Select

            .CntFP.mcntFPintPbar(1) = 4
            .CntFP.cntsubFP_Disp(6)

            'ソートし直し
            dvDef = gdtbMain.DefaultView
            ' Clone copies the columns, their defaults and the primary key, but no rows, so the
            ' sorted copy can still be merged into and searched by Find.
            dtbSort_WK = gdtbMain.Clone

            ' Rows are ordered by store, then staff member. Store 99999 therefore comes after
            ' every lower store code, and the CSV rows follow this order.
            dvDef.Sort = strSQL
            ' ImportRow copies each row's values in view order into the clone, which keeps the
            ' columns, defaults and key.
            For Each drv In dvDef
                dtbSort_WK.ImportRow(drv.Row)
            Next

            gdtbMain.Clear()
            ' gdtbMain now refers to the sorted copy. The previous table object was cleared just
            ' before, so anything still holding it sees no rows.
            gdtbMain = dtbSort_WK
            ' Clearing the message removes the processing notice set at the start of the run.
            .CntFP.mcntFPstrMsg = ""                             '処理中メッセージ消去
            .CntFP.cntsubFP_Disp(5)

            ' Message 15 is shown, and focus goes to the store box if it is enabled, otherwise to
            ' the date box.
            If mdecRec_Cnt = 0 Then
                'データがありません。
                With gobjCommDB
                    If .FncGET_MSG(15, 15) = True Then
                        MsgBox(.mstrMsg_1) 'データがありません。
                    End If
                End With
                ' The store box gets focus only while it is enabled.
                If .txt店舗From.Enabled = True Then
                    .txt店舗From.Focus()
                Else
                    .txt日付From.Focus()
                End If
                .CntFP.mcntFPintPbar(1) = 0
                .CntFP.cntsubFP_Disp(6)
            End If
        End With 'gFrmプリント範囲
    End Sub

    ''' <summary>
    ''' Adds columns and the key MAIN, SUB, so it must run only once per table object; Load calls it
    ''' once.
    ''' </summary>
    Private Sub subGetSnameNM()

        Dim keys(1) As DataColumn
        'キー設定 
        keys(0) = gdtbSname.Columns.Add("MAIN", GetType(Integer))
        keys(1) = gdtbSname.Columns.Add("SUB", GetType(Long))
        gdtbSname.PrimaryKey = keys
        gdtbSname.Columns.Add("VALUE1", GetType(Decimal)) ' 数量
        With gobjSname
            ' The company code is set before the fill, and the rows go straight into gdtbSname.
            .mintKaisya = gintIni会社
            .fncSQL_DataTable_Index_Get(gdtbSname)
        End With


    End Sub

    '画面定義XMLデータ
    Public Structure XmlData
        ''' <summary>
        ''' Field list of the item rows in order (Name, Flag, Key, PosX, and so on). Position n in
        ''' this list is strData(n) in sub各項目定義変換処理; field 0 is never read.
        ''' </summary>
        Public Xml名称 As String
        ''' <summary>
        ''' Xmlタイトル and the fifteen item fields after it, up to Xmlレジ, share one layout. Field 0 is
        ''' a placeholder, and fields 1 to 18 are read by sub各項目定義変換処理.
        ''' </summary>
        Public Xmlタイトル As String
        Public Xml店舗 As String
        Public Xml年月 As String
        Public Xml日付 As String
        Public Xml大分類 As String
        Public Xml分類 As String
        Public Xml部門 As String
        Public Xml仕入先 As String
        Public Xmlメーカー As String
        Public Xml商品 As String
        Public Xml得意先 As String
        Public Xml担当者 As String
        Public Xmlクラス As String
        Public Xml委託 As String
        Public Xmlレポート As String
        Public Xmlレジ As String
        ''' <summary>
        ''' The two check-box strings and the two radio strings share the 31-field layout read by
        ''' their converters: a group header, then six boxes of four fields each.
        ''' </summary>
        Public Xmlチェック1 As String
        Public Xmlチェック2 As String
        Public Xmlラジオ1 As String
        Public Xmlラジオ2 As String
        ''' <summary>
        ''' Each header string must split into at least 31 fields, and fields 1 to 30 become the
        ''' header names of its slot.
        ''' </summary>
        Public Xml帳票ヘッダーA As String
        Public Xml帳票ヘッダーB As String
        Public Xml帳票ヘッダーC As String
        Public Xml帳票ヘッダーD As String
        ''' <summary>
        ''' A blank value leaves header slot 11 empty in Shown; any other value is shown there and
        ''' copied to gstrPrinterNm.
        ''' </summary>
        Public Xmlプリンター As String
    End Structure

End Class
