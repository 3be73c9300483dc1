''' <summary>
''' Master classes. Each holds the shared connection and the common class; the store, staff,
''' system and name masters add the reads the program makes of them.
''' </summary>
Public Class clsMaster
    Public mcnnMate As NpgsqlConnection
    Public mobjcommDB As clsCommDB
End Class

'店舗マスター
Public Class clsTenpo
    Inherits clsMaster

    '店舗一覧（TENPO, TENPO_NM）
    Public Function fncTenpo_DataTable_Get() As DataTable
        Return gfncSQL_Fill(mcnnMate, New DataTable, "SELECT TENPO, TENPO_NM FROM TENPO WHERE KAISYA = @p0 ORDER BY TENPO", gintIni会社)
    End Function

    Public Function fnc名称取得(ByVal intTenpo As Integer) As String
        Dim dtb As DataTable = gfncSQL_Fill(mcnnMate, New DataTable, "SELECT TENPO_NM FROM TENPO WHERE KAISYA = @p0 AND TENPO = @p1", gintIni会社, intTenpo)
        If dtb.Rows.Count = 0 Then
            Return ""
        End If
        Return dtb.Rows(0)("TENPO_NM").ToString
    End Function
End Class

'担当者マスター
Public Class clsTanto
    Inherits clsMaster

    Public mintKAISYA As Integer

    Public Function fnc名称取得(ByVal lngTanto As Long) As String
        Dim dtb As DataTable = gfncSQL_Fill(mcnnMate, New DataTable, "SELECT TANTO_NM FROM TANTO WHERE KAISYA = @p0 AND TANTO = @p1", gintIni会社, lngTanto)
        If dtb.Rows.Count = 0 Then
            Return ""
        End If
        Return dtb.Rows(0)("TANTO_NM").ToString
    End Function

    ''' <summary>
    ''' Adds to dtb a row (TENPO, TANTO) for every staff member of company mintKAISYA whose store
    ''' matches the SQL fragment strTenpo and whose code is lngFrom to lngTo: per store when
    ''' blnItemTenpo, and under store 99999 when blnAllTenpo. So staff with no sales still print.
    ''' </summary>
    Public Function FncTANTO_DataTable_Get_Tenpo(ByVal dtb As DataTable, ByVal blnItemTenpo As Boolean, ByVal blnAllTenpo As Boolean,
                                                 ByVal strTenpo As String, ByVal lngFrom As Long, ByVal lngTo As Long) As Boolean
        Dim drow As DataRow
        Dim dtbTanto As DataTable = gfncSQL_Fill(mcnnMate, New DataTable,
            "SELECT TENPO, TANTO FROM TANTO WHERE KAISYA = @p0 AND TENPO " & strTenpo & " AND TANTO BETWEEN @p1 AND @p2 ORDER BY TENPO, TANTO",
            mintKAISYA, lngFrom, lngTo)
        For Each drow In dtbTanto.Rows
            If blnItemTenpo = True Then
                subRow_Add(dtb, CInt(drow("TENPO")), CLng(drow("TANTO")))
            End If
            If blnAllTenpo = True Then
                subRow_Add(dtb, 99999, CLng(drow("TANTO")))
            End If
        Next
        Return True
    End Function

    Private Sub subRow_Add(ByVal dtb As DataTable, ByVal intTenpo As Integer, ByVal lngTanto As Long)
        Dim drowIns As DataRow
        If dtb.Rows.Find(New Object() {intTenpo, lngTanto}) Is Nothing Then
            drowIns = dtb.NewRow
            drowIns("TENPO") = intTenpo
            drowIns("TANTO") = lngTanto
            dtb.Rows.Add(drowIns)
        End If
    End Sub
End Class

'システムマスター
Public Class clsSystm
    Inherits clsMaster

    Public Structure udtSYSTM
        Public mintKAISYA As Integer
        Public mintHAJIME As Integer
        Public mintSIME As Integer
    End Structure

    Public mudtSYSTM(0) As udtSYSTM

    Public Sub subシステム_Clear_All()
        mudtSYSTM(0) = New udtSYSTM
    End Sub

    '会社mudtSYSTM(0).mintKAISYAのシステム情報
    Public Function fncシステム_get() As Boolean
        Dim dtb As DataTable = gfncSQL_Fill(mcnnMate, New DataTable, "SELECT HAJIME, SIME FROM SYSTM WHERE KAISYA = @p0", mudtSYSTM(0).mintKAISYA)
        If dtb.Rows.Count = 0 Then
            Return False
        End If
        mudtSYSTM(0).mintHAJIME = CInt(dtb.Rows(0)("HAJIME"))
        mudtSYSTM(0).mintSIME = CInt(dtb.Rows(0)("SIME"))
        Return True
    End Function
End Class

'名称マスター
Public Class clsSname
    Inherits clsMaster

    Public mintKaisya As Integer

    '会社mintKaisyaの名称（MAIN, SUB, VALUE1）をdtbへ
    Public Function fncSQL_DataTable_Index_Get(ByVal dtb As DataTable) As Boolean
        gfncSQL_Fill(mcnnMate, dtb, "SELECT MAIN, SUB, VALUE1 FROM SNAME WHERE KAISYA = @p0 ORDER BY MAIN, SUB", mintKaisya)
        Return True
    End Function
End Class

'マスター検索画面（接続のみ使用）
Public Class FrmMs_Get
    Public mcnnMate As NpgsqlConnection
End Class
