' Builds the rows for a report that prints recipient, sender, tracking, delivery and product data.
' One SQL SELECT, written in either Access or SQL Server syntax, joins three parts of a shipment
' record with code-master, detail and member dictionary tables. GetData fills a table from that
' query, then walks its rows in result order. Consecutive rows that share kanri_no, meisai_no and
' meisai_eda_no are merged into one output row carrying up to five product names and quantities.
' Each output row also gets formatted postal codes, a barcode tracking string, formatted dates and
' one joined remarks text.
Imports System.Text
Imports Byd.Connection
Imports System.Globalization
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

''' <summary>
''' Report data source whose only member here is the GetData override; the caller gets back a
''' DataTable with one row per shipment piece.
''' </summary>
Public Class Ent420107I01R04
    Inherits EntReportDataBase

    ''' <summary>レポートデータの取得メソッド</summary>
    ''' <param name="form">画面フォーム</param>
    Public Overrides Function GetData(ByRef form As ReportPrintForm) As DataTable
        ' meisaiDr is the output row currently being filled, and it stays set across loop
        ' iterations so that later rows of the same group can add products to it. headDr is the
        ' returned table, despite its name.
        Dim meisaiDr As DataRow
        Dim headDr As DataTable
        Dim tableHe As DataTable
        Dim MHERE As New StringBuilder
        ' Key of the previous input row; starting empty means the first row always opens a new
        ' group unless its key is also empty.
        Dim group_condition As String = String.Empty
        ' Sequence number written to meisaiNo, one per output row.
        Dim lintMeisaiRSNO As Integer = 0
        ' If the query returns no rows, this column-less empty table is what the method returns.
        headDr = New DataTable
        tableHe = New DataTable
        meisaiDr = Nothing
        Dim Tracking_No As String = String.Empty
        Dim tsuiseki_no_BefourSuf As String = String.Empty
        Dim tsuiseki_no_StartSuf As String = String.Empty

        MHERE.AppendLine("SELECT ")

        ' Placeholder columns (meisaiNo, systemdate1, tsuiseki_no_Bar, tekiyou, shohin_nm1..5,
        ' shohin_suryo1..5) exist only so the in-memory loop has somewhere to write.
        MHERE.AppendLine("    '' AS meisaiNo")
        MHERE.AppendLine("    ,'' AS systemdate1")
        ' The expression from ConvertSqlDate lands in systemdate, which the loop later reformats
        ' into systemdate1.
        MHERE.AppendLine("    ," + Utility.SqlHelper.ConvertSqlDate() + " AS systemdate")
        MHERE.AppendLine("    ,H1.com_member_id AS RID")
        ' The login name is placed into the SQL text as a literal, so each single quote is doubled
        ' to keep the string closed correctly.
        MHERE.AppendLine("    , '" + Replace(SystemContext.LoginUserNM, "'", "''") + "'  AS loginuser_nm")
        '届け先郵便番号
        MHERE.AppendLine("    ,H1.todoke_kokyaku_zip ")
        '仕分番号
        MHERE.AppendLine("    ,H3.shiwake_no ")
        '届け先電話番号
        MHERE.AppendLine("    ,H1.todoke_kokyaku_tel ")
        '届け先住所１
        MHERE.AppendLine("    ,H1.todoke_kokyaku_adr1")
        '届け先住所２
        MHERE.AppendLine("    ,H1.todoke_kokyaku_adr2")
        '届け先住所３
        MHERE.AppendLine("    ,H1.todoke_kokyaku_adr3")
        '届け先名称１
        MHERE.AppendLine("    ,H1.todoke_kokyaku1_nm ")
        '届け先名称２
        MHERE.AppendLine("    ,H1.todoke_kokyaku2_nm ")
        '届け先敬称区分
        MHERE.AppendLine("    ,COD.code_nm  as todoke_keisho_kbn")
        '届け先顧客キーコード
        MHERE.AppendLine("    ,H1.todoke_kokyaku_key_cd ")
        '依頼郵便番号
        MHERE.AppendLine("    ,H1.goirai_kokyaku_zip ")
        '依頼電話番号
        MHERE.AppendLine("    ,H1.goirai_kokyaku_tel ")
        '依頼住所１
        MHERE.AppendLine("    ,H1.goirai_kokyaku_adr1 ")
        '依頼住所２
        MHERE.AppendLine("    ,H1.goirai_kokyaku_adr2 ")
        '依頼住所３
        MHERE.AppendLine("    ,H1.goirai_kokyaku_adr3 ")
        '依頼名称１
        MHERE.AppendLine("    ,H1.goirai_kokyaku1_nm  ")
        '依頼名称２
        MHERE.AppendLine("    ,H1.goirai_kokyaku2_nm  ")
        '依頼敬称区分
        MHERE.AppendLine("    ,COD2.code_nm  as goirai_keisho_kbn")
        '依頼顧客キーコード
        MHERE.AppendLine("    ,H1.goirai_kokyaku_key_cd ")
        '追跡番号
        MHERE.AppendLine("    ,H1.tsuiseki_no ")
        '追跡番号（バーコード用）
        MHERE.AppendLine("    ,'' as tsuiseki_no_Bar")
        'お客さま管理番号
        MHERE.AppendLine("    ,H1.okyakusama_kanri_no ")
        '配送予定日
        MHERE.AppendLine("    ,H1.haisoyoteidd_ymd ")
        '配達指定日
        MHERE.AppendLine("    ,H2.haitatsushitei_ymd ")
        '配達指定時間帯
        MHERE.AppendLine("    ,COD3.code_nm as haitatsushitei_zon_kbn ")
        '代引区分
        MHERE.AppendLine("    , H1.daibiki_sbt")
        '代引金額
        MHERE.AppendLine("    ,H3.daibiki_shinadai_kingaku ")
        '損害要償額
        MHERE.AppendLine("    ,H2.songaiyosyo_amn ")
        '商品名
        MHERE.AppendLine("    ,BD.shohin_nm ")
        '種類 
        If SystemContext.SysInfo.SQLType = 0 Then
            ' SQLType 0 picks Access syntax (IIF, ISNULL with one argument, str). Any other value
            ' picks SQL Server syntax. Both branches must yield the same column names, because the
            ' loop reads them by name.
            MHERE.AppendLine(",")
            'Access
            MHERE.AppendLine("    IIF(H1.daibiki_sbt ='1', '代引','') +")
            ' yubin_sbt is a concatenation. It adds "代引" when daibiki_sbt is '1', then the
            ' registered-mail code name when kakitome_security_sbt is '1' or '2', then the
            ' mail-type code name for types 0/1/9, or else the literal '郵便'.
            MHERE.AppendLine("    IIF(H1.kakitome_security_sbt in('1','2'), MST_KAKITOME.code_nm,'') +")
            ' For the 0/1/9 types this text comes from the MST_YUBIN lookup joined further down.
            MHERE.AppendLine("    IIF(H1.yubin_sbt in('0','1','9'), MST_YUBIN.code_nm,'郵便') AS yubin_sbt ")
            '重量・サイズ
            MHERE.AppendLine("    ,IIF(H1.yubin_sbt in('0','9') , COD4.code_nm , str(H2.shohin_jyuryo_amn) + 'g') AS size_kbn_shohin_jyuryo_amn")
            '商品数量
            MHERE.AppendLine("    ,IIF(ISNULL(BD.shohin_suryo), 0, BD.shohin_suryo) AS shohin_suryo")
            '摘要（空欄で設定し、ループ処理内で設定）
            MHERE.AppendLine(", '' AS tekiyou")
            ' tekiyou_1 to tekiyou_8 are each either a short label or ''. The loop joins the
            ' non-empty ones into tekiyou.
            MHERE.AppendLine("   , IIF(H2.waremono_kbn='1', 'こわれもの', '') AS tekiyou_1 ")
            MHERE.AppendLine("   , IIF(H2.namamono_kbn='1', 'なまもの', '') AS tekiyou_2 ")
            MHERE.AppendLine("   , IIF(H2.binrui_kbn='1', 'ビン類', '') AS tekiyou_3 ")
            MHERE.AppendLine("   , IIF(H2.sakasama_ng_kbn='1', '逆さま厳禁', '') AS tekiyou_4 ")
            MHERE.AppendLine("   , IIF(H2.shitadumi_ng_kbn='1', '下積み厳禁', '') AS tekiyou_5 ")
            ' horei_sbt '2' maps to 冷凍, '1' to チルド, and anything else to empty.
            MHERE.AppendLine("   , IIF(H1.horei_sbt='2', '冷凍', IIF(H1.horei_sbt='1', 'チルド', ''))  AS tekiyou_6")
            ' haitatsushitei_sbt maps '1' to 速達, both '2' and '6' to 配達日指定, '7' to 翌配ワイド and '8'
            ' to 当日配達; other values give ''.
            MHERE.AppendLine("   , IIF(H2.haitatsushitei_sbt='1', '速達' ")
            MHERE.AppendLine("   , IIF(H2.haitatsushitei_sbt='2', '配達日指定' ")
            MHERE.AppendLine("   , IIF(H2.haitatsushitei_sbt='6', '配達日指定' ")
            MHERE.AppendLine("   , IIF(H2.haitatsushitei_sbt='7', '翌配ワイド' ")
            MHERE.AppendLine("   , IIF(H2.haitatsushitei_sbt='8', '当日配達'   ")
            MHERE.AppendLine("   , ''))))) AS tekiyou_7 ")
            ' The ELSE branch means tekiyou_8 is never empty, so the joined remarks always hold at
            ' least 持込 or 集荷.
            MHERE.AppendLine("   , IIF(H2.sashidashi_kbn='1', '持込', '集荷') AS tekiyou_8 ")
            '記事
            MHERE.AppendLine("    ,IIF(ISNULL(H2.kiji1_nm), IIF(ISNULL(H2.kiji2_nm), '', H2.kiji2_nm), H2.kiji1_nm + IIF(ISNULL(H2.kiji2_nm),'', '/' + H2.kiji2_nm)) AS kiji_nm")
        Else
            ' SQL Server branch; it mirrors the Access expressions above column for column.
            MHERE.AppendLine(",")
            'SQLServer
            MHERE.AppendLine("    CASE WHEN H1.daibiki_sbt ='1' THEN '代引' ELSE '' END +")
            ' Two string parts are joined here with + after the 代引 part.
            MHERE.AppendLine("    CASE WHEN H1.kakitome_security_sbt in('1','2') THEN MST_KAKITOME.code_nm ELSE '' END+")
            ' The column alias follows END directly, without AS.
            MHERE.AppendLine("    CASE WHEN H1.yubin_sbt in('0','1','9') THEN MST_YUBIN.code_nm  ELSE '郵便' END yubin_sbt ")
            '重量・サイズ
            MHERE.AppendLine("    ,CASE WHEN H1.yubin_sbt in('0','9') THEN COD4.code_nm ELSE Convert(NVARCHAR(100),H2.shohin_jyuryo_amn) + 'g' END AS size_kbn_shohin_jyuryo_amn")
            '商品数量
            MHERE.AppendLine("    ,ISNULL(BD.shohin_suryo,0) AS shohin_suryo")
            '摘要（空欄で設定し、ループ処理内で設定）
            MHERE.AppendLine(",'' AS tekiyou")
            ' These are the same eight flag-to-label mappings as the IIF chain in the Access
            ' branch.
            MHERE.AppendLine("    , CASE WHEN H2.waremono_kbn='1' THEN 'こわれもの' ELSE '' END tekiyou_1")
            MHERE.AppendLine("    , CASE WHEN H2.namamono_kbn='1' THEN 'なまもの' ELSE '' END tekiyou_2")
            MHERE.AppendLine("    , CASE WHEN H2.binrui_kbn='1' THEN 'ビン類' ELSE '' END tekiyou_3")
            MHERE.AppendLine("    , CASE WHEN H2.sakasama_ng_kbn='1' THEN '逆さま厳禁' ELSE '' END tekiyou_4")
            MHERE.AppendLine("    , CASE WHEN H2.shitadumi_ng_kbn='1' THEN '下積み厳禁' ELSE '' END tekiyou_5")
            MHERE.AppendLine("    , CASE WHEN H1.horei_sbt='1' THEN 'チルド' WHEN H1.horei_sbt='2' THEN '冷凍' ELSE '' END tekiyou_6")
            MHERE.AppendLine("    , CASE WHEN H2.haitatsushitei_sbt='1' THEN '速達' ")
            MHERE.AppendLine("           WHEN H2.haitatsushitei_sbt='2' THEN '配達日指定' ")
            MHERE.AppendLine("           WHEN H2.haitatsushitei_sbt='6' THEN '配達日指定' ")
            MHERE.AppendLine("           WHEN H2.haitatsushitei_sbt='7' THEN '翌配ワイド' ")
            MHERE.AppendLine("           WHEN H2.haitatsushitei_sbt='8' THEN '当日配達' ")
            MHERE.AppendLine("           ELSE '' END tekiyou_7")
            ' Any sashidashi_kbn other than '1', including NULL, yields 集荷.
            MHERE.AppendLine("    , CASE WHEN H2.sashidashi_kbn='1' THEN '持込' ELSE '集荷' END tekiyou_8")
            '記事
            MHERE.AppendLine("    , CASE WHEN (ISNULL(H2.kiji1_nm,'') <> '' and ISNULL(H2.kiji2_nm,'') <> '') THEN ISNULL(H2.kiji1_nm,'') + '/' + ISNULL(H2.kiji2_nm,'') ELSE ISNULL(H2.kiji1_nm,'') + ISNULL(H2.kiji2_nm,'') END kiji_nm")
        End If
        ' Built from four MFPD code columns reached through MLD. When no valid MFPD row matches,
        ' the join leaves these columns NULL. This is a separate value from RID, which comes from
        ' H1.com_member_id.
        MHERE.AppendLine("  ,MFPD.ent_cod + MFPD.bes_cod + MFPD.dep001_cod + MFPD.dep002_cod AS com_member_id")
        ' kanri_no, meisai_no and meisai_eda_no are the three parts of the group key the loop
        ' builds.
        MHERE.AppendLine("  ,H1.kanri_no")
        MHERE.AppendLine("  ,H1.meisai_no")
        MHERE.AppendLine("  ,H1.meisai_eda_no")
        '商品名
        MHERE.AppendLine("  ,'' AS shohin_nm1")
        ' Products 2 to 5 are filled only from later rows of the same group.
        MHERE.AppendLine("  ,'' AS shohin_nm2")
        MHERE.AppendLine("  ,'' AS shohin_nm3")
        MHERE.AppendLine("  ,'' AS shohin_nm4")
        MHERE.AppendLine("  ,'' AS shohin_nm5")
        '商品数量
        MHERE.AppendLine("  ,'' AS shohin_suryo1")
        ' The quantity slots pair one-to-one with shohin_nm1..5.
        MHERE.AppendLine("  ,'' AS shohin_suryo2")
        MHERE.AppendLine("  ,'' AS shohin_suryo3")
        MHERE.AppendLine("  ,'' AS shohin_suryo4")
        MHERE.AppendLine("  ,'' AS shohin_suryo5")

        '依頼利用者・集荷依頼者の同一区分と個数
        MHERE.AppendLine("    ,H1.goirai_riyo_doitsu_kbn")
        ' The two same-person flags add 同一 to the remarks when either is '1'.
        MHERE.AppendLine("    ,H1.goirai_syuka_doitsu_kbn")
        ' yuso_kosu and yuso_kosu_eda_no feed the "複数個 n/total" remark.
        MHERE.AppendLine("    ,H2.sou_kosu")
        MHERE.AppendLine("    ,H2.yuso_kosu")
        MHERE.AppendLine("    ,H2.yuso_kosu_eda_no")
        ' Each join is wrapped in its own level of parentheses, as Access syntax requires when
        ' there are several joins. H2 and H3 are inner joins, so an H1 row with no matching H2 or
        ' H3 row is dropped.
        MHERE.AppendLine("FROM ((((((((((T070DpcPlnTrxHer_1 AS H1                          ")
        ' COD and COD2 look up the same code category, once for the recipient's honorific and once
        ' for the sender's.
        MHERE.AppendLine("            LEFT OUTER JOIN  T070CodMst AS COD                  ")
        MHERE.AppendLine("            ON (COD.syscode1 = '敬称区分'                        ")
        MHERE.AppendLine("            AND COD.code_no = H1.todoke_keisho_kbn )            ")
        MHERE.AppendLine("           )LEFT OUTER JOIN  T070CodMst AS COD2                 ")
        MHERE.AppendLine("            ON (COD2.syscode1 = '敬称区分'                       ")
        MHERE.AppendLine("            AND COD2.code_no = H1.goirai_keisho_kbn )           ")
        MHERE.AppendLine("           )LEFT OUTER JOIN  T070CodMst AS MST_KAKITOME         ")
        MHERE.AppendLine("            ON (MST_KAKITOME.syscode1 = '書留／セキュリティ／特定記録種別'")
        MHERE.AppendLine("            AND MST_KAKITOME.code_no = H1.kakitome_security_sbt )       ")
        MHERE.AppendLine("           )LEFT OUTER JOIN  T070CodMst AS MST_YUBIN            ")
        MHERE.AppendLine("            ON (MST_YUBIN.syscode1 = '郵便種別'                  ")
        MHERE.AppendLine("            AND MST_YUBIN.code_no = H1.yubin_sbt )              ")
        ' H2 must match H1 on all seven key columns, so there is at most one H2 row per piece if
        ' those keys are unique.
        MHERE.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_2 AS H2                 ")
        MHERE.AppendLine("            ON H1.com_member_id = H2.com_member_id              ")
        MHERE.AppendLine("            AND H1.com_pc_id = H2.com_pc_id                     ")
        MHERE.AppendLine("            AND H1.login_group_id = H2.login_group_id           ")
        MHERE.AppendLine("            AND H1.login_user_id = H2.login_user_id             ")
        MHERE.AppendLine("            AND H1.kanri_no = H2.kanri_no                       ")
        MHERE.AppendLine("            AND H1.meisai_no = H2.meisai_no                     ")
        MHERE.AppendLine("            AND H1.meisai_eda_no = H2.meisai_eda_no             ")
        MHERE.AppendLine("           )LEFT OUTER JOIN  T070CodMst AS COD3                 ")
        ' COD3 accepts a code from either of two time-zone categories.
        MHERE.AppendLine("            ON ((COD3.syscode1 = '配達時間帯区分'               ")
        MHERE.AppendLine("            OR COD3.syscode1 = '配達時間帯区分（郵便）')        ")
        MHERE.AppendLine("            AND COD3.code_no = H2.haitatsushitei_zon_kbn )      ")
        MHERE.AppendLine("           )LEFT OUTER JOIN  T070CodMst AS COD4                 ")
        ' COD4 likewise accepts a code from either the size category or the thickness category.
        MHERE.AppendLine("            ON ((COD4.syscode1 = '商品サイズ区分'               ")
        MHERE.AppendLine("            OR COD4.syscode1 = '商品厚さ区分')                  ")
        MHERE.AppendLine("            AND COD4.code_no = H2.size_kbn )                    ")
        MHERE.AppendLine("           )INNER JOIN T070DpcPlnTrxHer_3 AS H3                 ")
        MHERE.AppendLine("            ON H1.com_member_id = H3.com_member_id              ")
        MHERE.AppendLine("            AND H1.com_pc_id = H3.com_pc_id                     ")
        MHERE.AppendLine("            AND H1.login_group_id = H3.login_group_id           ")
        MHERE.AppendLine("            AND H1.login_user_id = H3.login_user_id             ")
        MHERE.AppendLine("            AND H1.kanri_no = H3.kanri_no                       ")
        MHERE.AppendLine("            AND H1.meisai_no = H3.meisai_no                     ")
        MHERE.AppendLine("            AND H1.meisai_eda_no = H3.meisai_eda_no             ")
        ' BD is matched on kanri_no but not on meisai_no. Each H1 row therefore pairs with every
        ' detail row under its kanri_no, and those pairs become the rows the loop merges into
        ' product slots.
        MHERE.AppendLine("           )LEFT OUTER JOIN T070DpcPlnTrxBDw AS BD                   ")
        MHERE.AppendLine("            ON H1.com_member_id = BD.com_member_id              ")
        MHERE.AppendLine("            AND H1.com_pc_id = BD.com_pc_id                     ")
        MHERE.AppendLine("            AND H1.login_group_id = BD.login_group_id           ")
        MHERE.AppendLine("            AND H1.login_user_id = BD.login_user_id             ")
        MHERE.AppendLine("            AND H1.kanri_no = BD.kanri_no                       ")
        ' MLD is joined from BD, not H1. Only dictionary rows whose apl_stt_ymd..apl_tmt_ymd range
        ' covers the ConvertSqlDataToLng value match.
        MHERE.AppendLine("           )LEFT OUTER JOIN T070MemberLinDic AS MLD             ")
        MHERE.AppendLine("            ON (BD.com_member_id = MLD.com_member_id             ")
        MHERE.AppendLine("            AND BD.com_pc_id = MLD.com_pc_id                    ")
        MHERE.AppendLine("            AND BD.login_user_id = MLD.login_user_id            ")
        MHERE.AppendLine("            AND MLD.apl_stt_ymd <=" + Utility.SqlHelper.ConvertSqlDataToLng())
        MHERE.AppendLine("            AND MLD.apl_tmt_ymd >=" + Utility.SqlHelper.ConvertSqlDataToLng() + ")")
        ' MFPD is reached only through MLD and is limited to kamotsu_sho_cd '601' and the same
        ' validity-range test.
        MHERE.AppendLine("           )LEFT OUTER JOIN T070MemberFarPdtDic AS MFPD         ")
        MHERE.AppendLine("            ON (MFPD.com_member_id = MLD.com_member_id            ")
        MHERE.AppendLine("            AND MFPD.com_pc_id = MLD.com_pc_id                   ")
        MHERE.AppendLine("            AND MFPD.far_mot_cd = MLD.far_mot_cd                 ")
        MHERE.AppendLine("            AND MFPD.kamotsu_sho_cd = '601'                      ")
        MHERE.AppendLine("            AND MFPD.apl_stt_ymd <=" + Utility.SqlHelper.ConvertSqlDataToLng())
        MHERE.AppendLine("            AND MFPD.apl_tmt_ymd >=" + Utility.SqlHelper.ConvertSqlDataToLng() + ")")
        ' 1=1 lets every later condition be appended with a leading AND.
        MHERE.AppendLine("WHERE 1=1 ")
        ' Only H3 rows with del_kbn '0' are kept.
        MHERE.AppendLine(" AND H3.del_kbn = '0'                                ")

        ' Adds the condition built from the form's lstKANRI_NO list, written against alias H1.
        MHERE.AppendLine(GetKANRI_NOConditions(form.lstKANRI_NO, "H1"))

        'ソート機能
        MHERE.AppendLine(Me.GetSortString(form).Replace("T070DpcPlnTrxHer_1", "H1").Replace("T070DpcPlnTrxHer_3", "H3"))
        ' This text starts with a comma, so the sort string above must already end with ORDER BY
        ' and at least one key. Putting the piece and detail numbers last keeps each piece's items
        ' together and in line order.
        MHERE.AppendLine(",H1.meisai_no,H1.meisai_eda_no,BD.meisai_no")

        Try
            ' Using disposes the query object once the fill finishes, even if the fill throws.
            Using query As PreparedQuery = DataAccess.GetInstance.CreatePreparedQuery(MHERE.ToString)
                query.Fill(tableHe)
            End Using
            ' Reached only after a successful fill. If the fill throws, control goes to the Catch
            ' block and this call is skipped.
            T070DpcPlnTrxHer.DelWorkTable(m_WK_KEY)

            ' With zero rows the loop is skipped and the empty headDr from the top is returned.
            If tableHe.Rows.Count > 0 Then

                ' intBlock is the number of the product slot filled last for the current group.
                Dim intBlock As Integer = 1
                Dim strTekiyou As String = String.Empty
                ' Holds the piece count read from yuso_kosu for the current row.
                Dim intYuso_kosu As Integer = 0

                ' The first output row is numbered 1.
                lintMeisaiRSNO = 1

                '#テーブルの追加
                '最終的にデータ表示用のテーブル
                tableHe.Columns.Add("group_condition")

                'データ表示用のテーブル
                headDr = tableHe.Clone

                ''ループ処理を行いデータを設定する
                For Each wBeforeDr As DataRow In tableHe.Rows

                    '追跡番号の余分な文字を削除
                    Tracking_No = Utility.Core.ReplaceNullValueAsString(wBeforeDr("tsuiseki_no"), String.Empty)
                    ' Hyphens and surrounding spaces are stripped before the length test, so
                    ' "1234-5678-9012" counts as 12 characters.
                    Tracking_No = Tracking_No.Replace("-", String.Empty).Trim
                    ' A 12-character number is wrapped in "A" on both sides and an 11-character
                    ' one in "C". For example "123456789012" becomes "A123456789012A". Any other
                    ' length is passed through bare.
                    If Tracking_No.Length = 12 Then
                        tsuiseki_no_StartSuf = "A"
                        tsuiseki_no_BefourSuf = "A"
                    ElseIf Tracking_No.Length = 11 Then
                        tsuiseki_no_StartSuf = "C"
                        tsuiseki_no_BefourSuf = "C"
                    Else
                        tsuiseki_no_StartSuf = ""
                        tsuiseki_no_BefourSuf = ""
                    End If
                    ' This is written on the input row and carried into the output row by the
                    ' ItemArray copy.
                    wBeforeDr("tsuiseki_no_Bar") = String.Format("{0}{1}{2}", tsuiseki_no_StartSuf, Tracking_No, tsuiseki_no_BefourSuf)

                    '郵便番号の整形
                    '届け先郵便番号
                    Dim zip_format As String = String.Empty
                    ' NULL becomes "", and the trimmed value replaces the original even when it is
                    ' not reformatted.
                    zip_format = Utility.Core.ReplaceNullValueAsString(wBeforeDr("todoke_kokyaku_zip"), String.Empty).Trim
                    wBeforeDr("todoke_kokyaku_zip") = zip_format
                    ' Only exactly seven characters get a hyphen: "1234567" becomes "123-4567".
                    If zip_format.Length = 7 Then
                        wBeforeDr("todoke_kokyaku_zip") = zip_format.Substring(0, 3) + "-" + zip_format.Substring(3)
                    End If
                    '依頼郵便番号
                    zip_format = Utility.Core.ReplaceNullValueAsString(wBeforeDr("goirai_kokyaku_zip"), String.Empty).Trim
                    ' The sender postal code goes through the same steps as the recipient code.
                    wBeforeDr("goirai_kokyaku_zip") = zip_format
                    If zip_format.Length = 7 Then
                        wBeforeDr("goirai_kokyaku_zip") = zip_format.Substring(0, 3) + "-" + zip_format.Substring(3)
                    End If

                    '摘要の設定項目を初期化
                    strTekiyou = String.Empty

                    ' The group key is kanri_no, meisai_no and meisai_eda_no, and a null becomes an empty string.
                    wBeforeDr("group_condition") = String.Empty
                    ' The separator keeps keys apart. kanri_no "K1" with meisai_no "1" and eda "0"
                    ' gives "K1|1|0".
                    wBeforeDr("group_condition") += Utility.Core.ReplaceNullValueAsString(wBeforeDr("kanri_no"), String.Empty)
                    wBeforeDr("group_condition") += "|" + Utility.Core.ReplaceNullValueAsString(wBeforeDr("meisai_no"), String.Empty)
                    wBeforeDr("group_condition") += "|" + Utility.Core.ReplaceNullValueAsString(wBeforeDr("meisai_eda_no"), String.Empty)

                    '商品名と数量を設定
                    If group_condition <> wBeforeDr("group_condition").ToString Then
                        '管理番号が前の行と異なる場合は新規行を追加

                        meisaiDr = headDr.NewRow
                        ' The ItemArray copy works only because headDr was cloned after
                        ' group_condition was added, so both tables have the same columns in the
                        ' same order.
                        meisaiDr.ItemArray = wBeforeDr.ItemArray

                        '商品名1、数量1を新しい行に設定
                        intBlock = 1

                        ' The first row of a group always fills slot 1.
                        meisaiDr("shohin_nm1") = wBeforeDr("shohin_nm")
                        ' Slot 1's quantity comes from the first row of the group; slots 2 to 5
                        ' come from the rows that follow.
                        meisaiDr("shohin_suryo1") = wBeforeDr("shohin_suryo")

                        ' Later rows are compared only with this key, so rows of one group must be
                        ' adjacent in the result order, or they split into separate output rows.
                        group_condition = wBeforeDr("group_condition").ToString

                        '明細ごとのデータ用のテーブルには新しい行を追加
                        meisaiDr("meisaiNo") = lintMeisaiRSNO
                        '番号にカウントアップする
                        lintMeisaiRSNO = lintMeisaiRSNO + 1

                        ''システム年月日の設定
                        Dim jpDateCalendar = New CultureInfo("ja-JP")
                        ' Setting the Japanese calendar on a ja-JP culture makes "gg" print the
                        ' era name and "yy" the year within that era.
                        Dim jpCalendar = New JapaneseCalendar
                        jpDateCalendar.DateTimeFormat.Calendar = jpCalendar
                        ' Only the first row of a group is reformatted, since merged rows never
                        ' reach this code.
                        If Not DBHelper.GetString(meisaiDr("systemdate")) = "" Then meisaiDr("systemdate1") = CDate(meisaiDr("systemdate")).ToString("ggyy年MM月dd日", jpDateCalendar)
                        ' The stored 8-digit number is split by a custom numeric format, so
                        ' 12345678 becomes "1234/56/78".
                        If Not DBHelper.GetString(meisaiDr("haisoyoteidd_ymd")).Trim = "" Then meisaiDr("haisoyoteidd_ymd") = DBHelper.GetInt(meisaiDr("haisoyoteidd_ymd")).ToString("####/##/##")
                        If Not DBHelper.GetString(meisaiDr("haitatsushitei_ymd")).Trim = "" Then meisaiDr("haitatsushitei_ymd") = DBHelper.GetInt(meisaiDr("haitatsushitei_ymd")).ToString("####/##/##")

                        '摘要の設定
                        If Utility.Core.ReplaceNullValueAsString(wBeforeDr("tekiyou_1"), String.Empty).Length > 0 Then strTekiyou += wBeforeDr("tekiyou_1") + "、"
                        ' Each non-empty label is followed by "、". For example, flags 1 and 8
                        ' alone give "こわれもの、集荷、" before the final comma is removed.
                        If Utility.Core.ReplaceNullValueAsString(wBeforeDr("tekiyou_2"), String.Empty).Length > 0 Then strTekiyou += wBeforeDr("tekiyou_2") + "、"
                        If Utility.Core.ReplaceNullValueAsString(wBeforeDr("tekiyou_3"), String.Empty).Length > 0 Then strTekiyou += wBeforeDr("tekiyou_3") + "、"
                        If Utility.Core.ReplaceNullValueAsString(wBeforeDr("tekiyou_4"), String.Empty).Length > 0 Then strTekiyou += wBeforeDr("tekiyou_4") + "、"
                        If Utility.Core.ReplaceNullValueAsString(wBeforeDr("tekiyou_5"), String.Empty).Length > 0 Then strTekiyou += wBeforeDr("tekiyou_5") + "、"
                        If Utility.Core.ReplaceNullValueAsString(wBeforeDr("tekiyou_6"), String.Empty).Length > 0 Then strTekiyou += wBeforeDr("tekiyou_6") + "、"
                        If Utility.Core.ReplaceNullValueAsString(wBeforeDr("tekiyou_7"), String.Empty).Length > 0 Then strTekiyou += wBeforeDr("tekiyou_7") + "、"
                        If Utility.Core.ReplaceNullValueAsString(wBeforeDr("tekiyou_8"), String.Empty).Length > 0 Then strTekiyou += wBeforeDr("tekiyou_8") + "、"

                        '依頼利用者と集荷依頼者が同一の場合
                        If Utility.Core.ReplaceNullValueAsString(wBeforeDr("goirai_riyo_doitsu_kbn"), String.Empty) = "1" OrElse
                            Utility.Core.ReplaceNullValueAsString(wBeforeDr("goirai_syuka_doitsu_kbn"), String.Empty) = "1" Then
                            ' This is appended after the eight flag labels.
                            strTekiyou &= "同一、"
                        End If

                        ' NULL or a non-number falls back to 0, which skips the multi-piece text.
                        intYuso_kosu = Utility.Core.ReplaceNullValueAsInteger(wBeforeDr("yuso_kosu"), 0)
                        '複数個 xx/xx個というフォーマットにする
                        If intYuso_kosu > 1 Then
                            ' Only counts above 1 print, for example piece 2 of 3.
                            Dim total As Integer = intYuso_kosu
                            Dim cur As Integer = Utility.Core.ReplaceNullValueAsInteger(wBeforeDr("yuso_kosu_eda_no"), 0)
                            ' Width 3 right-aligns each number: cur 2 and total 3 give "複数個   2/
                            ' 3、".
                            strTekiyou &= String.Format("複数個 {0,3:D}/{1,3:D}、", cur, total)
                        End If

                        ' This guard matters only when nothing was appended; tekiyou_8 normally
                        ' makes the text non-empty.
                        If strTekiyou.Length > 0 Then
                            ' Drops the trailing "、".
                            meisaiDr("tekiyou") = strTekiyou.Remove(strTekiyou.Length - 1, 1)
                        End If

                        '代引き以外の場合、代引き金額は印字しない
                        If Not (Utility.Core.ReplaceNullValueAsString(wBeforeDr("daibiki_sbt"), String.Empty).Equals("1")) Then
                            ' For any daibiki_sbt other than "1", including NULL, the amount is
                            ' blanked so it does not print.
                            meisaiDr("daibiki_shinadai_kingaku") = DBNull.Value
                        End If

                        'テーブルに行を追加する
                        headDr.Rows.Add(meisaiDr)
                    Else
                        '管理番号が前の行と同一の場合

                        intBlock += 1

                        ' Only slots 2 to 5 exist. A sixth or later row of the same group
                        ' increments intBlock but matches no case, so that product is not shown.
                        ' The output row was already added to headDr, so these assignments show up
                        ' in the returned table.
                        Select Case intBlock
                            Case 2
                                meisaiDr("shohin_nm2") = wBeforeDr("shohin_nm")
                                meisaiDr("shohin_suryo2") = wBeforeDr("shohin_suryo")
                            Case 3
                                meisaiDr("shohin_nm3") = wBeforeDr("shohin_nm")
                                meisaiDr("shohin_suryo3") = wBeforeDr("shohin_suryo")
                            Case 4
                                meisaiDr("shohin_nm4") = wBeforeDr("shohin_nm")
                                meisaiDr("shohin_suryo4") = wBeforeDr("shohin_suryo")
                            Case 5
                                meisaiDr("shohin_nm5") = wBeforeDr("shohin_nm")
                                ' This is the last product slot.
                                meisaiDr("shohin_suryo5") = wBeforeDr("shohin_suryo")
                        End Select

                    End If

                Next ''データ設定ループ end

            End If

            'データ表示用のテーブルを返却
            Return headDr
        Catch ex As Exception
            ' Any query or formatting exception goes back to the caller, and no partial table is
            ' returned.
            Throw ex
        End Try

    End Function


End Class
