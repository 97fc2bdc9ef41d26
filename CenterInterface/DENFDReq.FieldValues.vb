' Builds the text for one mapping-table line of a DENFDReq message. SetValue takes the send kind,
' the mapping index, the data rows and two extra rows. It picks an edit rule from the mapping's
' edit code at position 0, unless a fixed print option is set at position 9. It then strips
' non-digits from phone and postal items, applies the required-item check, and cuts the result to
' the mapped length. Problems never throw: they are stored in _DENFD_ERR (edit code and item name)
' or _DENFD_ERR1 (message text), and a later assignment replaces an earlier one. Some rules read
' other mapping lines, and under SHITEN_RENKEI address compaction writes back into dr(0), so
' earlier lines of a group must be processed before later ones.
Option Strict Off
Option Explicit On

Imports System.Text.RegularExpressions
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Compatible
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

''' <summary>
''' データエレメント編集クラス
''' </summary>
''' <remarks></remarks>
Partial Public Class DENFDReq
    Inherits BaseRequest
#Region "Value Segments by SQL (notused Mapping table)"

    ''' <summary>
    ''' 電文データ値設定（SQL集約分）
    ''' </summary>
    ''' <param name="printKind">印字種別</param>
    ''' <param name="DENFDColumn">マッピング行</param>
    ''' <param name="dr">データテーブル</param>
    ''' <param name="dr1">SQL集約分のデータレコード1</param>
    ''' <param name="dr2">SQL集約分のデータレコード2</param>
    ''' <returns>電文のデータ値</returns>
    ''' <remarks></remarks>
    Private Function SetValue(ByVal printKind As SendKind, ByVal DENFDColumn As Integer, ByVal dr() As DataRow, ByRef dr1 As DataRow, ByRef dr2 As DataRow) As String
        ' ret holds the final length-limited result, while value collects the edited text from
        ' whichever branch runs. value stays empty when a branch sets nothing, and that empty
        ' value then feeds the required-item check near the end.
        Dim ret As String = String.Empty
        Dim value As String = String.Empty
        Dim dateHass As String
        Dim dateHaitatsushitei As String
        Dim map1_1 As String
        Dim code_class As String

        ' A non-empty print option at mapping position 9 is used word for word and skips every
        ' edit rule below. It still goes through the digit stripping, the required check and the
        ' length cut that follow the Select.
        If Me.GetMapPrm(DENFDColumn, 9) <> String.Empty Then
            '入力伝票データ設定内容が定型の場合は、直接マッピングテーブルの印字オプションを設定する
            value = Me.GetMapPrm(DENFDColumn, 9)
        Else
            ' Dispatch on the edit code at mapping position 0; codes not listed fall to Case Else.
            ' Most branches read dr(0) without checking its count, so dr must hold at least one
            ' row. Only the supplement-name items test dr.Count before reading later rows.
            Select Case Me.GetMapPrm(DENFDColumn, 0) 'データ編集用コード1
                ' 差出日 runs in four steps. The mapped date is raised to hassou_ymd if it is
                ' earlier. When a delivery-designation date exists and the result is on or after
                ' it, the date is reset. YUBIN_YOYAKU then forces today's date. The result is
                ' range-checked against the settings table before being returned.
                Case "1-3"  '差出日
                    '@ADD START 2012/05/15 指定の差出日が直近の発行日より前の場合直近の発行日とする。
                    dateHass = Byd.Connection.DBHelper.GetString(dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)))
                    ' These dates are yyyyMMdd strings of equal length, so plain string comparison
                    ' orders them like dates. An empty mapped date is smaller than any non-empty
                    ' hassou_ymd and so gets replaced by it.
                    If (dateHass < Byd.Connection.DBHelper.GetString(dr(0).Item("hassou_ymd"))) Then
                        dateHass = Byd.Connection.DBHelper.GetString(dr(0).Item("hassou_ymd"))
                    End If

                    '======================================================
                    '@ADD START PQA14-0070 2014.04月七次改善
                    '======================================================
                    dateHaitatsushitei = Byd.Connection.DBHelper.GetString(dr(0).Item("haitatsushitei_ymd"))

                    ' An empty haitatsushitei_ymd skips this step. When the step applies, the
                    ' raise to hassou_ymd above is not kept: the mapped date itself is used, or
                    ' uketsuke_ymd when the mapped column is empty.
                    If Not dateHaitatsushitei.Equals(String.Empty) Then
                        If dateHass >= dateHaitatsushitei Then
                            '差出日が配達指定日以降の場合、指定の差出日または受付日をセットする。
                            If Not Byd.Connection.DBHelper.GetString(dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN))).Equals(String.Empty) Then
                                dateHass = Byd.Connection.DBHelper.GetString(dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)))
                            Else
                                ' uketsuke_ymd is used only when the mapped column itself is
                                ' empty, so a mapped date always takes priority here.
                                dateHass = Byd.Connection.DBHelper.GetString(dr(0).Item("uketsuke_ymd"))
                            End If

                        End If
                    End If
                    '======================================================
                    '@ADD END PQA14-0070 2014.04月七次改善
                    '======================================================

                    If printKind = SendKind.YUBIN_YOYAKU Then
                        '強制的にシステム日付にする
                        dateHass = Utility.SqlHelper.GetNowDate.ToString("yyyyMMdd")
                    End If

                    '@ADD START 2011/08/04 差出日チェック条件追加
                    If dateHass <> String.Empty Then
                        '----------------------
                        '差出日の範囲チェック
                        '----------------------
                        'T070_SIG_STG_MSTの値を編集
                        Dim dateHass_edit As Date = Byd.Connection.DBHelper.GetDateTime(Byd.Connection.DBHelper.GetInt(dateHass).ToString("####/##/##"))

                        ' The line above parses dateHass as an integer and formats it with
                        ' ####/##/##, so an eight-digit yyyyMMdd string gains slashes before
                        ' GetDateTime reads it. The bounds come from the T070SigStgMst row keyed
                        ' "59" and "1"; if that row is absent, no range check is made.
                        Dim dr3 As DataRow = Entity.T070SigStgMst.FindByPrimaryKey("59", "1") '差出日の範囲設定を取得
                        If Not dr3 Is Nothing Then
                            ' CONSTANT01 is the number of days allowed before today and CONSTANT02
                            ' the number allowed after it. They fill the {0} and {1} placeholders
                            ' of E0742019046 in that order.
                            Dim min As Integer = Byd.Connection.DBHelper.GetInt(dr3("CONSTANT01"))
                            Dim max As Integer = Byd.Connection.DBHelper.GetInt(dr3("CONSTANT02"))
                            ' The lower bound uses Date.Today, which is midnight, and the upper
                            ' bound uses Date.Now. With min 3, a date three days back passes and
                            ' four days back fails. With max 7, the day seven days ahead passes
                            ' because its midnight is before Now plus seven days, while eight days
                            ' ahead fails.
                            If dateHass_edit < Date.Today.AddDays(-min) Then
                                'E0742019046=範囲外に指定された「差出日」を印字しようとしました。\n差出日は本日から{0}日前〜{1}日後の間で指定してください。
                                _DENFD_ERR1 = MessageManger.GetMessage("E0742019046", New String() {min.ToString, max.ToString})
                            End If
                            ' A date outside the range is not blocked. Either bound stores the
                            ' same message in _DENFD_ERR1, and dateHass is still returned as the
                            ' value.
                            If dateHass_edit > Date.Now.AddDays(max) Then
                                'E0742019046=範囲外に指定された「差出日」を印字しようとしました。\n差出日は本日から{0}日前〜{1}日後の間で指定してください。
                                _DENFD_ERR1 = MessageManger.GetMessage("E0742019046", New String() {min.ToString, max.ToString})
                            End If

                        End If

                    End If
                    '@ADD END 2011/08/04

                    value = dateHass
                ' 1-5 to 1-8 read from dr1 and leave value empty when dr1 is Nothing; this leaves
                ' the decision to the required check at the end.
                Case "1-5"  '@ADD START 2020/01/08 企画管理対象外
                    If Not dr1 Is Nothing Then
                        value = Utility.Core.ReplaceNullValueAsString(dr1("kamotsu_shohin_cd"), String.Empty)
                    End If
                Case "1-6"  '郵便種類マスタコード
                    If Not dr1 Is Nothing Then
                        value = Utility.Core.ReplaceNullValueAsString(dr1("tyui_cd"), String.Empty)
                    End If
                ' 料金 takes its processing kind from field_yobi03 of the first row. Only kind "1"
                ' rewrites two codes: 11210 becomes 11220 and 21010 becomes 21020. Every other
                ' kind, including "0" and any unlisted value, passes yubin_sbt_cd through
                ' unchanged.
                Case "1-7"  '料金の場合
                    If Not dr1 Is Nothing Then
                        Dim millingKbn As String = String.Empty
                        Dim yuubinSbtCd As String = String.Empty

                        millingKbn = Utility.Core.ReplaceNullValueAsString(dr(0).Item("field_yobi03"), String.Empty)    'フリーエリア3
                        yuubinSbtCd = Utility.Core.ReplaceNullValueAsString(dr1.Item("yubin_sbt_cd"), String.Empty)    '料金
                        '加工区分　0：宛名印字　1：料金別納印字　2:料金図案印字　3:料金後納印字　9：ヘッダー印字
                        If millingKbn = "0" Then
                            '宛名印字
                            value = yuubinSbtCd
                        ElseIf millingKbn = "1" Then
                            '料金別納印字
                            If yuubinSbtCd = "11210" Then
                                value = "11220"
                            ElseIf yuubinSbtCd = "21010" Then
                                value = "21020"
                            Else
                                value = yuubinSbtCd
                            End If
                        Else
                            value = yuubinSbtCd
                        End If
                    End If
                Case "1-8"  '取扱種別
                    If Not dr1 Is Nothing Then
                        value = Utility.Core.ReplaceNullValueAsString(dr1.Item("tokusyu_tori_cd"), String.Empty)
                    End If
                ' After this step the value is never empty or "0": either value becomes "1", and
                ' any other text is kept as read.
                Case "1-9"  '配達区分
                    map1_1 = Utility.Core.ReplaceNullValueAsString(dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)), "1")
                    '@ADD START PQA16-0030 配達区分が空または０の時、配達区分を１とする。  2016.5月五次改善 2016/03/21
                    If map1_1 = String.Empty Or map1_1 = "0" Then
                        map1_1 = "1"
                    End If
                    '@ADD END PQA16-0030
                    value = map1_1
                ' 追跡番号 handles convenience-store rows specially. For these rows an empty mapped
                ' value falls back to the trimmed tsuiseki_no; other rows keep the mapped value
                ' even when it is empty. Prohibited characters are replaced in the mapped value
                ' but not in the fallback.
                Case "1-11" '追跡番号情報
                    '@ADD START 2013/12/02 追跡可否チェックボックス追加に伴う修正　追跡律速障害改修
                    value = RelpaceProhibitionChar(dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString)
                    ' The test "cvs_hanbetsu_cd not empty, not 0 and not 6" recurs through this
                    ' method as the convenience-store condition. Code 6 gets its own handling in
                    ' several later items.
                    If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> String.Empty AndAlso _
                        Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> "0" AndAlso _
                        Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> "6" Then
                        If value = String.Empty Then
                            value = Utility.Core.ReplaceNullValueAsString(dr(0).Item("tsuiseki_no"), String.Empty).Trim
                        End If
                    End If
                    '@ADD E N D 2013/12/02 追跡可否チェックボックス追加に伴う修正　追跡律速障害改修
                Case "1-12" '余白点数
                    ' 余白点数 can raise an error when yuso_kosu is above 1. Val reads the leading
                    ' number of yuso_kosu, so empty or non-numeric text counts as 0 and never
                    ' triggers the check. Under flag 3 for this send kind, an empty value records
                    ' _DENFD_ERR.
                    value = Utility.Core.ReplaceNullValueAsString(dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)), String.Empty)
                    '@ADD START PQA10-0001 2014.02月二次改善 2014/02/19
                    If Val(Utility.Core.ReplaceNullValueAsString(dr(0).Item("yuso_kosu"), String.Empty)) > 1 Then
                        '送り宛名件数が２件以上
                        If Me.GetMapPrm(DENFDColumn, printKind) = "3" AndAlso value = String.Empty Then
                            ' Every _DENFD_ERR in this method has the form edit code, colon, item
                            ' name from mapping position 5. The required check at the end can
                            ' overwrite it within the same call.
                            _DENFD_ERR = Me.GetMapPrm(DENFDColumn, 0) + ":" + Me.GetMapPrm(DENFDColumn, 5)
                        End If
                    End If
                    '@ADD END PQA10-0001 
                Case "2-1"  '事業所コード
                    ' 事業所コード joins the four organization codes of dr2 with no separator. When dr2
                    ' is Nothing the value stays empty, and under flag 3 that empty value is
                    ' reported.
                    value = String.Empty
                    If Not dr2 Is Nothing Then
                        value = value + Utility.Core.ReplaceNullValueAsString(dr2("ent_cod"), String.Empty)
                        value = value + Utility.Core.ReplaceNullValueAsString(dr2("bes_cod"), String.Empty)
                        value = value + Utility.Core.ReplaceNullValueAsString(dr2("dep001_cod"), String.Empty)
                        value = value + Utility.Core.ReplaceNullValueAsString(dr2("dep002_cod"), String.Empty)
                    End If
                    If Me.GetMapPrm(DENFDColumn, printKind) = "3" Then
                        If value = String.Empty Then
                            _DENFD_ERR = Me.GetMapPrm(DENFDColumn, 0) + ":" + Me.GetMapPrm(DENFDColumn, 5)
                        End If
                    End If
                ' Address lines print nothing for SHITEN_RENKEI. For other kinds, the mapped
                ' column list is split on '+' and the columns of the first row are joined in
                ' order, so a mapping of two columns X+Y prints X's text followed directly by Y's.
                Case "3-1", "3-6", "4-1", "4-6", "6-14", "10-3", "10-8"
                    If printKind = SendKind.SHITEN_RENKEI Then
                        value = String.Empty
                    Else
                        Dim strAdrColName() As String
                        strAdrColName = Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN).Split("+"c)
                        Dim strAddress As String = String.Empty
                        '@ADD START 2011/09/28 マイナンバー対応
                        '届先住所に局留（届先区分が"1"）の時、「●●●郵便局留●　」を設定する。
                        If Me.GetMapPrm(DENFDColumn, 0) = "4-6" Then
                            If Utility.Core.ReplaceNullValueAsString(dr(0).Item("todoke_kyokudome_kbn"), String.Empty).Equals("1") Then
                                strAddress += "●"
                                strAddress += Utility.Core.ReplaceNullValueAsString(dr(0).Item("todoke_kyokudome_shiten_nm"), String.Empty)
                                strAddress += "留●　"
                            End If
                        End If
                        '@ADD E N D 2011/09/28 マイナンバー対応

                        For i As Integer = 0 To strAdrColName.Length - 1
                            ' Each listed name must exist as a column of dr(0); DBNull prints as
                            ' an empty string through ToString.
                            strAddress = strAddress + dr(0).Item(strAdrColName(i)).ToString
                        Next
                        '印字オプション４−６で、コンビニ判別コードが3、4、5の場合、
                        '住所の3項目目の前に全角スペースを挿入する。
                        If Me.GetMapPrm(DENFDColumn, 0) = "4-6" Then
                            If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "3" _
                                    Or Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "4" _
                                    Or Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "5" Then
                                strAddress = String.Empty
                                For i As Integer = 0 To strAdrColName.Length - 1
                                    If i = 2 Then
                                        strAddress = strAddress + "　"
                                    End If
                                    strAddress = strAddress + dr(0).Item(strAdrColName(i)).ToString
                                Next
                            End If
                        End If
                        ' Prohibited characters are replaced only after the whole address is
                        ' joined, so the marker text and the inserted space go through the same
                        ' replacement.
                        value = RelpaceProhibitionChar(strAddress)
                        '@ADD START 2013/11/25 行の追跡のみの印字
                        If Me.GetMapPrm(DENFDColumn, 0) = "6-14" Then
                            ' 6-14 is blanked for convenience-store rows after the join has
                            ' already been done, so only non-store rows print this line.
                            If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> String.Empty AndAlso _
                                Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> "0" AndAlso _
                                Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> "6" Then

                                value = String.Empty
                            End If
                        End If
                        '@ADD END 2013/11/25 行の追跡のみの印字

                        '印字オプションが3-1、3-6、4-1、4-6、10-3の場合で
                        '値が空白の場合はエラーログを編集する。
                        If Me.GetMapPrm(DENFDColumn, 0) = "3-1" Or Me.GetMapPrm(DENFDColumn, 0) = "3-6" Or _
                            Me.GetMapPrm(DENFDColumn, 0) = "4-1" Or Me.GetMapPrm(DENFDColumn, 0) = "4-6" Or _
                            Me.GetMapPrm(DENFDColumn, 0) = "10-3" Then
                            ' Only these five codes raise the empty-value error under flag 3; 6-14
                            ' and 10-8 do not raise it here. The general required check at the end
                            ' still applies to every code.
                            If Me.GetMapPrm(DENFDColumn, printKind) = "3" AndAlso value = String.Empty Then
                                _DENFD_ERR = Me.GetMapPrm(DENFDColumn, 0) + ":" + Me.GetMapPrm(DENFDColumn, 5)
                            End If
                        End If
                    End If
                ' 差出人 postal code: under flag 3, an empty value is reported only when the item
                ' mapped as 3-10 is also empty. When GetIdxMap returns -1, no alternative column
                ' is read, the alternative counts as empty, and the error is set.
                Case "3-5"  '郵便番号（差出人）
                    value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                    '<ADD-S> 2016.09.23
                    If Me.GetMapPrm(DENFDColumn, printKind) = "3" Then
                        If value = String.Empty Then
                            Dim idx As Integer = Me.GetIdxMap("3-10")
                            Dim strvalue As String = String.Empty
                            If idx <> -1 Then
                                strvalue = dr(0).Item(Me.GetMapPrm(idx, POS_TABLECOLUMN)).ToString
                            End If
                            If strvalue = String.Empty Then
                                _DENFD_ERR = Me.GetMapPrm(DENFDColumn, 0) + ":" + Me.GetMapPrm(DENFDColumn, 5)
                            End If
                        End If
                    End If
                    '<ADD-E> 2016.09.23
                Case "3-4"  '電話番号（差出人）
                    'コンビニ関連の場合、ハイフン等を除去した電話番号が空なら20桁の0を設定する。
                    value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                    ' The stripped copy is used only to test for an empty number; value keeps the
                    ' original text. A convenience-store row whose number is empty, or only
                    ' hyphens and brackets, gets twenty zeros. These zeros are digits, so they
                    ' survive any later digit stripping.
                    Dim _tel As String = value.Replace("-", "").Replace("(", "").Replace(")", "")
                    If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> String.Empty AndAlso _
                        Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> "0" AndAlso _
                        Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> "6" Then
                        If _tel = String.Empty Then
                            value = "00000000000000000000"
                        End If
                    End If
                ' Same rule as 3-4, applied to the recipient's phone number.
                Case "4-4"  '電話番号（受取人）
                    value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                    Dim _tel As String = value.Replace("-", "").Replace("(", "").Replace(")", "")
                    If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> String.Empty AndAlso _
                        Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> "0" AndAlso _
                        Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> "6" Then
                        If _tel = String.Empty Then
                            value = "00000000000000000000"
                        End If
                    End If
                Case "4-5"  '郵便番号（受取人）
                    value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                    '@ADD START PQA16-0029 2016.05月五次改善 2016/04/01
                    If Utility.Core.ReplaceNullValueAsString(dr(0).Item("todoke_kyokudome_kbn"), String.Empty).Equals("1") Then
                        value = Utility.Core.ReplaceNullValueAsString(dr(0).Item("todoke_kyokudome_zip"), String.Empty)
                    End If
                    '@ADD END PQA16-0029
                    '<ADD-S> 2016.09.23
                    If Me.GetMapPrm(DENFDColumn, printKind) = "3" Then
                        If value = String.Empty Then
                            Dim idx As Integer = Me.GetIdxMap("4-10")
                            Dim strvalue As String = String.Empty
                            If idx <> -1 Then
                                strvalue = dr(0).Item(Me.GetMapPrm(idx, POS_TABLECOLUMN)).ToString
                            End If
                            If strvalue = String.Empty Then
                                _DENFD_ERR = Me.GetMapPrm(DENFDColumn, 0) + ":" + Me.GetMapPrm(DENFDColumn, 5)
                            End If
                        End If
                    End If
                    '<ADD-E> 2016.09.23
                Case "5-1"  '配達予定日
                    ' 配達予定日 accepts an empty value. Otherwise the lower bound is haisoyoteidd_ymd,
                    ' or today when that is empty, raised to hassou_ymd if hassou_ymd is later. A
                    ' value below the bound, compared as strings, stores E0742019057 but is still
                    ' returned.
                    value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                    If value <> String.Empty Then
                        '@ADD START 2011/08/05 配達予定日 NULLは　本日
                        dateHass = Byd.Connection.DBHelper.GetString(dr(0).Item("haisoyoteidd_ymd"))
                        If dateHass = String.Empty Then
                            ' Now.ToString("yyyyMMdd") gives the local date in the same form as
                            ' the stored columns, so the string comparisons below stay valid.
                            dateHass = Now.ToString("yyyyMMdd")
                        End If
                        If dateHass < Byd.Connection.DBHelper.GetString(dr(0).Item("hassou_ymd")) Then
                            dateHass = Byd.Connection.DBHelper.GetString(dr(0).Item("hassou_ymd"))
                        End If

                        If (value < dateHass) Then
                            _DENFD_ERR1 = MessageManger.GetMessage("E0742019057")
                        End If
                    End If
                ' 配達時間帯 is read only when this send kind's flag is not "0". The value must appear
                ' exactly, untrimmed, in CodeHaitatsushiteiZonKbn or it becomes empty. When that
                ' array is Nothing, any value passes unchecked. A listed "00" is also emptied.
                Case "5-2"  '配達時間帯
                    If Me.GetMapPrm(DENFDColumn, printKind) <> "0" Then
                        value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                        If Not value = String.Empty AndAlso Not CodeHaitatsushiteiZonKbn Is Nothing Then
                            Dim intIdx As Integer = Array.IndexOf(CodeHaitatsushiteiZonKbn, value)
                            If intIdx.Equals(-1) Then
                                value = String.Empty
                            ElseIf value.Trim.Equals("00") Then
                                '不要用のため空文字
                                value = String.Empty
                            End If
                        End If
                    End If
                ' For rows whose cvs_hanbetsu_cd is not "1", daibiki_sbt "0" forces "0" for both
                ' items; rows with code "1" always keep the mapped value.
                Case "5-3", "5-4"
                    value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                    If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> "1" Then
                        Dim daibikiSbt As String = Utility.Core.ReplaceNullValueAsString(dr(0).Item("daibiki_sbt"), String.Empty)
                        If daibikiSbt.Equals("0") Then
                            value = "0"
                        End If
                    End If
                ' These four codes always print empty, whatever the send kind or row content.
                Case "5-5", "5-6", "5-7", "5-8"
                    value = String.Empty
                ' 品名 takes the mapped column from every row of dr and joins them with commas, so
                ' rows A, B and C give "A,B,C". This code gets the character-based length cut at
                ' the end.
                Case "6-1"  '品名
                    Dim tmpVal As String = String.Empty
                    For idx As Integer = 0 To dr.Count - 1
                        ' IIf returns Object, hence the ToString. The first row gets no leading
                        ' comma, so a single row prints just its own text.
                        tmpVal = tmpVal + IIf(idx = 0, String.Empty, ",").ToString + dr(idx).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                    Next
                    value = RelpaceProhibitionChar(tmpVal)
                    If Me.GetMapPrm(DENFDColumn, printKind) = "3" Then
                        If value = String.Empty Then
                            _DENFD_ERR = Me.GetMapPrm(DENFDColumn, 0) + ":" + Me.GetMapPrm(DENFDColumn, 5)
                        End If
                    End If
                ' 品名１補足 is printed only for SHITEN_RENKEI, and only that kind checks it under flag
                ' 3. Every other kind is blanked.
                Case "6-2"  '品名１ 補足
                    value = RelpaceProhibitionChar(dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString)
                    If printKind = SendKind.SHITEN_RENKEI Then
                        If Me.GetMapPrm(DENFDColumn, printKind) = "3" Then
                            If value = String.Empty Then
                                _DENFD_ERR = Me.GetMapPrm(DENFDColumn, 0) + ":" + Me.GetMapPrm(DENFDColumn, 5)
                            End If
                        End If
                    Else
                        value = String.Empty
                    End If
                ' 6-3 to 6-6 take the mapped column from the second to fifth rows, for
                ' SHITEN_RENKEI only. When dr has too few rows, value stays empty instead of
                ' raising an index error.
                Case "6-3"
                    If printKind = SendKind.SHITEN_RENKEI Then
                        If dr.Count > 1 Then
                            value = RelpaceProhibitionChar(dr(1).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString)
                        End If
                    Else
                        value = String.Empty
                    End If
                Case "6-4"
                    If printKind = SendKind.SHITEN_RENKEI Then
                        If dr.Count > 2 Then
                            value = RelpaceProhibitionChar(dr(2).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString)
                        End If
                    Else
                        value = String.Empty
                    End If
                Case "6-5"
                    If printKind = SendKind.SHITEN_RENKEI Then
                        If dr.Count > 3 Then
                            value = RelpaceProhibitionChar(dr(3).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString)
                        End If
                    Else
                        value = String.Empty
                    End If
                Case "6-6"
                    If printKind = SendKind.SHITEN_RENKEI Then
                        If dr.Count > 4 Then
                            value = RelpaceProhibitionChar(dr(4).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString)
                        End If
                    Else
                        value = String.Empty
                    End If
                ' Address sub-lines and designated-place items. Under SHITEN_RENKEI with a mapped
                ' column, empty lines are closed up by moving later lines forward. This writes
                ' into dr(0) and assumes mapping entries DENFDColumn+1 and +2 are the following
                ' lines of the same group.
                Case "3-2", "3-3", "3-7", "3-8", "3-9", "4-2", "4-3", "4-7", "4-8", "4-9", "6-15", "6-16", "10-4", "10-5", "10-9", "10-10", "10-11"
                    If printKind = SendKind.SHITEN_RENKEI AndAlso Not Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN).Equals(String.Empty) Then
                        '空白の項目を後続の項目で詰める
                        Select Case Me.GetMapPrm(DENFDColumn, 0)
                            ' Two-line groups: an empty first line takes the second line's text,
                            ' and the second is cleared. When the second line's mapping entry is
                            ' processed later, it reads the already shifted row and prints empty.
                            Case "3-2", "4-2", "6-15", "10-4"
                                ' Emptiness is judged after prohibited-character replacement, but
                                ' the raw column text is what gets moved.
                                If RelpaceProhibitionChar(dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString).Equals(String.Empty) Then
                                    ' The write goes into the DataRow itself, so the caller's row
                                    ' keeps the shifted text after this method returns.
                                    dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)) = dr(0).Item(Me.GetMapPrm(DENFDColumn + 1, POS_TABLECOLUMN))
                                    dr(0).Item(Me.GetMapPrm(DENFDColumn + 1, POS_TABLECOLUMN)) = String.Empty
                                End If
                            ' Three-line groups are closed up in two passes. (empty, B, C) becomes
                            ' (B, C, empty). (empty, empty, C) becomes (empty, C, empty), then (C,
                            ' empty, empty). (A, empty, C) skips the first pass and becomes (A, C,
                            ' empty).
                            Case "3-7", "4-7", "10-9"
                                If RelpaceProhibitionChar(dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString).Equals(String.Empty) Then
                                    dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)) = dr(0).Item(Me.GetMapPrm(DENFDColumn + 1, POS_TABLECOLUMN))
                                    dr(0).Item(Me.GetMapPrm(DENFDColumn + 1, POS_TABLECOLUMN)) = dr(0).Item(Me.GetMapPrm(DENFDColumn + 2, POS_TABLECOLUMN))
                                    dr(0).Item(Me.GetMapPrm(DENFDColumn + 2, POS_TABLECOLUMN)) = String.Empty
                                End If
                                If RelpaceProhibitionChar(dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString).Equals(String.Empty) Then
                                    dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)) = dr(0).Item(Me.GetMapPrm(DENFDColumn + 1, POS_TABLECOLUMN))
                                    dr(0).Item(Me.GetMapPrm(DENFDColumn + 1, POS_TABLECOLUMN)) = String.Empty
                                ElseIf RelpaceProhibitionChar(dr(0).Item(Me.GetMapPrm(DENFDColumn + 1, POS_TABLECOLUMN)).ToString).Equals(String.Empty) Then
                                    dr(0).Item(Me.GetMapPrm(DENFDColumn + 1, POS_TABLECOLUMN)) = dr(0).Item(Me.GetMapPrm(DENFDColumn + 2, POS_TABLECOLUMN))
                                    dr(0).Item(Me.GetMapPrm(DENFDColumn + 2, POS_TABLECOLUMN)) = String.Empty
                                End If
                        End Select
                        ' Each line prints its own column after any shift. Codes such as 3-3 or
                        ' 3-8, which are not first in a group, move nothing themselves and read
                        ' whatever the earlier lines left.
                        value = RelpaceProhibitionChar(dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString)
                    Else
                        ' Outside SHITEN_RENKEI, or when no column is mapped, only 6-15 and 6-16
                        ' produce text; every other code in this list prints empty.
                        Select Case Me.GetMapPrm(DENFDColumn, 0)
                            ' For convenience-store rows, 6-15 prints "(" cvs_cvs_cd "-"
                            ' cvs_tenpo_cd ")". Code 1 appends "\" and the cash-on-delivery
                            ' amount, so 12, 345 and 1000 give "(12-345)\1000". Code 6 looks up
                            ' cvs_gyosya_cd in m_Shiteibasyo_cd. No match, or any other code,
                            ' prints empty.
                            Case "6-15" '指定場所①ダイレクト
                                If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> String.Empty AndAlso _
                                    Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> "0" AndAlso _
                                    Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> "6" Then
                                    Dim cvsCd As String = Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_cvs_cd"), String.Empty)
                                    Dim tenpoCd As String = Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_tenpo_cd"), String.Empty)
                                    Dim kingaku As String = Utility.Core.ReplaceNullValueAsString(dr(0).Item("daibiki_shinadai_kingaku"), String.Empty)
                                    If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty).Equals("1") Then
                                        value = "(" & cvsCd & "-" & tenpoCd & ")\" & kingaku
                                    Else
                                        value = "(" & cvsCd & "-" & tenpoCd & ")"
                                    End If
                                ElseIf Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "6" Then
                                    Dim _key As String = String.Empty
                                    _key = Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_gyosya_cd"), String.Empty).Trim
                                    ' Single quotes in the key are doubled so it stays one literal
                                    ' inside the DataTable.Select filter expression.
                                    Dim _row() As DataRow = Me.m_Shiteibasyo_cd.Select("code_no = '" & _key.Replace("'", "''") & "'")
                                    If _row.Length > 0 Then
                                        ' The printed text is the fixed label plus the trimmed
                                        ' code_nm of the first matching row; any further matches
                                        ' are ignored.
                                        value = "指定場所ダイレクト　①" & Byd.Connection.DBHelper.GetString(_row(0)("code_nm")).Trim
                                    Else
                                        value = String.Empty
                                    End If
                                Else
                                    value = String.Empty
                                End If
                            ' 6-16 prints cvs_gyosya_cd for convenience-store rows. Code 6 looks
                            ' up cvs_cvs_cd in the same designated-place table and prefixes ②; an
                            ' empty key skips the lookup.
                            Case "6-16" '指定場所②ダイレクト
                                If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> String.Empty AndAlso _
                                    Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> "0" AndAlso _
                                    Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> "6" Then
                                    value = Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_gyosya_cd"), String.Empty)
                                ElseIf Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "6" Then
                                    Dim _key As String = String.Empty
                                    _key = Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_cvs_cd"), String.Empty).Trim
                                    If _key <> String.Empty Then
                                        Dim _row() As DataRow = Me.m_Shiteibasyo_cd.Select("code_no = '" & _key.Replace("'", "''") & "'")
                                        If _row.Length > 0 Then
                                            value = "②" & Byd.Connection.DBHelper.GetString(_row(0)("code_nm")).Trim
                                        Else
                                            value = String.Empty
                                        End If
                                    Else
                                        value = String.Empty
                                    End If
                                Else
                                    value = String.Empty
                                End If
                            Case Else
                                value = String.Empty
                        End Select
                    End If
                ' Free remarks 1 and 2 here, and 3 below, print only for SHITEN_RENKEI, while 6-19
                ' is always empty.
                Case "6-17"
                    If printKind = SendKind.SHITEN_RENKEI Then
                        value = RelpaceProhibitionChar(dr(0).Item("free_biko01").ToString)
                    Else
                        value = String.Empty
                    End If
                Case "6-18"
                    If printKind = SendKind.SHITEN_RENKEI Then
                        value = RelpaceProhibitionChar(dr(0).Item("free_biko02").ToString)
                    Else
                        value = String.Empty
                    End If
                Case "6-19"
                    value = String.Empty
                Case "6-20"
                    If printKind = SendKind.SHITEN_RENKEI Then
                        value = RelpaceProhibitionChar(dr(0).Item("free_biko03").ToString)
                    Else
                        value = String.Empty
                    End If
                ' Under SHITEN_RENKEI with flag 1, the value "0" is reported as an error. The
                ' required check at the end would not catch it, because "0" is not empty.
                Case "6-7"  '無料保険制度利用有無
                    value = RelpaceProhibitionChar(dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString)
                    If printKind = SendKind.SHITEN_RENKEI Then
                        If Me.GetMapPrm(DENFDColumn, printKind) = "1" Then  '対象伝票印字
                            If value = "0" Then
                                _DENFD_ERR = Me.GetMapPrm(DENFDColumn, 0) + ":" + Me.GetMapPrm(DENFDColumn, 5)
                            End If
                        End If
                    End If
                Case "6-8"  '品名２補足
                    ' 6-8 to 6-11 read the second to fifth rows for every send kind, unlike 6-3 to
                    ' 6-6. Missing rows leave the value empty.
                    If dr.Count > 1 Then
                        value = RelpaceProhibitionChar(dr(1).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString)
                    End If
                Case "6-9"  '品名３補足
                    If dr.Count > 2 Then
                        value = RelpaceProhibitionChar(dr(2).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString)
                    End If
                Case "6-10"  '品名４補足
                    If dr.Count > 3 Then
                        value = RelpaceProhibitionChar(dr(3).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString)
                    End If
                Case "6-11"  '品名５補足
                    If dr.Count > 4 Then
                        value = RelpaceProhibitionChar(dr(4).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString)
                    End If
                ' 引受番号 is kept only when yubin_sbt is "0" and kakitome_security_sbt is "2"; any
                ' other combination blanks it. Under flag 3, the error is raised only for that
                ' combination with an empty number.
                Case "6-12" '引受番号
                    ' 帳票オーダー 6-12の編集方法修正 2013.9月三次改善支援対応 2013/10/07
                    '==================================================================================
                    value = Utility.Core.ReplaceNullValueAsString(dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)), String.Empty)
                    '@ADD START PQA14-0073 2014/04/18 6-12についても、同じく6-21と同じ仕組みにする。
                    '--------------------------------------------------------------------------
                    If Not (Utility.Core.ReplaceNullValueAsString(dr(0).Item("yubin_sbt"), String.Empty) = "0" _
                       And Utility.Core.ReplaceNullValueAsString(dr(0).Item("kakitome_security_sbt"), String.Empty) = "2") Then
                        value = String.Empty
                    End If

                    If Me.GetMapPrm(DENFDColumn, printKind) = "3" Then
                        If Utility.Core.ReplaceNullValueAsString(dr(0).Item("yubin_sbt"), String.Empty) = "0" _
                            And Utility.Core.ReplaceNullValueAsString(dr(0).Item("kakitome_security_sbt"), String.Empty) = "2" _
                            AndAlso value = String.Empty Then
                            _DENFD_ERR = Me.GetMapPrm(DENFDColumn, 0) + ":" + Me.GetMapPrm(DENFDColumn, 5)
                        End If
                    End If
                    '@ADD END PQA14-0073 2014/04/18
                    '==================================================================================
                Case "6-13"
                    ' Only the listed codes pass, trimmed; any other content, including an empty
                    ' column, leaves value empty.
                    code_class = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString.Trim
                    Select Case code_class
                        Case "060", "080", "100", "120", "140", "160", "170"
                            value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString.Trim
                    End Select
                ' 二次元情報 applies only to the two YUPAC kinds. In the special case (cvs_hanbetsu_cd
                ' "2", cvs_gyosya_cd "510001", no cvs_ninsho_no), a number is derived from the
                ' mapped value. Otherwise cvs_ninsho_no is printed. Other send kinds print empty.
                Case "6-21" '二次元情報
                    '@UPD START 2015/08/13
                    If printKind = SendKind.YUPAC_YOYAKU OrElse printKind = SendKind.YUPAC_KARIHIKIUKE Then '予約印字済み
                        If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "2" _
                            And Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_gyosya_cd"), String.Empty) = "510001" _
                                And Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_ninsho_no"), String.Empty) = String.Empty Then

                            Dim map_val As String = RelpaceProhibitionChar(dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString)
                            If Not map_val.Trim() = String.Empty Then

                                Try
                                    ' Right then Left keeps the first five of the last seven
                                    ' characters. "AB1234567" gives "12345"; 12345 × 67 = 827115,
                                    ' padded to "0827115". A value shorter than seven characters
                                    ' is used whole: "123" gives 8241, then "0008241".
                                    Dim sub_val As String = Left(Right(map_val, 7), 5)

                                    ' Any non-digit among the five characters, including a space,
                                    ' empties the value. Conversion failures are caught and also
                                    ' give an empty value.
                                    If Regex.IsMatch(sub_val, "[^0-9]+") Then
                                        value = String.Empty
                                    Else
                                        Dim ans As Decimal = Convert.ToDecimal(sub_val.Trim) * 67

                                        ' Results of seven or more digits are printed unpadded and
                                        ' are limited only by the byte-based length cut at the
                                        ' end.
                                        If Convert.ToString(ans).Trim.Length < 7 Then
                                            '７桁に右揃えとして０を詰める。
                                            value = Convert.ToString(ans).Trim.PadLeft(7, "0"c)
                                        Else
                                            value = Convert.ToString(ans).Trim
                                        End If
                                    End If
                                Catch ex As Exception
                                    value = String.Empty
                                End Try
                            Else
                                value = String.Empty
                            End If

                        Else
                            ' Outside the special case, the authentication number is printed as
                            ' stored, even when it is empty.
                            value = Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_ninsho_no"), String.Empty)
                        End If

                    Else
                        value = String.Empty     'その他の場合
                    End If
                    '@UPD END 2015/08/13
                Case "7-1"  '工場コード
                    ' 7-1 and 7-2 come from dr2 and are emptied afterwards for SHITEN_RENKEI, so
                    ' that kind never prints them.
                    If Not dr2 Is Nothing Then
                        value = Utility.Core.ReplaceNullValueAsString(dr2("shop_cop_cd"), String.Empty)
                    End If
                    '@ADD START PQA14-0073 2014/04/18
                    If printKind = SendKind.SHITEN_RENKEI Then
                        value = String.Empty
                    End If
                    '@ADD END PQA14-0073 2014/04/18
                Case "7-2"  '窓向け後納一括郵便受付番号
                    If Not dr2 Is Nothing Then
                        value = Utility.Core.ReplaceNullValueAsString(dr2("shop_cd"), String.Empty)
                    End If
                    '@ADD START PQA14-0073 2014/04/18
                    If printKind = SendKind.SHITEN_RENKEI Then
                        value = String.Empty
                    End If
                    '@ADD END PQA14-0073 2014/04/18
                Case "8-1", "8-2", "8-3"
                    ' 8-1 to 8-3 print only "1" or "0": any value other than exactly "1",
                    ' including empty or "01", becomes "0".
                    value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                    '追跡フラグが1の場合は1。それ以外の場合は0を出力する。
                    If value = "1" Then
                        '何もしない
                    Else
                        value = "0"
                    End If
                Case "8-4"
                    ' 8-4 follows the same rule but also forces "0" for convenience-store codes 3
                    ' and 4, even when the flag is "1".
                    value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                    If value <> "1" OrElse _
                        Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "3" Or _
                        Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "4" Then
                        '追跡フラグが1以外、またはコンビニ判別コードが３・４の場合
                        '０を設定する。
                        value = "0"
                    End If
                ' 8-5, 8-6, 8-11 and 8-12 pair with the flags 8-1, 8-2, 8-3 and 8-4. Under flag 3,
                ' an empty value is an error only when the paired flag column of the first row is
                ' "1". That flag is read raw from dr, not from its own line's normalized output.
                Case "8-5"
                    '「8-1」の印字フラグが"1"で値がブランクの場合、エラーとする。
                    value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                    If Me.GetMapPrm(DENFDColumn, printKind) = "3" Then
                        If value = String.Empty Then
                            ' If 8-1 is not in the mapping, targetFlg stays empty and no error is
                            ' raised, the opposite of the 3-5 fallback.
                            Dim idx As Integer = Me.GetIdxMap("8-1")
                            Dim targetFlg As String = String.Empty
                            If idx <> -1 Then
                                targetFlg = dr(0).Item(Me.GetMapPrm(idx, POS_TABLECOLUMN)).ToString
                            End If
                            If targetFlg = "1" Then
                                _DENFD_ERR = Me.GetMapPrm(DENFDColumn, 0) + ":" + Me.GetMapPrm(DENFDColumn, 5)
                            End If
                        End If
                    End If
                    '禁止文字チェック
                    If value <> String.Empty Then
                        ' The prohibited-character test compares the text with its replaced form.
                        ' Only the message is stored; the value is returned unreplaced.
                        If Not value.Equals(Me.RelpaceProhibitionChar(value)) Then
                            _DENFD_ERR1 = MessageManger.GetMessage("E0742019070")
                        End If
                    End If
                Case "8-6"
                    '「8-2」の印字フラグが"1"で値がブランクの場合、エラーとする。
                    value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                    If Me.GetMapPrm(DENFDColumn, printKind) = "3" Then
                        If value = String.Empty Then
                            Dim idx As Integer = Me.GetIdxMap("8-2")
                            Dim targetFlg As String = String.Empty
                            If idx <> -1 Then
                                targetFlg = dr(0).Item(Me.GetMapPrm(idx, POS_TABLECOLUMN)).ToString
                            End If
                            If targetFlg = "1" Then
                                _DENFD_ERR = Me.GetMapPrm(DENFDColumn, 0) + ":" + Me.GetMapPrm(DENFDColumn, 5)
                            End If
                        End If
                    End If
                    '禁止文字チェック
                    If value <> String.Empty Then
                        If Not value.Equals(Me.RelpaceProhibitionChar(value)) Then
                            _DENFD_ERR1 = MessageManger.GetMessage("E0742019070")
                        End If
                    End If
                Case "8-7", "8-8", "8-9", "8-10", "8-13"
                    '@ADD START 2013/09/17 企画管理対象外
                    value = String.Empty
                    '@ADD END 2013/09/17
                Case "8-11"
                    value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                    If Me.GetMapPrm(DENFDColumn, printKind) = "3" Then
                        If value = String.Empty Then
                            Dim idx As Integer = Me.GetIdxMap("8-3")
                            Dim targetFlg As String = String.Empty
                            If idx <> -1 Then
                                targetFlg = dr(0).Item(Me.GetMapPrm(idx, POS_TABLECOLUMN)).ToString
                            End If
                            If targetFlg = "1" Then
                                _DENFD_ERR = Me.GetMapPrm(DENFDColumn, 0) + ":" + Me.GetMapPrm(DENFDColumn, 5)
                            End If
                        End If
                    End If
                    '禁止文字チェック
                    If value <> String.Empty Then
                        If Not value.Equals(Me.RelpaceProhibitionChar(value)) Then
                            _DENFD_ERR1 = MessageManger.GetMessage("E0742019070")
                        End If
                    End If
                Case "8-12"
                    value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                    If Me.GetMapPrm(DENFDColumn, printKind) = "3" Then
                        If value = String.Empty Then
                            Dim idx As Integer = Me.GetIdxMap("8-4")
                            Dim targetFlg As String = String.Empty
                            If idx <> -1 Then
                                targetFlg = dr(0).Item(Me.GetMapPrm(idx, POS_TABLECOLUMN)).ToString
                            End If
                            If targetFlg = "1" Then
                                _DENFD_ERR = Me.GetMapPrm(DENFDColumn, 0) + ":" + Me.GetMapPrm(DENFDColumn, 5)
                            End If
                        End If
                    End If
                    '禁止文字チェック
                    If value <> String.Empty Then
                        If Not value.Equals(Me.RelpaceProhibitionChar(value)) Then
                            _DENFD_ERR1 = MessageManger.GetMessage("E0742019070")
                        End If
                    End If
                ' Handling division is shifted up by one: "0" gives "1" and "1" gives "2". Any
                ' other value leaves this item empty.
                Case "9-1"
                    '取扱区分が0 → 1、1 → 2 を設定する
                    Select Case dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                        Case "0"
                            value = "1"
                        Case "1"
                            value = "2"
                    End Select
                ' Under flag 3 the value is required only for rows with leisure_kbn "1" or "2", or
                ' kukoriyo_kbn "1".
                Case "9-2"
                    value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                    If Me.GetMapPrm(DENFDColumn, printKind) = "3" Then
                        If dr(0).Item("leisure_kbn").ToString = "1" Or dr(0).Item("leisure_kbn").ToString = "2" _
                            Or dr(0).Item("kukoriyo_kbn").ToString = "1" Then
                            If value = String.Empty Then
                                _DENFD_ERR = Me.GetMapPrm(DENFDColumn, 0) + ":" + Me.GetMapPrm(DENFDColumn, 5)
                            End If
                        End If
                    End If
                ' 口座 prints an account only when daibiki_matome_kbn is "1" and m_PodStgRow is
                ' loaded. That shared settings row, not dr, supplies every part of the account.
                Case "9-3"
                    '@UPD START Ver.1.10 口座印字
                    'まとめ入力区分が"1"の時、送金区分に応じた口座を設定する。
                    If Me.RelpaceProhibitionChar(dr(0).Item("daibiki_matome_kbn").ToString) = "1" Then
                        Dim furikaeAccount1 As String
                        Dim furikaeAccount2 As String
                        Dim furikaeAccount3 As String
                        furikaeAccount1 = String.Empty
                        furikaeAccount2 = String.Empty
                        furikaeAccount3 = String.Empty
                        ' With sokin_kbn "0", daibiki_sokin_kbn "2" or "3" joins the three
                        ' furikae_account fields with hyphens, and "4" joins the three
                        ' sogo_account fields. "00100", "1" and "23456" give "00100-1-23456".
                        ' Empty parts keep their hyphens, so all-empty fields give "--".
                        If Not m_PodStgRow Is Nothing Then
                            '送金区分が0の時
                            If Utility.Core.ReplaceNullValueAsString(m_PodStgRow.Item("sokin_kbn"), String.Empty).Trim.Equals("0") Then
                                '代引き送金区分が2または3の時
                                If Utility.Core.ReplaceNullValueAsString(m_PodStgRow.Item("daibiki_sokin_kbn"), String.Empty).Trim.Equals("2") Or _
                                    Utility.Core.ReplaceNullValueAsString(m_PodStgRow.Item("daibiki_sokin_kbn"), String.Empty).Trim.Equals("3") Then

                                    furikaeAccount1 = Utility.Core.ReplaceNullValueAsString(m_PodStgRow.Item("furikae_account1"), String.Empty).Trim
                                    furikaeAccount2 = Utility.Core.ReplaceNullValueAsString(m_PodStgRow.Item("furikae_account2"), String.Empty).Trim
                                    furikaeAccount3 = Utility.Core.ReplaceNullValueAsString(m_PodStgRow.Item("furikae_account3"), String.Empty).Trim

                                    '全銀送金用口座
                                    value = furikaeAccount1 & "-" & furikaeAccount2 & "-" & furikaeAccount3
                                ElseIf Utility.Core.ReplaceNullValueAsString(m_PodStgRow.Item("daibiki_sokin_kbn"), String.Empty).Trim.Equals("4") Then
                                    '代引き送金区分が4：総合振替の時
                                    furikaeAccount1 = Utility.Core.ReplaceNullValueAsString(m_PodStgRow.Item("sogo_account1"), String.Empty).Trim
                                    furikaeAccount2 = Utility.Core.ReplaceNullValueAsString(m_PodStgRow.Item("sogo_account2"), String.Empty).Trim
                                    furikaeAccount3 = Utility.Core.ReplaceNullValueAsString(m_PodStgRow.Item("sogo_account3"), String.Empty).Trim
                                    '総合振替用口座
                                    value = furikaeAccount1 & "-" & furikaeAccount2 & "-" & furikaeAccount3
                                Else
                                    value = String.Empty
                                End If
                            Else
                                '電算機入力用口座
                                Dim Kinyukikan_CD As String
                                Dim Shiten_CD As String
                                Dim Kinyukikan_Shubetsu As String
                                Dim Bank_Account_Shubetsu As String
                                Dim Bank_Account As String
                                ' Any other sokin_kbn joins five bank fields with hyphens, in the
                                ' order kinyukikan_cd, shiten_cd, kinyukikan_sbt,
                                ' bank_account_sbt, bank_account.
                                Kinyukikan_CD = Utility.Core.ReplaceNullValueAsString(m_PodStgRow.Item("kinyukikan_cd"), String.Empty).Trim
                                Shiten_CD = Utility.Core.ReplaceNullValueAsString(m_PodStgRow.Item("shiten_cd"), String.Empty).Trim
                                Kinyukikan_Shubetsu = Utility.Core.ReplaceNullValueAsString(m_PodStgRow.Item("kinyukikan_sbt"), String.Empty).Trim
                                Bank_Account_Shubetsu = Utility.Core.ReplaceNullValueAsString(m_PodStgRow.Item("bank_account_sbt"), String.Empty).Trim
                                Bank_Account = Utility.Core.ReplaceNullValueAsString(m_PodStgRow.Item("bank_account"), String.Empty).Trim
                                value = Kinyukikan_CD & "-" & Shiten_CD & "-" & Kinyukikan_Shubetsu & "-" & Bank_Account_Shubetsu & "-" & Bank_Account
                            End If
                        Else
                            value = String.Empty
                        End If
                    Else
                        value = String.Empty
                    End If
                    '@UPD END Ver.1.10 口座印字
                Case "9-4"  '識別子(2)
                    ' 識別子(2) builds seven characters: five "0"s, one flag digit from
                    ' yupack_doitsuwari_kbn, then "0". Flag "1" gives "0000010"; anything else
                    ' gives "0000000". When dr2 is Nothing, or CheckFarPtn accepts dr2's four
                    ' codes, the whole value becomes seven zeros and the flag is lost.
                    value = String.Empty
                    '物象管理区分、追跡を必要としない理由、障害者団体割引料金フラグ にすべて0
                    value = value + "0"
                    value = value + "0"
                    value = value + "0"
                    '宛名連印枚数
                    value = value + "0"
                    '各引受内容
                    value = value + "0"
                    '一まとめフラグ
                    value = value & IIf(Utility.Core.ReplaceNullValueAsString(dr(0).Item("yupack_doitsuwari_kbn"), "0").Trim <> "1", "0", Utility.Core.ReplaceNullValueAsString(dr(0).Item("yupack_doitsuwari_kbn"), "0"))
                    '各引受枚数
                    value = value + "0"
                    '事業所コード
                    If dr2 Is Nothing = True Then
                        value = "0000000"
                    Else
                        If Me.CheckFarPtn(Utility.Core.ReplaceNullValueAsString(dr2("ent_cod"), String.Empty), Utility.Core.ReplaceNullValueAsString(dr2("bes_cod"), String.Empty), Utility.Core.ReplaceNullValueAsString(dr2("dep001_cod"), String.Empty), Utility.Core.ReplaceNullValueAsString(dr2("dep002_cod"), String.Empty)) Then
                            value = "0000000"
                        End If
                    End If
                ' 出荷日 is printed as stored, with no reformatting or range check.
                Case "10-1" '出荷日
                    value = Utility.Core.ReplaceNullValueAsString(dr(0).Item("syuka_ymd"), String.Empty)
                Case "10-2"
                    value = "1"
                Case "10-13" '店舗連携用備考4
                    If printKind = SendKind.SHITEN_RENKEI Then
                        value = RelpaceProhibitionChar(dr(0).Item("free_biko04").ToString)
                    End If
                ' 店舗連携キー prints GetTenshoCD with 1 and is blanked when m_RpsSitenrenkei_kbn is
                ' "2". Under flag 3, an error is raised only when both the 1 and 0 forms of
                ' GetTenshoCD are empty. A key from the 0 form therefore satisfies the check even
                ' though it is not printed here.
                Case "10-14" '[印字データ]店舗連携キー
                    value = GetTenshoCD(1, dr(0))
                    '@ADD START 2012.02.09 SSV0070
                    If m_RpsSitenrenkei_kbn = "2" Then
                        value = String.Empty
                    End If
                    '@ADD END 2012.02.09 SSV0070
                    '一覧表帳票の場合
                    If Me.GetMapPrm(DENFDColumn, printKind) = "3" Then
                        If value.Equals(String.Empty) AndAlso GetTenshoCD(0, dr(0)).Equals(String.Empty) Then
                            _DENFD_ERR = Me.GetMapPrm(DENFDColumn, 0) + ":" + Me.GetMapPrm(DENFDColumn, 5)
                        End If
                    End If
                Case "10-16" '[印字データ]店舗連携キー
                    value = GetTenshoCD(0, dr(0))
                Case "10-17"
                    ' Printed directly from the system settings, independent of the row.
                    value = Z01I01V01.Configuration.SystemContext.SysInfo.LblSyuyakuDateKbn
                ' 削除区分 prints "2" when del_kbn is "1" and "1" for any other value, including
                ' empty.
                Case "12-1" '削除区分
                    value = "1"
                    If Utility.Core.ReplaceNullValueAsString(dr(0).Item("del_kbn"), String.Empty).Equals("1") = True Then
                        value = "2"
                    End If

                ' For SHITEN_RENKEI, free remarks 5 and 6 are joined. For other kinds, a non-empty
                ' field_yobi04 wins. Failing that, convenience-store rows take only the first
                ' mapped column. Code 6 looks up cvs_tenpo_cd in m_ShiteibasyoChime_cd with a
                ' ③チャイム prefix. Rows with no code or code "0" join every mapped column.
                Case "13-20"
                    value = String.Empty
                    '【要件】：店舗連携の場合は店舗連携用備考5,6を一緒に印字する。
                    If printKind = SendKind.SHITEN_RENKEI Then
                        value = RelpaceProhibitionChar(dr(0).Item("free_biko05").ToString)
                        value += RelpaceProhibitionChar(dr(0).Item("free_biko06").ToString)
                    Else
                        Dim _CodeArray() As String = Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN).Split("+"c)
                        Dim _tmpTenshoCD As String = String.Empty
                        If Utility.Core.ReplaceNullValueAsString(dr(0).Item("field_yobi04"), String.Empty) <> String.Empty Then
                            value = RelpaceProhibitionChar(dr(0).Item("field_yobi04").ToString)
                        Else
                            If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> String.Empty _
                                     AndAlso Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> "0" _
                                     AndAlso Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) <> "6" Then
                                ' Only the first '+'-separated column is used here, unlike the
                                ' join in the last branch below.
                                _tmpTenshoCD = dr(0).Item(_CodeArray(0)).ToString

                            ElseIf Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "6" Then
                                Dim _key As String = String.Empty
                                _key = Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_tenpo_cd"), String.Empty).Trim
                                If _key <> String.Empty Then
                                    Dim _row() As DataRow = Me.m_ShiteibasyoChime_cd.Select("code_no = '" & _key.Replace("'", "''") & "'")
                                    If _row.Length > 0 Then
                                        _tmpTenshoCD = "③チャイム" & Byd.Connection.DBHelper.GetString(_row(0)("code_nm")).Trim

                                    Else
                                        _tmpTenshoCD = String.Empty
                                    End If
                                Else
                                    _tmpTenshoCD = String.Empty
                                End If

                            Else
                                ' Rows with no store code, or code "0", join every mapped column
                                ' in order, as the address lines do.
                                For idx As Integer = 0 To _CodeArray.Length - 1
                                    _tmpTenshoCD += dr(0).Item(_CodeArray(idx)).ToString
                                Next
                            End If

                            ' The branch result is replaced here; field_yobi04 had its prohibited
                            ' characters replaced where it was read.
                            value = RelpaceProhibitionChar(_tmpTenshoCD)
                        End If

                    End If
                Case "13-21"
                    value = String.Empty
                Case "14-1"
                    value = "0"
                Case "15-1"
                    '郵パック専用
                    '[印字データ．にんしょう企事業名]の最後の"("の直後から4文字を設定する。
                    '-st-2014.07.28
                    If printKind = SendKind.YUPAC_YOYAKU OrElse printKind = SendKind.YUPAC_KARIHIKIUKE Then '予約印字済み
                        ' Outside the special case the mapped value is kept, except that code 6
                        ' rows print empty. 15-2 to 15-4 repeat this pattern.
                        value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                        If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "2" _
                            And Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_gyosya_cd"), String.Empty) = "510001" _
                                And Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_ninsho_no"), String.Empty) = String.Empty Then
                            Dim sss As String = Utility.Core.ReplaceNullValueAsString(dr(0).Item("kiji1_nm"), String.Empty)
                            If sss <> String.Empty Then
                                ' LastIndexOf is zero-based and Mid is one-based, so +2 starts
                                ' just after the last "(". "ABC(1234)" has "(" at 3, so Mid from 5
                                ' gives "1234". Without "(" the index is -1 and the first four
                                ' characters are taken.
                                value = Mid(sss, sss.LastIndexOf("(") + 2, 4)
                            End If

                        Else

                            If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "6" Then
                                value = String.Empty
                            End If
                        End If
                    Else
                        value = String.Empty     'その他の場合
                    End If
                Case "15-2"
                    '郵パック専用
                    '[印字データ．3行目住所]の最初の空白より前の文字列を設定する。
                    If printKind = SendKind.YUPAC_YOYAKU OrElse printKind = SendKind.YUPAC_KARIHIKIUKE Then '予約印字済み
                        value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                        If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "2" _
                            And Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_gyosya_cd"), String.Empty) = "510001" _
                                And Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_ninsho_no"), String.Empty) = String.Empty Then
                            Dim sss As String = Utility.Core.ReplaceNullValueAsString(dr(0).Item("todoke_kokyaku_adr3"), String.Empty)
                            If sss <> String.Empty Then
                                ' Takes the text up to the first half-width space, so "ABC DEF"
                                ' gives "ABC". With no space, the whole string is taken. A
                                ' full-width space does not count as a separator here.
                                value = Mid(sss, 1, If(sss.IndexOf(" ") = -1, sss.Length, sss.IndexOf(" ")))
                            End If
                        Else
                            If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "6" Then
                                value = String.Empty
                            End If
                        End If
                    Else
                        value = String.Empty     'その他の場合
                    End If
                Case "15-3"
                    '郵パック専用
                    '[印字データ．にんしょう企事業名]の最後の")"の直前の6文字を設定する。
                    If printKind = SendKind.YUPAC_YOYAKU OrElse printKind = SendKind.YUPAC_KARIHIKIUKE Then '予約印字済み
                        value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                        If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "2" _
                            And Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_gyosya_cd"), String.Empty) = "510001" _
                                And Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_ninsho_no"), String.Empty) = String.Empty Then
                            Dim sss As String = Utility.Core.ReplaceNullValueAsString(dr(0).Item("kiji1_nm"), String.Empty)
                            ' With no ")" the index is -1, Math.Max turns it into 0, and Left
                            ' gives an empty string, so the value is empty. Fewer than six
                            ' characters before ")" are returned whole.
                            If sss <> String.Empty Then
                                ' For "X(123456)" the last ")" is at index 8, so the text
                                ' before it is cut to "123456", the six characters before it.
                                value = Right(Left(sss, Math.Max(sss.LastIndexOf(")"), 0)), 6)
                            End If
                        Else
                            If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "6" Then
                                value = String.Empty
                            End If
                        End If
                    Else
                        value = String.Empty     'その他の場合
                    End If
                Case "15-4"
                    '郵パック専用
                    '[印字データ．3行目住所]の空白から"("までの文字列を設定する。
                    If printKind = SendKind.YUPAC_YOYAKU OrElse printKind = SendKind.YUPAC_KARIHIKIUKE Then '予約印字済み
                        value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                        If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "2" _
                            And Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_gyosya_cd"), String.Empty) = "510001" _
                                And Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_ninsho_no"), String.Empty) = String.Empty Then
                            Dim sss As String = Utility.Core.ReplaceNullValueAsString(dr(0).Item("todoke_kokyaku_adr3"), String.Empty)
                            If sss <> String.Empty Then
                                If sss.IndexOf(" ") = -1 Then
                                    value = String.Empty
                                ElseIf sss.IndexOf("(") <> -1 Then
                                    ' Mid starts at the one-based position of the first space, so
                                    ' the result keeps that space and stops before "(": "AB CD(E)"
                                    ' gives " CD". Without "(" it runs from the space to the end.
                                    ' Without a space the value is empty.
                                    value = Mid(sss, sss.IndexOf(" ") + 1, sss.IndexOf("(") - sss.IndexOf(" "))
                                Else
                                    value = Mid(sss, sss.IndexOf(" ") + 1)
                                End If
                            End If
                        Else
                            If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "6" Then
                                value = String.Empty
                            End If
                        End If
                    Else
                        value = String.Empty     'その他の場合
                    End If
                ' 15-5 prints the mapped value, but code 6 rows print "0"; 15-6 below prints empty
                ' for code 6 instead.
                Case "15-5"
                    '郵パック専用
                    If printKind = SendKind.YUPAC_YOYAKU OrElse printKind = SendKind.YUPAC_KARIHIKIUKE Then '予約印字済み
                        value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                        If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "6" Then
                            value = "0"
                        End If
                    Else
                        value = String.Empty     'その他の場合
                    End If
                Case "15-6"
                    '郵パック専用
                    If printKind = SendKind.YUPAC_YOYAKU OrElse printKind = SendKind.YUPAC_KARIHIKIUKE Then '予約印字済み
                        value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                        If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "6" Then
                            value = String.Empty
                        End If
                    Else
                        value = String.Empty     'その他の場合
                    End If
                ' 15-7 joins every mapped column for convenience-store rows and replaces
                ' prohibited characters. All other rows print empty.
                Case "15-7"
                    '郵パック専用
                    'マップ設定の項目の内容を連結したものを設定する。
                    If printKind = SendKind.YUPAC_YOYAKU OrElse printKind = SendKind.YUPAC_KARIHIKIUKE Then '予約印字済み
                        If (Not Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = String.Empty) _
                            AndAlso (Not Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "0") _
                            AndAlso (Not Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "6") Then

                            Dim _CodeArray() As String = Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN).Split("+"c)
                            Dim _tmpVal As String = String.Empty
                            For idx As Integer = 0 To _CodeArray.Length - 1
                                _tmpVal += dr(0).Item(_CodeArray(idx)).ToString
                            Next
                            value = RelpaceProhibitionChar(_tmpVal)
                        Else
                            value = String.Empty
                        End If
                    Else
                        value = String.Empty     'その他の場合
                    End If
                Case "15-8", "15-10", "15-11", "15-12"
                    '郵パック専用
                    If printKind = SendKind.YUPAC_YOYAKU OrElse printKind = SendKind.YUPAC_KARIHIKIUKE Then '予約印字済み
                        If (Not Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = String.Empty) _
                            AndAlso (Not Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "0") _
                            AndAlso (Not Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "6") Then

                            ' 15-8 is printed raw; only 15-10 to 15-12 get prohibited-character
                            ' replacement.
                            value = dr(0).Item(Me.GetMapPrm(DENFDColumn, POS_TABLECOLUMN)).ToString
                            Select Case Me.GetMapPrm(DENFDColumn, 0)
                                Case "15-10", "15-11", "15-12"
                                    value = RelpaceProhibitionChar(value)
                            End Select

                        Else
                            value = String.Empty
                        End If

                    Else
                        value = String.Empty     'その他の場合
                    End If
                ' 15-9 prints a tracking string only for the YUPAC kinds, when
                ' MemberDic.mlt_add_mode_kbn is "1" and cvs_hanbetsu_cd is "1" or "2". The code
                ' comes from m_CvsGyosya matched on cvs_gyosya_cd (CONSTANT03). The template comes
                ' from m_CvsUrl (CONSTANT02). Any missing row or empty field gives an empty value.
                Case "15-9"
                    '郵パック専用
                    'にんしょう追跡照会文字列
                    'CVS業者URLマスタの文字列を置き換えて設定する。
                    If printKind = SendKind.YUPAC_YOYAKU OrElse printKind = SendKind.YUPAC_KARIHIKIUKE Then '予約印字済み
                        If Z01I01V01.Configuration.SystemContext.MemberDic.mlt_add_mode_kbn = "1" Then
                            If Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "1" _
                                Or Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_hanbetsu_cd"), String.Empty) = "2" Then
                                Dim cvs_code As String = String.Empty
                                Dim cvs_url As String = String.Empty
                                Dim tsuiseki_no As String = String.Empty
                                Dim cvs_ninsho_no As String = String.Empty
                                Dim CvsGyosya_code As String = String.Empty
                                Dim cvs_gyosya_cd As String = String.Empty
                                Dim CvsGyosya() As DataRow
                                Dim CvsUrl() As DataRow
                                Dim url_string As String
                                tsuiseki_no = Utility.Core.ReplaceNullValueAsString(dr(0).Item("tsuiseki_no"), String.Empty).Trim()
                                cvs_ninsho_no = Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_ninsho_no"), String.Empty).Trim()
                                CvsGyosya_code = Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_gyosya_cd"), String.Empty).Trim()
                                ' Despite its name, cvs_gyosya_cd holds cvs_cvs_nm here and is the
                                ' key used for m_CvsUrl.
                                cvs_gyosya_cd = Utility.Core.ReplaceNullValueAsString(dr(0).Item("cvs_cvs_nm"), String.Empty).Trim()
                                'CVS業者マスタとCVS業者URLマスタから該当レコードを検索する。
                                CvsGyosya = m_CvsGyosya.Select("CONSTANT01 = '" & CvsGyosya_code.Replace("'", "''") & "'")
                                CvsUrl = m_CvsUrl.Select("CONSTANT01 = '" & cvs_gyosya_cd.Replace("'", "''") & "'")
                                ' Only the first matching row of each lookup is used.
                                If CvsGyosya.Length > 0 Then
                                    cvs_code = Byd.Connection.DBHelper.GetString(CvsGyosya(0).Item("CONSTANT03")).Trim()
                                    If Not cvs_code = String.Empty Then
                                        If CvsUrl.Length > 0 Then
                                            cvs_url = Byd.Connection.DBHelper.GetString(CvsUrl(0).Item("CONSTANT02")).Trim()
                                            If Not cvs_url = String.Empty Then
                                                'CVS業者URLマスタ.定数02に対し[tsuiseki_no]を印字データ.追跡Noで、
                                                '[cvs_ninsho_no]を印字データ.にんしょう番号で、[cvs_gyosya_cd]をCVS業者
                                                'マスタ.定数03を使用して置き換えた文字列を対象項目に印字する。
                                                url_string = String.Empty
                                                ' Each placeholder is replaced wherever it occurs.
                                                ' Template "T[tsuiseki_no]/[cvs_gyosya_cd]" with
                                                ' tracking number 123 and code 45 gives "T123/45".
                                                ' Placeholders missing from the template simply
                                                ' contribute nothing.
                                                url_string = cvs_url.Replace("[tsuiseki_no]", tsuiseki_no)
                                                url_string = url_string.Replace("[cvs_ninsho_no]", cvs_ninsho_no)
                                                url_string = url_string.Replace("[cvs_gyosya_cd]", cvs_code)
                                                value = url_string
                                            Else
                                                'CVS追跡URL未取得
                                                value = String.Empty
                                            End If
                                        Else
                                            'CVS追跡URL未取得
                                            value = String.Empty
                                        End If
                                    Else
                                        'CVS追跡URL未取得
                                        value = String.Empty
                                    End If
                                Else
                                    'CVS追跡URL未取得
                                    value = String.Empty
                                End If

                            Else
                                value = String.Empty
                            End If
                        Else
                            value = String.Empty
                        End If
                    Else
                        value = String.Empty
                    End If
                ' Codes with no rule of their own copy the mapped column of the first row; with no
                ' column mapped, the value stays empty.
                Case Else
                    'マップ設定の項目が存在する場合、その値を設定する
                    Dim tag_nm As String = GetMapPrm(DENFDColumn, POS_TABLECOLUMN)
                    If tag_nm <> String.Empty Then
                        value = dr(0).Item(tag_nm).ToString
                    End If
            End Select
        End If

        '郵便番号、電話番号、内線に対し、数字以外の除去
        '　郵便番号、電話番号、内線の項目名は「郵便番号」、「電話番号」、「内線番号」とすること
        If Me.GetMapPrm(DENFDColumn, 5).IndexOf("電話番号") <> -1 Or Me.GetMapPrm(DENFDColumn, 5).IndexOf("内線番号") <> -1 Or Me.GetMapPrm(DENFDColumn, 5).IndexOf("郵便番号") <> -1 Then
            ' The test uses the item name at mapping position 5, not the edit code. Any item whose
            ' name contains one of the three words is passed through CutNumOtherChar, including
            ' values set from the position 9 option.
            value = Me.CutNumOtherChar(value)
        End If

        '必須項目のチェック
        If Me.GetMapPrm(DENFDColumn, printKind) = "1" Then    '対象伝票印字
            ' Flag "1" makes any empty result an error. It is checked after the digit stripping,
            ' so text reduced to nothing there counts as empty. This assignment replaces any
            ' _DENFD_ERR already set by a branch above.
            If value = String.Empty Then              '値がない場合、エラーログに値を設定する
                _DENFD_ERR = Me.GetMapPrm(DENFDColumn, 0) + ":" + Me.GetMapPrm(DENFDColumn, 5)
            End If
        End If

        ' Errors never stop the value: ret always receives it, and only its length is limited
        ' afterwards.
        ret = value

        Select Case Me.GetMapPrm(DENFDColumn, 0)    '帳票オーダー
            ' These free-text codes are cut by character count. A mapped length of 10 keeps the
            ' first ten characters, however wide they are.
            Case "6-1", "6-2", "6-3", "6-4", "6-5", "6-6", "10-13", "13-20", "15-7", "15-10", "15-11", "15-12"
                If value.Length > CInt(Me.GetMapPrm(DENFDColumn, 7)) Then    '値長
                    ret = value.Substring(0, CInt(Me.GetMapPrm(DENFDColumn, 7)))
                End If
            Case Else
                ' All other codes go through LpcString.substringB with Unicode encoding and the
                ' length at mapping position 7. Position 7 must hold a number for CInt to convert.
                Dim ls As New LpcString(ret, System.Text.Encoding.Unicode)
                ret = ls.substringB(0, CInt(Me.GetMapPrm(DENFDColumn, 7)))    '値長
        End Select

        Return ret
    End Function

#End Region


End Class
