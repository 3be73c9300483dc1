''' <summary>
''' Aggregation form. Each time it is shown, it runs one SELECT on the sales table urtzm built from
''' the parameter slots and closes; the result is gudtOutTable_1. Slots of gPara基本 stand for
''' the columns in mstrColumn; a slot with blnWhereFlag adds "column BETWEEN from AND to", a slot
''' with intGroup 0 or more is grouped (in intGroup order) and comes out as G + column.
''' </summary>
Public Class Frm集計明細
    Inherits Form

    Public Structure udtPara
        Public intGroup As Integer
        Public blnWhereFlag As Boolean
        Public lngFrom As Long
        Public lngTo As Long
        Public blnGetFlag As Boolean
        Public strHinto As String
    End Structure

    Private ReadOnly mstrColumn() As String = {"", "URDATE", "", "TENPO", "DBNRI", "BUNRI", "BUMON", "SIIRE", "MAKER", "CLASS", "SYOHN",
                                              "TANTO", "TOKUI", "", "", "REPORT", "", "", "TZONE", "ITAKU", "REGI"}

    Public gcnnMate As NpgsqlConnection
    Public gintDataTableNo As Integer
    Public gintBaraType As Integer
    Public gblnFrmDisp As Boolean
    Public gintTanaDate As Integer
    Public gPara基本(30) As udtPara
    Public gPara取得(30) As udtPara
    Public gPara明細(30) As udtPara
    Public gParaヒント(30) As udtPara
    Public gudtOutTable_1 As New DataTable

    Public Sub New()
        Me.ShowInTaskbar = False
        Me.Text = "集計中"
        Call subPara_new()
    End Sub

    'パラメータ初期化
    Public Sub subPara_new()
        Dim intI As Integer
        For intI = 0 To 30
            gPara基本(intI) = New udtPara With {.intGroup = -1, .strHinto = ""}
            gPara取得(intI) = gPara基本(intI)
            gPara明細(intI) = gPara基本(intI)
            gParaヒント(intI) = gPara基本(intI)
        Next
    End Sub

    'Load is raised on every ShowDialog; under Mono a minimized form shown again raises no Shown
    Private Sub Frm集計明細_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim lstSelect As New List(Of String)
        Dim lstGroup As New List(Of String)
        Dim strWhere As String = ""
        Dim lstValue As New List(Of Object)
        Dim intI As Integer
        Dim intOrder As Integer

        '集計順位の順に集計カラム
        For intOrder = 0 To 30
            For intI = 1 To mstrColumn.Length - 1
                If gPara基本(intI).intGroup = intOrder And mstrColumn(intI) <> "" Then
                    lstSelect.Add(mstrColumn(intI) & " AS G" & mstrColumn(intI))
                    lstGroup.Add(mstrColumn(intI))
                End If
            Next
        Next
        If gPara取得(26).blnGetFlag = True Then
            lstSelect.Add("SUM(KOSU) AS URI_T_KOSU")
            lstSelect.Add("SUM(URKEI) AS URI_T_URKEI")
        End If

        '抽出条件
        For intI = 1 To mstrColumn.Length - 1
            If gPara基本(intI).blnWhereFlag = True And mstrColumn(intI) <> "" Then
                strWhere = strWhere & " AND " & mstrColumn(intI) & " BETWEEN @p" & lstValue.Count & " AND @p" & lstValue.Count + 1
                lstValue.Add(gPara基本(intI).lngFrom)
                lstValue.Add(gPara基本(intI).lngTo)
            End If
        Next

        Dim strSQL As String = "SELECT " & gParaヒント(4).strHinto & " " & String.Join(", ", lstSelect) & " FROM URTZM WHERE 1 = 1" & strWhere
        If lstGroup.Count > 0 Then
            strSQL = strSQL & " GROUP BY " & String.Join(", ", lstGroup) & " ORDER BY " & String.Join(", ", lstGroup)
        End If

        gudtOutTable_1 = New DataTable
        Try
            gfncSQL_Fill(gcnnMate, gudtOutTable_1, strSQL, lstValue.ToArray)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        Me.Close()
    End Sub

End Class
