''' <summary>
''' Runs MT2124 in this process through its start, Main, runs the test's
''' steps once the range screen is shown, then presses F1. A timer answers what the program opens:
''' message boxes are closed and their texts kept, the save dialog is accepted (or cancelled), the
''' InputBox and the settings form get the given answers, and the viewer's page texts are kept.
''' </summary>
Public Module TestProgram

    Public ReadOnly gstrAppPath As String = Application.StartupPath
    Public ReadOnly gstrDefFile As String = gstrAppPath & "/INI/MT2124_担当売上時間帯表.xml"
    Public ReadOnly gstrIniFile As String = gstrAppPath & "/INI/初期設定.xml"
    ''' <summary>
    ''' Text of each message box that subAnswer closes, in the order they appeared; Run clears it at
    ''' the start, so it holds only the current run's messages.
    ''' </summary>
    Public gstrMessages As New List(Of String)
    ''' <summary>
    ''' subAnswer replaces this list rather than adding to it, so it holds the pages of the last
    ''' report viewer that closed, one list of texts per page.
    ''' </summary>
    Public glstPages As New List(Of List(Of String))
    ''' <summary>
    ''' When True, subAnswer closes the save dialog instead of pressing its accept button.
    ''' </summary>
    Public gblnSaveCancel As Boolean
    Public gstrInput As String
    ''' <summary>
    ''' Nothing makes subAnswer cancel the settings form; any other value is typed into its printer
    ''' box before OK is pressed.
    ''' </summary>
    Public gstrPrinter As String
    ''' <summary>
    ''' Indexes into the first CheckedListBox of the store selection form, checked before it is
    ''' accepted; an index outside the list throws inside the timer tick.
    ''' </summary>
    Public glstTenpoCheck As New List(Of Integer)

    Public Sub Run(ByVal steps As Action)
        ' An exception from steps is kept here rather than thrown out of the Shown handler, and is
        ' rethrown wrapped once Main returns.
        Dim exStep As Exception = Nothing
        gstrMessages.Clear()
        glstPages.Clear()
        '前回の終了（FormClosed）で破棄されたものを作り直す
        mcnnMate = New NpgsqlConnection
        gobjCommDB = New clsCommDB
        gobjTenpo = New clsTenpo
        gobjTanto = New clsTanto
        gobjSystm = New clsSystm
        gobjSname = New clsSname
        gobjDbnri = New clsMaster : gobjBunri = New clsMaster : gobjBumon = New clsMaster
        gobjSiire = New clsMaster : gobjMaker = New clsMaster : gobjRegmf = New clsMaster
        gobjSyohn = New clsMaster : gobjKmf = New clsMaster : gobjClass = New clsMaster
        gFrmプリント範囲 = New Frmプリント範囲
        gFrm集計明細 = New Frm集計明細
        gFrmMs_Get = New FrmMs_Get
        gdtbMain = New DataTable
        gdtbTenpoTotal = New DataTable
        gdtbSname = New DataTable
        AddHandler gFrmプリント範囲.Shown, Sub()
                                          Try
                                              steps()
                                          Catch ex As Exception
                                              exStep = ex
                                          End Try
                                          ' F1 is pressed even after a failed step.
                                          gFrmプリント範囲.subFkey_Press(1)
                                      End Sub
        ' Tick runs on the UI thread whenever messages are pumped, including inside modal dialogs,
        ' so each open window is answered within about 100 ms; Using disposes the timer after Main
        ' returns.
        Using tmr As New Timer With {.Interval = 100}
            AddHandler tmr.Tick, AddressOf subAnswer
            tmr.Start()
            Main()
        End Using
        If exStep IsNot Nothing Then
            Throw New Exception("step failed", exStep)
        End If
    End Sub

    Private Sub subAnswer(ByVal sender As Object, ByVal e As EventArgs)
        ' The snapshot is taken because closing a form changes Application.OpenForms during the
        ' loop.
        For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList
            If frm.GetType.Name = "MessageBoxForm" Then
                ' The text is read from the private field msgbox_text by reflection.
                gstrMessages.Add(frm.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm))
                frm.Close()
            ElseIf frm.GetType.Name = "DialogForm" Then
                If gblnSaveCancel Then
                    frm.Close()
                Else
                    frm.AcceptButton.PerformClick()
                End If
            ElseIf TypeOf frm Is mFrmRptPrint AndAlso frm.Controls.Count > 0 Then
                Dim vwr As DataDynamics.ActiveReports.Viewer.Viewer = frm.Controls(0)
                glstPages = vwr.Document.Pages.Select(Function(p) p.GetTexts).ToList
                frm.Close()
            ElseIf TypeOf frm Is FrmMT2124_設定 Then
                Dim frm設定 As FrmMT2124_設定 = frm
                If gstrPrinter Is Nothing Then
                    frm設定.btnCancel.PerformClick()
                Else
                    frm設定.txtプリンター.Text = gstrPrinter
                    frm設定.btnOK.PerformClick()
                End If
            ElseIf TypeOf frm Is Frm店舗選択 Then
                For Each intI As Integer In glstTenpoCheck
                    frm.Controls.OfType(Of CheckedListBox).First.SetItemChecked(intI, True)
                Next
                frm.AcceptButton.PerformClick()
            ElseIf frm.Text = "担当者" Then
                frm.Controls.OfType(Of TextBox).First.Text = gstrInput
                frm.AcceptButton.PerformClick()
            End If
        Next
    End Sub

    '画面定義ファイルを既定で作り直し、項目strTagのフラグをstrFlagにする
    Public Sub subDef_Flag(ByVal strTag As String, ByVal strFlag As String)
        ' The following ReadAllText relies on this empty run writing the file again.
        File.Delete(gstrDefFile)
        Run(Sub()
            End Sub)
        Dim strDef As String = File.ReadAllText(gstrDefFile, Encoding.GetEncoding("Shift_JIS"))
        ' Only a third field that starts with 0001 is replaced, and the first two fields cannot
        ' contain commas; for example with strFlag "0000", "<X>a,b,0001" becomes "<X>a,b,0000".
        ' The braces in ${1} keep the flag's leading digits from being read as part of the group
        ' number.
        File.WriteAllText(gstrDefFile, Text.RegularExpressions.Regex.Replace(strDef, "(<" & strTag & ">[^,]*,[^,]*,)0001", "${1}" & strFlag), Encoding.GetEncoding("Shift_JIS"))
    End Sub

    '期間指定で日付From～To
    Public Sub sub期間(ByVal strFrom As String, ByVal strTo As String)
        ' Call this from inside the steps given to Run, since Run replaces gFrmプリント範囲 with a new
        ' instance each time.
        gFrmプリント範囲.rbn2_6.Checked = True
        gFrmプリント範囲.txt日付From.Text = strFrom
        gFrmプリント範囲.txt日付To.Text = strTo
    End Sub

    Public Function fncDB() As NpgsqlConnection
        Dim objCommDB As New clsCommDB With {.mstrPATH = gstrAppPath}
        objCommDB.pfc共通開始()
        ' pfc共通開始 runs before pfcDBOpen; the caller owns the returned connection and disposes it.
        objCommDB.pfcDBOpen()
        Return objCommDB.mcnnMate
    End Function

    ''' <summary>
    ''' Test sales in January 2099, apart from the sample data: store 1 staff 101 band 1 (2, 3000)
    ''' and band 16 (1, 500), staff 102 band 1 (3, 9000) and band 2 (1, 1000); store 2 staff 201
    ''' band 16 (4, 1500); outside January store 3: 2098/12/01 staff 303 (1, 600), 2099/02/15 staff
    ''' 301 (1, 700), 2099/04/01 staff 302 (1, 900).
    ''' </summary>
    Public Sub subSales_Set()
        Using cnn As NpgsqlConnection = fncDB()
            ' Both statements run in one command; URDATE is a yyyymmdd number, so the DELETE
            ' clears every row from 2098/12/01 on, and repeated calls do not duplicate the test
            ' rows.
            Using cmd As New NpgsqlCommand("DELETE FROM URTZM WHERE URDATE >= 20981201;" &
                "INSERT INTO URTZM (URDATE, TENPO, TANTO, TZONE, DBNRI, BUNRI, BUMON, SIIRE, MAKER, CLASS, SYOHN, TOKUI, REPORT, ITAKU, REGI, KOSU, URKEI) VALUES " &
                "(20990110, 1, 101, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 2, 3000), (20990110, 1, 101, 16, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 500)," &
                "(20990111, 1, 102, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 2, 3, 9000), (20990111, 1, 102, 2, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 2, 1, 1000)," &
                "(20990112, 2, 201, 16, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 4, 1500), (20981201, 3, 303, 5, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 600)," &
                "(20990215, 3, 301, 5, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 700), (20990401, 3, 302, 5, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 1, 900)", cnn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Module
