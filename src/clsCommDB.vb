''' <summary>
''' Common class: the settings file INI\初期設定.xml, the database connection, the system date,
''' messages, and the save dialog and line writer used for the CSV and PDF files.
''' </summary>
Public Class clsCommDB

    ''' <summary>
    ''' The name is appended to mstrPATH as it stands and starts with a backslash, so mstrPATH
    ''' should end without one.
    ''' </summary>
    Private Const C_初期設定_File As String = "\INI\初期設定.xml"

    Public mstrPATH As String
    Public mcnnMate As New NpgsqlConnection
    Public Xml初期設定 As New clsXml初期設定
    ''' <summary>
    ''' The same serializer reads the file at start and writes it at the end.
    ''' </summary>
    Private mserializer As New XmlSerializer(GetType(clsXml初期設定))

    Public mintSYSDATE As Integer
    Public mintSYSDATE_Time As Integer
    Public mstrMsg_1 As String
    Public mintPrintSEQ_999 As Integer

    'ファイル書込み
    Public mstrCSV_Write_Title As String
    Public mstrCSV_Write_Path As String
    Public mstrCSV_Write_Name As String
    Public mstrCSV_Write_Filter As String
    Public mstrCSV_Write_Filter_Chk As String
    Public mstrCSV_Write_File_Name As String
    Public mintCSV_Write_Status As Integer

    '共通開始：初期設定の読込み
    Public Function pfc共通開始() As Boolean
        Try
            Using objReader As New StreamReader(mstrPATH & C_初期設定_File)
                Xml初期設定 = mserializer.Deserialize(objReader)
            End Using
            Return True
        Catch ex As Exception
            ' A missing file or malformed XML both give False. Xml初期設定 then keeps whatever it held
            ' before.
            Return False
        End Try
    End Function

    '共通終了：初期設定の書込み
    Public Sub psb共通終了()
        ' No Try here, so a write failure reaches the caller. The file is overwritten, not
        ' appended.
        Using objWriter As New StreamWriter(mstrPATH & C_初期設定_File, False)
            mserializer.Serialize(objWriter, Xml初期設定)
        End Using
    End Sub

    'データベースオープン
    Public Function pfcDBOpen() As Boolean
        Try
            ' Xmlオラクル holds the connection string for the Npgsql connection.
            mcnnMate.ConnectionString = Xml初期設定.Xmlオラクル
            ' Any failure, including a call on a connection that is already open, gives False.
            mcnnMate.Open()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    'システム日付取得
    Public Sub pfcGetSysdate()
        ' Both values are plain integers, so a time of 09:05 becomes 905 with its leading zero
        ' dropped.
        mintSYSDATE = CInt(Format(Now, "yyyyMMdd"))
        mintSYSDATE_Time = CInt(Format(Now, "HHmm"))
    End Sub

    'メッセージ取得：intFrom～intToの最初のメッセージをmstrMsg_1へ
    Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
        Dim dtb As DataTable
        Try
            ' BETWEEN is inclusive and the rows are ordered by MSG_NO, so the lowest-numbered
            ' message in the range wins. A query failure returns False and leaves mstrMsg_1
            ' unchanged.
            dtb = gfncSQL_Fill(mcnnMate, New DataTable, "SELECT MSG_TEXT FROM MSG WHERE MSG_NO BETWEEN @p0 AND @p1 ORDER BY MSG_NO", intFrom, intTo)
        Catch ex As Exception
            Return False
        End Try
        If dtb.Rows.Count = 0 Then
            Return False
        End If
        mstrMsg_1 = dtb.Rows(0)("MSG_TEXT").ToString
        Return True
    End Function

    ''' <summary>
    ''' Save dialog from mstrCSV_Write_Title/_Path/_Name/_Filter. Status 0 chosen (file name with the
    ''' _Filter_Chk extension, and its folder, set), 1 cancelled, 9 the dialog failed.
    ''' </summary>
    Public Function pfcCSV_Write_Main() As Integer
        Try
            Using dlg As New SaveFileDialog
                dlg.Title = mstrCSV_Write_Title
                dlg.InitialDirectory = mstrCSV_Write_Path
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                ' Any result other than OK, closing the dialog included, counts as status 1.
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 1
                    Return mintCSV_Write_Status
                End If
                mstrCSV_Write_File_Name = dlg.FileName
            End Using
            ' The check ignores case. With _Filter_Chk ".csv", "SALES.CSV" is kept and "Sales"
            ' becomes "Sales.csv".
            If Not mstrCSV_Write_File_Name.ToUpper.EndsWith(mstrCSV_Write_Filter_Chk.ToUpper) Then
                mstrCSV_Write_File_Name = mstrCSV_Write_File_Name & mstrCSV_Write_Filter_Chk
            End If
            ' The chosen folder becomes the starting folder of the next dialog.
            mstrCSV_Write_Path = Path.GetDirectoryName(mstrCSV_Write_File_Name)
            mintCSV_Write_Status = 0
        Catch ex As Exception
            ' An exception such as a badly formed Filter string gives status 9.
            mintCSV_Write_Status = 9
        End Try
        Return mintCSV_Write_Status
    End Function

    '１行書込み（Shift_JIS）、blnAppend=Falseで新規ファイル
    Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strText As String) As Boolean
        Try
            ' The file is opened and closed for each line. Write the first line with blnAppend
            ' False to start a new file, and the rest with True.
            Using objWriter As New StreamWriter(mstrCSV_Write_File_Name, blnAppend, Encoding.GetEncoding("Shift_JIS"))
                objWriter.WriteLine(strText)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class

'初期設定ファイルの内容
Public Class clsXml初期設定
    ''' <summary>
    ''' XmlSerializer maps each public field to an element of the same name, so renaming a field
    ''' stops it from loading from existing files.
    ''' </summary>
    Public Xml会社 As Integer
    Public Xml店舗 As Integer
    Public Xml名称 As String
    Public Xml端末 As Integer
    Public Xml端末名称 As String
    Public Xml担当者 As String
    Public Xml複数起動 As Integer
    Public Xmlオラクル As String
    Public XmlCSV_READ_PATH As String
    Public XmlCSV_READ_PATHLast As String
    Public XmlCSV_READ_Last As Integer
    Public XmlCSV_WRITE_PATH As String
    Public XmlCSV_WRITE_PATHLast As String
    Public XmlCSV_WRITE_Last As Integer
    Public XmlEXCEL_PATH As String
    Public XmlPDF_PATH As String
    Public XmlLOG_PATH As String
    Public XmlLOG As String
    Public Xml端末Level As Integer
    Public Xml担当Level As String
    Public XmlメンテMode As Integer
    Public Xml実行チェック As Boolean
    Public XmlSuperPassWord As Integer
    Public XmlPrintNo As Integer
    Public Xml検索 As Integer
    Public Xml処理店舗 As Integer
    Public Xmlプリンター As String
    Public Xml週開始曜日 As Integer
    Public XmlTotalPage As Integer
End Class
