' Builds the pieces of report SQL that report classes share, and reads single values from the code
' master. GetData is overridden to return each report's rows, while GetKANRI_NOConditions,
' GetSortString and GetSortString1 return WHERE and ORDER BY text that the caller appends to its
' own SELECT. GetKANRI_NOConditions writes the chosen management numbers to WorkTable and keeps
' the returned key in m_WK_KEY. The sort clauses use table aliases that must already exist in the
' caller's query.
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

''' <summary>
''' 郵便物管理システム用帳票SELECT文作成用クラス
''' </summary>
Public Class EntReportDataBase
    ''' <summary>WorkTable用KEY内部変数</summary>
    Protected m_WK_KEY As String = String.Empty

    ''' <summary>
    ''' 帳票用のデータを返却する
    ''' </summary>
    ''' <returns>帳票用データ</returns>
    Public Overridable Function GetData(ByRef form As ReportPrintForm) As System.Data.DataTable
        ' The base version returns an empty table with no columns, so a report that does not
        ' override this prints nothing.
        Return New DataTable()
    End Function

    ''' <summary>
    ''' Items are joined to a shipment on kanri_no alone, so every header row of the shipment
    ''' (meisai_no, meisai_eda_no) carries all of its items. A merged line counts an item only
    ''' from the first header row it meets of each shipment; pieces keeps that row per kanri_no.
    ''' </summary>
    Protected Shared Function IsFirstHeaderRow(ByVal pieces As Dictionary(Of String, String), ByVal kanriNo As String, ByVal meisai As String) As Boolean
        ' Example: pieces starts empty; ("A","1-0") stores 1-0 and returns True, ("A","1-1")
        ' returns False, and ("A","1-0") again returns True.
        If Not pieces.ContainsKey(kanriNo) Then
            pieces(kanriNo) = meisai
        End If
        Return pieces(kanriNo) = meisai
    End Function

    ''' <summary>
    ''' 管理NO抽出範囲のSQL取得
    ''' </summary>
    Public Overridable Function GetKANRI_NOConditions(ByVal lstKANRI_NO As List(Of String), Optional ByVal argTableName As String = "T070DpcPlnTrxHer_1") As String
        Dim sql As New StringBuilder
        ' The numbers are written to WorkTable under a new key, and the condition below matches
        ' only against that key.
        m_WK_KEY = Entity.T070DpcPlnTrxHer.InsWorkTable(lstKANRI_NO)

        ' The fragment starts with AND, so it must follow an existing WHERE. argTableName must be
        ' an alias in the caller's query that has a kanri_no column.
        sql.AppendLine(" AND EXISTS (")
        sql.AppendLine(" SELECT '1'")
        sql.AppendLine(" FROM WorkTable ")
        sql.AppendLine(" WHERE WK_KEY = " & SqlHelper.GetSqlCharForString(m_WK_KEY))
        sql.AppendLine(String.Format(" AND CONSTANT01 = {0}.kanri_no )", argTableName))

        Return sql.ToString
    End Function

    ''' <summary>
    ''' ソート条件取得
    ''' </summary>
    ''' <param name="form">フォーム</param>
    ''' <returns>SORT文</returns>
    Public Overridable Function GetSortString(ByRef form As ReportPrintForm) As String

        Dim sql As New StringBuilder
        sql.AppendLine(" ORDER BY ")

        ' For this report value, juryosyo_id is placed ahead of every key the user picks.
        If form.cmbReportNM.SelectedValue.ToString().Trim() = "420107I01R14" Then
            sql.AppendLine(" T070DpcPlnTrxHer_3.juryosyo_id ASC, ")
        End If

        ' Each non-empty pick adds "column ASC," or "column DESC,". The comma is closed by the
        ' kanri_no key that always ends the clause. Example: only column 1 set to toroku_ymd,
        ' descending, gives "ORDER BY toroku_ymd DESC, T070DpcPlnTrxHer_1.kanri_no ASC" before
        ' qualification.
        If Not String.IsNullOrEmpty(form.cmbColumn1.SelectedValue.ToString()) Then
            sql.Append(form.cmbColumn1.SelectedValue.ToString())
            sql.AppendLine(CStr(IIf(form.rdoOrder1Asc.Checked, " ASC", " DESC") + ","))
        End If
        If Not String.IsNullOrEmpty(form.cmbColumn2.SelectedValue.ToString()) Then
            sql.Append(form.cmbColumn2.SelectedValue.ToString())
            sql.AppendLine(CStr(IIf(form.rdoOrder2Asc.Checked, " ASC", " DESC") + ","))
        End If
        If Not String.IsNullOrEmpty(form.cmbColumn3.SelectedValue.ToString()) Then
            sql.Append(form.cmbColumn3.SelectedValue.ToString())
            sql.AppendLine(CStr(IIf(form.rdoOrder3Asc.Checked, " ASC", " DESC") + ","))
        End If
        If Not String.IsNullOrEmpty(form.cmbColumn4.SelectedValue.ToString()) Then
            sql.Append(form.cmbColumn4.SelectedValue.ToString())
            sql.AppendLine(CStr(IIf(form.rdoOrder4Asc.Checked, " ASC", " DESC") + ","))
        End If
        If Not String.IsNullOrEmpty(form.cmbColumn5.SelectedValue.ToString()) Then
            sql.Append(form.cmbColumn5.SelectedValue.ToString())
            sql.AppendLine(CStr(IIf(form.rdoOrder5Asc.Checked, " ASC", " DESC") + ","))
        End If
        If Not String.IsNullOrEmpty(form.cmbColumn6.SelectedValue.ToString()) Then
            sql.Append(form.cmbColumn6.SelectedValue.ToString())
            sql.AppendLine(CStr(IIf(form.rdoOrder6Asc.Checked, " ASC", " DESC") + ","))
        End If
        ' kanri_no is always the last key, which ends the comma chain. For this report,
        ' kakitome_security_sbt is sorted just before it.
        If form.cmbReportNM.SelectedValue.ToString().Trim() = "420107I01R07" Then
            sql.AppendLine(" T070DpcPlnTrxHer_1.kakitome_security_sbt ASC ")
            sql.AppendLine(" ,T070DpcPlnTrxHer_1.kanri_no ASC ")
        Else
            sql.AppendLine(" T070DpcPlnTrxHer_1.kanri_no ASC ")
        End If

        'フォーマット日付項目はT070DpcPlnTrxHer_3.toroku_ymdを参照
        Dim strReturn As String = sql.ToString.Replace("toroku_ymd", "T070DpcPlnTrxHer_3.toroku_ymd")
        Return strReturn
    End Function

    Public Overridable Function GetSortString1(ByRef form As ReportPrintForm) As String

        Dim sql As New StringBuilder
        sql.AppendLine(" ORDER BY ")
        ' Rows follow the WorkTable CONSTANT01 order first. The caller's query must define the
        ' aliases WK, PS, H1, H2, COD2 and COD4.
        sql.AppendLine(" WK.CONSTANT01 ")

        sql.AppendLine(",left(PS.another_shop_nm,50)  ASC ")
        sql.AppendLine(",H1.yubin_sbt  ASC ")

        sql.AppendLine("  ,  H1.daibiki_sbt")
        sql.AppendLine("  ,  H2.haitatsushitei_sbt")

        ' Both branches give the same order. SQLType 0 uses IIF with one-argument ISNULL, and the
        ' other branch uses CASE with two-argument ISNULL.
        If SystemContext.SysInfo.SQLType = 0 Then
            sql.AppendLine("    ,IIF(H1.kakitome_security_sbt='2','書留',COD2.code_nm) ASC  ")
            sql.AppendLine("    ,IIF(ISNULL(COD4.code_nm), '', COD4.code_nm) ASC")
            ' A null shikii_jyuryo sorts as 0, and so does any row whose yubin_sbt is '9',
            ' whatever its weight.
            sql.AppendLine("    ,IIF(ISNULL(H2.shikii_jyuryo), 0, IIF(H1.yubin_sbt = '9', 0, H2.shikii_jyuryo)) ASC")
        Else
            sql.AppendLine("    ,CASE H1.kakitome_security_sbt WHEN '2' THEN '書留' ELSE COD2.code_nm END ASC  ")
            sql.AppendLine("    ,ISNULL(COD4.code_nm,'') ASC")
            sql.AppendLine("    ,CASE H1.yubin_sbt WHEN '9' THEN 0 ELSE ISNULL(H2.shikii_jyuryo ,0) END ASC")
        End If

        Return sql.ToString
    End Function

    ''' <summary>
    ''' コード名称を返却する
    ''' </summary>
    ''' <param name="syscode1">業務名称</param>
    ''' <param name="code_no">コード</param>
    ''' <param name="argCOL_NM">取得する列</param>
    ''' <returns>列情報</returns>
    Public Function T070CodMstFindByPrimaryKey(ByVal syscode1 As String, ByVal code_no As String, ByVal argCOL_NM As String) As String
        Dim retString As String = String.Empty

        ' Returns an empty string both when no row matches and when the requested column holds a
        ' null.
        Dim row As DataRow = Entity.T070CodMst.FindByPrimaryKey(syscode1, code_no)
        If Not row Is Nothing Then
            retString = Core.ReplaceNullValueAsString(row(argCOL_NM), String.Empty)
        End If
        Return retString

    End Function

End Class
