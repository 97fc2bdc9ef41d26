Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Namespace Entity

    ''' <summary>
    ''' T70_個別事前設計ヘッダ（出荷データ）。ヘッダは同じ7列のキーで T070DpcPlnTrxHer_1/_2/_3 に分かれる。
    ''' </summary>
    Public Class T070DpcPlnTrxHer

        ''' <summary>ヘッダの7列のキー</summary>
        Friend Shared ReadOnly Keys As String() = {"com_member_id", "com_pc_id", "login_group_id", "login_user_id", "kanri_no", "meisai_no", "meisai_eda_no"}

        ''' <summary>ヘッダ1行（各表の列と同名の項目。Nothing の項目は書き込まない）</summary>
        Public Class HeadRow
            ''' <summary>
            ''' CreateTransactionStructure (reading) and WriteRow (writing) match fields to columns
            ''' by exact name through reflection. Renaming a field drops that column, and a field
            ''' that no table has is ignored.
            ''' </summary>
            Public com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no As String
            Public syuyaku_kanri_no, moto_commember_id, moto_pc_id, moto_login_group_id, moto_login_user_id, moto_login_group_nm As String
            Public moto_login_user_nm, moto_zip, moto_tel, moto_jis, moto_adr_banchi, moto_adr_gou, moto_adr_biru As String
            Public template_no, todoke_group_cd, todoke_group_bat_no, syori_no, okyakusama_kanri_no, tsuiseki_no As String
            Public daihyo_tsuiseki_no, uketsuke_ymd, haisoyoteidd_ymd, haisoyoteitime_kbn, hassou_ymd, syukka_kigen_ymd As String
            Public tochaku_kigen_ymd, yubin_sbt, horei_sbt, motochaku_sbt, daibiki_sbt, kakitome_security_sbt, haitatsu_zon_shiteiyubin_sbt As String
            Public print_no, todoke_kokyaku_key_cd, todoke_kokyaku_zip, todoke_kokyaku_adr1, todoke_kokyaku_adr2 As String
            Public todoke_kokyaku_adr3, todoke_kokyaku1_nm, todoke_kokyaku2_nm, todoke_kokyakukana1_kn, todoke_kokyakukana2_kn As String
            Public todoke_keisho_kbn, todoke_kokyaku_tel, todoke_mail1_adr, todoke_mail1_sbt, todoke_mail2_adr As String
            Public todoke_mail2_sbt, todoke_kyokudome_kbn, todoke_kyokudome_zip, todoke_kyokudome_shiten_nm, todoke_kyokudome_adr As String
            Public todoke_kyokudomemail_kbn, todoke_haitatsumail_kbn, todoke_saihaitatsumail_kbn, todoke_kokyaku_jis As String
            Public todoke_customerbar_cd, goirai_kokyaku_key_cd, goirai_riyo_doitsu_kbn, goirai_syuka_doitsu_kbn As String
            Public goirai_kokyaku_zip, goirai_kokyaku_adr1, goirai_kokyaku_adr2, goirai_kokyaku_adr3, goirai_kokyaku1_nm As String
            Public goirai_kokyaku2_nm, goirai_kokyakukana1_kn, goirai_kokyakukana2_kn, goirai_keisho_kbn, goirai_kokyaku_tel As String
            Public goirai_mail1_adr, goirai_mail1_sbt, goirai_mail2_adr, goirai_mail2_sbt, goirai_niokurishiji_kbn As String
            Public goirai_todokemail_kbn, goirai_todokehagaki_kbn, goirai_kokyaku_jis, goirai_customerbar_cd, goirai_mailriyo_kbn As String
            Public syuka_kokyaku_key_cd, syuka_renkei_kbn, lin_shop_cop_cd, syuka_iraisaki_tensho_cd, lin_shop_nm As String
            Public syuka_kokyaku_zip, syuka_kokyaku_adr1, syuka_kokyaku_adr2, syuka_kokyaku_adr3, syuka_kokyaku1_nm As String
            Public syuka_kokyaku2_nm, syuka_kokyakukana1_kn, syuka_kokyakukana2_kn, syuka_keisho_kbn, syuka_kokyaku_tel As String
            Public syuka_kokyaku_jis, jyuchu_no, waremono_kbn, namamono_kbn, binrui_kbn, sakasama_ng_kbn, shitadumi_ng_kbn As String
            Public size_kbn, shohin_jyuryo_amn, shikii_jyuryo, over_25kg_kbn, nimotsu_amn, songaiyosyo_amn, haitatsushitei_sbt As String
            Public haitatsushitei_ymd, haitatsushitei_yobi_sbt, haitatsushitei_zon_kbn, sashidashi_kbn, yupack_oufukuwari_kbn As String
            Public yupack_suryowari_kbn, yupack_fukusuwari_kbn, yupack_doitsuwari_kbn, yupack_seisakuwari_kbn, setshohin_cd As String
            Public setshohin_kbn, sou_kosu, yuso_kosu, yuso_kosu_eda_no, yuso_kosu_syuyaku_no, kiji1_nm, kiji2_nm As String
            Public free_biko01, free_biko02, free_biko03, free_biko04, free_biko05, free_biko06, free_biko07, free_biko08 As String
            Public free_biko09, free_biko10, kukoriyo_kbn, kuko_delvrydaynumutlmapIds, kuko_delvrydaynumpslnum As String
            Public kuko_delvrydaynumobscod, kokusya_nm, riyobin_nm, leisure_kbn, play_ymd, play_hh, club_honsu As String
            Public fukurosyuka_ymd, okurijyo_place_kbn, saki_com_member_id, saki_com_pc_id, saki_login_group_id As String
            Public saki_login_user_id, saki_login_group_nm, saki_login_user_nm, saki_zip, saki_tel, saki_jis, saki_adr_banchi As String
            Public saki_adr_gou, saki_adr_biru, saki_okuri_inf_kbn, saki_okuri_inf_mail_adr, syuka_kibou_kbn, syuka_ymd As String
            Public syuka_zon_kbn, shiten_renkei_kbn, daibiki_shinadai_kingaku, daibiki_shinashohizei_kingaku, daibiki_shinakazei_kingaku As String
            Public daibiki_shinainshizei_kingaku, daibiki_shinasokin_amn, daibiki_shinasokin_kingaku, daibiki_matome_kbn As String
            Public daibiki_sokin_kbn, unchin_amn, fukurounchin_amn, kihonryokin_amn, warimashi_amn, sokutatsushitei_amn As String
            Public horei_amn, waribiki_amn, yuubinsyokei_amn, kakitome_amn, shizai_amn, daibiki_hikikae_amn, chosei_amn As String
            Public sonota_amn, unchinshohizei_amn, ryosyu_amn, tomeoki_kikan, zip_error_kbn, comgyoshu_kbn, kamotsushohin_cd As String
            Public tokushuyuso_kbn, shiwake_no, haiten_cd, jigyoshoshishobako_kbn, chakuunchin_cd, shiharai_kbn As String
            Public tokuryokin_sbt, ryokin_taikei_kbn, ryokin_sizeorjyuryo, ryokin_calc_kbn, ryokin_calc_error_kbn As String
            Public shohizei_bear_kbn, shohizei_calc_kbn, hikikaekin_calc_sbt, sashidashi_zip, sashidashi_ken_jis As String
            Public sashidashi_shiku_jis, chitai_kbn, kofu_sbt, kanyusya_nm, furikae_account, sogo_account, matome_sokin_amn As String
            Public matome_sokin_kingaku, matome_kakikomi_ymd, matome_nyukin_ymd, matome_keiri_ymd, matome_kessai_sbt As String
            Public torikomi_ymd, saki_renkeijushin_ymd, syuyaku_ymd, saki_renkeisoshin_ymd, okuriprint_ymd, hikaeprint_ymd As String
            Public yoyakumake_ymd, khikiukemake_ymd, tsuiseki_no_ymd, unchincalc_ymd, todoke_mailmake_ymd, goirai_mailsoshin_ymd As String
            Public sashidashiprint_ymd, juryosyoprint_ymd, oguchifdmake_ymd, okuripreprint_ymd, khikiuke_sagyo_ymd As String
            Public haikan_sagyo_ymd, jiko_sagyo_ymd, daibikisokin_sagyo_ymd, hai_statussyuyaku_cd, hai_statusmeisai_cd As String
            Public syukkamotosaki_kbn, input_kbn, input_hojo_kbn, unchin_siyo_kbn, yumail_spsiyo_kbn, trans_sokosu_suryo As String
            Public trans_fukusuko_suryo, trans_daibiki_shinadai_kingaku, trans_daibiki_shinashohizei_kingaku, trans_kamotsu_amn As String
            Public trans_shohin_jyuryo, trans_shikii_jyuryo, trans_songaiyosyo_amn, del_kbn, toroku_ymd, koshin_ymd As String
            Public koshin_login_group_id, koshin_login_user_id, yoyaku_shikibetsu_cd, cvs_hanbetsu_cd, cvs_gyosya_cd As String
            Public cvs_cvs_cd, cvs_cvs_nm, cvs_tenpo_cd, cvs_tenpo_nm, cvs_ninsho_no, matome_shinadai_kingaku, matome_shinashohizei_kingaku As String
            Public matome_shinainshizei_kingaku, matome_shinakazei_kingaku, field_yobi01, field_yobi02, field_yobi03 As String
            Public field_yobi04, field_yobi05, field_yobi06, field_yobi07, field_yobi08, field_yobi09, field_yobi10 As String
        End Class

        ''' <summary>直近の業務処理で起きた例外</summary>
        Public Shared Property BizEx As Exception

        ''' <summary>出荷1件の内容（ヘッダ）</summary>
        Public Structure T070DpcPlnTrxData
            ''' <summary>
            ''' Head is filled from all three header tables, so it carries the union of their
            ''' columns for one line.
            ''' </summary>
            Public Head As HeadRow
        End Structure

        ''' <summary>ログイン中の会員・PCの管理番号の出荷（最初の明細のヘッダ）。なければ Nothing</summary>
        Public Shared Function CreateTransactionStructure(kanriNo As String) As T070DpcPlnTrxData?
            ' The condition names T070DpcPlnTrxHer_1 because GetData always joins _1, _2 and _3.
            ' It selects every line and branch of the management number for the logged-in member
            ' and PC.
            Dim condition = " AND T070DpcPlnTrxHer_1.com_member_id = " & Utility.SqlHelper.GetSqlCharForString(SystemContext.ComMemberID) &
                " AND T070DpcPlnTrxHer_1.com_pc_id = " & Utility.SqlHelper.GetSqlCharForString(SystemContext.ComPcID) &
                " AND T070DpcPlnTrxHer_1.kanri_no = " & Utility.SqlHelper.GetSqlCharForString(kanriNo)
            Dim head As New HeadRow()
            Dim found = False
            ' Each pass reads one table's columns over the same joined rows and copies the first
            ' row into the same HeadRow; rows are ordered by meisai_no, then meisai_eda_no. Key
            ' columns appear in every pass and are overwritten with equal values.
            For n = 1 To 3
                Dim table = GetData(DataAccess.GetInstance(), n, condition, "T070DpcPlnTrxHer_1.meisai_no, T070DpcPlnTrxHer_1.meisai_eda_no")
                ' All passes use the same inner join and condition, so an empty first pass means
                ' every pass is empty. Nothing is returned before any field is set.
                If table.Rows.Count = 0 Then Return Nothing
                For Each f In GetType(HeadRow).GetFields().Where(Function(c) table.Columns.Contains(c.Name))
                    ' DBNull becomes Nothing, not an empty string, so a later WriteRow of this
                    ' HeadRow skips those columns instead of writing them.
                    f.SetValue(head, If(IsDBNull(table.Rows(0)(f.Name)), Nothing, Convert.ToString(table.Rows(0)(f.Name))))
                Next
            Next
            Return New T070DpcPlnTrxData With {.Head = head}
        End Function

        ''' <summary>管理番号の一覧を作業テーブル（WorkTable の CONSTANT01）に新しいキーで入れ、そのキーを返す</summary>
        Public Shared Function InsWorkTable(kanriNoList As List(Of String)) As String
            ' A 32-character hex GUID without dashes keeps each call's rows apart in WorkTable.
            ' DelWorkTable with the same key removes exactly that batch.
            Dim key = Guid.NewGuid().ToString("N")
            ' One INSERT runs per number. An empty list inserts nothing but still returns a key,
            ' and duplicate numbers are not filtered out here.
            For Each kanriNo In kanriNoList
                Using query = DataAccess.GetInstance().CreatePreparedQuery("INSERT INTO WorkTable (WK_KEY, CONSTANT01) VALUES (:wk_key, :constant01)")
                    query.SetString("wk_key", key)
                    query.SetString("constant01", kanriNo)
                    query.ExecuteNoQuery()
                End Using
            Next
            Return key
        End Function

        ''' <summary>作業テーブルからキーの行を消す</summary>
        Public Shared Sub DelWorkTable(key As String)
            ' Every row of the batch is removed whatever its number; a key with no rows changes
            ' nothing.
            Using query = DataAccess.GetInstance().CreatePreparedQuery("DELETE FROM WorkTable WHERE WK_KEY = :wk_key")
                query.SetString("wk_key", key)
                query.ExecuteNoQuery()
            End Using
        End Sub

        ''' <summary>送信する明細（商品行）の列</summary>
        Private Shared ReadOnly LineColumns As String() = {"shohin_cd", "shohin_nm", "shohin_suryo", "shohin_jyuryo", "shohin_tanka", "shohin_kingaku", "shohin_biko01", "shohin_biko02",
            "shohin_biko03", "shohin_biko04", "shohin_biko05", "shohin_biko06", "shohin_biko07", "shohin_biko08", "shohin_biko09", "shohin_biko10", "tax_rate_kbn"}

        ''' <summary>
        ''' _1/_2/_3 を結合し、条件（" AND …"）に合う行の表 n の列と、キーをつないだ primary_key を返す。lines なら明細と結合し、
        ''' 明細1行ごとの行（表 1 には明細の列）で、primary_key に明細番号を足す。
        ''' </summary>
        Private Shared Function GetData(dAccess As DataAccess, n As Integer, condition As String, orderBy As String, Optional lines As Boolean = False) As DataTable
            Dim table As New DataTable
            ' join(t, count) equates the first count header keys of _1 with those of t. With 7, _2
            ' and _3 are tied to the exact header line. With 5, detail rows are tied through
            ' com_member_id to kanri_no only, so every detail of a management number attaches to
            ' each of its header lines.
            Dim join = Function(t As String, count As Integer) String.Join(" AND ", Keys.Take(count).Select(Function(k) "T070DpcPlnTrxHer_1." & k & " = " & t & "." & k))
            ' Only table n's own columns are selected, plus detail columns when lines is set and n
            ' = 1; GetSosinData stitches these slices together by primary_key. With lines, the
            ' detail meisai_no is appended to the key. A header M|P|G|U|K|1|0 with details 1 and 2
            ' gives M|P|G|U|K|1|0|1 and M|P|G|U|K|1|0|2, and one without details gives
            ' M|P|G|U|K|1|0| with a trailing bar. The parentheses nest the joins pair by pair.
            Using query = dAccess.CreatePreparedQuery(
                "SELECT T070DpcPlnTrxHer_" & n & ".*, " & If(lines AndAlso n = 1, String.Join(", ", LineColumns.Select(Function(c) "T070DpcPlnTrxBDw." & c)) & ", ", String.Empty) &
                String.Join(" + '|' + ", Keys.Select(Function(k) "CStr(T070DpcPlnTrxHer_1." & k & ")")) &
                If(lines, " + '|' + IIf(IsNull(T070DpcPlnTrxBDw.meisai_no), '', CStr(T070DpcPlnTrxBDw.meisai_no))", String.Empty) & " AS primary_key" &
                " FROM " & If(lines, "(", String.Empty) & "(T070DpcPlnTrxHer_1 INNER JOIN T070DpcPlnTrxHer_2 ON " & join("T070DpcPlnTrxHer_2", 7) & ")" &
                " INNER JOIN T070DpcPlnTrxHer_3 ON " & join("T070DpcPlnTrxHer_3", 7) &
                If(lines, ") LEFT JOIN T070DpcPlnTrxBDw ON " & join("T070DpcPlnTrxBDw", 5), String.Empty) &
                " WHERE 1 = 1 " & condition & If(String.IsNullOrEmpty(orderBy), String.Empty, " ORDER BY " & orderBy))
                query.Fill(table)
            End Using
            Return table
        End Function

        ''' <summary>
        ''' These three wrappers return the joined, filtered header rows with only the columns of
        ''' _1, _2 or _3 and no detail lines.
        ''' </summary>
        Public Shared Function GetT070DpcPlnTrxHerData1(dAccess As DataAccess, condition As String, orderBy As String) As DataTable
            Return GetData(dAccess, 1, condition, orderBy)
        End Function

        Public Shared Function GetT070DpcPlnTrxHerData2(dAccess As DataAccess, condition As String, orderBy As String) As DataTable
            Return GetData(dAccess, 2, condition, orderBy)
        End Function

        Public Shared Function GetT070DpcPlnTrxHerData3(dAccess As DataAccess, condition As String, orderBy As String) As DataTable
            Return GetData(dAccess, 3, condition, orderBy)
        End Function

        ''' <summary>
        ''' 送信種別 kubun（1～5）でまだ送っていない出荷（withDeleted が False なら削除区分0のみ、processID があれば作業テーブルの管理番号のみ）の
        ''' 全列。明細1行ごとの行で、明細の列（品名・数量…）を持つ。種別ごとの出荷：ゆうパック予約・仮引受はゆうパック（郵便種別 0）、
        ''' 郵便予約はそれ以外、支店連携は支店連携区分 1、メール連携はお届け通知メールを送る（区分 1・宛先・追跡番号のある）出荷。
        ''' </summary>
        Public Function GetSosinData(dAccess As DataAccess, kubun As String, processID As String, withDeleted As Boolean) As DataTable
            ' kubun selects, by position, both the sent-date column and the shipment filter. For
            ' example, "4" gives saki_renkeisoshin_ymd with shiten_renkei_kbn = '1'. Kinds 1 and 3
            ' share yoyakumake_ymd and differ only in yubin_sbt. A value outside 1 to 5 fails on
            ' the array index, and non-numeric text fails in CInt.
            Dim sentColumn = New String() {"yoyakumake_ymd", "khikiukemake_ymd", "yoyakumake_ymd", "saki_renkeisoshin_ymd", "oguchifdmake_ymd"}(CInt(kubun) - 1)
            Dim kind = New String() {"T070DpcPlnTrxHer_1.yubin_sbt = '0'", "T070DpcPlnTrxHer_1.yubin_sbt = '0'", "T070DpcPlnTrxHer_1.yubin_sbt <> '0'",
                "T070DpcPlnTrxHer_2.shiten_renkei_kbn = '1'", "T070DpcPlnTrxHer_1.goirai_todokemail_kbn = '1' AND T070DpcPlnTrxHer_1.goirai_mail1_adr <> '' AND T070DpcPlnTrxHer_1.tsuiseki_no <> ''"}(CInt(kubun) - 1)
            ' A shipment counts as unsent while its sent-date column in _3 is NULL.
            ' UpdateYoyakumakeYMD, UpdateKhikiukemakeYMD, UpdateRenkeisosinYMD and
            ' UpdateoguchifdmakeYMD set these columns to the current time, after which this query
            ' no longer returns the shipment.
            Dim condition = " AND T070DpcPlnTrxHer_1.com_member_id = " & Utility.SqlHelper.GetSqlCharForString(SystemContext.ComMemberID) &
                " AND T070DpcPlnTrxHer_1.com_pc_id = " & Utility.SqlHelper.GetSqlCharForString(SystemContext.ComPcID) & " AND " & kind &
                " AND T070DpcPlnTrxHer_3." & sentColumn & " IS NULL" & If(withDeleted, String.Empty, " AND T070DpcPlnTrxHer_3.del_kbn = '0'")
            ' In VB, Nothing compares equal to String.Empty, so both skip this filter. Any other
            ' value keeps only management numbers listed in T070WrkTblFwdDat for this machine and
            ' process.
            If processID <> String.Empty Then
                condition &= " AND T070DpcPlnTrxHer_1.kanri_no IN (SELECT value01 FROM T070WrkTblFwdDat WHERE machine_id = " &
                    Utility.SqlHelper.GetSqlCharForString(SystemContext.MachineId) & " AND process_id = " & Utility.SqlHelper.GetSqlCharForString(processID) & ")"
            End If
            ' The first slice's order sets the row order of the result. Slices 2 and 3 use the
            ' same condition, so their keys match existing rows and only add columns to them.
            Dim order = "T070DpcPlnTrxHer_1.kanri_no, T070DpcPlnTrxHer_1.meisai_no, T070DpcPlnTrxHer_1.meisai_eda_no, T070DpcPlnTrxBDw.meisai_no"
            Dim result = GetData(dAccess, 1, condition, order, True)
            ' Both sides need primary_key as their primary key so that Merge matches rows by it
            ' and copies columns onto the existing row instead of appending a new one.
            result.PrimaryKey = New DataColumn() {result.Columns("primary_key")}
            For n = 2 To 3
                Dim part = GetData(dAccess, n, condition, order, True)
                ' The seven key columns are dropped from slices 2 and 3 because result already has
                ' them from _1. Any other column name shared with _1 would take the later slice's
                ' value.
                For Each key In Keys
                    part.Columns.Remove(key)
                Next
                part.PrimaryKey = New DataColumn() {part.Columns("primary_key")}
                result.Merge(part)
            Next
            ' AcceptChanges marks every row Unchanged, so the merged table reports no pending
            ' edits to callers that check RowState.
            result.AcceptChanges()
            Return result
        End Function

        ''' <summary>追跡番号の出荷の管理番号（なければ空）</summary>
        Public Shared Function GetKanNoByTsuisekiNo(tsuisekiNo As String) As String
            Return ScalarByTsuisekiNo("kanri_no", tsuisekiNo)
        End Function

        ''' <summary>追跡番号の出荷のうち最も大きい管理番号（なければ空）</summary>
        Public Shared Function GetMaxKANRI_NO(tsuisekiNo As String) As String
            Return ScalarByTsuisekiNo("MAX(kanri_no)", tsuisekiNo)
        End Function

        ''' <summary>
        ''' expression is placed directly into the SELECT list, so callers pass a column or an
        ''' aggregate. Only the first row is read, so when several shipments share a tracking
        ''' number, the kanri_no returned is whichever row the database yields first.
        ''' </summary>
        Private Shared Function ScalarByTsuisekiNo(expression As String, tsuisekiNo As String) As String
            Using query = DataAccess.GetInstance().CreatePreparedQuery(
                "SELECT " & expression & " FROM T070DpcPlnTrxHer_1 WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id AND tsuiseki_no = :tsuiseki_no")
                query.SetString("com_member_id", SystemContext.ComMemberID)
                query.SetString("com_pc_id", SystemContext.ComPcID)
                query.SetString("tsuiseki_no", tsuisekiNo)
                Dim row = query.GetFirstRow()
                Return If(row Is Nothing, String.Empty, DBHelper.GetString(row(0)))
            End Using
        End Function

        ''' <summary>追跡状況（最新ステータス→集約、補助ステータス→明細、引受・配達完了・事故の日時）を出荷に反映する</summary>
        Public Shared Sub UpdateTsuisekiNo(dAccess As DataAccess, kanriNo As String, statusRow As DataRow, acdStatusLbkXst As String)
            ' All five columns are always in the SET list. A column missing from statusRow, or a
            ' date under eight characters, passes Nothing for that parameter instead of leaving
            ' the column out.
            SetColumns(dAccess, kanriNo, "3", {"hai_statussyuyaku_cd", "hai_statusmeisai_cd", "khikiuke_sagyo_ymd", "haikan_sagyo_ymd", "jiko_sagyo_ymd"},
                       {Field(statusRow, "TsuisekiInfoStatusCD"), Field(statusRow, "TsuisekiStatusHojoCD"), DateField(statusRow, "HikiukeDate"),
                        DateField(statusRow, "HikanDate"), DateField(statusRow, "JikoDate")})
        End Sub

        ''' <summary>事故となった出荷の追跡番号を外し、事故日時を記録する</summary>
        Public Shared Sub ClearTsuisekiNo(dAccess As DataAccess, kanriNo As String, statusRow As DataRow)
            ' These are two separate UPDATEs, on _1 and on _3. Any transaction around them comes
            ' from the caller through dAccess.
            SetColumns(dAccess, kanriNo, "1", {"tsuiseki_no"}, {Nothing})
            SetColumns(dAccess, kanriNo, "3", {"jiko_sagyo_ymd"}, {DateField(statusRow, "JikoDate")})
        End Sub

        ''' <summary>入金済みの一括送金情報（送金額・入金日・経理日・決済種別）を出荷に反映する</summary>
        Public Shared Sub UpdDaibikiSokinJyoho(dAccess As DataAccess, kanriNo As String, seisanRow As DataRow)
            ' The fifth value stamps daibikisokin_sagyo_ymd with the current time; the other four
            ' are read from seisanRow by column name.
            SetColumns(dAccess, kanriNo, "3", {"matome_sokin_amn", "matome_nyukin_ymd", "matome_keiri_ymd", "matome_kessai_sbt", "daibikisokin_sagyo_ymd"},
                       {Field(seisanRow, "SokinPrice"), Field(seisanRow, "NyukinDate"), Field(seisanRow, "KeiriDate"), Field(seisanRow, "KessaiSbt"), Now()})
        End Sub

        ''' <summary>
        ''' The stamp methods below fill the sent-date columns that GetSosinData tests:
        ''' saki_renkeisoshin_ymd for kubun 4, yoyakumake_ymd for 1 and 3, khikiukemake_ymd for 2
        ''' and oguchifdmake_ymd for 5.
        ''' </summary>
        Public Shared Sub UpdateRenkeisosinYMD(dAccess As DataAccess, kanriNo As String)
            SetColumns(dAccess, kanriNo, "3", {"saki_renkeisoshin_ymd"}, {Now()})
        End Sub

        Public Shared Sub UpdateYoyakumakeYMD(dAccess As DataAccess, kanriNo As String)
            SetColumns(dAccess, kanriNo, "3", {"yoyakumake_ymd"}, {Now()})
        End Sub

        Public Shared Sub UpdateKhikiukemakeYMD(dAccess As DataAccess, kanriNo As String)
            SetColumns(dAccess, kanriNo, "3", {"khikiukemake_ymd"}, {Now()})
        End Sub

        Public Shared Sub UpdateoguchifdmakeYMD(dAccess As DataAccess, kanriNo As String)
            SetColumns(dAccess, kanriNo, "3", {"oguchifdmake_ymd"}, {Now()})
        End Sub

        Public Shared Sub UpdateInputHojoKbn(dAccess As DataAccess, kanriNo As String, inputHojoKbn As String)
            SetColumns(dAccess, kanriNo, "3", {"input_hojo_kbn"}, {inputHojoKbn})
        End Sub

        ''' <summary>
        ''' The time comes from SqlHelper.GetNowDateTime. In a .NET custom format the slash is the
        ''' culture's date separator, so this text has the same shape as DateField's output.
        ''' </summary>
        Private Shared Function Now() As String
            Return Utility.SqlHelper.GetNowDateTime().ToString("yyyy/MM/dd HH:mm:ss")
        End Function

        ''' <summary>ログイン中の会員・PCの管理番号の行の列を更新する（表 T070DpcPlnTrxHer_n）</summary>
        Private Shared Sub SetColumns(dAccess As DataAccess, kanriNo As String, n As String, columns As String(), values As String())
            ' Each column name serves as both the SET target and the parameter name, so names must
            ' be real columns and distinct from com_member_id, com_pc_id and kanri_no. columns and
            ' values pair by index. The WHERE has no meisai_no, so every line and branch of the
            ' management number is updated.
            Using query = dAccess.CreatePreparedQuery(
                "UPDATE T070DpcPlnTrxHer_" & n & " SET " & String.Join(", ", columns.Select(Function(c) c & " = :" & c)) &
                " WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id AND kanri_no = :kanri_no")
                For i = 0 To columns.Length - 1
                    query.SetString(columns(i), values(i))
                Next
                query.SetString("com_member_id", SystemContext.ComMemberID)
                query.SetString("com_pc_id", SystemContext.ComPcID)
                query.SetString("kanri_no", kanriNo)
                query.ExecuteNoQuery()
            End Using
        End Sub

        Private Shared Function Field(row As DataRow, name As String) As String
            ' A column absent from the row's table yields Nothing rather than an exception, so a
            ' partial status or settlement row still produces a full value list.
            Return If(row.Table.Columns.Contains(name), DBHelper.GetString(row(name)), Nothing)
        End Function

        ''' <summary>yyyyMMdd[HHmmss] の項目を日時の文字列に（空・なしは Nothing）</summary>
        Private Shared Function DateField(row As DataRow, name As String) As String
            ' Missing or blank text, and anything shorter than eight characters, gives Nothing.
            ' Eight digits are padded with six zeros to midnight, twelve digits get 00 seconds,
            ' and characters past the fourteenth are dropped. Text that is not digits in the
            ' yyyyMMddHHmmss layout throws FormatException from ParseExact.
            Dim text = If(Field(row, name), String.Empty).Trim()
            If text.Length < 8 Then Return Nothing
            Return DateTime.ParseExact(text.PadRight(14, "0"c).Substring(0, 14), "yyyyMMddHHmmss", Nothing).ToString("yyyy/MM/dd HH:mm:ss")
        End Function

        ''' <summary>ログイン中の会員・PCの管理番号の行を表 tableName から削除する</summary>
        Public Sub DeleteTableData(dAccess As DataAccess, kanriNo As String, tableName As String)
            ' tableName is placed into the SQL text as given, so it must name a table with
            ' com_member_id, com_pc_id and kanri_no columns. Every row of the management number is
            ' removed, whatever its meisai_no.
            Using query = dAccess.CreatePreparedQuery(
                "DELETE FROM " & tableName & " WHERE com_member_id = :com_member_id AND com_pc_id = :com_pc_id AND kanri_no = :kanri_no")
                query.SetString("com_member_id", SystemContext.ComMemberID)
                query.SetString("com_pc_id", SystemContext.ComPcID)
                query.SetString("kanri_no", kanriNo)
                query.ExecuteNoQuery()
            End Using
        End Sub

        ''' <summary>
        ''' Inserts into _1 and _2 write every non-Nothing field the table has, including all seven
        ''' Keys.
        ''' </summary>
        Public Sub InsertHeadData_1(dAccess As DataAccess, head As HeadRow)
            WriteRow(dAccess, "T070DpcPlnTrxHer_1", head, Keys, True)
        End Sub

        Public Sub InsertHeadData_2(dAccess As DataAccess, head As HeadRow)
            WriteRow(dAccess, "T070DpcPlnTrxHer_2", head, Keys, True)
        End Sub

        ''' <summary>連携で受けたヘッダ3を登録する（旧形式 "1" では新形式の項目が Nothing のまま書かれない）</summary>
        Public Sub InsertHeadData_3_SyukkaRenkeiData(dAccess As DataAccess, head As HeadRow, syukkaRenkeiDatakbn As String)
            WriteRow(dAccess, "T070DpcPlnTrxHer_3", head, Keys, True)
        End Sub

        ''' <summary>
        ''' On update, the seven Keys locate the row and are never themselves changed.
        ''' </summary>
        Public Sub UpdateHeadData_1(dAccess As DataAccess, head As HeadRow)
            WriteRow(dAccess, "T070DpcPlnTrxHer_1", head, Keys, False)
        End Sub

        Public Sub UpdateHeadData_2(dAccess As DataAccess, head As HeadRow)
            WriteRow(dAccess, "T070DpcPlnTrxHer_2", head, Keys, False)
        End Sub

        ''' <summary>連携で受けたヘッダ3を更新する（isPrintUpdate が False なら印刷日時の列は変えない）</summary>
        Public Sub UpdateHeadData_3_SyukkaRenkeiData(dAccess As DataAccess, head As HeadRow, syukkaRenkeiDatakbn As String, isPrintUpdate As Boolean)
            ' An empty except list writes every set field. Otherwise okuriprint_ymd and
            ' hikaeprint_ymd are left out even when the HeadRow carries them.
            WriteRow(dAccess, "T070DpcPlnTrxHer_3", head, Keys, False, If(isPrintUpdate, New String() {}, {"okuriprint_ymd", "hikaeprint_ymd"}))
        End Sub

        ''' <summary>
        ''' 行クラスの項目のうち表にある列を挿入（isInsert）またはキーで更新する。Nothing の項目と except の列は書かず、
        ''' 空文字は NULL にする（送り手の NULL は空の要素で届く）。
        ''' </summary>
        Friend Shared Sub WriteRow(dAccess As DataAccess, tableName As String, row As Object, keyColumns As String(), isInsert As Boolean, Optional except As String() = Nothing)
            ' WHERE 1 = 0 returns no rows but gives the table's columns, which decide which fields
            ' can be written.
            Dim schema As New DataTable
            Using query = dAccess.CreatePreparedQuery("SELECT * FROM " & tableName & " WHERE 1 = 0")
                query.Fill(schema)
            End Using
            ' A field is kept only if the table has that column, its value is not Nothing and it
            ' is not in except. Empty strings are kept here and turned into NULL below.
            Dim values = row.GetType().GetFields().Where(Function(f) schema.Columns.Contains(f.Name) AndAlso f.GetValue(row) IsNot Nothing AndAlso
                                                             (except Is Nothing OrElse Not except.Contains(f.Name))).ToDictionary(Function(f) f.Name, Function(f) CStr(f.GetValue(row)))
            ' Insert lists every kept field. Update puts non-key fields in SET and all keyColumns
            ' in WHERE, binding the keys from the same dictionary. Every key field must therefore
            ' be non-Nothing, and at least one non-key field must be set. For example, keys plus
            ' koshin_ymd give SET koshin_ymd = :koshin_ymd WHERE com_member_id = :com_member_id
            ' AND …
            Dim sql = If(isInsert,
                "INSERT INTO " & tableName & " (" & String.Join(", ", values.Keys) & ") VALUES (" & String.Join(", ", values.Keys.Select(Function(k) ":" & k)) & ")",
                "UPDATE " & tableName & " SET " & String.Join(", ", values.Keys.Except(keyColumns).Select(Function(k) k & " = :" & k)) &
                " WHERE " & String.Join(" AND ", keyColumns.Select(Function(k) k & " = :" & k)))
            Using query = dAccess.CreatePreparedQuery(sql)
                For Each pair In values
                    ' An empty string is bound as Nothing to store NULL. A key field holding an
                    ' empty string is bound the same way.
                    query.SetString(pair.Key, If(pair.Value = String.Empty, Nothing, pair.Value))
                Next
                query.ExecuteNoQuery()
            End Using
        End Sub

    End Class

End Namespace
