Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports Byd.Connection

''' <summary>
'''概要　:個別事前設計TBLファイルアクセスクラス【派生】
''' </summary>
Public Class DpcPlanTrxDao
    Inherits Z01I01V01.Entity.T070DpcPlnTrxHer
    ''' <summary>
    ''' This is the process_id under which kanri_no values are looked up in T070WrkTblFwdDat.
    ''' Every query in this class reads only entries under this id for the current MachineId, so
    ''' it must match the id the entries were written with.
    ''' </summary>
    Const PrgId As String = "420107H06P01V01"

#Region "共通関数"

    ''' <summary>
    ''' 個別事前設計TBLを取得します。
    ''' </summary>
    ''' <param name="dDataAccess">データアクセスオブジェクト</param>
    ''' <param name="argModelProcess">モデル・処理をキーに処理区分を特定する</param>
    ''' <param name="argHsCondition">抽出条件</param>
    ''' <param name="argDrRow">出力項目データ</param>
    ''' <param name="argStartMode">起動モード</param>
    ''' <returns>スキーマで定義されたデータを格納した<see cref="DataTable">DataTable</see></returns>
    ''' <remarks>キー指定で条件を特定し該当データを取得します。</remarks>
    Public Function GetDpcPlnTrxHerData(ByVal dDataAccess As DataAccess, ByVal argModelProcess As String, ByVal argHsCondition As Hashtable, ByVal argDrRow As DataRow, ByVal argStartMode As Integer) As DataTable
        ' stPrintNo is read from the comprint_no column of the start-condition row, not from a
        ' group row, because argDrRow here holds start options rather than search results.
        ' ReplaceNullValueAsString turns a DBNull into "". An empty print number adds no print_no
        ' condition further down, so every print number of the current user is then searched.
        Dim stPrintNo As String                '印字番号
        '抽出条件
        Dim stTorokuBiFrom As String
        ' Each From/To pair below comes from argHsCondition and feeds exactly one range condition.
        ' Each bound is tested only against String.Empty, so a bound that holds only spaces counts
        ' as set and reaches the SQL as it stands.
        Dim stTorokuBiTo As String
        Dim stHasoYoteiBiFrom As String
        Dim stHasoYoteiBiTo As String
        Dim stTouchakuKigenBiFrom As String
        Dim stTouchakuKigenBiTo As String
        Dim stShukaKigenBiFrom As String
        Dim stShukaKigenBiTo As String
        Dim stShoriBiFrom As String
        Dim stShoriBiTo As String
        ' The customer-category pair filters Her.okyakusama_kanri_no. The okyakusama_kanri_no
        ' grouping flag adds that same column to the SELECT list, so a narrow range here also
        ' narrows the values that grouping can produce.
        Dim stOyakusamaSenYouBangoFrom As String
        Dim stOyakusamaSenYouBangoTo As String
        ' The order-number bounds are stored under the keys txtJyuChuBangouFrom and
        ' txtJyuChuBangouTo, with the "Bangou" spelling. Whoever fills argHsCondition must use
        ' those exact keys. The values filter Her.jyuchu_no, which reaches Her from Her2 through
        ' the derived table.
        Dim stJyuChuBangoFrom As String
        Dim stJyuChuBangoTo As String
        ' The inquiry-number pair filters Her.tsuiseki_no. Like the other text ranges, it is
        ' rendered through the single-argument GetSqlCharForString.
        Dim stOmoiawaseiBangoFrom As String
        Dim stOmoiawaseiBangoTo As String

        '印字番号
        stPrintNo = Core.ReplaceNullValueAsString(argDrRow.Item("comprint_no"), "")

        '登録日(作成概要)
        stTorokuBiFrom = argHsCondition.Item("edTorokuBiFrom").ToString
        ' Hashtable.Item returns Nothing for an absent key, and calling ToString on Nothing throws
        ' a NullReferenceException. All sixteen range keys must therefore be present in
        ' argHsCondition even when unused. An empty string is the value that means "no bound".
        stTorokuBiTo = argHsCondition.Item("edTorokuBiTo").ToString
        '配送予定日(抽出条件)
        stHasoYoteiBiFrom = argHsCondition.Item("edHasoYoteiBiFrom").ToString
        ' Both delivery-date bounds keep any slashes at this point. The slashes are stripped only
        ' when the condition is built, so input with or without slashes gives the same filter.
        stHasoYoteiBiTo = argHsCondition.Item("edHasoYoteiBiTo").ToString
        '到着期限日-郵便(抽出条件)
        stTouchakuKigenBiFrom = argHsCondition.Item("edTouchakuKigenBiFrom").ToString
        ' The arrival-deadline and shipping-deadline bounds read here only ever restrict rows
        ' whose yubin_sbt is '0'. Their conditions are placed inside the parenthesised group that
        ' is built further down.
        stTouchakuKigenBiTo = argHsCondition.Item("edTouchakuKigenBiTo").ToString
        '出荷期限日-今日(抽出条件)
        stShukaKigenBiFrom = argHsCondition.Item("edShukaKigenBiFrom").ToString
        stShukaKigenBiTo = argHsCondition.Item("edShukaKigenBiTo").ToString
        '処理番号(作成概要)
        stShoriBiFrom = argHsCondition.Item("drpShoriBiFrom").ToString
        ' The processing-number pair comes from keys prefixed drpShoriBi and filters Her.syori_no.
        ' Its values are rendered with GetSqlCharForString(value, True, True), whereas the other
        ' text ranges use the single-argument form.
        stShoriBiTo = argHsCondition.Item("drpShoriBiTo").ToString
        'お客様分類(抽出条件)
        stOyakusamaSenYouBangoFrom = argHsCondition.Item("txtOyakusamaSenYouBangoFrom").ToString
        stOyakusamaSenYouBangoTo = argHsCondition.Item("txtOyakusamaSenYouBangoTo").ToString
        '受注番号(作成概要)
        stJyuChuBangoFrom = argHsCondition.Item("txtJyuChuBangouFrom").ToString
        stJyuChuBangoTo = argHsCondition.Item("txtJyuChuBangouTo").ToString
        'おもいあわせい番号(作成概要)
        stOmoiawaseiBangoFrom = argHsCondition.Item("txtOmoiawaseiBangoFrom").ToString
        stOmoiawaseiBangoTo = argHsCondition.Item("txtOmoiawaseiBangoTo").ToString

        ' dt receives the result through query.Fill. Its columns follow the SELECT list, so which
        ' grouping columns it contains depends on the flags in argDrRow. GetDpcPlnTrxHerData2 can
        ' read a grouping value from one of its rows only when that flag was "1".
        Dim dt As DataTable = New DataTable
        Dim query As PreparedQuery = Nothing
        ' A single StringBuilder collects the whole statement. Every fragment begins or ends with
        ' a space, so consecutive fragments never fuse into one token, even where Append is used
        ' instead of AppendLine.
        Dim sbSql As StringBuilder = New StringBuilder

        ' Any exception raised while building or running the query is rethrown to the caller.
        ' Before control leaves, the Finally block disposes the query if one was created.
        Try
            ' DISTINCT returns one row per combination of print number, movement IDs and the
            ' grouping columns switched on below. Each such row is one group, which
            ' GetDpcPlnTrxHerData2 expands into its records.
            sbSql.AppendLine(" SELECT DISTINCT ")
            '印字番号(作成概要)
            sbSql.AppendLine("  Her.print_no   ")

            '入力省略区分
            sbSql.AppendLine(", " + SqlHelper.NvlFunction("Her3.hikikaekin_syuyaku_kbn", "'0'") + " as hikikaekin_syuyaku_kbn ")

            '移動元ID(作成概要)
            sbSql.AppendLine("  ,Her.moto_commember_id  ")
            '移動元PC識別ID(作成概要)
            sbSql.AppendLine("  ,Her.moto_pc_id  ")
            '移動元ユーザーID(作成概要)
            sbSql.AppendLine("  ,Her.moto_login_user_id  ")
            '移動先ID(作成概要)
            sbSql.AppendLine("  ,Her.saki_com_member_id  ")
            '移動先PC識別ID(作成概要)
            sbSql.AppendLine("  ,Her.saki_com_pc_id  ")
            '移動先ユーザーID(作成概要)
            sbSql.AppendLine("  ,Her.saki_login_user_id  ")

            '起動条件のお客様管理番号が1の場合
            If DBHelper.GetString(argDrRow.Item("okyakusama_kanri_no")) = "1" Then
                'お客様管理番号(作成概要)
                sbSql.AppendLine(" ,Her.okyakusama_kanri_no   ")
                'お客様管理番号(作成概要)
                argHsCondition("okyakusama_kanri_no") = "1"
            End If
            '起動条件の配送予定日(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("haisoyoteidd_ymd")) = "1" Then
                '配送予定日(作成概要)
                sbSql.AppendLine(" ,Her.haisoyoteidd_ymd   ")
                ' argHsCondition belongs to the caller. The "1" flags written into it here are
                ' read back by GetDpcPlnTrxHerData2 to decide which group values to match.
                argHsCondition("haisoyoteidd_ymd") = "1"
            End If
            '起動条件の顧客キーコード(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("goirai_kokyaku_key_cd")) = "1" Then
                '依頼お客様キーコード(作成概要)
                sbSql.AppendLine(" ,Her.goirai_kokyaku_key_cd   ")
                argHsCondition("goirai_kokyaku_key_cd") = "1"
            End If
            '起動条件の顧客名(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("goirai_kokyaku_nm")) = "1" Then
                '依頼お客様名１(作成概要)
                sbSql.AppendLine(" ,Her.goirai_kokyaku1_nm   ")
                '依頼お客様名２(作成概要)
                sbSql.AppendLine(" ,Her.goirai_kokyaku2_nm  ")
                ' One flag controls both name columns. Two group rows therefore arise whenever
                ' either the first or the second name part differs. GetDpcPlnTrxHerData2 reads the
                ' same flag and then matches both name columns of the group row.
                argHsCondition("goirai_kokyaku_nm") = "1"
            End If
            '起動条件の電話番号(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("goirai_tel")) = "1" Then
                '依頼お客様電話番号(作成概要)
                sbSql.AppendLine(" ,Her.goirai_kokyaku_tel  ")
                argHsCondition("goirai_tel") = "1"
            End If
            '起動条件の顧客住所(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("goirai_adr")) = "1" Then
                '依頼お客様住所１(作成概要)
                sbSql.AppendLine(" ,Her.goirai_kokyaku_adr1   ")
                '依頼お客様住所２(作成概要)
                sbSql.AppendLine(" ,Her.goirai_kokyaku_adr2   ")
                '依頼お客様住所３(作成概要)
                sbSql.AppendLine(" ,Her.goirai_kokyaku_adr3   ")
                ' The address flag likewise adds three columns at once, so the group key includes
                ' all three address parts. A difference in any one part produces a separate group
                ' row.
                argHsCondition("goirai_adr") = "1"
            End If
            '起動条件の顧客キーコード(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("otodoke_kokyaku_key_cd")) = "1" Then
                'お届けお客様キーコード(作成概要)
                sbSql.AppendLine(" ,Her.todoke_kokyaku_key_cd   ")
                argHsCondition("otodoke_kokyaku_key_cd") = "1"
            End If
            '起動条件の顧客名(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("otodoke_kokyaku_nm")) = "1" Then
                'お届けお客様名１(作成概要)
                sbSql.AppendLine(" ,Her.todoke_kokyaku1_nm   ")
                'お届けお客様名２(作成概要)
                sbSql.AppendLine(" ,Her.todoke_kokyaku2_nm  ")
                argHsCondition("otodoke_kokyaku_nm") = "1"
            End If
            '起動条件の電話番号(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("otodoke_tel")) = "1" Then
                'お届けお客様電話番号(作成概要)
                sbSql.AppendLine(" ,Her.todoke_kokyaku_tel  ")
                argHsCondition("otodoke_tel") = "1"
            End If
            '起動条件の顧客住所(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("otodoke_adr")) = "1" Then
                'お届けお客様住所１(作成概要)
                sbSql.AppendLine(" ,Her.todoke_kokyaku_adr1   ")
                'お届けお客様住所２(作成概要)
                sbSql.AppendLine(" ,Her.todoke_kokyaku_adr2   ")
                'お届けお客様住所３(作成概要)
                sbSql.AppendLine(" ,Her.todoke_kokyaku_adr3   ")
                argHsCondition("otodoke_adr") = "1"
            End If
            '起動条件の配達指定日(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("haitatsushitei_ymd")) = "1" Then
                '配達指定日(作成概要)
                sbSql.AppendLine(" ,Her.Haitatsushitei_ymd  ")
                argHsCondition("haitatsushitei_ymd") = "1"
            End If
            '起動条件の記事1(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("kiji1")) = "1" Then
                '記事1(作成概要)
                sbSql.AppendLine(" ,Her.kiji1_nm  ")
                ' The kiji1 and kiji2 flags select kiji1_nm and kiji2_nm, two of the Her2 columns
                ' that the derived table lists beside Her1.*. The flag names omit the _nm suffix
                ' that the columns carry.
                argHsCondition("kiji1") = "1"
            End If
            '起動条件の記事2(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("kiji2")) = "1" Then
                '記事2(作成概要)
                sbSql.AppendLine(" ,Her.kiji2_nm  ")
                argHsCondition("kiji2") = "1"
            End If

            'モデル処理が1以外の場合
            If Not argModelProcess.Equals("1") Then
                argHsCondition("okyakusama_kanri_no") = "0"
                argHsCondition("haisoyoteidd_ymd") = "0"
                argHsCondition("goirai_kokyaku_key_cd") = "0"
                argHsCondition("goirai_kokyaku_nm") = "0"
                argHsCondition("goirai_tel") = "0"
                argHsCondition("goirai_adr") = "0"
                argHsCondition("otodoke_kokyaku_key_cd") = "0"
                argHsCondition("otodoke_kokyaku_nm") = "0"
                argHsCondition("otodoke_tel") = "0"
                argHsCondition("otodoke_adr") = "0"
                argHsCondition("haitatsushitei_ymd") = "0"
                argHsCondition("kiji1") = "0"
                argHsCondition("kiji2") = "0"
            End If

            '個別事前設計TBL(中継データ)から依頼お客様情報などのデータを取得する
            sbSql.AppendLine(" FROM T070DpcPlnTrxHer_3 AS Her3  ")
            ' Her3 is the driving table. Her is Her1 left-joined to Her2 on the seven-column
            ' key, and Her is then joined to Her3 on the same key. Later filters compare Her
            ' columns, including Her.kanri_no in the EXISTS, so a Her3 row without a Her1
            ' partner does not reach the result.
            sbSql.AppendLine(" LEFT OUTER JOIN   ")
            ' Her1 is the left side of this join, so a Her1 row with no Her2 partner still
            ' appears, with every listed Her2 column NULL. Its syuka_renkei_kbn is then NULL,
            ' which the start-mode filters treat as '0'. Its saki_com_member_id is also NULL, so
            ' it counts as not moved.
            sbSql.AppendLine(" (SELECT   ")
            sbSql.AppendLine("   Her1.*  ")
            '移動先ID(作成概要)
            sbSql.AppendLine("  ,Her2.saki_com_member_id  ")
            '移動先PC識別ID(作成概要)
            sbSql.AppendLine("  ,Her2.saki_com_pc_id  ")
            '移動先ユーザーID(作成概要)
            sbSql.AppendLine("  ,Her2.saki_login_user_id  ")
            '出荷連携区分(作成概要)
            sbSql.AppendLine("  ,Her2.syuka_renkei_kbn  ")
            '配達指定日(作成概要)
            sbSql.AppendLine("  ,Her2.Haitatsushitei_ymd  ")
            '受注番号(作成概要)
            sbSql.AppendLine("  ,Her2.jyuchu_no ")
            '記事1(作成概要)
            sbSql.AppendLine("  ,Her2.kiji1_nm  ")
            '記事2(作成概要)
            sbSql.AppendLine("  ,Her2.kiji2_nm  ")
            ' Her2 contributes only the columns listed above, beside Her1.*. Any other Her2
            ' column used in a filter or in grouping has to be added to that list.
            sbSql.AppendLine(" FROM T070DpcPlnTrxHer_1 AS Her1  ")
            sbSql.AppendLine(" LEFT OUTER JOIN T070DpcPlnTrxHer_2 AS Her2  ")
            sbSql.AppendLine(" ON Her1.com_member_id = Her2.com_member_id   ")
            sbSql.AppendLine(" AND Her1.com_pc_id = Her2.com_pc_id   ")
            sbSql.AppendLine(" AND Her1.login_group_id = Her2.login_group_id   ")
            sbSql.AppendLine(" AND Her1.login_user_id = Her2.login_user_id   ")
            sbSql.AppendLine(" AND Her1.kanri_no = Her2.kanri_no   ")
            sbSql.AppendLine(" AND Her1.meisai_no = Her2.meisai_no   ")
            sbSql.AppendLine(" AND Her1.meisai_eda_no = Her2.meisai_eda_no ) AS Her  ")
            ' The same seven key columns identify one record in all three tables. They appear in
            ' every join and keyed WHERE clause in this class, so adding a key column means
            ' changing each of those places.
            sbSql.AppendLine(" ON Her3.com_member_id = Her.com_member_id   ")
            sbSql.AppendLine(" AND Her3.com_pc_id = Her.com_pc_id   ")
            sbSql.AppendLine(" AND Her3.login_group_id = Her.login_group_id   ")
            sbSql.AppendLine(" AND Her3.login_user_id = Her.login_user_id   ")
            sbSql.AppendLine(" AND Her3.kanri_no = Her.kanri_no   ")
            sbSql.AppendLine(" AND Her3.meisai_no = Her.meisai_no   ")
            sbSql.AppendLine(" AND Her3.meisai_eda_no = Her.meisai_eda_no  ")
            ''条件を設定する。

            sbSql.AppendLine(" WHERE 1=1  ")
            '会員ID
            sbSql.AppendLine(" AND Her3.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            'PC識別ID
            sbSql.AppendLine(" AND Her3.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            'グループID
            sbSql.AppendLine(" AND Her3.login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            'ユーザーID
            sbSql.AppendLine(" AND Her3.login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

            '印字番号
            If stPrintNo <> String.Empty Then
                '印字番号
                sbSql.AppendLine(" AND Her.print_no = " & SqlHelper.GetSqlCharForString(stPrintNo))
            End If

            '出力モデル処理　予約一覧モード(同梱)の場合
            If argModelProcess = "1" Then
                ' Model "1" searches rows not yet consolidated (syuyaku_ymd NULL). Any other
                ' model searches consolidated rows, which SetDpcPlnTrxHerData can release.
                sbSql.AppendLine(" AND Her3.syuyaku_ymd IS NULL ")
            Else
                sbSql.AppendLine(" AND Her3.syuyaku_ymd IS NOT NULL ")
            End If

            ' A record with any of these four dates set, or with a del_kbn other than '0',
            ' never appears in either list.
            sbSql.AppendLine(" AND Her3.okuriprint_ymd IS NULL ")
            sbSql.AppendLine(" AND Her3.yoyakumake_ymd IS NULL ")
            sbSql.AppendLine(" AND Her3.haikan_sagyo_ymd IS NULL ")
            sbSql.AppendLine(" AND Her3.jiko_sagyo_ymd IS NULL ")
            sbSql.AppendLine(" AND Her3.del_kbn = '0'  ")

            ' Only records whose kanri_no is listed in T070WrkTblFwdDat for this PrgId and the
            ' current machine are returned. If the work table has no such entries, the result
            ' is empty.
            sbSql.AppendLine(" AND EXISTS( ")
            sbSql.AppendLine(" SELECT 1 FROM T070WrkTblFwdDat ")
            sbSql.AppendLine(" WHERE T070WrkTblFwdDat.process_id = " & SqlHelper.GetSqlCharForString(PrgId))
            sbSql.AppendLine(" AND T070WrkTblFwdDat.machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
            ' value01 is compared with kanri_no by plain equality, so the staged text must equal
            ' the stored kanri_no exactly. meisai_no and meisai_eda_no are not part of the
            ' staging, so staging one kanri_no admits all of its detail rows.
            sbSql.AppendLine(" AND T070WrkTblFwdDat.value01= Her.kanri_no ")
            sbSql.AppendLine(" ) ")

            ' The start mode decides whether moved records (saki_com_member_id set) or linked
            ' records (syuka_renkei_kbn '1' or '2', with NULL counted as '0') are listed. A
            ' mode other than 0, 1 or 2 adds no condition here.
            Select Case argStartMode
                ' Case 0 keeps records that were neither moved nor linked for shipping. It is the
                ' only case that adds no condition on the link send or receive dates.
                Case 0 '事前設計一覧から起動
                    sbSql.AppendLine("AND Her.saki_com_member_id IS NULL ")

                    ' Both branches express the same rule in two SQL dialects, so a change to
                    ' one must be made to the other.
                    If SystemContext.SysInfo.SQLType = 0 Then
                        'AccessはNVL関数を変換
                        sbSql.AppendLine("AND IIF(Her.syuka_renkei_kbn IS NULL, '0', Her.syuka_renkei_kbn) NOT IN ('1','2')")
                    Else
                        sbSql.AppendLine("AND ISNULL(Her.syuka_renkei_kbn, '0') NOT IN ('1','2')")
                    End If
                ' Case 1 keeps moved records that are not linked for shipping and have neither a
                ' send date nor a receive date. A moved record therefore drops out of this list as
                ' soon as either date is written.
                Case 1 '事前設計作成連携一覧から起動
                    sbSql.AppendLine("AND Her.saki_com_member_id IS NOT NULL")

                    If SystemContext.SysInfo.SQLType = 0 Then
                        'AccessはNVL関数を変換
                        sbSql.AppendLine("AND IIF(Her.syuka_renkei_kbn IS NULL, '0', Her.syuka_renkei_kbn) NOT IN ('1','2')")
                    Else
                        sbSql.AppendLine("AND ISNULL(Her.syuka_renkei_kbn, '0') NOT IN ('1','2')")
                    End If

                    '連携送信日・連携受信日が未設定のもの
                    sbSql.Append(" AND Her3.saki_renkeisoshin_ymd IS NULL ")
                    ' These two fragments use Append rather than AppendLine. That still works
                    ' because each fragment starts and ends with a space, so the next condition
                    ' appended later stays separated.
                    sbSql.Append(" AND Her3.saki_renkeijushin_ymd IS NULL ")
                ' Mode 2 checks only the send date; the receive date is not tested.
                Case 2 '出荷処理一覧から起動
                    ' Case 2 reverses case 0 on the link flag: the record is not moved, but its
                    ' syuka_renkei_kbn is '1' or '2'. A NULL link flag counts as '0' and is
                    ' therefore excluded here.
                    sbSql.AppendLine("AND Her.saki_com_member_id IS NULL")

                    If SystemContext.SysInfo.SQLType = 0 Then
                        'AccessはNVL関数を変換
                        sbSql.AppendLine("AND IIF(Her.syuka_renkei_kbn IS NULL, '0', Her.syuka_renkei_kbn) IN ('1','2')")
                    Else
                        sbSql.AppendLine("AND ISNULL(Her.syuka_renkei_kbn, '0') IN ('1','2')")
                    End If

                    '連携送信日が未設定のもの
                    sbSql.Append(" AND Her3.saki_renkeisoshin_ymd IS NULL ")
            End Select

            '登録日(作成概要)
            If Not (stTorokuBiFrom = String.Empty) And Not (stTorokuBiTo = String.Empty) Then
                ' With both bounds, the 23:59:59 end includes the whole To day. The same
                ' pattern holds for every range below: From alone means exactly that value
                ' (here, that single day), To alone means everything up to it, and an empty
                ' pair adds no condition.
                sbSql.AppendLine(" AND Her3.toroku_ymd between " & SqlHelper.GetSqlCharForDate(stTorokuBiFrom + " 00:00:00", True) + " AND " + SqlHelper.GetSqlCharForDate(stTorokuBiTo + " 23:59:59", True))
            ElseIf Not (stTorokuBiFrom = String.Empty) Or Not (stTorokuBiTo = String.Empty) Then
                ' Example: with From set to a day D and To empty, the condition becomes toroku_ymd
                ' between D 00:00:00 and D 23:59:59, so only registrations on D remain. With To
                ' set to D and From empty, everything registered up to the end of D remains.
                If Not (stTorokuBiFrom = String.Empty) Then
                    '開始のみ値が存在する場合
                    sbSql.AppendLine(" AND Her3.toroku_ymd between " & SqlHelper.GetSqlCharForDate(stTorokuBiFrom + " 00:00:00", True) + " AND " + SqlHelper.GetSqlCharForDate(stTorokuBiFrom + " 23:59:59", True))
                Else
                    '片方が空白の場合
                    sbSql.AppendLine(" AND Her3.toroku_ymd <= " & SqlHelper.GetSqlCharForDate(stTorokuBiTo + " 23:59:59", True))
                End If
            End If

            '配送予定日(抽出条件)
            If Not (stHasoYoteiBiFrom = String.Empty) And Not (stHasoYoteiBiTo = String.Empty) Then
                ' Slashes are removed before the compare, so the column is compared as text
                ' against a value without separators. Text order matches date order only while
                ' both sides are fixed-width digits.
                sbSql.AppendLine(" AND Her.haisoyoteidd_ymd between " & SqlHelper.GetSqlCharForString(stHasoYoteiBiFrom.Replace("/", "")) + " AND " + SqlHelper.GetSqlCharForString(stHasoYoteiBiTo.Replace("/", "")))
            ElseIf Not (stHasoYoteiBiFrom = String.Empty) Or Not (stHasoYoteiBiTo = String.Empty) Then
                ' With only a From value, = is used instead of between, so a single delivery-date
                ' bound selects exactly that date. This is the same single-bound rule as for the
                ' registration date.
                If Not (stHasoYoteiBiFrom = String.Empty) Then
                    '開始のみ値が存在する場合
                    sbSql.AppendLine(" AND Her.haisoyoteidd_ymd = " & SqlHelper.GetSqlCharForString(stHasoYoteiBiFrom.Replace("/", "")))
                Else
                    '片方が空白の場合
                    sbSql.AppendLine(" AND Her.haisoyoteidd_ymd <= " & SqlHelper.GetSqlCharForString(stHasoYoteiBiTo.Replace("/", "")))
                End If
            End If

            ' This opens two parentheses. The inner group holds the deadline filters for
            ' yubin_sbt '0' rows, and the shipping-deadline block below must close it in every
            ' branch, including the " AND 1=1) " case. Rows with any other yubin_sbt skip both
            ' deadline filters. A NULL yubin_sbt satisfies neither side of the OR, so such a
            ' row is dropped.
            sbSql.AppendLine(" AND ((Her.yubin_sbt = '0'  ")
            '到着期限(抽出条件)
            If Not (stTouchakuKigenBiFrom = String.Empty) And Not (stTouchakuKigenBiTo = String.Empty) Then
                ' This arrival-deadline condition is appended inside the open "((" group, so it
                ' restricts only yubin_sbt '0' rows. Records with any other yubin_sbt pass no
                ' matter what this range holds.
                sbSql.AppendLine(" AND Her.tochaku_kigen_ymd between " & SqlHelper.GetSqlCharForString(stTouchakuKigenBiFrom.Replace("/", "")) + " AND " + SqlHelper.GetSqlCharForString(stTouchakuKigenBiTo.Replace("/", "")))
            ElseIf Not (stTouchakuKigenBiFrom = String.Empty) Or Not (stTouchakuKigenBiTo = String.Empty) Then
                If Not (stTouchakuKigenBiFrom = String.Empty) Then
                    '開始のみ値が存在する場合
                    sbSql.AppendLine(" AND Her.tochaku_kigen_ymd = " & SqlHelper.GetSqlCharForString(stTouchakuKigenBiFrom.Replace("/", "")))
                Else
                    '片方が空白の場合
                    sbSql.AppendLine(" AND Her.tochaku_kigen_ymd <= " & SqlHelper.GetSqlCharForString(stTouchakuKigenBiTo.Replace("/", "")))
                End If
            End If
            '出荷期限(抽出条件)
            If Not (stShukaKigenBiFrom = String.Empty) And Not (stShukaKigenBiTo = String.Empty) Then
                ' The trailing ") " closes the inner group opened by " AND ((". Each of the three
                ' shipping-deadline branches, and the Else, ends with exactly one such
                ' parenthesis, which keeps the statement balanced.
                sbSql.AppendLine(" AND Her.syukka_kigen_ymd between " + SqlHelper.GetSqlCharForString(stShukaKigenBiFrom.Replace("/", "")) + " AND " + SqlHelper.GetSqlCharForString(stShukaKigenBiTo.Replace("/", "")) + ") ")
            ElseIf Not (stShukaKigenBiFrom = String.Empty) Or Not (stShukaKigenBiTo = String.Empty) Then
                If Not (stShukaKigenBiFrom = String.Empty) Then
                    '開始のみ値が存在する場合
                    sbSql.AppendLine(" AND Her.syukka_kigen_ymd = " & SqlHelper.GetSqlCharForString(stShukaKigenBiFrom.Replace("/", "")) + ") ")
                Else
                    '片方が空白の場合
                    sbSql.AppendLine(" AND Her.syukka_kigen_ymd <= " & SqlHelper.GetSqlCharForString(stShukaKigenBiTo.Replace("/", "")) + ") ")
                End If
            Else
                ' Worked trace: with only an arrival From value A and no shipping bounds, the
                ' fragment reads " AND ((Her.yubin_sbt = '0' AND Her.tochaku_kigen_ymd = <A> AND
                ' 1=1) OR Her.yubin_sbt <> '0')". The 1=1 only fills the slot before the closing
                ' parenthesis.
                sbSql.AppendLine(" AND 1=1) ")
            End If
            ' This closes the outer group opened by " AND ((" above, so the deadline logic
            ' stays isolated from the AND conditions that follow.
            sbSql.AppendLine(" OR Her.yubin_sbt <> '0')  ")

            '処理番号(作成概要)
            If Not (stShoriBiFrom = String.Empty) And Not (stShoriBiTo = String.Empty) Then
                ' Example: From 100 and To 200 give syori_no between the two rendered values. From
                ' 100 alone gives syori_no = the rendered 100, and To 200 alone gives syori_no <=
                ' the rendered 200.
                sbSql.AppendLine(" AND Her.syori_no between " & SqlHelper.GetSqlCharForString(stShoriBiFrom, True, True) + " AND " + SqlHelper.GetSqlCharForString(stShoriBiTo, True, True))
            ElseIf Not (stShoriBiFrom = String.Empty) Or Not (stShoriBiTo = String.Empty) Then
                If Not (stShoriBiFrom = String.Empty) Then
                    '開始のみ値が存在する場合
                    sbSql.AppendLine(" AND Her.syori_no = " & SqlHelper.GetSqlCharForString(stShoriBiFrom, True, True))
                Else
                    '片方が空白の場合
                    sbSql.AppendLine(" AND Her.syori_no <= " & SqlHelper.GetSqlCharForString(stShoriBiTo, True, True))
                End If

            End If
            'お客様分類(抽出条件)
            If Not (stOyakusamaSenYouBangoFrom = String.Empty) And Not (stOyakusamaSenYouBangoTo = String.Empty) Then
                ' The customer-category bounds follow the same three cases on okyakusama_kanri_no:
                ' between for both bounds, = for From alone and <= for To alone.
                sbSql.AppendLine(" AND Her.okyakusama_kanri_no between " & SqlHelper.GetSqlCharForString(stOyakusamaSenYouBangoFrom) + " AND " + SqlHelper.GetSqlCharForString(stOyakusamaSenYouBangoTo))
            ElseIf Not (stOyakusamaSenYouBangoFrom = String.Empty) Or Not (stOyakusamaSenYouBangoTo = String.Empty) Then
                If Not (stOyakusamaSenYouBangoFrom = String.Empty) Then
                    '開始のみ値が存在する場合
                    sbSql.AppendLine(" AND Her.okyakusama_kanri_no = " & SqlHelper.GetSqlCharForString(stOyakusamaSenYouBangoFrom))
                Else
                    '片方が空白の場合
                    sbSql.AppendLine(" AND Her.okyakusama_kanri_no <= " & SqlHelper.GetSqlCharForString(stOyakusamaSenYouBangoTo))
                End If
            End If

            '受注番号(作成概要)
            If Not (stJyuChuBangoFrom = String.Empty) And Not (stJyuChuBangoTo = String.Empty) Then
                ' The order-number range works the same way on Her.jyuchu_no. Records without a
                ' Her2 row have a NULL jyuchu_no and fail any of these three comparisons.
                sbSql.AppendLine(" AND Her.jyuchu_no between " & SqlHelper.GetSqlCharForString(stJyuChuBangoFrom) + " AND " + SqlHelper.GetSqlCharForString(stJyuChuBangoTo))
            ElseIf Not (stJyuChuBangoFrom = String.Empty) Or Not (stJyuChuBangoTo = String.Empty) Then
                If Not (stJyuChuBangoFrom = String.Empty) Then
                    '開始のみ値が存在する場合
                    sbSql.AppendLine(" AND Her.jyuchu_no = " & SqlHelper.GetSqlCharForString(stJyuChuBangoFrom))
                Else
                    '片方が空白の場合
                    sbSql.AppendLine(" AND Her.jyuchu_no <= " & SqlHelper.GetSqlCharForString(stJyuChuBangoTo))
                End If

            End If
            'おもいあわせい番号(作成概要)
            If Not (stOmoiawaseiBangoFrom = String.Empty) And Not (stOmoiawaseiBangoTo = String.Empty) Then
                ' The inquiry-number range is the last search filter. Everything appended after it
                ' belongs to the ORDER BY clause.
                sbSql.AppendLine(" AND Her.tsuiseki_no between " & SqlHelper.GetSqlCharForString(stOmoiawaseiBangoFrom) + " AND " + SqlHelper.GetSqlCharForString(stOmoiawaseiBangoTo))
            ElseIf Not (stOmoiawaseiBangoFrom = String.Empty) Or Not (stOmoiawaseiBangoTo = String.Empty) Then
                If Not (stOmoiawaseiBangoFrom = String.Empty) Then
                    '開始のみ値が存在する場合
                    sbSql.AppendLine(" AND Her.tsuiseki_no = " & SqlHelper.GetSqlCharForString(stOmoiawaseiBangoFrom))
                Else
                    '片方が空白の場合
                    sbSql.AppendLine(" AND Her.tsuiseki_no <= " & SqlHelper.GetSqlCharForString(stOmoiawaseiBangoTo))
                End If
            End If

            ' Under SELECT DISTINCT the ORDER BY may use only selected columns. This list must
            ' therefore add exactly the grouping columns that the SELECT list added above,
            ' under the same flags.
            sbSql.AppendLine(" ORDER BY   ")
            '印字番号(作成概要)
            sbSql.AppendLine("  Her.print_no   ")
            '起動条件のお客様管理番号が1の場合
            If DBHelper.GetString(argDrRow.Item("okyakusama_kanri_no")) = "1" Then
                'お客様管理№(作成概要)
                sbSql.AppendLine(" ,Her.okyakusama_kanri_no   ")
                'お客様管理№(作成概要)
                argHsCondition("okyakusama_kanri_no") = "1"
            End If
            '起動条件の配送予定日(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("haisoyoteidd_ymd")) = "1" Then
                '配送予定日(作成概要)
                sbSql.AppendLine(" ,Her.haisoyoteidd_ymd   ")
                argHsCondition("haisoyoteidd_ymd") = "1"
            End If
            '起動条件の顧客キーコード(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("goirai_kokyaku_key_cd")) = "1" Then
                '依頼お客様キーコード(作成概要)
                sbSql.AppendLine(" ,Her.goirai_kokyaku_key_cd   ")
                argHsCondition("goirai_kokyaku_key_cd") = "1"
            End If
            '起動条件の顧客名(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("goirai_kokyaku_nm")) = "1" Then
                '依頼お客様名１(作成概要)
                sbSql.AppendLine(" ,Her.goirai_kokyaku1_nm   ")
                '依頼お客様名２(作成概要)
                sbSql.AppendLine(" ,Her.goirai_kokyaku2_nm  ")
                argHsCondition("goirai_kokyaku_nm") = "1"
            End If
            '起動条件の電話番号(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("goirai_tel")) = "1" Then
                '依頼お客様電話番号(作成概要)
                sbSql.AppendLine(" ,Her.goirai_kokyaku_tel  ")
                argHsCondition("goirai_tel") = "1"
            End If
            '起動条件の顧客住所(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("goirai_adr")) = "1" Then
                '依頼お客様住所１(作成概要)
                sbSql.AppendLine(" ,Her.goirai_kokyaku_adr1   ")
                '依頼お客様住所２(作成概要)
                sbSql.AppendLine(" ,Her.goirai_kokyaku_adr2   ")
                '依頼お客様住所３(作成概要)
                sbSql.AppendLine(" ,Her.goirai_kokyaku_adr3   ")
                argHsCondition("goirai_adr") = "1"
            End If
            '起動条件の顧客キーコード(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("otodoke_kokyaku_key_cd")) = "1" Then
                'お届けお客様キーコード(作成概要)
                sbSql.AppendLine(" ,Her.todoke_kokyaku_key_cd   ")
                argHsCondition("otodoke_kokyaku_key_cd") = "1"
            End If
            '起動条件の顧客名(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("otodoke_kokyaku_nm")) = "1" Then
                'お届けお客様名１(作成概要)
                sbSql.AppendLine(" ,Her.todoke_kokyaku1_nm   ")
                'お届けお客様名２(作成概要)
                sbSql.AppendLine(" ,Her.todoke_kokyaku2_nm  ")
                argHsCondition("otodoke_kokyaku_nm") = "1"
            End If
            '起動条件の電話番号(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("otodoke_tel")) = "1" Then
                'お届けお客様電話番号(作成概要)
                sbSql.AppendLine(" ,Her.todoke_kokyaku_tel  ")
                argHsCondition("otodoke_tel") = "1"
            End If
            '起動条件の顧客住所(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("otodoke_adr")) = "1" Then
                'お届けお客様住所１(作成概要)
                sbSql.AppendLine(" ,Her.todoke_kokyaku_adr1   ")
                'お届けお客様住所２(作成概要)
                sbSql.AppendLine(" ,Her.todoke_kokyaku_adr2   ")
                'お届けお客様住所３(作成概要)
                sbSql.AppendLine(" ,Her.todoke_kokyaku_adr3   ")
                argHsCondition("otodoke_adr") = "1"
            End If
            '起動条件の配達指定日(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("haitatsushitei_ymd")) = "1" Then
                '配達指定日(作成概要)
                sbSql.AppendLine(" ,Her.Haitatsushitei_ymd  ")
                argHsCondition("haitatsushitei_ymd") = "1"
            End If
            '起動条件の記事1(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("kiji1")) = "1" Then
                '記事1(作成概要)
                sbSql.AppendLine(" ,Her.kiji1_nm  ")
                argHsCondition("kiji1") = "1"
            End If
            '起動条件の記事2(作成概要)が1の場合
            If DBHelper.GetString(argDrRow.Item("kiji2")) = "1" Then
                '記事2(作成概要)
                sbSql.AppendLine(" ,Her.kiji2_nm  ")
                argHsCondition("kiji2") = "1"
            End If

            '出力データをソートしながら取得する
            query = dDataAccess.CreatePreparedQuery(sbSql.ToString)
            query.Fill(dt)
            ' dt is returned from inside the Try block. The Finally block still runs and disposes
            ' the query before control returns to the caller.
            Return dt
        Catch ex As Exception
            Throw ex
        Finally
            ' The query is disposed on both success and failure. It is still Nothing if
            ' building the SQL fails before CreatePreparedQuery.
            If Not query Is Nothing Then
                query.Dispose()
            End If
        End Try
    End Function


    ''' <summary>
    ''' 個別事前設計TBLを取得します。
    ''' </summary>
    ''' <param name="dDataAccess">データアクセスオブジェクト</param>
    ''' <param name="argModelProcess">モデル・処理をキーに処理区分を特定する</param>
    ''' <param name="argHsCondition">抽出条件</param>
    ''' <param name="argDrRow">出力項目データ</param>
    ''' <param name="argStartMode">起動モード</param>
    ''' <returns>スキーマで定義されたデータを格納した<see cref="DataTable">DataTable</see></returns>
    ''' <remarks>キー指定で条件を特定し該当データを取得します。</remarks>
    Public Function GetDpcPlnTrxHerData2(ByVal dDataAccess As DataAccess, ByVal argModelProcess As String, ByVal argHsCondition As Hashtable, ByVal argDrRow As DataRow, ByVal argStartMode As Integer) As DataTable
        ' Returns the full keys of the records behind one group row. argDrRow must be a row
        ' from GetDpcPlnTrxHerData, and argHsCondition must be the table that call filled,
        ' because the grouping flags are read from it. The same search filters are repeated so
        ' the expansion stays inside the rows that search covered.
        Dim stPrintNo As String                '印字番号
        '抽出条件
        Dim stTorokuBiFrom As String
        ' These bounds must hold the same values as in the GetDpcPlnTrxHerData call that produced
        ' argDrRow. If a bound changes between the two calls, the keys returned can differ from
        ' the records that the group row summarized.
        Dim stTorokuBiTo As String
        Dim stHasoYoteiBiFrom As String
        Dim stHasoYoteiBiTo As String
        Dim stTouchakuKigenBiFrom As String
        Dim stTouchakuKigenBiTo As String
        Dim stShukaKigenBiFrom As String
        Dim stShukaKigenBiTo As String
        Dim stShoriBiFrom As String
        Dim stShoriBiTo As String
        Dim stOyakusamaSenYouBangoFrom As String
        Dim stOyakusamaSenYouBangoTo As String
        Dim stJyuChuBangoFrom As String
        Dim stJyuChuBangoTo As String
        Dim stOmoiawaseiBangoFrom As String
        Dim stOmoiawaseiBangoTo As String

        '印字番号
        stPrintNo = Core.ReplaceNullValueAsString(argDrRow.Item("print_no"), "")
        '移動元ID(作成概要)
        Dim strMotoComMemberID As String = Core.ReplaceNullValueAsString(argDrRow.Item("moto_commember_id"), "")
        '移動元PC識別ID(作成概要)
        Dim strMotoPCID As String = Core.ReplaceNullValueAsString(argDrRow.Item("moto_pc_id"), "")
        '移動元ユーザーID(作成概要)
        Dim strMotoLoginUserID As String = Core.ReplaceNullValueAsString(argDrRow.Item("moto_login_user_id"), "")
        '移動先ID(作成概要)
        Dim strSakiComMemberID As String = Core.ReplaceNullValueAsString(argDrRow.Item("saki_com_member_id"), "")
        '移動先PC識別ID(作成概要)
        Dim strSakiComPCID As String = Core.ReplaceNullValueAsString(argDrRow.Item("saki_com_pc_id"), "")
        '移動先ユーザーID(作成概要)
        Dim strSakiLoginUserID As String = Core.ReplaceNullValueAsString(argDrRow.Item("saki_login_user_id"), "")


        '登録日(作成概要)
        stTorokuBiFrom = argHsCondition.Item("edTorokuBiFrom").ToString
        ' The same sixteen keys are read with ToString, so the same rule holds: each key must be
        ' present in argHsCondition, and an empty string means no bound.
        stTorokuBiTo = argHsCondition.Item("edTorokuBiTo").ToString
        '配送予定日(抽出条件)
        stHasoYoteiBiFrom = argHsCondition.Item("edHasoYoteiBiFrom").ToString
        stHasoYoteiBiTo = argHsCondition.Item("edHasoYoteiBiTo").ToString
        '到着期限日-郵便(抽出条件)
        stTouchakuKigenBiFrom = argHsCondition.Item("edTouchakuKigenBiFrom").ToString
        stTouchakuKigenBiTo = argHsCondition.Item("edTouchakuKigenBiTo").ToString
        '出荷期限日-今日(抽出条件)
        stShukaKigenBiFrom = argHsCondition.Item("edShukaKigenBiFrom").ToString
        stShukaKigenBiTo = argHsCondition.Item("edShukaKigenBiTo").ToString
        '処理番号(作成概要)
        stShoriBiFrom = argHsCondition.Item("drpShoriBiFrom").ToString
        stShoriBiTo = argHsCondition.Item("drpShoriBiTo").ToString
        'お客様分類(抽出条件)
        stOyakusamaSenYouBangoFrom = argHsCondition.Item("txtOyakusamaSenYouBangoFrom").ToString
        stOyakusamaSenYouBangoTo = argHsCondition.Item("txtOyakusamaSenYouBangoTo").ToString
        '受注番号(作成概要)
        stJyuChuBangoFrom = argHsCondition.Item("txtJyuChuBangouFrom").ToString
        stJyuChuBangoTo = argHsCondition.Item("txtJyuChuBangouTo").ToString
        'おもいあわせい番号(作成概要)
        stOmoiawaseiBangoFrom = argHsCondition.Item("txtOmoiawaseiBangoFrom").ToString
        stOmoiawaseiBangoTo = argHsCondition.Item("txtOmoiawaseiBangoTo").ToString

        ' Here dt always has the seven key columns whatever flags are set, because the SELECT list
        ' is fixed. The grouping columns appear only in the WHERE clause below.
        Dim dt As DataTable = New DataTable
        Dim query As PreparedQuery = Nothing
        Dim sbSql As StringBuilder = New StringBuilder

        ' As in GetDpcPlnTrxHerData, any exception is rethrown after the query, if it was created,
        ' has been disposed.
        Try
            ' The seven key columns returned here are the columns SetDpcPlnTrxHerData reads
            ' from argDtUpdate.
            sbSql.AppendLine(" SELECT DISTINCT ")
            '会員ID(作成概要)
            sbSql.AppendLine("  Her.com_member_id   ")
            'PC識別ID(作成概要)
            sbSql.AppendLine(" ,Her.com_pc_id   ")
            'グループID(作成概要)
            sbSql.AppendLine(" ,Her.login_group_id   ")
            'ユーザーID(作成概要)
            sbSql.AppendLine(" ,Her.login_user_id   ")
            '管理番号(作成概要)
            sbSql.AppendLine(" ,Her.kanri_no  ")
            '明細番号(作成概要)
            sbSql.AppendLine(" ,Her.meisai_no  ")
            '明細枝番号(作成概要)
            sbSql.AppendLine(" ,Her.meisai_eda_no   ")

            '個別事前設計TBL(中継データ)から依頼お客様情報などのデータを取得する
            sbSql.AppendLine(" FROM T070DpcPlnTrxHer_3 AS Her3  ")
            ' The FROM and join text repeats GetDpcPlnTrxHerData word for word. A change to the
            ' join or to the Her2 column list must be made in both methods, or a column filtered
            ' here may be missing from the derived table.
            sbSql.AppendLine(" LEFT OUTER JOIN   ")
            sbSql.AppendLine(" (SELECT   ")
            sbSql.AppendLine("   Her1.*  ")
            '移動先ID(作成概要)
            sbSql.AppendLine("  ,Her2.saki_com_member_id  ")
            '移動先PC識別ID(作成概要)
            sbSql.AppendLine("  ,Her2.saki_com_pc_id  ")
            '移動先ユーザーID(作成概要)
            sbSql.AppendLine("  ,Her2.saki_login_user_id  ")
            '出荷連携区分(作成概要)
            sbSql.AppendLine("  ,Her2.syuka_renkei_kbn  ")
            '配達指定日(作成概要)
            sbSql.AppendLine("  ,Her2.Haitatsushitei_ymd  ")
            '受注番号(作成概要)
            sbSql.AppendLine("  ,Her2.jyuchu_no ")
            '記事1(作成概要)
            sbSql.AppendLine("  ,Her2.kiji1_nm  ")
            '記事2(作成概要)
            sbSql.AppendLine("  ,Her2.kiji2_nm  ")
            sbSql.AppendLine(" FROM T070DpcPlnTrxHer_1 AS Her1  ")
            sbSql.AppendLine(" LEFT OUTER JOIN T070DpcPlnTrxHer_2 AS Her2  ")
            sbSql.AppendLine(" ON Her1.com_member_id = Her2.com_member_id   ")
            sbSql.AppendLine(" AND Her1.com_pc_id = Her2.com_pc_id   ")
            sbSql.AppendLine(" AND Her1.login_group_id = Her2.login_group_id   ")
            sbSql.AppendLine(" AND Her1.login_user_id = Her2.login_user_id   ")
            sbSql.AppendLine(" AND Her1.kanri_no = Her2.kanri_no   ")
            sbSql.AppendLine(" AND Her1.meisai_no = Her2.meisai_no   ")
            sbSql.AppendLine(" AND Her1.meisai_eda_no = Her2.meisai_eda_no ) AS Her  ")
            sbSql.AppendLine(" ON Her3.com_member_id = Her.com_member_id   ")
            sbSql.AppendLine(" AND Her3.com_pc_id = Her.com_pc_id   ")
            sbSql.AppendLine(" AND Her3.login_group_id = Her.login_group_id   ")
            sbSql.AppendLine(" AND Her3.login_user_id = Her.login_user_id   ")
            sbSql.AppendLine(" AND Her3.kanri_no = Her.kanri_no   ")
            sbSql.AppendLine(" AND Her3.meisai_no = Her.meisai_no   ")
            sbSql.AppendLine(" AND Her3.meisai_eda_no = Her.meisai_eda_no  ")
            ''条件を設定する。

            sbSql.AppendLine(" WHERE 1=1  ")
            '会員ID
            sbSql.AppendLine(" AND Her3.com_member_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            'PC識別ID
            sbSql.AppendLine(" AND Her3.com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            'グループID
            sbSql.AppendLine(" AND Her3.login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            'ユーザーID
            sbSql.AppendLine(" AND Her3.login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))

            '印字番号
            If stPrintNo <> String.Empty Then
                '印字番号
                sbSql.AppendLine(" AND Her.print_no = " & SqlHelper.GetSqlCharForString(stPrintNo))
            End If
            '入力省略区分（グループ行と同じく Null は '0'）
            sbSql.AppendLine(" AND " & SqlHelper.NvlFunction("Her3.hikikaekin_syuyaku_kbn", "'0'") & " = " & SqlHelper.GetSqlCharForString(argDrRow.Item("hikikaekin_syuyaku_kbn")))

            '移動先ID(作成概要)
            If strSakiComMemberID = String.Empty Then
                ' A group with no move target matches only records with no move target.
                ' Otherwise, all six source and target IDs of the group row must match
                ' exactly.
                sbSql.AppendLine(" AND Her.saki_com_member_id IS NULL ")
            Else
                sbSql.AppendLine(" AND NOT Her.saki_com_member_id IS NULL ")

                ' Example: a group row with source IDs M1, P1, U1 and target IDs M2, P2, U2
                ' matches only records that carry exactly those six values. A record moved from
                ' the same source to a different target belongs to a different group row.
                sbSql.AppendLine(" AND Her.moto_commember_id = " & SqlHelper.GetSqlCharForString(strMotoComMemberID))
                sbSql.AppendLine(" AND Her.moto_pc_id = " & SqlHelper.GetSqlCharForString(strMotoPCID))
                sbSql.AppendLine(" AND Her.moto_login_user_id = " & SqlHelper.GetSqlCharForString(strMotoLoginUserID))

                sbSql.AppendLine(" AND Her.saki_com_member_id = " & SqlHelper.GetSqlCharForString(strSakiComMemberID))
                sbSql.AppendLine(" AND Her.saki_com_pc_id = " & SqlHelper.GetSqlCharForString(strSakiComPCID))
                sbSql.AppendLine(" AND Her.saki_login_user_id = " & SqlHelper.GetSqlCharForString(strSakiLoginUserID))
            End If

            '出力モデル処理　予約一覧モード(同梱)の場合
            If argModelProcess = "1" Then
                ' The model condition must agree with the one used when argDrRow was produced.
                ' With the other model, every record of the group would fail the syuyaku_ymd test
                ' and the result would be empty.
                sbSql.AppendLine(" AND Her3.syuyaku_ymd IS NULL ")
            Else
                sbSql.AppendLine(" AND Her3.syuyaku_ymd IS NOT NULL ")
            End If

            ' The same four date checks and the del_kbn test as in the group query keep the
            ' expansion from returning records that the group list never showed.
            sbSql.AppendLine(" AND Her3.okuriprint_ymd IS NULL ")
            sbSql.AppendLine(" AND Her3.yoyakumake_ymd IS NULL ")
            sbSql.AppendLine(" AND Her3.haikan_sagyo_ymd IS NULL ")
            sbSql.AppendLine(" AND Her3.jiko_sagyo_ymd IS NULL ")
            sbSql.AppendLine(" AND Her3.del_kbn = '0'  ")

            ' The staged-kanri_no condition is repeated for the same reason. A record not staged
            ' for this PrgId and machine never appears in a group row, so it must not appear among
            ' that group's keys either.
            sbSql.AppendLine(" AND EXISTS( ")
            sbSql.AppendLine(" SELECT 1 FROM T070WrkTblFwdDat ")
            sbSql.AppendLine(" WHERE T070WrkTblFwdDat.process_id = " & SqlHelper.GetSqlCharForString(PrgId))
            sbSql.AppendLine(" AND T070WrkTblFwdDat.machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
            sbSql.AppendLine(" AND T070WrkTblFwdDat.value01= Her.kanri_no ")
            sbSql.AppendLine(" ) ")

            ' This start-mode block must match the one in GetDpcPlnTrxHerData for the same
            ' argStartMode. Passing a mode different from the one used in the group query can
            ' exclude every record of the group.
            Select Case argStartMode
                Case 0 '事前設計一覧から起動
                    sbSql.AppendLine("AND Her.saki_com_member_id IS NULL ")

                    If SystemContext.SysInfo.SQLType = 0 Then
                        'AccessはNVL関数を変換
                        sbSql.AppendLine("AND IIF(Her.syuka_renkei_kbn IS NULL, '0', Her.syuka_renkei_kbn) NOT IN ('1','2')")
                    Else
                        sbSql.AppendLine("AND ISNULL(Her.syuka_renkei_kbn, '0') NOT IN ('1','2')")
                    End If
                Case 1 '事前設計作成連携一覧から起動
                    sbSql.AppendLine("AND Her.saki_com_member_id IS NOT NULL")

                    If SystemContext.SysInfo.SQLType = 0 Then
                        'AccessはNVL関数を変換
                        sbSql.AppendLine("AND IIF(Her.syuka_renkei_kbn IS NULL, '0', Her.syuka_renkei_kbn) NOT IN ('1','2')")
                    Else
                        sbSql.AppendLine("AND ISNULL(Her.syuka_renkei_kbn, '0') NOT IN ('1','2')")
                    End If

                    '連携送信日・連携受信日が未設定のもの
                    sbSql.Append(" AND Her3.saki_renkeisoshin_ymd IS NULL ")
                    sbSql.Append(" AND Her3.saki_renkeijushin_ymd IS NULL ")
                Case 2 '出荷処理一覧から起動
                    sbSql.AppendLine("AND Her.saki_com_member_id IS NULL")

                    If SystemContext.SysInfo.SQLType = 0 Then
                        'AccessはNVL関数を変換
                        sbSql.AppendLine("AND IIF(Her.syuka_renkei_kbn IS NULL, '0', Her.syuka_renkei_kbn) IN ('1','2')")
                    Else
                        sbSql.AppendLine("AND ISNULL(Her.syuka_renkei_kbn, '0') IN ('1','2')")
                    End If

                    '連携送信日が未設定のもの
                    sbSql.Append(" AND Her3.saki_renkeisoshin_ymd IS NULL ")
            End Select

            '登録日(作成概要)
            If Not (stTorokuBiFrom = String.Empty) And Not (stTorokuBiTo = String.Empty) Then
                sbSql.AppendLine(" AND Her3.toroku_ymd between " & SqlHelper.GetSqlCharForDate(stTorokuBiFrom + " 00:00:00", True) + " AND " + SqlHelper.GetSqlCharForDate(stTorokuBiTo + " 23:59:59", True))
            ElseIf Not (stTorokuBiFrom = String.Empty) Or Not (stTorokuBiTo = String.Empty) Then
                If Not (stTorokuBiFrom = String.Empty) Then
                    '開始のみ値が存在する場合
                    sbSql.AppendLine(" AND Her3.toroku_ymd between " & SqlHelper.GetSqlCharForDate(stTorokuBiFrom + " 00:00:00", True) + " AND " + SqlHelper.GetSqlCharForDate(stTorokuBiFrom + " 23:59:59", True))
                Else
                    '片方が空白の場合
                    sbSql.AppendLine(" AND Her3.toroku_ymd <= " & SqlHelper.GetSqlCharForDate(stTorokuBiTo + " 23:59:59", True))
                End If
            End If

            '配送予定日(抽出条件)
            If Not (stHasoYoteiBiFrom = String.Empty) And Not (stHasoYoteiBiTo = String.Empty) Then
                sbSql.AppendLine(" AND Her.haisoyoteidd_ymd between " & SqlHelper.GetSqlCharForString(stHasoYoteiBiFrom.Replace("/", "")) + " AND " + SqlHelper.GetSqlCharForString(stHasoYoteiBiTo).Replace("/", ""))
            ElseIf Not (stHasoYoteiBiFrom = String.Empty) Or Not (stHasoYoteiBiTo = String.Empty) Then
                If Not (stHasoYoteiBiFrom = String.Empty) Then
                    '開始のみ値が存在する場合
                    sbSql.AppendLine(" AND Her.haisoyoteidd_ymd = " & SqlHelper.GetSqlCharForString(stHasoYoteiBiFrom.Replace("/", "")))
                Else
                    '片方が空白の場合
                    sbSql.AppendLine(" AND Her.haisoyoteidd_ymd <= " & SqlHelper.GetSqlCharForString(stHasoYoteiBiTo.Replace("/", "")))
                End If
            End If

            ' The nested parentheses follow the same layout as in GetDpcPlnTrxHerData. The
            ' shipping-deadline branches below close the inner group, and the OR line closes the
            ' outer one.
            sbSql.AppendLine(" AND ((Her.yubin_sbt = '0'  ")
            '到着期限(抽出条件)
            If Not (stTouchakuKigenBiFrom = String.Empty) And Not (stTouchakuKigenBiTo = String.Empty) Then
                sbSql.AppendLine(" AND Her.tochaku_kigen_ymd between " & SqlHelper.GetSqlCharForString(stTouchakuKigenBiFrom.Replace("/", "")) + " AND " + SqlHelper.GetSqlCharForString(stTouchakuKigenBiTo.Replace("/", "")))
            ElseIf Not (stTouchakuKigenBiFrom = String.Empty) Or Not (stTouchakuKigenBiTo = String.Empty) Then
                If Not (stTouchakuKigenBiFrom = String.Empty) Then
                    '開始のみ値が存在する場合
                    sbSql.AppendLine(" AND Her.tochaku_kigen_ymd = " & SqlHelper.GetSqlCharForString(stTouchakuKigenBiFrom.Replace("/", "")))
                Else
                    '片方が空白の場合
                    sbSql.AppendLine(" AND Her.tochaku_kigen_ymd <= " & SqlHelper.GetSqlCharForString(stTouchakuKigenBiTo.Replace("/", "")))
                End If
            End If
            '出荷期限(抽出条件)
            If Not (stShukaKigenBiFrom = String.Empty) And Not (stShukaKigenBiTo = String.Empty) Then
                sbSql.AppendLine(" AND Her.syukka_kigen_ymd between " + SqlHelper.GetSqlCharForString(stShukaKigenBiFrom.Replace("/", "")) + " AND " + SqlHelper.GetSqlCharForString(stShukaKigenBiTo.Replace("/", "")) + ") ")
            ElseIf Not (stShukaKigenBiFrom = String.Empty) Or Not (stShukaKigenBiTo = String.Empty) Then
                If Not (stShukaKigenBiFrom = String.Empty) Then
                    '開始のみ値が存在する場合
                    sbSql.AppendLine(" AND Her.syukka_kigen_ymd = " & SqlHelper.GetSqlCharForString(stShukaKigenBiFrom.Replace("/", "")) + ") ")
                Else
                    '片方が空白の場合
                    sbSql.AppendLine(" AND Her.syukka_kigen_ymd <= " & SqlHelper.GetSqlCharForString(stShukaKigenBiTo.Replace("/", "")) + ") ")
                End If
            Else
                sbSql.AppendLine(" AND 1=1) ")
            End If
            sbSql.AppendLine(" OR Her.yubin_sbt <> '0')  ")

            '処理番号(作成概要)
            If Not (stShoriBiFrom = String.Empty) And Not (stShoriBiTo = String.Empty) Then
                sbSql.AppendLine(" AND Her.syori_no between " & SqlHelper.GetSqlCharForString(stShoriBiFrom, True, True) + " AND " + SqlHelper.GetSqlCharForString(stShoriBiTo, True, True))
            ElseIf Not (stShoriBiFrom = String.Empty) Or Not (stShoriBiTo = String.Empty) Then
                If Not (stShoriBiFrom = String.Empty) Then
                    '開始のみ値が存在する場合
                    sbSql.AppendLine(" AND Her.syori_no = " & SqlHelper.GetSqlCharForString(stShoriBiFrom, True, True))
                Else
                    '片方が空白の場合
                    sbSql.AppendLine(" AND Her.syori_no <= " & SqlHelper.GetSqlCharForString(stShoriBiTo, True, True))
                End If

            End If
            'お客様分類(抽出条件)
            If Not (stOyakusamaSenYouBangoFrom = String.Empty) And Not (stOyakusamaSenYouBangoTo = String.Empty) Then
                sbSql.AppendLine(" AND Her.okyakusama_kanri_no between " & SqlHelper.GetSqlCharForString(stOyakusamaSenYouBangoFrom) + " AND " + SqlHelper.GetSqlCharForString(stOyakusamaSenYouBangoTo))
            ElseIf Not (stOyakusamaSenYouBangoFrom = String.Empty) Or Not (stOyakusamaSenYouBangoTo = String.Empty) Then
                If Not (stOyakusamaSenYouBangoFrom = String.Empty) Then
                    '開始のみ値が存在する場合
                    sbSql.AppendLine(" AND Her.okyakusama_kanri_no = " & SqlHelper.GetSqlCharForString(stOyakusamaSenYouBangoFrom))
                Else
                    '片方が空白の場合
                    sbSql.AppendLine(" AND Her.okyakusama_kanri_no <= " & SqlHelper.GetSqlCharForString(stOyakusamaSenYouBangoTo))
                End If
            End If

            '受注番号(作成概要)
            If Not (stJyuChuBangoFrom = String.Empty) And Not (stJyuChuBangoTo = String.Empty) Then
                sbSql.AppendLine(" AND Her.jyuchu_no between " & SqlHelper.GetSqlCharForString(stJyuChuBangoFrom) + " AND " + SqlHelper.GetSqlCharForString(stJyuChuBangoTo))
            ElseIf Not (stJyuChuBangoFrom = String.Empty) Or Not (stJyuChuBangoTo = String.Empty) Then
                If Not (stJyuChuBangoFrom = String.Empty) Then
                    '開始のみ値が存在する場合
                    sbSql.AppendLine(" AND Her.jyuchu_no = " & SqlHelper.GetSqlCharForString(stJyuChuBangoFrom))
                Else
                    '片方が空白の場合
                    sbSql.AppendLine(" AND Her.jyuchu_no <= " & SqlHelper.GetSqlCharForString(stJyuChuBangoTo))
                End If

            End If
            'おもいあわせい番号(作成概要)
            If Not (stOmoiawaseiBangoFrom = String.Empty) And Not (stOmoiawaseiBangoTo = String.Empty) Then
                sbSql.AppendLine(" AND Her.tsuiseki_no between " & SqlHelper.GetSqlCharForString(stOmoiawaseiBangoFrom) + " AND " + SqlHelper.GetSqlCharForString(stOmoiawaseiBangoTo))
            ElseIf Not (stOmoiawaseiBangoFrom = String.Empty) Or Not (stOmoiawaseiBangoTo = String.Empty) Then
                If Not (stOmoiawaseiBangoFrom = String.Empty) Then
                    '開始のみ値が存在する場合
                    sbSql.AppendLine(" AND Her.tsuiseki_no = " & SqlHelper.GetSqlCharForString(stOmoiawaseiBangoFrom))
                Else
                    '片方が空白の場合
                    sbSql.AppendLine(" AND Her.tsuiseki_no <= " & SqlHelper.GetSqlCharForString(stOmoiawaseiBangoTo))
                End If
            End If


            '起動条件のお客様管理番号が1の場合
            Dim strSqlCharForString As String = String.Empty
            ' The flags come from argHsCondition as GetDpcPlnTrxHerData wrote them, and the
            ' values come from argDrRow. argDrRow must be a row of that method's result, so
            ' every flagged column exists in it.
            If DBHelper.GetString(argHsCondition.Item("okyakusama_kanri_no")) = "1" Then
                'お客様管理№(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("okyakusama_kanri_no"), False, True)
                ' When the value renders as the literal NULL, the filter matches both NULL and
                ' '', because "= NULL" is never true in SQL. As a result, blank and NULL
                ' values fall into the same group.
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.okyakusama_kanri_no IS NULL OR Her.okyakusama_kanri_no = '') ")
                Else
                    ' In all other cases, the group value is compared by equality with its
                    ' rendered literal, so a member must carry exactly the grouped value.
                    sbSql.AppendLine(" AND Her.okyakusama_kanri_no = " & strSqlCharForString)
                End If
            End If
            '起動条件の配送予定日(作成概要)が1の場合
            If DBHelper.GetString(argHsCondition.Item("haisoyoteidd_ymd")) = "1" Then
                '配送予定日(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("haisoyoteidd_ymd"), False, True)
                ' The delivery date is matched against the value stored in the group row, not
                ' against the slash-free search bounds. The group row holds haisoyoteidd_ymd
                ' exactly as it was selected from Her.
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.haisoyoteidd_ymd IS NULL OR Her.haisoyoteidd_ymd = '') ")
                Else
                    sbSql.AppendLine(" AND Her.haisoyoteidd_ymd = " & strSqlCharForString)
                End If
            End If
            '起動条件の顧客キーコード(作成概要)が1の場合
            If DBHelper.GetString(argHsCondition.Item("goirai_kokyaku_key_cd")) = "1" Then
                '依頼お客様キーコード(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("goirai_kokyaku_key_cd"), False, True)
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.goirai_kokyaku_key_cd IS NULL OR Her.goirai_kokyaku_key_cd = '') ")
                Else
                    sbSql.AppendLine(" AND Her.goirai_kokyaku_key_cd = " & strSqlCharForString)
                End If
            End If
            '起動条件の顧客名(作成概要)が1の場合
            If DBHelper.GetString(argHsCondition.Item("goirai_kokyaku_nm")) = "1" Then
                '依頼お客様名１(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("goirai_kokyaku1_nm"), False, True)
                ' The name flag goirai_kokyaku_nm covers two row columns, goirai_kokyaku1_nm and
                ' goirai_kokyaku2_nm. Each column gets its own NULL-or-empty test, so one name
                ' part can be blank while the other must match exactly.
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.goirai_kokyaku1_nm IS NULL OR Her.goirai_kokyaku1_nm = '') ")
                Else
                    sbSql.AppendLine(" AND Her.goirai_kokyaku1_nm = " & strSqlCharForString)
                End If
                '依頼お客様名２(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("goirai_kokyaku2_nm"), False, True)
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.goirai_kokyaku2_nm IS NULL OR Her.goirai_kokyaku2_nm = '') ")
                Else
                    sbSql.AppendLine(" AND Her.goirai_kokyaku2_nm = " & strSqlCharForString)
                End If
            End If
            '起動条件の電話番号(作成概要)が1の場合
            If DBHelper.GetString(argHsCondition.Item("goirai_tel")) = "1" Then
                '依頼お客様電話番号(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("goirai_kokyaku_tel"), False, True)
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.goirai_kokyaku_tel IS NULL OR Her.goirai_kokyaku_tel = '') ")
                Else
                    sbSql.AppendLine(" AND Her.goirai_kokyaku_tel = " & strSqlCharForString)
                End If
            End If
            '起動条件の顧客住所(作成概要)が1の場合
            If DBHelper.GetString(argHsCondition.Item("goirai_adr")) = "1" Then
                '依頼お客様住所１(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("goirai_kokyaku_adr1"), False, True)
                ' Each of the three address parts is tested separately. For example, an address
                ' with blank second and third parts matches records whose second and third parts
                ' are NULL or '' and whose first part is equal.
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.goirai_kokyaku_adr1 IS NULL OR Her.goirai_kokyaku_adr1 = '') ")
                Else
                    sbSql.AppendLine(" AND Her.goirai_kokyaku_adr1 = " & strSqlCharForString)
                End If
                '依頼お客様住所２(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("goirai_kokyaku_adr2"), False, True)
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.goirai_kokyaku_adr2 IS NULL OR Her.goirai_kokyaku_adr2 = '') ")
                Else
                    sbSql.AppendLine(" AND Her.goirai_kokyaku_adr2 = " & strSqlCharForString)
                End If
                '依頼お客様住所３(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("goirai_kokyaku_adr3"), False, True)
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.goirai_kokyaku_adr3 IS NULL OR Her.goirai_kokyaku_adr3 = '') ")
                Else
                    sbSql.AppendLine(" AND Her.goirai_kokyaku_adr3 = " & strSqlCharForString)
                End If
            End If
            '起動条件の顧客キーコード(作成概要)が1の場合
            If DBHelper.GetString(argHsCondition.Item("otodoke_kokyaku_key_cd")) = "1" Then
                'お届けお客様キーコード(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("todoke_kokyaku_key_cd"), False, True)
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.todoke_kokyaku_key_cd IS NULL OR Her.todoke_kokyaku_key_cd = '') ")
                Else
                    sbSql.AppendLine(" AND Her.todoke_kokyaku_key_cd = " & strSqlCharForString)
                End If
            End If
            '起動条件の顧客名(作成概要)が1の場合
            If DBHelper.GetString(argHsCondition.Item("otodoke_kokyaku_nm")) = "1" Then
                'お届けお客様名１(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("todoke_kokyaku1_nm"), False, True)
                ' Both delivery-name parts are matched under the single otodoke_kokyaku_nm flag,
                ' mirroring the requester names above.
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.todoke_kokyaku1_nm IS NULL OR Her.todoke_kokyaku1_nm = '') ")
                Else
                    sbSql.AppendLine(" AND Her.todoke_kokyaku1_nm = " & strSqlCharForString)
                End If
                'お届けお客様名２(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("todoke_kokyaku2_nm"), False, True)
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.todoke_kokyaku2_nm IS NULL OR Her.todoke_kokyaku2_nm = '') ")
                Else
                    sbSql.AppendLine(" AND Her.todoke_kokyaku2_nm = " & strSqlCharForString)
                End If
            End If
            '起動条件の電話番号(作成概要)が1の場合
            If DBHelper.GetString(argHsCondition.Item("otodoke_tel")) = "1" Then
                'お届けお客様電話番号(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("todoke_kokyaku_tel"), False, True)
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.todoke_kokyaku_tel IS NULL OR Her.todoke_kokyaku_tel = '') ")
                Else
                    sbSql.AppendLine(" AND Her.todoke_kokyaku_tel = " & strSqlCharForString)
                End If
            End If
            '起動条件の顧客住所(作成概要)が1の場合
            If DBHelper.GetString(argHsCondition.Item("otodoke_adr")) = "1" Then
                'お届けお客様住所１(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("todoke_kokyaku_adr1"), False, True)
                ' The three delivery-address parts are matched under the single otodoke_adr flag,
                ' each part with its own NULL-or-empty test.
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.todoke_kokyaku_adr1 IS NULL OR Her.todoke_kokyaku_adr1 = '') ")
                Else
                    sbSql.AppendLine(" AND Her.todoke_kokyaku_adr1 = " & strSqlCharForString)
                End If

                'お届けお客様住所２(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("todoke_kokyaku_adr2"), False, True)
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.todoke_kokyaku_adr2 IS NULL OR Her.todoke_kokyaku_adr2 = '') ")
                Else
                    sbSql.AppendLine(" AND Her.todoke_kokyaku_adr2 = " & strSqlCharForString)
                End If

                'お届けお客様住所３(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("todoke_kokyaku_adr3"), False, True)
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.todoke_kokyaku_adr3 IS NULL OR Her.todoke_kokyaku_adr3 = '') ")
                Else
                    sbSql.AppendLine(" AND Her.todoke_kokyaku_adr3 = " & strSqlCharForString)
                End If
            End If
            '起動条件の配達指定日(作成概要)が1の場合
            If DBHelper.GetString(argHsCondition.Item("haitatsushitei_ymd")) = "1" Then
                '配達指定日(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("haitatsushitei_ymd"), False, True)
                ' The value is read as haitatsushitei_ymd, although the group query selected
                ' Her.Haitatsushitei_ymd. A DataRow lookup by column name falls back to a
                ' case-insensitive match when no two columns differ only in case, so the column is
                ' found.
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.haitatsushitei_ymd IS NULL OR Her.haitatsushitei_ymd = '') ")
                Else
                    sbSql.AppendLine(" AND Her.haitatsushitei_ymd = " & strSqlCharForString)
                End If
            End If
            '起動条件の記事1(作成概要)が1の場合
            If DBHelper.GetString(argHsCondition.Item("kiji1")) = "1" Then
                '記事1(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("kiji1_nm"), False, True)
                ' The kiji1 flag reads the kiji1_nm column of the group row, and the kiji2 flag
                ' below reads kiji2_nm.
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.kiji1_nm IS NULL OR Her.kiji1_nm = '') ")
                Else
                    sbSql.AppendLine(" AND Her.kiji1_nm = " & strSqlCharForString)
                End If
            End If
            '起動条件の記事2(作成概要)が1の場合
            If DBHelper.GetString(argHsCondition.Item("kiji2")) = "1" Then
                '記事2(作成概要)
                strSqlCharForString = SqlHelper.GetSqlCharForString(argDrRow.Item("kiji2_nm"), False, True)
                If strSqlCharForString = "NULL" Then
                    sbSql.AppendLine(" AND (Her.kiji2_nm IS NULL OR Her.kiji2_nm = '') ")
                Else
                    sbSql.AppendLine(" AND Her.kiji2_nm = " & strSqlCharForString)
                End If
            End If

            '顧客別ソート
            sbSql.AppendLine("  ORDER BY   ")

            '会員ID(作成概要)
            sbSql.AppendLine("  Her.com_member_id   ")
            'PC識別ID(作成概要)
            sbSql.AppendLine(" ,Her.com_pc_id   ")
            'グループID(作成概要)
            sbSql.AppendLine(" ,Her.login_group_id   ")
            'ユーザーID(作成概要)
            sbSql.AppendLine(" ,Her.login_user_id   ")
            '管理番号(作成概要)
            sbSql.AppendLine(" ,Her.kanri_no  ")
            '明細番号(作成概要)
            sbSql.AppendLine(" ,Her.meisai_no  ")
            '明細枝番号(作成概要)
            sbSql.AppendLine(" ,Her.meisai_eda_no   ")

            '出力データをソートしながら取得する
            query = dDataAccess.CreatePreparedQuery(sbSql.ToString)
            ' Rows come back in key order. When this table is passed to SetDpcPlnTrxHerData
            ' with model "1", that order becomes the branch numbering.
            query.Fill(dt)
            ' Each returned row is one full record key. The rows arrive in key order because of
            ' the ORDER BY above.
            Return dt
        Catch ex As Exception
            Throw ex
        Finally
            If Not query Is Nothing Then
                query.Dispose()
            End If
        End Try
    End Function
    ''' <summary>
    ''' 個別事前設計TBLを更新します。
    ''' </summary>
    ''' <param name="dDataAccess">データアクセスオブジェクト</param>
    ''' <param name="argModelProcess">モデル・処理をキーに処理区分を特定する</param>
    ''' <param name="argSyuyakuKanriNo">集約管理番号</param>
    ''' <param name="argDtUpdate">更新データ</param>
    ''' <remarks>集約管理番号・集約日・輸送口数を更新します。</remarks>
    Public Sub SetDpcPlnTrxHerData(ByVal dDataAccess As DataAccess, ByVal argModelProcess As String,
                                   ByVal argSyuyakuKanriNo As String,
                                   ByVal argDtUpdate As DataTable)

        ' Marks the rows of argDtUpdate as consolidated (model "1") or releases them (any
        ' other model) across the three tables, then renumbers package counts. Model "2" also
        ' renumbers the groups the released rows left. With a model other than "1" or "2", the
        ' group table stays empty and that final renumbering is skipped.
        Dim dt As DataTable = New DataTable
        ' query holds at most one prepared statement at a time. Each statement is disposed and
        ' reset to Nothing before the next is created, so the Finally block deals only with a
        ' statement still open when an exception occurs.
        Dim query As PreparedQuery = Nothing
        Dim sbSql As StringBuilder = New StringBuilder
        ' strYusoKosuSyuyakuNo, intYusoKosuSyuyakuKosu and intYusoKosuSyuyakuEda carry state
        ' across loop iterations in the release branch only. The model "1" branch does not read
        ' them.
        Dim strYusoKosuSyuyakuNo As String
        Dim intYusoKosuSyuyakuKosu As Integer
        Dim intYusoKosuSyuyakuEda As Integer
        ' drHer2 is the current row of argDtUpdate. drYuso first holds the row read by
        ' GetYusoKosuSyuyakuData and is later reused for the member rows of GetSyuyakuData.
        Dim drHer2 As DataRow
        Dim drYuso As DataRow
        Dim i As Integer
        Dim drSyuyaku As DataRow
        ' dtSyuyakuNo is replaced by the result of GetSyuyakuKanriNo only for model "2". For every
        ' other model it stays an empty table and is never read.
        Dim dtSyuyakuNo As DataTable = New DataTable
        Dim dtSyuyaku As DataTable
        Dim strSyuyakuNo As String

        ' The statements run in a fixed order. For model "2", group numbers are read first. Then
        ' Her_1, Her_3 and each Her_2 row are updated, and finally model "2" groups are
        ' renumbered. This method begins and ends no transaction of its own.
        Try
            ''モデル：2の場合
            ''集約管理番号取得
            If argModelProcess.Equals("2") Then
                ' The group numbers are read here, before the Her_1 update below sets
                ' syuyaku_kanri_no to NULL. If this lookup ran after that update it would find
                ' no numbers, and the members left in each group would keep their old package
                ' counts.
                dtSyuyakuNo = GetSyuyakuKanriNo(dDataAccess, argDtUpdate)
            End If


            '1レコード更新
            sbSql = New StringBuilder
            ' This statement uses the seven key placeholders, which are declared with SetString
            ' and supplied with argDtUpdate. Only syuyaku_kanri_no changes in Her_1.
            sbSql.AppendLine(" UPDATE ")
            sbSql.AppendLine("    T070DpcPlnTrxHer_1 ")
            sbSql.AppendLine(" SET ")
            ' Model "1" stamps the caller's group number on every selected row. Any other
            ' model sets it to NULL, which detaches the rows from their group.
            If argModelProcess = "1" Then
                '集約管理番号
                sbSql.AppendLine("    T070DpcPlnTrxHer_1.syuyaku_kanri_no = " & SqlHelper.GetSqlCharForString(argSyuyakuKanriNo))
            Else
                '集約管理番号
                sbSql.AppendLine("    T070DpcPlnTrxHer_1.syuyaku_kanri_no = NULL ")
            End If
            sbSql.AppendLine(" WHERE 1=1 ")
            '会員ID
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = :com_member_id ")
            'PC識別ID
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = :com_pc_id ")
            'グループID
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = :login_group_id ")
            'ユーザーID
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = :login_user_id ")
            '管理番号
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = :kanri_no ")
            '明細番号
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = :meisai_no ")
            '明細枝番号
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = :meisai_eda_no ")
            ' Like the search, every update is limited to kanri_no values staged in
            ' T070WrkTblFwdDat for this program and machine. A row missing from that table is
            ' left unchanged even when its key is in argDtUpdate.
            sbSql.AppendLine(" AND EXISTS( ")
            sbSql.AppendLine(" SELECT 1 FROM T070WrkTblFwdDat ")
            sbSql.AppendLine(" WHERE T070WrkTblFwdDat.process_id = " & SqlHelper.GetSqlCharForString(PrgId))
            sbSql.AppendLine(" AND T070WrkTblFwdDat.machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
            sbSql.AppendLine(" AND T070WrkTblFwdDat.value01= T070DpcPlnTrxHer_1.kanri_no ")
            sbSql.AppendLine(" ) ")

            query = dDataAccess.CreatePreparedQuery(sbSql.ToString)
            ' These seven parameter names match the key columns of argDtUpdate. argDtUpdate
            ' must carry com_member_id through meisai_eda_no, as GetDpcPlnTrxHerData2 returns
            ' them.
            query.SetString("com_member_id")
            query.SetString("com_pc_id")
            query.SetString("login_group_id")
            query.SetString("login_user_id")
            query.SetString("kanri_no")
            query.SetString("meisai_no")
            query.SetString("meisai_eda_no")
            query.Insert(argDtUpdate)
            ' Setting query to Nothing after Dispose stops the Finally block from disposing the
            ' same object a second time if a later step throws.
            query.Dispose()
            query = Nothing

            '1レコード更新
            sbSql = New StringBuilder
            ' Her_3 receives the consolidation date together with the update date and the updating
            ' group and user from SystemContext. Both dates are written from
            ' SqlHelper.ConvertSqlDate().
            sbSql.AppendLine(" UPDATE ")
            sbSql.AppendLine("    T070DpcPlnTrxHer_3 ")
            sbSql.AppendLine(" SET ")
            ' syuyaku_ymd is the marker the search methods test. Model "1" lists only rows
            ' where it is NULL, and other models list only rows where it is set, so setting or
            ' clearing it moves rows between the two lists.
            If argModelProcess = "1" Then
                '集約日
                sbSql.AppendLine("   T070DpcPlnTrxHer_3.syuyaku_ymd = " & SqlHelper.ConvertSqlDate())
            Else
                '集約日
                sbSql.AppendLine("   T070DpcPlnTrxHer_3.syuyaku_ymd = NULL ")
            End If
            '更新日
            sbSql.AppendLine("   ,T070DpcPlnTrxHer_3.koshin_ymd = " & SqlHelper.ConvertSqlDate())
            '更新ログイングループID
            sbSql.AppendLine("   ,T070DpcPlnTrxHer_3.koshin_login_group_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginGroupID))
            '更新ログインユーザーID
            sbSql.AppendLine("   ,T070DpcPlnTrxHer_3.koshin_login_user_id = " & SqlHelper.GetSqlCharForString(SystemContext.LoginUserID))
            sbSql.AppendLine(" WHERE 1=1 ")
            '会員ID
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_3.com_member_id = :com_member_id ")
            'PC識別ID
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_3.com_pc_id = :com_pc_id ")
            'グループID
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_3.login_group_id = :login_group_id ")
            'ユーザーID
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_3.login_user_id = :login_user_id ")
            '管理番号
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_3.kanri_no = :kanri_no ")
            '明細番号
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_3.meisai_no = :meisai_no ")
            '明細枝番号
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_3.meisai_eda_no = :meisai_eda_no ")
            sbSql.AppendLine(" AND EXISTS( ")
            sbSql.AppendLine(" SELECT 1 FROM T070WrkTblFwdDat ")
            sbSql.AppendLine(" WHERE T070WrkTblFwdDat.process_id = " & SqlHelper.GetSqlCharForString(PrgId))
            sbSql.AppendLine(" AND T070WrkTblFwdDat.machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
            sbSql.AppendLine(" AND T070WrkTblFwdDat.value01= T070DpcPlnTrxHer_3.kanri_no ")
            sbSql.AppendLine(" ) ")

            query = dDataAccess.CreatePreparedQuery(sbSql.ToString)
            query.SetString("com_member_id")
            query.SetString("com_pc_id")
            query.SetString("login_group_id")
            query.SetString("login_user_id")
            query.SetString("kanri_no")
            query.SetString("meisai_no")
            query.SetString("meisai_eda_no")
            ' Her_3 is updated from argDtUpdate with the same seven keys and the same
            ' staged-kanri_no condition as Her_1, so both tables change for the same records.
            query.Insert(argDtUpdate)
            query.Dispose()
            query = Nothing

            ' This is the running state for the release branch. Rows that share a
            ' yuso_kosu_syuyaku_no are numbered 1, 2, ... in argDtUpdate order, so those rows
            ' must be adjacent. The counter restarts at 0 whenever the number changes.
            strYusoKosuSyuyakuNo = String.Empty
            intYusoKosuSyuyakuEda = 0
            intYusoKosuSyuyakuKosu = 0

            '2レコードめ更新
            For i = 0 To argDtUpdate.Rows.Count - 1
                '行取得
                drHer2 = argDtUpdate.Rows(i)
                ' A new StringBuilder is needed for each row, because each Her_2 statement inlines
                ' that row's keys and its own package values.
                sbSql = New StringBuilder
                sbSql.AppendLine(" UPDATE ")
                sbSql.AppendLine("    T070DpcPlnTrxHer_2 ")
                sbSql.AppendLine(" SET ")
                ' Worked example for model "1": with three rows in argDtUpdate, every Her_2 row
                ' gets yuso_kosu 3 and branch numbers 1, 2 and 3 in argDtUpdate row order. When
                ' the table came from GetDpcPlnTrxHerData2, that order is key order.
                If argModelProcess = "1" Then
                    '輸送口数
                    sbSql.AppendLine("    T070DpcPlnTrxHer_2.yuso_kosu = " & argDtUpdate.Rows.Count.ToString)
                    '輸送口数枝番号
                    sbSql.AppendLine("   ,T070DpcPlnTrxHer_2.yuso_kosu_eda_no = " & (i + 1).ToString())
                Else
                    ' This reads the record's stored yuso_kosu_syuyaku_no, which this method
                    ' never changes, so the grouping reflects the state before the call.
                    drYuso = GetYusoKosuSyuyakuData(dDataAccess, drHer2)

                    ' A change of yuso_kosu_syuyaku_no starts a new group. The branch counter
                    ' resets, and the group size is fetched once per group rather than once
                    ' per row. A NULL number is read as empty.
                    If Not strYusoKosuSyuyakuNo.Equals(Core.ReplaceNullValueAsString(drYuso.Item("yuso_kosu_syuyaku_no"), String.Empty)) Then
                        ' Trace of a release whose rows carry the numbers A, A, empty, B. The
                        ' first A resets the counter, fetches the size of A (say 3) and gets
                        ' branch 1. The second A gets branch 2. The empty row resets the counter
                        ' and is written as NULL. B resets again and gets branch 1 with B's own
                        ' size.
                        intYusoKosuSyuyakuEda = 0
                        strYusoKosuSyuyakuNo = Core.ReplaceNullValueAsString(drYuso.Item("yuso_kosu_syuyaku_no"), String.Empty)
                        ' For an empty number, intYusoKosuSyuyakuKosu keeps its previous value.
                        ' That value is never written, because the empty case writes NULL instead.
                        If Not strYusoKosuSyuyakuNo.Equals(String.Empty) Then
                            ' The size counts every non-deleted record staged for this program
                            ' with that number, not only the rows in argDtUpdate. Example: if
                            ' 4 staged records share a number and 2 of them are in
                            ' argDtUpdate, those 2 rows get yuso_kosu 4 with branch numbers 1
                            ' and 2.
                            intYusoKosuSyuyakuKosu = GetYusoKosuSyuyakuKosu(dDataAccess, strYusoKosuSyuyakuNo)
                        End If
                    End If
                    ' Rows without a yuso_kosu_syuyaku_no get both yuso_kosu and the branch
                    ' number set to NULL. The branch counter does not advance for them.
                    If strYusoKosuSyuyakuNo.Equals(String.Empty) Then
                        '輸送口数
                        sbSql.AppendLine("    T070DpcPlnTrxHer_2.yuso_kosu = NULL ")
                        '輸送口数枝番号
                        sbSql.AppendLine("   ,T070DpcPlnTrxHer_2.yuso_kosu_eda_no = NULL ")
                    Else
                        ' The counter advances only for rows that carry a number, so branch
                        ' numbers within one run of equal numbers are consecutive and start at 1.
                        intYusoKosuSyuyakuEda = intYusoKosuSyuyakuEda + 1
                        '輸送口数
                        sbSql.AppendLine("    T070DpcPlnTrxHer_2.yuso_kosu = " & intYusoKosuSyuyakuKosu.ToString)
                        '輸送口数枝番号
                        sbSql.AppendLine("   ,T070DpcPlnTrxHer_2.yuso_kosu_eda_no = " & intYusoKosuSyuyakuEda.ToString())
                    End If

                End If

                ' The meisai_no and meisai_eda_no values are placed in the statement without
                ' quotes, so they must be numeric text. The other five key values are quoted.
                sbSql.AppendLine(" WHERE 1=1 ")
                '会員ID
                sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.com_member_id = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(drHer2.Item("com_member_id"))))
                'PC識別ID
                sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.com_pc_id = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(drHer2.Item("com_pc_id"))))
                'グループID
                sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.login_group_id = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(drHer2.Item("login_group_id"))))
                'ユーザーID
                sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.login_user_id = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(drHer2.Item("login_user_id"))))
                '管理番号
                sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.kanri_no = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(drHer2.Item("kanri_no"))))
                '明細番号
                sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.meisai_no = " & DBHelper.GetString(drHer2.Item("meisai_no")))
                '明細枝番号
                sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.meisai_eda_no = " & DBHelper.GetString(drHer2.Item("meisai_eda_no")))
                ' The staged-kanri_no condition is repeated on Her_2, so a row whose kanri_no is
                ' not staged for this PrgId and machine is left unchanged by this statement.
                sbSql.AppendLine(" AND EXISTS( ")
                sbSql.AppendLine(" SELECT 1 FROM T070WrkTblFwdDat ")
                sbSql.AppendLine(" WHERE T070WrkTblFwdDat.process_id = " & SqlHelper.GetSqlCharForString(PrgId))
                sbSql.AppendLine(" AND T070WrkTblFwdDat.machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
                sbSql.AppendLine(" AND T070WrkTblFwdDat.value01= T070DpcPlnTrxHer_2.kanri_no ")
                sbSql.AppendLine(" ) ")

                query = dDataAccess.CreatePreparedQuery(sbSql.ToString)
                ' The statement runs once per row, so n rows in argDtUpdate produce n separate
                ' Her_2 updates.
                query.ExecuteNoQuery()
                query.Dispose()
                query = Nothing

            Next

            'モデル2の場合
            If argModelProcess.Equals("2") Then
                'Her2更新
                For Each drSyuyaku In dtSyuyakuNo.Rows
                    ' Each group number read before the Her_1 update is renumbered on its own. The
                    ' records just released now carry NULL in syuyaku_kanri_no, so they are absent
                    ' from the member list that GetSyuyakuData returns.
                    strSyuyakuNo = DBHelper.GetString(drSyuyaku.Item("syuyaku_kanri_no"))
                    dtSyuyaku = GetSyuyakuData(dDataAccess, strSyuyakuNo)
                    For i = 0 To dtSyuyaku.Rows.Count - 1
                        drYuso = dtSyuyaku.Rows(i)
                        sbSql = New StringBuilder
                        sbSql.AppendLine(" UPDATE ")
                        sbSql.AppendLine("    T070DpcPlnTrxHer_2 ")
                        sbSql.AppendLine(" SET ")
                        ' Every remaining member gets the same total, and branch numbers
                        ' follow the key order of GetSyuyakuData. A group whose members were
                        ' all released returns no rows, and nothing is written for it.
                        sbSql.AppendLine("    T070DpcPlnTrxHer_2.yuso_kosu = " & dtSyuyaku.Rows.Count.ToString)
                        ' Example: a group that had 5 members loses 2 in this call. GetSyuyakuData
                        ' returns the other 3 in key order, and they are rewritten with yuso_kosu
                        ' 3 and branch numbers 1, 2 and 3.
                        sbSql.AppendLine("   ,T070DpcPlnTrxHer_2.yuso_kosu_eda_no = " & (i + 1).ToString())
                        sbSql.AppendLine(" WHERE 1=1 ")
                        '会員ID
                        sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.com_member_id = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(drYuso.Item("com_member_id"))))
                        'PC識別ID
                        sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.com_pc_id = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(drYuso.Item("com_pc_id"))))
                        'グループID
                        sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.login_group_id = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(drYuso.Item("login_group_id"))))
                        'ユーザーID
                        sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.login_user_id = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(drYuso.Item("login_user_id"))))
                        '管理番号
                        sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.kanri_no = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(drYuso.Item("kanri_no"))))
                        '明細番号
                        sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.meisai_no = " & DBHelper.GetString(drYuso.Item("meisai_no")))
                        '明細枝番号
                        sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.meisai_eda_no = " & DBHelper.GetString(drYuso.Item("meisai_eda_no")))
                        sbSql.AppendLine(" AND EXISTS( ")
                        sbSql.AppendLine(" SELECT 1 FROM T070WrkTblFwdDat ")
                        sbSql.AppendLine(" WHERE T070WrkTblFwdDat.process_id = " & SqlHelper.GetSqlCharForString(PrgId))
                        sbSql.AppendLine(" AND T070WrkTblFwdDat.machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
                        sbSql.AppendLine(" AND T070WrkTblFwdDat.value01= T070DpcPlnTrxHer_2.kanri_no ")
                        sbSql.AppendLine(" ) ")

                        ' Each remaining member gets its own statement, built with its keys
                        ' inlined, and the statement is disposed before the next member is
                        ' processed.
                        query = dDataAccess.CreatePreparedQuery(sbSql.ToString)
                        query.ExecuteNoQuery()
                        query.Dispose()
                        query = Nothing
                    Next
                Next
            End If

        Catch ex As Exception
            Throw ex
        Finally
            If Not query Is Nothing Then
                query.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' 輸送口数集約Noを取得する
    ''' </summary>
    ''' <param name="dDataAccess"></param>
    ''' <param name="argDrRow">更新データ行</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetYusoKosuSyuyakuData(ByVal dDataAccess As DataAccess, argDrRow As DataRow) As DataRow

        ' Reads yuso_kosu_syuyaku_no for one record key; only the first matching row is used.
        Dim dt As DataTable = New DataTable
        Dim query As PreparedQuery = Nothing
        Dim sbSql As StringBuilder = New StringBuilder

        Try
            ' Only yuso_kosu_syuyaku_no is selected, because that is the single column
            ' SetDpcPlnTrxHerData reads from the returned row.
            sbSql.AppendLine(" SELECT              ")
            sbSql.AppendLine(" yuso_kosu_syuyaku_no  ")
            sbSql.AppendLine(" FROM                ")
            sbSql.AppendLine(" T070DpcPlnTrxHer_2  ")
            sbSql.AppendLine(" WHERE               ")
            sbSql.AppendLine(" 1=1                 ")

            '会員ID
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.com_member_id = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(argDrRow.Item("com_member_id"))))
            ''PC識別ID
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.com_pc_id = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(argDrRow.Item("com_pc_id"))))
            ''グループID
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.login_group_id = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(argDrRow.Item("login_group_id"))))
            ''ユーザーID
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.login_user_id = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(argDrRow.Item("login_user_id"))))
            ''管理番号
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.kanri_no = " & SqlHelper.GetSqlCharForString(DBHelper.GetString(argDrRow.Item("kanri_no"))))
            ''明細番号
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.meisai_no = " & DBHelper.GetString(argDrRow.Item("meisai_no")))
            ''明細枝番号
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.meisai_eda_no = " & DBHelper.GetString(argDrRow.Item("meisai_eda_no")))
            ' Because of the staged-kanri_no condition, a record whose kanri_no is not staged for
            ' this PrgId and machine yields no row here.
            sbSql.AppendLine(" AND EXISTS( ")
            sbSql.AppendLine(" SELECT 1 FROM T070WrkTblFwdDat ")
            sbSql.AppendLine(" WHERE T070WrkTblFwdDat.process_id = " & SqlHelper.GetSqlCharForString(PrgId))
            sbSql.AppendLine(" AND T070WrkTblFwdDat.machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
            sbSql.AppendLine(" AND T070WrkTblFwdDat.value01= T070DpcPlnTrxHer_2.kanri_no ")
            sbSql.AppendLine(" ) ")

            ' The statement is created through DataAccess.GetInstance, not through the dDataAccess
            ' argument.
            query = DataAccess.GetInstance.CreatePreparedQuery(sbSql.ToString)
            ' The first row is returned from inside Try, and the Finally block disposes the query
            ' before the caller receives that row.
            Return query.GetFirstRow

        Catch ex As Exception
            Throw ex
        Finally
            If Not query Is Nothing Then
                query.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' 輸送口数集約データ数を取得する
    ''' </summary>
    ''' <param name="dDataAccess"></param>
    ''' <param name="YusoKosuSyuyakuNo">輸送口数集約No</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetYusoKosuSyuyakuKosu(ByVal dDataAccess As DataAccess, ByVal YusoKosuSyuyakuNo As String) As Integer

        ' Counts the non-deleted, staged records that share a yuso_kosu_syuyaku_no; this count
        ' is the package total written to each member. count(1) always returns one row, so a
        ' number with no matching records gives 0.
        Dim dt As DataTable = New DataTable
        Dim query As PreparedQuery = Nothing
        Dim sbSql As StringBuilder = New StringBuilder

        Try
            ' The alias yuso_kosu is the column name read back below. The count is the number of
            ' joined record rows that meet every condition.
            sbSql.AppendLine(" SELECT              ")
            sbSql.AppendLine(" count(1) as yuso_kosu  ")
            sbSql.AppendLine(" FROM                ")
            sbSql.AppendLine(" T070DpcPlnTrxHer_1  ")
            ' The comma-separated FROM list, together with the key equalities in the WHERE clause,
            ' acts as inner joins across the three tables.
            sbSql.AppendLine(",T070DpcPlnTrxHer_2  ")
            sbSql.AppendLine(",T070DpcPlnTrxHer_3  ")
            sbSql.AppendLine(" WHERE               ")
            sbSql.AppendLine(" 1=1                 ")

            ' These are inner joins, so a record missing from any of the three tables is not
            ' counted.
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no ")

            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no ")

            ''関連情報の取得以上
            '輸送口数集約No
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_2.yuso_kosu_syuyaku_no = " & SqlHelper.GetSqlCharForString(YusoKosuSyuyakuNo))
            '削除区分
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0'")
            ' The count is limited to staged kanri_no values. Records with the same number that
            ' are not staged for this PrgId and machine do not add to the total.
            sbSql.AppendLine(" AND EXISTS( ")
            sbSql.AppendLine(" SELECT 1 FROM T070WrkTblFwdDat ")
            sbSql.AppendLine(" WHERE T070WrkTblFwdDat.process_id = " & SqlHelper.GetSqlCharForString(PrgId))
            sbSql.AppendLine(" AND T070WrkTblFwdDat.machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
            sbSql.AppendLine(" AND T070WrkTblFwdDat.value01= T070DpcPlnTrxHer_1.kanri_no ")
            sbSql.AppendLine(" ) ")

            ' Like GetYusoKosuSyuyakuData, this method creates its statement through
            ' DataAccess.GetInstance rather than through the dDataAccess argument.
            query = DataAccess.GetInstance.CreatePreparedQuery(sbSql.ToString)
            Dim drRowData As DataRow = query.GetFirstRow
            Return DBHelper.GetInt(drRowData.Item("yuso_kosu"))

        Catch ex As Exception
            Throw ex
        Finally
            If Not query Is Nothing Then
                query.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' 集約管理Noを取得します。
    ''' </summary>
    ''' <param name="dDataAccess">データアクセスオブジェクト</param>
    ''' <param name="argDtUpdate">更新データ</param>
    ''' <returns>スキーマで定義されたデータを格納した<see cref="DataTable">DataTable</see></returns>
    ''' <remarks>キー指定で条件を特定し該当データを取得します。</remarks>
    Private Function GetSyuyakuKanriNo(ByVal dDataAccess As DataAccess, ByVal argDtUpdate As DataTable) As DataTable

        ' Collects the distinct syuyaku_kanri_no values of the rows in argDtUpdate. Deleted
        ' rows and rows not staged for this program contribute nothing.
        Dim dt As DataTable = New DataTable
        Dim query As PreparedQuery = Nothing
        Dim sbSql As StringBuilder = New StringBuilder

        Try
            ' Example: three rows in argDtUpdate, two in group G1 and one in G2, give two result
            ' rows, G1 and G2. DISTINCT removes the repeated G1.
            sbSql.AppendLine(" SELECT DISTINCT ")
            sbSql.AppendLine("     T070DpcPlnTrxHer_1.syuyaku_kanri_no  ")
            sbSql.AppendLine(" FROM                ")
            sbSql.AppendLine(" T070DpcPlnTrxHer_1  ")
            sbSql.AppendLine(",T070DpcPlnTrxHer_2  ")
            sbSql.AppendLine(",T070DpcPlnTrxHer_3  ")
            sbSql.AppendLine(" WHERE 1=1 ")

            '会員ID
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = :com_member_id ")
            ''PC識別ID
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = :com_pc_id ")
            ''グループID
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = :login_group_id ")
            ''ユーザーID
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = :login_user_id ")
            ''管理番号
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = :kanri_no ")
            ''明細番号
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = :meisai_no ")
            ''明細枝番号
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = :meisai_eda_no ")

            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no ")

            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no ")
            '削除区分
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0'")
            sbSql.AppendLine(" AND EXISTS( ")
            sbSql.AppendLine(" SELECT 1 FROM T070WrkTblFwdDat ")
            sbSql.AppendLine(" WHERE T070WrkTblFwdDat.process_id = " & SqlHelper.GetSqlCharForString(PrgId))
            sbSql.AppendLine(" AND T070WrkTblFwdDat.machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
            sbSql.AppendLine(" AND T070WrkTblFwdDat.value01= T070DpcPlnTrxHer_1.kanri_no ")
            sbSql.AppendLine(" ) ")
            ' The sort makes the groups get renumbered in a fixed order from run to run.
            sbSql.AppendLine(" ORDER BY ")
            sbSql.AppendLine("     T070DpcPlnTrxHer_1.syuyaku_kanri_no  ")

            query = dDataAccess.CreatePreparedQuery(sbSql.ToString)
            query.SetString("com_member_id")
            query.SetString("com_pc_id")
            query.SetString("login_group_id")
            query.SetString("login_user_id")
            query.SetString("kanri_no")
            query.SetString("meisai_no")
            query.SetString("meisai_eda_no")
            query.Insert(argDtUpdate)

            query.Fill(dt)
            Return dt
        Catch ex As Exception
            Throw ex
        Finally
            If Not query Is Nothing Then
                query.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' 集約管理№に属するデータ取得関数
    ''' </summary>
    ''' <param name="dDataAccess">dDataAccess	データアクセスオブジェクト</param>
    ''' <param name="SyuyakuKanriNo">集約管理№</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSyuyakuData(dDataAccess As DataAccess, SyuyakuKanriNo As String) As DataTable

        ' Lists the current members of one syuyaku_kanri_no in key order; a member's position
        ' in this list becomes its branch number.
        Dim dt As DataTable = New DataTable
        Dim query As PreparedQuery = Nothing
        Dim sbSql As StringBuilder = New StringBuilder

        Try
            ' Only the seven key columns are selected, and those are the columns the renumbering
            ' loop reads from each member row.
            sbSql.AppendLine(" SELECT              ")
            sbSql.AppendLine("  T070DpcPlnTrxHer_1.com_member_id   ")
            sbSql.AppendLine(" ,T070DpcPlnTrxHer_1.com_pc_id   ")
            sbSql.AppendLine(" ,T070DpcPlnTrxHer_1.login_group_id   ")
            sbSql.AppendLine(" ,T070DpcPlnTrxHer_1.login_user_id   ")
            sbSql.AppendLine(" ,T070DpcPlnTrxHer_1.kanri_no  ")
            sbSql.AppendLine(" ,T070DpcPlnTrxHer_1.meisai_no  ")
            sbSql.AppendLine(" ,T070DpcPlnTrxHer_1.meisai_eda_no   ")

            sbSql.AppendLine(" FROM                ")
            sbSql.AppendLine(" T070DpcPlnTrxHer_1  ")
            sbSql.AppendLine(",T070DpcPlnTrxHer_2  ")
            sbSql.AppendLine(",T070DpcPlnTrxHer_3  ")

            sbSql.AppendLine(" WHERE               ")
            sbSql.AppendLine(" 1=1                 ")

            ' Inner joins across all three tables mean that only records present in Her_1,
            ' Her_2 and Her_3 with del_kbn '0' count as members.
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_2.com_member_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_2.com_pc_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_2.login_group_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_2.login_user_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_2.kanri_no ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_2.meisai_no ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_2.meisai_eda_no ")

            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.com_member_id = T070DpcPlnTrxHer_3.com_member_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.com_pc_id = T070DpcPlnTrxHer_3.com_pc_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.login_group_id = T070DpcPlnTrxHer_3.login_group_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.login_user_id = T070DpcPlnTrxHer_3.login_user_id ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.kanri_no = T070DpcPlnTrxHer_3.kanri_no ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_no = T070DpcPlnTrxHer_3.meisai_no ")
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.meisai_eda_no = T070DpcPlnTrxHer_3.meisai_eda_no ")

            ''関連情報の取得以上
            '集約管理番号
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_1.syuyaku_kanri_no = " & SqlHelper.GetSqlCharForString(SyuyakuKanriNo))

            '削除区分
            sbSql.AppendLine(" AND T070DpcPlnTrxHer_3.del_kbn = '0'")

            ' Members must also be staged for this PrgId and machine. A group member that is not
            ' staged is neither counted in the total nor given a branch number.
            sbSql.AppendLine(" AND EXISTS( ")
            sbSql.AppendLine(" SELECT 1 FROM T070WrkTblFwdDat ")
            sbSql.AppendLine(" WHERE T070WrkTblFwdDat.process_id = " & SqlHelper.GetSqlCharForString(PrgId))
            sbSql.AppendLine(" AND T070WrkTblFwdDat.machine_id = " & SqlHelper.GetSqlCharForString(SystemContext.MachineId))
            sbSql.AppendLine(" AND T070WrkTblFwdDat.value01= T070DpcPlnTrxHer_1.kanri_no ")
            sbSql.AppendLine(" ) ")
            ' The ORDER BY lists the full key, with com_member_id first and meisai_eda_no last, so
            ' branch numbers follow that key order.
            sbSql.AppendLine(" ORDER BY ")

            sbSql.AppendLine("  T070DpcPlnTrxHer_1.com_member_id   ")
            sbSql.AppendLine(" ,T070DpcPlnTrxHer_1.com_pc_id   ")
            sbSql.AppendLine(" ,T070DpcPlnTrxHer_1.login_group_id   ")
            sbSql.AppendLine(" ,T070DpcPlnTrxHer_1.login_user_id   ")
            sbSql.AppendLine(" ,T070DpcPlnTrxHer_1.kanri_no  ")
            sbSql.AppendLine(" ,T070DpcPlnTrxHer_1.meisai_no  ")
            sbSql.AppendLine(" ,T070DpcPlnTrxHer_1.meisai_eda_no   ")

            ' This statement is also created through DataAccess.GetInstance. Fill loads every
            ' member at once, before the caller issues any update for the group.
            query = DataAccess.GetInstance.CreatePreparedQuery(sbSql.ToString)
            query.Fill(dt)
            ' When the group has no remaining member, the table is empty, and the caller's inner
            ' loop runs zero times.
            Return dt

        Catch ex As Exception
            Throw ex
        Finally
            If Not query Is Nothing Then
                query.Dispose()
            End If
        End Try

    End Function


#End Region

End Class
