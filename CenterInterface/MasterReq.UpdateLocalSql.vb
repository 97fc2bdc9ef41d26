' Builds the text of one SQL UPDATE statement against a local table, chosen by the integer kbn,
' from the columns of a DataRow received by MasterReq. Most values go through
' Core.ReplaceNullValueAsString with String.Empty as the fallback and then through
' SqlHelper.GetSqlCharForString. A few columns are fixed literals or come from SystemContext or a
' class member instead of the row. The record start column in the WHERE clause goes through
' GetSqlNumberForString, which parses it as a Long, so a bad value there throws before any SQL
' text is returned. The caller receives only a string and is responsible for running it.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Byd.DataConnection
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Byd

Partial Public Class MasterReq
    Inherits BaseRequest

    ''' <summary>
    '''  UPDATE文取得
    ''' </summary>
    Private Function UpdateLocalTblSQL(ByVal kbn As Integer, ByVal dr As DataRow) As String
        ' The StringBuilder is only appended to inside a matching Case, so a kbn that none of the
        ' cases lists (for example 8 or -1) returns String.Empty rather than raising an error;
        ' callers that execute the result should expect that.
        Dim SQL As New System.Text.StringBuilder
        ' Cases 0 to 7 each update exactly one table, keyed at least by member id, with most cases
        ' also matching on a record start value. Case 50 is a table-wide update that ignores the
        ' row.
        Select Case kbn
            Case 0
                'T70_会員マスタ辞書
                SQL.Append(" UPDATE T070MemberDic SET ")
                ' The end column apl_tmt_ymd is written through GetSqlCharForString, while
                ' apl_stt_ymd in the WHERE clause goes through GetSqlNumberForString. The two
                ' record-period columns are therefore rendered differently, and an edit to one
                ' should not assume the other's form.
                SQL.Append("     apl_tmt_ymd  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("RcdAplTmtYmd"), String.Empty)))
                SQL.Append("    ,pc_discrm_cd  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientPslCptDiscrmCod"), String.Empty)))
                SQL.Append("    ,com_member_nm  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberNme"), String.Empty)))
                SQL.Append("    ,com_pc_nm  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientPslCptNme"), String.Empty)))
                SQL.Append("    ,trd_stop_kbn  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("SrvTrdStatusDiv"), String.Empty)))
                SQL.Append("    ,platform_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientTmlPlformIds"), String.Empty)))
                ' db_sbt is not read from the row; it is the string form of
                ' SystemContext.SysInfo.SQLType on the machine building the SQL, so the same row
                ' produces different text on clients with a different SQLType.
                SQL.Append("    ,db_sbt  = " & SqlHelper.GetSqlCharForString(SystemContext.SysInfo.SQLType.ToString))
                Dim env_kbn As String = ""
                ' The comparison is exact and case sensitive after the null fallback. An
                ' IntConnctFlg of "1" gives env_kbn "0". Null, empty, "0", " 1" or any other text
                ' all give env_kbn "1".
                If Core.ReplaceNullValueAsString(dr("IntConnctFlg"), String.Empty).Equals("1") = True Then
                    env_kbn = "0" 'イントラ
                Else
                    env_kbn = "1" 'イントラ以外
                End If
                SQL.Append("    ,env_kbn  = " & SqlHelper.GetSqlCharForString(env_kbn))
                SQL.Append("    ,acd_status_lbk_xst  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("AcdStsLnkageFlg"), String.Empty)))
                SQL.Append("    ,tel_dic_use_kbn  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("TelDirUtlFlg"), String.Empty)))
                SQL.Append("    ,mlt_add_mode_kbn  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("MltItmAddJdgFlg"), String.Empty)))
                SQL.Append("    ,cst_xst  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientSftCstmizDiv"), String.Empty)))
                SQL.Append("    ,cst_biko  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientSftCstmizRmk"), String.Empty)))
                SQL.Append("    ,FrzUtlPbyFlg  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("FrzUtlPbyFlg"), String.Empty)))
                ' ReservOptUtlPbyFlg is always written as '1', whatever the row holds; unlike the
                ' neighbouring flags there is no source column for it here.
                SQL.Append("    ,ReservOptUtlPbyFlg  = '1'")
                SQL.Append("    ,QRCodePriChrUtlPbyFlg  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("QRCodePriChrUtlPbyFlg"), String.Empty)))
                SQL.Append("    ,NumWthYuhMalUtlPbyFlg  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("NumWthYuhMalUtlPbyFlg"), String.Empty)))
                SQL.Append("    ,LblLyoutrFncUtlPbyFlg  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblLyoutrFncUtlPbyFlg"), String.Empty)))
                SQL.Append("    ,ReservLnkageUtlPbyFlg  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ReservLnkageUtlPbyFlg"), String.Empty)))
                SQL.Append("    ,FixLnkageUtlPbyFlg  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("FixLnkageUtlPbyFlg"), String.Empty)))
                ' Every case from 0 to 7 stamps koshin_ymd with SqlHelper.ConvertSqlDate and sets
                ' both koshin_login columns to a single space, so these updates do not record a
                ' real user.
                SQL.Append("    ,koshin_ymd  = " & SqlHelper.ConvertSqlDate())
                SQL.Append("    ,koshin_login_group_id  = ' ' ")
                SQL.Append("    ,koshin_login_user_id  = ' ' ")
                ' The row is located by member id, client PC id and record start value. If no
                ' local row matches these keys, the UPDATE simply affects zero rows, and nothing
                ' in this method detects that.
                SQL.Append(" WHERE com_member_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberNum"), String.Empty)))
                SQL.Append(" AND   com_pc_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientPslCptIds"), String.Empty)))
                ' RcdAplSttYmd must be plain digits, optionally padded with white space. Empty
                ' text, a sign or any other character makes Long.Parse throw inside
                ' GetSqlNumberForString, and the whole method fails for this row.
                SQL.Append(" AND   apl_stt_ymd  = " & GetSqlNumberForString(Core.ReplaceNullValueAsString(dr("RcdAplSttYmd"), String.Empty)))
            Case 1
                'T70_会員マスタ遠隔輸送辞書
                SQL.Append(" UPDATE T070MemberFarDic SET ")
                SQL.Append("     apl_tmt_ymd  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("RcdAplTmtYmd"), String.Empty)))
                ' Case 1 updates the remote-transport dictionary; its key adds far_mot_cd (from
                ' CliCodLinkngIds) to the member, PC and start-value key used in case 0.
                SQL.Append("    ,mot_far_nm  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("CliCodLinkngNme"), String.Empty)))
                SQL.Append("    ,opt_fix_dat_kbn  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("FixOptPbyFlg"), String.Empty)))
                SQL.Append("    ,far_clc_pby_flg  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("FarClcPbyFlg"), String.Empty)))
                SQL.Append("    ,shop_cop_cd  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LbrCorCod"), String.Empty)))
                SQL.Append("    ,shop_cd  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LbrOBsCod"), String.Empty)))
                ' FarClcPbyFlg, LbrCorCod and LbrOBsCod receive the same source values as
                ' far_clc_pby_flg, shop_cop_cd and shop_cd just above. Both members of each pair
                ' are written by this statement, so a change to one source mapping should be made
                ' to its twin as well.
                SQL.Append("    ,FarClcPbyFlg  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("FarClcPbyFlg"), String.Empty)))
                SQL.Append("    ,LbrCorCod  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LbrCorCod"), String.Empty)))
                SQL.Append("    ,LbrOBsCod  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LbrOBsCod"), String.Empty)))
                SQL.Append("    ,koshin_ymd  = " & SqlHelper.ConvertSqlDate())
                SQL.Append("    ,koshin_login_group_id  = ' ' ")
                SQL.Append("    ,koshin_login_user_id  = ' ' ")
                SQL.Append(" WHERE com_member_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberNum"), String.Empty)))
                SQL.Append(" AND   com_pc_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientPslCptIds"), String.Empty)))
                SQL.Append(" AND   far_mot_cd  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("CliCodLinkngIds"), String.Empty)))
                ' As in case 0, a non-numeric RcdAplSttYmd throws here before the statement is
                ' complete.
                SQL.Append(" AND   apl_stt_ymd  = " & GetSqlNumberForString(Core.ReplaceNullValueAsString(dr("RcdAplSttYmd"), String.Empty)))
            Case 2
                'T70_会員マスタ遠隔輸送商品辞書
                Dim FarCodPbyFlg As String = Core.ReplaceNullValueAsString(dr("shinsei160"), String.Empty)
                ' The derived code depends only on whether shinsei160 is exactly "00". For
                ' example, "00" gives "1", while "01", empty or null give "2". The result is then
                ' written to two columns below.
                If FarCodPbyFlg = "00" Then
                    FarCodPbyFlg = "1"
                Else
                    FarCodPbyFlg = "2"
                End If
                SQL.Append(" UPDATE T070MemberFarPdtDic SET ")
                SQL.Append("     apl_tmt_ymd  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("RcdAplTmtYmd"), String.Empty)))
                SQL.Append("    ,ent_cod  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("CliEntCod"), String.Empty)))
                SQL.Append("    ,bes_cod  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("CliBEsCod"), String.Empty)))
                SQL.Append("    ,dep001_cod  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("CliDep001Cod"), String.Empty)))
                SQL.Append("    ,dep002_cod  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("CliDep002Cod"), String.Empty)))
                ' shinnsei098 feeds both unchin_disp_kahi_flg and the shinnsei098 column, so the
                ' two columns always end up equal after this update.
                SQL.Append("    ,unchin_disp_kahi_flg  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("shinnsei098"), String.Empty)))
                ' lbl_prt_member_pay_cd and LblPrtMemberPytMtdCod both take the code derived from
                ' shinsei160 above, never the raw row value.
                SQL.Append("    ,lbl_prt_member_pay_cd  = " & SqlHelper.GetSqlCharForString(FarCodPbyFlg))
                SQL.Append("    ,shinnsei098  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("shinnsei098"), String.Empty)))
                SQL.Append("    ,LblPrtMemberPytMtdCod  = " & SqlHelper.GetSqlCharForString(FarCodPbyFlg))
                SQL.Append("    ,koshin_ymd  = " & SqlHelper.ConvertSqlDate())
                SQL.Append("    ,koshin_login_group_id  = ' ' ")
                SQL.Append("    ,koshin_login_user_id  = ' ' ")
                SQL.Append(" WHERE com_member_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberNum"), String.Empty)))
                SQL.Append(" AND   com_pc_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientPslCptIds"), String.Empty)))
                SQL.Append(" AND   far_mot_cd  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("CliCodLinkngIds"), String.Empty)))
                ' kamotsu_sho_cd is part of the key here. Product-level rows are matched by
                ' member, PC, far_mot_cd, the value from shinnsei298 and the start value together.
                SQL.Append(" AND   kamotsu_sho_cd = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("shinnsei298"), String.Empty)))
                SQL.Append(" AND   apl_stt_ymd  = " & GetSqlNumberForString(Core.ReplaceNullValueAsString(dr("RcdAplSttYmd"), String.Empty)))
            Case 3
                'T70_会員マスタブランチショップ連携辞書
                SQL.Append(" UPDATE T070MemberBchShpLnkageDic SET ")
                SQL.Append("     apl_tmt_ymd  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("RcdAplTmtYmd"), String.Empty)))
                ' Case 3 updates the branch-shop link dictionary. Besides the names and codes, it
                ' rewrites the full pick-up place block (postal number, three address lines, two
                ' names, honorific code, telephone) from the row on every update.
                SQL.Append("    ,lin_shop_nm  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("BchShpLnkgToSltNme"), String.Empty)))
                SQL.Append("    ,lin_shop_cop_cd  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("BchShpLnkageLbrCorCod"), String.Empty)))
                SQL.Append("    ,lin_shop_cd  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("BchShpLnkageLbrOBsCod"), String.Empty)))
                SQL.Append("    ,lin_shop_print_xst  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("HndlngOriLblPriChrXstFlg"), String.Empty)))
                ' use_kok_cd_flg and biz32_a through biz32_d are written from String.Empty, not
                ' from the row, so every case-3 update overwrites whatever those columns held.
                ' Only biz32_e takes a row value.
                SQL.Append("    ,use_kok_cd_flg  = " & SqlHelper.GetSqlCharForString(String.Empty))
                SQL.Append("    ,biz32_a  = " & SqlHelper.GetSqlCharForString(String.Empty))
                SQL.Append("    ,biz32_b  = " & SqlHelper.GetSqlCharForString(String.Empty))
                SQL.Append("    ,biz32_c  = " & SqlHelper.GetSqlCharForString(String.Empty))
                SQL.Append("    ,biz32_d  = " & SqlHelper.GetSqlCharForString(String.Empty))
                SQL.Append("    ,biz32_e  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("BchShpLnkgToMotCla"), String.Empty)))
                SQL.Append("    ,saki_zip  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("D08BchShpLnkagePckPkgPlcPslNum"), String.Empty)))
                SQL.Append("    ,saki_adr1  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("BchShpLnkPckPkgPlcAdrString1"), String.Empty)))
                SQL.Append("    ,saki_adr2  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("BchShpLnkPckPkgPlcAdrString2"), String.Empty)))
                SQL.Append("    ,saki_adr3  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("BchShpLnkPckPkgPlcAdrString3"), String.Empty)))
                SQL.Append("    ,saki_nm1  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("BchShpLnkagePckPkgPlcNme1"), String.Empty)))
                SQL.Append("    ,saki_nm2  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("BchShpLnkagePckPkgPlcNme2"), String.Empty)))
                SQL.Append("    ,saki_keisho_kbn  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("BchShpLnkagePckPkgPlcAdsCod"), String.Empty)))
                SQL.Append("    ,saki_tel  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("BchShpLnkPckPkgPlcTelNumString"), String.Empty)))
                SQL.Append("    ,koshin_ymd  = " & SqlHelper.ConvertSqlDate())
                SQL.Append("    ,koshin_login_group_id  = ' ' ")
                SQL.Append("    ,koshin_login_user_id  = ' ' ")
                SQL.Append(" WHERE com_member_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberNum"), String.Empty)))
                SQL.Append(" AND   com_pc_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientPslCptIds"), String.Empty)))
                ' The key adds login_user_id (ClientUsPIds) and lin_shop_seq (shinnsei116), so
                ' each user and link sequence is updated separately.
                SQL.Append(" AND   login_user_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientUsPIds"), String.Empty)))
                SQL.Append(" AND   lin_shop_seq = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("shinnsei116"), String.Empty)))
                SQL.Append(" AND   apl_stt_ymd  = " & GetSqlNumberForString(Core.ReplaceNullValueAsString(dr("RcdAplSttYmd"), String.Empty)))
            Case 4
                'T70_会員マスタ商品別ブランチショップ連携辞書
                SQL.Append(" UPDATE T070MemberPdtBchShpLnkageDic SET ")
                ' Case 4 sets no apl_tmt_ymd and has no apl_stt_ymd condition.
                ' GetSqlNumberForString is never called here, and the update applies to every
                ' record period that matches the remaining key columns.
                SQL.Append("     ent_cod  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("CliEntCod"), String.Empty)))
                SQL.Append("    ,bes_cod  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("CliBEsCod"), String.Empty)))
                SQL.Append("    ,dep001_cod  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("CliDep001Cod"), String.Empty)))
                SQL.Append("    ,dep002_cod  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("CliDep002Cod"), String.Empty)))
                SQL.Append("    ,koshin_ymd  = " & SqlHelper.ConvertSqlDate())
                SQL.Append("    ,koshin_login_group_id  = ' ' ")
                SQL.Append("    ,koshin_login_user_id  = ' ' ")
                SQL.Append(" WHERE com_member_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberNum"), String.Empty)))
                SQL.Append(" AND   com_pc_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientPslCptIds"), String.Empty)))
                SQL.Append(" AND   login_user_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientUsPIds"), String.Empty)))
                ' lin_shop_seq and kamotsu_sho_cd come from shinnsei300 and shinnsei301, which are
                ' different source columns from those case 3 and case 2 use for the same key
                ' names.
                SQL.Append(" AND   lin_shop_seq  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("shinnsei300"), String.Empty)))
                SQL.Append(" AND   kamotsu_sho_cd  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("shinnsei301"), String.Empty)))
            Case 5
                '会員_持込場所マスタ連携辞書
                SQL.Append(" UPDATE T070MemberHndlngPlcLnkageDic SET ")
                ' Case 5 describes a pairing between an originating member/PC/user and a hand-in
                ' place member/PC/user. The moto_ columns take the names from the "1" source
                ' columns, and the syu_ columns take them from the "2" columns.
                SQL.Append("     moto_com_member_nm  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberFlyNme1"), String.Empty)))
                SQL.Append("    ,moto_com_pc_nm      = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberFstNme1"), String.Empty)))
                SQL.Append("    ,moto_login_user_nm  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtUsPNme1"), String.Empty)))
                SQL.Append("    ,syu_entry_nm        = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("HndlngPlcNme"), String.Empty)))
                SQL.Append("    ,syu_com_member_nm   = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberFlyNme2"), String.Empty)))
                SQL.Append("    ,syu_com_pc_nm       = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberFstNme2"), String.Empty)))
                SQL.Append("    ,syu_login_user_nm   = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtUsPNme2"), String.Empty)))
                SQL.Append("    ,apl_tmt_ymd         = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("RcdAplTmtYmd"), String.Empty)))
                SQL.Append("    ,ScrLstDspOrdNum        = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ScrLstDspOrdNum"), String.Empty)))
                SQL.Append("    ,PytClnHndlngPlcDiv    = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("PytClnHndlngPlcDiv"), String.Empty)))
                SQL.Append("    ,TrcNumClnHndlngPlcDiv = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("TrcNumClnHndlngPlcDiv"), String.Empty)))
                SQL.Append("    ,koshin_ymd  = " & SqlHelper.ConvertSqlDate())
                SQL.Append("    ,koshin_login_group_id  = ' ' ")
                SQL.Append("    ,koshin_login_user_id  = ' ' ")
                ' This key reads the Cln-prefixed columns for the originating side and the
                ' HndlngPlc-prefixed columns for the hand-in side, not the LblPrtMemberNum /
                ' ClientPslCptIds columns used by the other cases.
                SQL.Append(" WHERE com_member_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClnLblPrtMemberNum"), String.Empty)))
                SQL.Append(" AND   com_pc_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClnClientPslCptIds"), String.Empty)))
                SQL.Append(" AND   login_user_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClnClientUsPIds"), String.Empty)))
                SQL.Append(" AND   syu_com_member_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("HndlngPlcLblPrtMemberNum"), String.Empty)))
                SQL.Append(" AND   syu_com_pc_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("HndlngPlcClientPslCptIds"), String.Empty)))
                SQL.Append(" AND   syu_login_user_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("HndlngPlcClientUsPIds"), String.Empty)))
                SQL.Append(" AND   apl_stt_ymd = " & GetSqlNumberForString(Core.ReplaceNullValueAsString(dr("RcdAplSttYmd"), String.Empty)))
            Case 6
                '会員_追跡番号枠
                SQL.Append(" UPDATE T070MemberTuisekiNoWaku SET ")
                ' tsuiseki_no_kosu is passed through GetSqlCharForString like the text columns,
                ' even though UtlExpINo is not parsed or checked as a number here.
                SQL.Append("     tsuiseki_no_kosu  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("UtlExpINo"), String.Empty)))
                SQL.Append("    ,apl_tmt_ymd  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("RcdAplTmtYmd"), String.Empty)))
                SQL.Append("    ,koshin_ymd  = " & SqlHelper.ConvertSqlDate())
                SQL.Append("    ,koshin_login_group_id  = ' ' ")
                SQL.Append("    ,koshin_login_user_id  = ' ' ")
                SQL.Append(" WHERE com_member_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberNum"), String.Empty)))
                ' com_pc_id is taken from SystemContext.ComPcID rather than the row, and
                ' TsuisekiNoShikibetsuCD from the class member _TsuisekiNoShikibetsuCD. Whatever
                ' those hold at the moment this runs decides which rows the statement can touch.
                SQL.Append(" AND   com_pc_id  = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                SQL.Append(" AND   TsuisekiNoShikibetsuCD  = " & SqlHelper.GetSqlCharForString(_TsuisekiNoShikibetsuCD))
                ' KamotsuShohinCD comes from LblPriChrAsnForPdtCod, so each product code has its
                ' own tracking-number allowance row per record start value.
                SQL.Append(" AND   KamotsuShohinCD  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPriChrAsnForPdtCod"), String.Empty)))
                SQL.Append(" AND   apl_stt_ymd  = " & GetSqlNumberForString(Core.ReplaceNullValueAsString(dr("RcdAplSttYmd"), String.Empty)))
            Case 7
                'T70_会員マスタLIN辞書
                SQL.Append(" UPDATE T070MemberLinDic SET ")
                SQL.Append("     apl_tmt_ymd = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("RcdAplTmtYmd"), String.Empty)))
                SQL.Append("    ,login_user_nm = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtUsPNme"), String.Empty)))
                ' In case 7, far_mot_cd is an updated column rather than part of the key, whereas
                ' cases 1 and 2 use it to select the row.
                SQL.Append("    ,far_mot_cd = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("CliCodLinkngIds"), String.Empty)))
                SQL.Append("    ,siten_ren_kahi_kbn = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("shinnsei092"), String.Empty)))
                SQL.Append("    ,syu_print_kahi_kbn = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("HndlngPlcIssPbyFlg"), String.Empty)))
                ' Center_send_flg is reset to '0' on every case-7 update, whatever value it held
                ' before.
                SQL.Append("    ,Center_send_flg = '0' ")
                SQL.Append("    ,koshin_ymd = " & SqlHelper.ConvertSqlDate())
                SQL.Append("    ,koshin_login_group_id = ' ' ")
                SQL.Append("    ,koshin_login_user_id = ' ' ")
                ' The LIN dictionary row is keyed by member, PC, login user and start value; as
                ' elsewhere, a non-numeric RcdAplSttYmd throws at the last condition.
                SQL.Append(" WHERE com_member_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberNum"), String.Empty)))
                SQL.Append(" AND   com_pc_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientPslCptIds"), String.Empty)))
                SQL.Append(" AND   login_user_id  = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientUsPIds"), String.Empty)))
                SQL.Append(" AND   apl_stt_ymd  = " & GetSqlNumberForString(Core.ReplaceNullValueAsString(dr("RcdAplSttYmd"), String.Empty)))
            Case 50
                ' Case 50 never reads dr, so any row value is accepted. It switches
                ' syu_print_kahi_kbn from '1' to '0' on every row of T070MemberLinDic that
                ' currently has '1', with no key condition and without touching the koshin_
                ' columns.
                SQL.Append(" update T070MemberLinDic set syu_print_kahi_kbn = '0' where syu_print_kahi_kbn = '1' ")
        End Select
        ' The text is returned unexecuted. Its content is whatever the matching Case appended, or
        ' an empty string when kbn matched nothing.
        Return SQL.ToString

    End Function

    ''' <summary>
    ''' Turns a digit string into an unquoted numeric SQL literal by round-tripping it through Long.
    ''' For example, "  00123 " is parsed to 123 and returned as "123", so leading zeros and
    ''' surrounding blanks disappear.
    ''' </summary>
    Private Shared Function GetSqlNumberForString(ByVal value As String) As String
        ' Only leading and trailing white space is allowed. No sign, decimal point or group
        ' separator is accepted, so "-5", "1.0" and "1,000" all throw FormatException, as does
        ' empty text.
        Dim styles As Globalization.NumberStyles = Globalization.NumberStyles.AllowLeadingWhite Or Globalization.NumberStyles.AllowTrailingWhite
        ' InvariantCulture is used on both parse and format, so the output does not vary with the
        ' client's regional settings. A value above Long.MaxValue throws OverflowException instead
        ' of being truncated.
        Return Long.Parse(value, styles, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

End Class
