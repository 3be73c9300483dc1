''' <summary>
''' Globals of MT2124: the shared connection, the objects created once at start, the screen
''' definition arrays, the settings copied by Load, the report tables and the name look-ups.
''' </summary>
Public Module modMT2124

    '時間帯の名称マスター区分
    Private Const C_時間帯 As Integer = 1

    ''' <summary>
    ''' Created without a connection string, so one must be set before the first query; a
    ''' DataAdapter's Fill opens a closed connection for the call and closes it again, so
    ''' gfncSQL_Fill works whether or not it was opened first.
    ''' </summary>
    Public mcnnMate As New NpgsqlConnection

    ''' <summary>
    ''' Every object in this block is built when the module is first used and is then shared by all
    ''' forms for the rest of the run, so state left in one by an earlier step is still there for
    ''' the next.
    ''' </summary>
    Public gobjCommDB As New clsCommDB
    Public gobjTenpo As New clsTenpo
    Public gobjTanto As New clsTanto
    Public gobjSystm As New clsSystm
    Public gobjSname As New clsSname
    Public gobjDbnri As New clsMaster
    Public gobjBunri As New clsMaster
    Public gobjBumon As New clsMaster
    Public gobjSiire As New clsMaster
    Public gobjMaker As New clsMaster
    Public gobjRegmf As New clsMaster
    Public gobjSyohn As New clsMaster
    Public gobjKmf As New clsMaster
    Public gobjClass As New clsMaster
    ''' <summary>
    ''' The period calculator: its mint週開始, mint期首 and mint締日 must hold their settings before its
    ''' range methods are called, since those methods read them on each call, and mintStartDate must
    ''' be a valid yyyymmdd, because 0 makes New Date throw.
    ''' </summary>
    Public gobj日付管理 As New cls日付管理
    ''' <summary>
    ''' The range form exists from the first use of the module, which gcntFP relies on to reach its
    ''' function-key control.
    ''' </summary>
    Public gFrmプリント範囲 As New Frmプリント範囲
    Public gFrm集計明細 As New Frm集計明細
    Public gFrmMs_Get As New FrmMs_Get

    '帳票データ
    Public gdtbMain As New DataTable
    Public gdtbTenpoTotal As New DataTable
    ''' <summary>
    ''' fnc時間帯取得 searches this table with Rows.Find, so it needs a primary key of two columns, the
    ''' name-master class first and the code second; Find throws when no primary key is set.
    ''' </summary>
    Public gdtbSname As New DataTable
    Public gItemData As udtItemData

    '画面定義
    Public gudt項目Data(15) As udt項目Data
    ''' <summary>
    ''' A VB array bound is the upper index, so these arrays hold three, three, five and six
    ''' elements, indexed from 0 to the number shown.
    ''' </summary>
    Public gudtチェックボックス項目Data(2) As udtチェックボックスData
    Public gudtラジオボックス項目Data(2) As udtチェックボックスData
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data
    Public gudtCommandData(5) As udtCommandData

    Public gstrPGMID As String = "MT2124"
    Public gstrVER As String = "Ver 1.0.0"
    Public gstrName As String = "MT2124"
    Public gstrAPL_PATH As String
    Public gHeaderTitle As String
    Public gstrPrinterNm As String
    Public gintRbnFlag2 As Integer
    ''' <summary>
    ''' mFrmRptPrint reads this on Load and again on Shown, so it has to be set before that form is
    ''' shown and left unchanged until its Shown has run.
    ''' </summary>
    Public gintPrintType As Integer
    Public gblnItemTenpo As Boolean
    Public gblnAllTenpo As Boolean
    Public gintSTART_Date As Integer
    Public gintSTART_Time As Integer
    Public gint期首 As Integer
    Public gint締日 As Integer

    '初期設定
    Public gintIni会社 As Integer
    Public gintIni店舗 As Integer
    Public gstrIni名称 As String
    Public gintIni端末 As Integer
    Public gstrIni端末名称 As String
    Public glngIni担当者 As Long
    Public gintIni複数起動 As Integer
    Public gstrIniオラクル As String
    Public gstrIniCSV_READ_PATH As String
    Public gstrIniCSV_READ_PATHLast As String
    Public gintIniCSV_READ_Last As Integer
    Public gstrIniCSV_WRITE_PATH As String
    Public gstrIniCSV_WRITE_PATHLast As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrIniEXCEL_PATH As String
    Public gstrIniPDF_PATH As String
    Public gstrIniLOG_PATH As String
    Public gstrIniLOG As String
    Public gintIni端末Level As Integer
    Public gintIni担当Level As Integer
    Public gintIniメンテMode As Integer
    Public gblnIni実行chk As Boolean
    Public gintIniSuperPassWord As Integer
    Public gintIniPrintNo As Integer
    Public gintIni検索 As Integer
    Public gintIni処理店舗 As Integer
    Public gstrIniプリンター As String
    Public gintIni週開始曜日 As Integer
    Public gintIniTotalPage As Integer

    'ファンクションキーの色
    Public gcolB表示 As Color = Color.LightSkyBlue
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightGreen
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.Plum
    Public gcolFＣＳＶ As Color = Color.Black

    ''' <summary>
    ''' Both amounts are Decimal, so summing them adds no binary rounding; lngTanto is a Long like
    ''' the parameter of gFnc担当者名称取得.
    ''' </summary>
    Public Structure udtItemData
        Public intTENPO As Integer
        Public lngTanto As Long
        Public intTzone As Integer
        Public decKosu As Decimal
        Public decUrkei As Decimal
    End Structure

    ''' <summary>
    ''' Being a structure, an element of gudt項目Data copied into a variable is a separate copy; edits
    ''' last only when written through the array element.
    ''' </summary>
    Public Structure udt項目Data
        Public mstrName As String
        Public mintFlag As Integer
        Public mintKey As Integer
        Public mintPosX As Integer
        Public mintPosY As Integer
        Public mintIndex As Integer
        Public mintTabStop As Integer
        Public mintHome As Integer
        Public mintOrder As Integer
        Public mintNoteFlag As Integer
        Public mstrNoteContents As String
        Public mintToTxtFlag As Integer
        Public mlngInitFrom As Long
        Public mlngInitTo As Long
        Public mintNnsMaxByte As Integer
        Public mintCopyFlag As Integer
        Public mstrMemo1 As String
        Public mstrMemo2 As String
    End Structure

    ''' <summary>One check box group or radio button group of the range screen, options 1 to 6.</summary>
    Public Structure udtチェックボックスData
        Public mintFlag As Integer
        Public mstrGbxNm As String
        Public mintLocationX As Integer
        Public mintLocationY As Integer
        Public mintSizeWidth As Integer
        Public mintSizeHeight As Integer
        Public mblnchkNm1Flag As Boolean
        Public mintchkNm1_X As Integer
        Public mintchkNm1_Y As Integer
        Public mstrchkNm1 As String
        Public mblnchkNm1_Chk As Boolean
        Public mblnchkNm2Flag As Boolean
        Public mintchkNm2_X As Integer
        Public mintchkNm2_Y As Integer
        Public mstrchkNm2 As String
        Public mblnchkNm2_Chk As Boolean
        Public mblnchkNm3Flag As Boolean
        Public mintchkNm3_X As Integer
        Public mintchkNm3_Y As Integer
        Public mstrchkNm3 As String
        Public mblnchkNm3_Chk As Boolean
        Public mblnchkNm4Flag As Boolean
        Public mintchkNm4_X As Integer
        Public mintchkNm4_Y As Integer
        Public mstrchkNm4 As String
        Public mblnchkNm4_Chk As Boolean
        Public mblnchkNm5Flag As Boolean
        Public mintchkNm5_X As Integer
        Public mintchkNm5_Y As Integer
        Public mstrchkNm5 As String
        Public mblnchkNm5_Chk As Boolean
        Public mblnchkNm6Flag As Boolean
        Public mintchkNm6_X As Integer
        Public mintchkNm6_Y As Integer
        Public mstrchkNm6 As String
        Public mblnchkNm6_Chk As Boolean
    End Structure

    Public Structure udt帳票ヘッダー項目Data
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
        Public mstrHeaderNm23 As String
        Public mstrHeaderNm24 As String
        Public mstrHeaderNm25 As String
        Public mstrHeaderNm26 As String
        Public mstrHeaderNm27 As String
        Public mstrHeaderNm28 As String
        Public mstrHeaderNm29 As String
        Public mstrHeaderNm30 As String
    End Structure

    '検索条件のFrom/To（帳票）
    Public Structure FromToData
        Public strFrom As String
        Public strTo As String
    End Structure

    Public Structure udtCommandData
        Public mstrConnand As String
    End Structure

    ''' <summary>The range screen's function-key control, which the report's progress bar updates.</summary>
    Public ReadOnly Property gcntFP As CntFP
        Get
            ' Every caller gets the control of the one shared range form, so progress shown
            ' through it appears on that form.
            Return gFrmプリント範囲.CntFP
        End Get
    End Property

    Public Sub Main()
        ' The whole program runs inside the start-up form's Shown, which Mono raises within Show, and
        ' a closed form there does not end a message loop; a disabled form would also ignore Close,
        ' so the form (disabled in its designer) is enabled here.
        Dim frmMain As New mFrmMT2124 With {.Enabled = True}
        frmMain.Show()
    End Sub

    ''' <summary>Runs strSQL on cnn with the values as parameters @p0, @p1, … and adds the rows to dtb.</summary>
    Public Function gfncSQL_Fill(ByVal cnn As NpgsqlConnection, ByVal dtb As DataTable, ByVal strSQL As String, ByVal ParamArray objValues() As Object) As DataTable
        Dim intI As Integer
        Using cmd As New NpgsqlCommand(strSQL, cnn)
            ' Values are named p0, p1, … in argument order, so the SQL must refer to them as @p0,
            ' @p1; with no values the loop is skipped and strSQL runs as written.
            For intI = 0 To objValues.Length - 1
                cmd.Parameters.AddWithValue("p" & intI, objValues(intI))
            Next
            Using adp As New NpgsqlDataAdapter(cmd)
                ' Fill adds to what dtb already holds and creates any missing columns from the
                ' result; where dtb has a primary key, rows with a matching key are updated
                ' instead of added, so callers wanting a fresh result clear it first.
                adp.Fill(dtb)
            End Using
        End Using
        ' The same table passed in is returned, so the call can be used as an expression.
        Return dtb
    End Function

    '店舗名称取得
    Public Function gFnc店舗名称取得(ByVal intTenpo As Integer) As String
        Return gobjTenpo.fnc名称取得(intTenpo)
    End Function

    '担当者名称取得
    Public Function gFnc担当者名称取得(ByVal lngTanto As Long) As String
        Return gobjTanto.fnc名称取得(lngTanto)
    End Function

    ''' <summary>Label of time band intZone (1–16) from the name master; "" where the band is not defined.</summary>
    Public Function fnc時間帯取得(ByVal intZone As Integer) As String
        ' Key values go in primary-key column order: class 1 for time bands, then the band number
        ' widened to Long.
        Dim drow As DataRow = gdtbSname.Rows.Find(New Object() {C_時間帯, CLng(intZone)})
        If drow Is Nothing Then
            Return ""
        End If
        ' VALUE1 holds a time as hhmm: 930 gives 930 \ 100 = 9 and 930 Mod 100 = 30, shown as
        ' 09:30; a DBNull VALUE1 makes CInt throw.
        Return Format(CInt(drow("VALUE1")) \ 100, "00") & ":" & Format(CInt(drow("VALUE1")) Mod 100, "00")
    End Function

End Module
