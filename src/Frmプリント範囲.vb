''' <summary>
''' Range screen. Lays out the items, check boxes and radio buttons from the screen definition
''' arrays the main form hands in, checks the input, and raises Frmプリント範囲_Out with the
''' number of each function key pressed (F1–F12 = 1–12, Shift+F1–F12 = 13–24) while Fkey allows it.
''' </summary>
Public Class Frmプリント範囲
    Inherits Form

    ''' <summary>
    ''' The argument is the key number 1–24 that subFkey_Press accepted.
    ''' </summary>
    Public Event Frmプリント範囲_Out(ByVal e As Integer)
    Public Event Frmプリント範囲_ShownGo()

    Private Const C_店舗 As Integer = 1
    Private Const C_年月 As Integer = 2
    Private Const C_日付 As Integer = 3
    ''' <summary>
    ''' Unlike the three item indexes above, 13 is a key number (Shift+F1). subFkey_Press uses it to
    ''' prompt for the staff code.
    ''' </summary>
    Private Const C_F担当 As Integer = 13

    Public mcnnMate As NpgsqlConnection
    Public gobjCommDB As clsCommDB
    Public mstr画面定義_File As String
    Public gudtCommandData() As udtCommandData
    Public gudtチェックボックス項目Data() As udtチェックボックスData
    Public gudtラジオボックス項目Data() As udtチェックボックスData
    Public gudt項目Data() As udt項目Data
    Public mblnChk_Cancel As Boolean
    Public mblnERR_On As Boolean
    Public glngIni担当者 As Long
    ''' <summary>
    ''' Indexed 1 to 24 like the keys. A False slot makes subFkey_Press ignore that key from both
    ''' the keyboard and the button. subFkey_Function copies the flags to CntFP.
    ''' </summary>
    Public Fkey(24) As Boolean
    ''' <summary>
    ''' One instance serves every double-click. Load fills it from the store master.
    ''' </summary>
    Public gFrm店舗選択 As New Frm店舗選択

    Public WithEvents CntHP As New CntHP
    Public WithEvents CntFP As New CntFP
    Public chk1_1 As New CheckBox
    Public chk1_2 As New CheckBox
    Public WithEvents rbn2_1 As New RadioButton
    Public WithEvents rbn2_2 As New RadioButton
    Public WithEvents rbn2_3 As New RadioButton
    Public WithEvents rbn2_4 As New RadioButton
    Public WithEvents rbn2_5 As New RadioButton
    Public WithEvents rbn2_6 As New RadioButton

    Public WithEvents txt店舗From As New NnsTextBox.NnsTextBox
    Public txt店舗To As New NnsTextBox.NnsTextBox
    Public txt年月From As New NnsTextBox.NnsTextBox
    Public txt年月To As New NnsTextBox.NnsTextBox
    Public txt日付From As New NnsTextBox.NnsTextBox
    Public txt日付To As New NnsTextBox.NnsTextBox
    Public txt大分類From As New NnsTextBox.NnsTextBox
    Public txt大分類To As New NnsTextBox.NnsTextBox
    Public txt分類From As New NnsTextBox.NnsTextBox
    Public txt分類To As New NnsTextBox.NnsTextBox
    Public txt部門From As New NnsTextBox.NnsTextBox
    Public txt部門To As New NnsTextBox.NnsTextBox
    Public txt仕入先From As New NnsTextBox.NnsTextBox
    Public txt仕入先To As New NnsTextBox.NnsTextBox
    Public txtメーカーFrom As New NnsTextBox.NnsTextBox
    Public txtメーカーTo As New NnsTextBox.NnsTextBox
    Public txt商品From As New NnsTextBox.NnsTextBox
    Public txt商品To As New NnsTextBox.NnsTextBox
    Public txt得意先From As New NnsTextBox.NnsTextBox
    Public txt得意先To As New NnsTextBox.NnsTextBox
    Public txt担当者From As New NnsTextBox.NnsTextBox
    Public txt担当者To As New NnsTextBox.NnsTextBox
    Public txtクラスFrom As New NnsTextBox.NnsTextBox
    Public txtクラスTo As New NnsTextBox.NnsTextBox
    Public txt委託From As New NnsTextBox.NnsTextBox
    Public txt委託To As New NnsTextBox.NnsTextBox
    Public txtレポートFrom As New NnsTextBox.NnsTextBox
    Public txtレポートTo As New NnsTextBox.NnsTextBox
    Public txtレジFrom As New NnsTextBox.NnsTextBox
    Public txtレジTo As New NnsTextBox.NnsTextBox

    '項目1～15のFrom/To、見出し、「～」
    Private mtxtFrom() As NnsTextBox.NnsTextBox
    Private mtxtTo() As NnsTextBox.NnsTextBox
    Private mlblName(15) As Label
    Private mlblKara(15) As Label
    'チェック1、チェック2、ラジオ1、ラジオ2の選択肢1～6
    Private mbtnGroup(4)() As ButtonBase

    Public Sub New()
        Me.ClientSize = New Size(900, 620)
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.FormBorderStyle = FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.KeyPreview = True
        Me.Controls.Add(CntHP)
        Me.Controls.Add(CntFP)
        ' Slot 0 is Nothing, so item numbers 1–15 index the boxes directly. The order must follow
        ' gudt項目Data, as C_店舗, C_年月 and C_日付 assume.
        mtxtFrom = {Nothing, txt店舗From, txt年月From, txt日付From, txt大分類From, txt分類From, txt部門From, txt仕入先From,
                    txtメーカーFrom, txt商品From, txt得意先From, txt担当者From, txtクラスFrom, txt委託From, txtレポートFrom, txtレジFrom}
        mtxtTo = {Nothing, txt店舗To, txt年月To, txt日付To, txt大分類To, txt分類To, txt部門To, txt仕入先To,
                  txtメーカーTo, txt商品To, txt得意先To, txt担当者To, txtクラスTo, txt委託To, txtレポートTo, txtレジTo}
        ' Groups 1 and 4 reuse the public chk1_x and rbn2_x controls so other code can read them.
        ' subGroup_Set puts each group in its own GroupBox, so radio buttons in group 3 and group
        ' 4 do not exclude each other.
        mbtnGroup(1) = {Nothing, chk1_1, chk1_2, New CheckBox, New CheckBox, New CheckBox, New CheckBox}
        mbtnGroup(2) = {Nothing, New CheckBox, New CheckBox, New CheckBox, New CheckBox, New CheckBox, New CheckBox}
        mbtnGroup(3) = {Nothing, New RadioButton, New RadioButton, New RadioButton, New RadioButton, New RadioButton, New RadioButton}
        mbtnGroup(4) = {Nothing, rbn2_1, rbn2_2, rbn2_3, rbn2_4, rbn2_5, rbn2_6}
    End Sub

    ''' <summary>
    ''' Every definition array must be filled before the form is shown, because this handler reads
    ''' all 15 items and both entries of each group array.
    ''' </summary>
    Private Sub Frmプリント範囲_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim intI As Integer
        glngIni担当者 = modMT2124.glngIni担当者
        For intI = 1 To 15
            Call sub項目_Set(intI)
        Next
        Call subGroup_Set(gudtチェックボックス項目Data(1), mbtnGroup(1))
        Call subGroup_Set(gudtチェックボックス項目Data(2), mbtnGroup(2))
        Call subGroup_Set(gudtラジオボックス項目Data(1), mbtnGroup(3))
        Call subGroup_Set(gudtラジオボックス項目Data(2), mbtnGroup(4))
        ' This call must come after the groups are set, because fnc表示To reads rbn2_6.Checked,
        ' which subGroup_Set has just initialised.
        Call subTo_Disp()

        '処理店舗指定時は店舗固定
        If gintIni処理店舗 <> 99999 Then
            txt店舗From.Text = Format(gintIni処理店舗, "0")
            txt店舗To.Text = Format(gintIni処理店舗, "0")
            txt店舗From.Enabled = False
            txt店舗To.Enabled = False
        End If
        '店舗選択（店舗フラグ10、11）
        If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
            ' The store list is loaded here, so it is ready before a double-click on the store box
            ' opens it.
            gFrm店舗選択.subTenpo_Set()
        End If
    End Sub

    '項目intIの見出し、From/Toの配置と初期値
    Private Sub sub項目_Set(ByVal intI As Integer)
        Dim intX As Integer = gudt項目Data(intI).mintPosX
        Dim intY As Integer = gudt項目Data(intI).mintPosY
        With gudt項目Data(intI)
            ' An item with flag 0 gets no label or boxes on the form. Its mlblKara stays Nothing,
            ' which subTo_Disp uses to skip it.
            If .mintFlag = 0 Then
                Exit Sub
            End If
            mlblName(intI) = New Label With {.Text = gudt項目Data(intI).mstrName.Trim, .AutoSize = True, .Location = New Point(intX, intY + 3)}
            mtxtFrom(intI).Location = New Point(.mintPosX + 120, .mintPosY)
            mtxtFrom(intI).MaxLength = .mintNnsMaxByte
            mtxtFrom(intI).Text = Format(.mlngInitFrom, "0")
            mtxtTo(intI).Text = Format(.mlngInitTo, "0")
            Select Case intI
                Case C_年月
                    mtxtFrom(intI).MaxLength = 7
                    ' gintSTART_Date is a yyyyMMdd number. Integer division by 100 drops the day,
                    ' and the custom format puts a slash between year and month.
                    mtxtFrom(intI).Text = Format(gintSTART_Date \ 100, "0000/00")
                    mtxtTo(intI).Text = mtxtFrom(intI).Text
                Case C_日付
                    mtxtFrom(intI).MaxLength = 10
                    mtxtFrom(intI).Text = Format(gintSTART_Date, "0000/00/00")
                    mtxtTo(intI).Text = mtxtFrom(intI).Text
            End Select
            ' The width follows the byte limit: a limit of 7 gives 77 px and a limit of 10 gives
            ' 104 px.
            mtxtFrom(intI).Width = mtxtFrom(intI).MaxLength * 9 + 14
            ' From and To take consecutive tab stops, so an item with mintIndex 3 gets 6 and 7.
            mtxtFrom(intI).TabIndex = .mintIndex * 2
            mlblKara(intI) = New Label With {.Text = "～", .AutoSize = True, .Location = New Point(mtxtFrom(intI).Right + 6, intY + 3)}
            ' To copies From's MaxLength and width. This must come after the 年月 and 日付 overrides
            ' above, or To would keep the plain item limit.
            mtxtTo(intI).MaxLength = mtxtFrom(intI).MaxLength
            mtxtTo(intI).Width = mtxtFrom(intI).Width
            mtxtTo(intI).Location = New Point(mtxtFrom(intI).Right + 30, .mintPosY)
            mtxtTo(intI).TabIndex = .mintIndex * 2 + 1
            ' Leaving any box re-runs the check of the whole screen, not just this item.
            AddHandler mtxtFrom(intI).Leave, AddressOf subText_Leave
            AddHandler mtxtTo(intI).Leave, AddressOf subText_Leave
            Me.Controls.AddRange(New Control() {mlblName(intI), mtxtFrom(intI), mlblKara(intI), mtxtTo(intI)})
        End With
    End Sub

    'チェックボックス・ラジオボタンのグループ
    Private Sub subGroup_Set(ByVal udtData As udtチェックボックスData, ByVal btnGroup() As ButtonBase)
        Dim intI As Integer
        Dim gbx As GroupBox
        If udtData.mintFlag <> 1 Then
            Exit Sub
        End If
        gbx = New GroupBox With {.Text = udtData.mstrGbxNm.Trim, .Location = New Point(udtData.mintLocationX, udtData.mintLocationY),
                                 .Size = New Size(udtData.mintSizeWidth, udtData.mintSizeHeight)}
        For intI = 1 To 6
            ' fncField builds field names such as mstrchkNm3 and mintchkNm3_X. The structure must
            ' have all of them for choices 1–6, or GetField returns Nothing and the call fails.
            btnGroup(intI).Text = fncField(udtData, "mstrchkNm" & intI).ToString.Trim
            btnGroup(intI).Location = New Point(fncField(udtData, "mintchkNm" & intI & "_X"), fncField(udtData, "mintchkNm" & intI & "_Y"))
            btnGroup(intI).AutoSize = True
            btnGroup(intI).Visible = fncField(udtData, "mblnchkNm" & intI & "Flag")
            ' ButtonBase has no Checked property, so the late-bound call reaches the CheckBox or
            ' RadioButton behind it.
            CObj(btnGroup(intI)).Checked = fncField(udtData, "mblnchkNm" & intI & "_Chk")
            gbx.Controls.Add(btnGroup(intI))
        Next
        Me.Controls.Add(gbx)
    End Sub

    ''' <summary>
    ''' Reads a field of the structure by name through reflection. The ByVal structure is boxed, so
    ''' only a copy is read.
    ''' </summary>
    Private Function fncField(ByVal udtData As udtチェックボックスData, ByVal strName As String) As Object
        Return GetType(udtチェックボックスData).GetField(strName).GetValue(udtData)
    End Function

    '日付のToは期間指定の間も表示
    Private Function fnc表示To(ByVal intI As Integer) As Boolean
        ' An item with mintToTxtFlag 0 shows no To box. 日付 is the exception: it still shows its To
        ' box while rbn2_6 is checked.
        Return gudt項目Data(intI).mintToTxtFlag = 1 Or (intI = C_日付 And rbn2_6.Checked)
    End Function

    Private Sub subTo_Disp()
        Dim intI As Integer
        For intI = 1 To 15
            ' A Nothing mlblKara marks an item that sub項目_Set left off the form, so its To box
            ' must not be touched.
            If Not mlblKara(intI) Is Nothing Then
                mlblKara(intI).Visible = fnc表示To(intI)
                mtxtTo(intI).Visible = fnc表示To(intI)
            End If
        Next
    End Sub

    Private Sub rbn2_6_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbn2_6.CheckedChanged
        Call subTo_Disp()
    End Sub

    ''' <summary>
    ''' Input check of every shown box: a number (年月, 日付: a real date) within the item's range,
    ''' From not above To. The first error sets mblnERR_On and shows the item's mstrMemo1; all
    ''' valid clears it.
    ''' </summary>
    Public Sub sub入力チェック()
        Dim intI As Integer
        Dim lngFrom As Long
        Dim lngTo As Long
        Dim blnOK As Boolean
        For intI = 1 To 15
            If gudt項目Data(intI).mintFlag <> 0 Then
                ' To is checked only while it is shown. A hidden To box is ignored even if it
                ' holds text that is not a number.
                blnOK = fnc値(intI, mtxtFrom(intI).Text, lngFrom)
                If blnOK And fnc表示To(intI) Then
                    ' AndAlso skips the comparison when To is not a number. From 200 with To 100
                    ' fails the check.
                    blnOK = fnc値(intI, mtxtTo(intI).Text, lngTo) AndAlso lngFrom <= lngTo
                End If
                ' The loop stops at the first bad item, so only that item's message is shown.
                If blnOK = False Then
                    mblnERR_On = True
                    CntFP.mcntFPstrMsg = gudt項目Data(intI).mstrMemo1.Trim
                    CntFP.cntsubFP_Disp(5)
                    Exit Sub
                End If
            End If
        Next
        ' The message line is cleared only after an earlier error, so a valid screen leaves any
        ' other message in place.
        If mblnERR_On = True Then
            mblnERR_On = False
            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)
        End If
    End Sub

    Private Function fnc値(ByVal intI As Integer, ByVal strText As String, ByRef lngValue As Long) As Boolean
        Dim dte As Date
        Select Case intI
            Case C_年月
                ' Day 01 is added so the year and month can be parsed as a real date, and a month
                ' of 13 fails. The extra two digits are divided off again below.
                strText = strText & "/01"
                If Not Date.TryParseExact(strText, "yyyy/MM/dd", CultureInfo.InvariantCulture, DateTimeStyles.None, dte) Then
                    Return False
                End If
            Case C_日付
                If Not Date.TryParseExact(strText, "yyyy/MM/dd", CultureInfo.InvariantCulture, DateTimeStyles.None, dte) Then
                    Return False
                End If
        End Select
        ' Slashes are removed from every item, so the text "1/2" of a plain item reads as 12.
        ' Empty text fails the parse and counts as an error.
        If Not Long.TryParse(Replace(strText, "/", ""), lngValue) Then
            Return False
        End If
        If intI = C_年月 Then
            lngValue = lngValue \ 100
        End If
        ' The item's initial From and To act as the inclusive bounds of any value typed in.
        Return lngValue >= gudt項目Data(intI).mlngInitFrom And lngValue <= gudt項目Data(intI).mlngInitTo
    End Function

    Private Sub subText_Leave(ByVal sender As Object, ByVal e As EventArgs)
        Call sub入力チェック()
    End Sub

    '店舗選択の表示
    Private Sub txt店舗From_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles txt店舗From.DoubleClick
        If gudt項目Data(C_店舗).mintFlag = 10 Or gudt項目Data(C_店舗).mintFlag = 11 Then
            ' The dialog is modal. Frm店舗選択 records the ticks itself when it closes.
            gFrm店舗選択.ShowDialog(Me)
        End If
    End Sub

    'Fkeyをキー表示へ
    Public Sub subFkey_Function()
        Dim intI As Integer
        For intI = 1 To 24
            ' CntFP keeps its own copy of the flags, so after any change to Fkey this must run
            ' again for the buttons to match.
            CntFP.mcntFPintF_FUNC(intI) = Fkey(intI)
        Next
        CntFP.cntsubFP_Disp(1)
    End Sub

    ''' <summary>Key intKey pressed (or its button clicked): acts only while Fkey(intKey) is True.</summary>
    Public Sub subFkey_Press(ByVal intKey As Integer)
        Dim strTanto As String
        If Fkey(intKey) = False Then
            Exit Sub
        End If
        ' The event below is raised whatever the check finds. A handler of Frmプリント範囲_Out can read
        ' mblnERR_On to tell.
        Call sub入力チェック()
        If intKey = C_F担当 Then
            strTanto = InputBox("担当者コードを入力してください。", "担当者", Format(glngIni担当者, "00000"))
            ' Cancelling returns an empty string, which is not numeric, so the current staff code
            ' stays.
            If IsNumeric(strTanto) Then
                glngIni担当者 = CLng(strTanto)
                ' Slot 8 is part of the header's information line, which mcntHP_Disp redraws.
                CntHP.mcntHP_NAME(8) = Format(glngIni担当者, "00000")
                CntHP.mcntHP_Disp()
            End If
        End If
        RaiseEvent Frmプリント範囲_Out(intKey)
    End Sub

    Private Sub Frmプリント範囲_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            ' Marking the key handled keeps the focused control from also acting on it.
            e.Handled = True
            ' KeyPreview, set in the constructor, lets the form see the keys first. F1–F12 are
            ' consecutive in Keys, so Shift+F3 gives 3 + 12 = 15.
            Call subFkey_Press(e.KeyCode - Keys.F1 + 1 + If(e.Shift, 12, 0))
        End If
    End Sub

    Private Sub CntFP_FKeyClick(ByVal intKey As Integer) Handles CntFP.FKeyClick
        Call subFkey_Press(intKey)
    End Sub

    Private Sub Frmプリント範囲_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Shown fires once, after the form first appears, so a listener can start work with the
        ' screen already visible.
        RaiseEvent Frmプリント範囲_ShownGo()
    End Sub

End Class
