' Builds the text of one SQL INSERT statement that copies a single DataRow of master data into one
' of eight local T070 tables, with the table picked by an integer code. Each branch lists its
' target columns and then appends the values in the same order, so the statement relies on
' position and not on names to pair them. Most values come from named row columns and are wrapped
' by SqlHelper.GetSqlCharForString. A few come from SystemContext, from a class field, or from
' fixed literals. Every branch ends with the same four audit columns. The method only builds the
' string. Running it is left to the caller.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.ExceptionManagement
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.Components.BizCommon

Partial Public Class MasterReq
    Inherits BaseRequest


    ''' <summary>
    ''' Returns the INSERT text for row dr, with kbn choosing the table: 0 member detail, 1
    ''' T070MemberFarDic, 2 T070MemberFarPdtDic, 3 T070MemberBchShpLnkageDic, 4
    ''' T070MemberPdtBchShpLnkageDic, 5 T070MemberHndlngPlcLnkageDic, 6 T070MemberTuisekiNoWaku, and
    ''' 7 or 8 T070MemberLinDic. The row must carry every column name that the chosen branch reads.
    ''' DataRow.Item(String) throws ArgumentException for a column the table does not have, so a row
    ''' shaped for one kbn can fail when passed with another.
    ''' </summary>
    Private Function InsertLocalTblSQL(ByVal kbn As Integer, ByVal dr As DataRow) As String


        ' Collects the statement piece by piece. Each fragment starts with a space or a leading
        ' comma, so the parts can be joined without adding separators.
        Dim sqlString As Text.StringBuilder = New System.Text.StringBuilder()
        ' Set only inside the kbn 0 branch, from IntConnctFlg. The other branches leave it unused.
        Dim ConnectorEnvKbn As String

        ' There is no Case Else. A kbn outside 0 to 8 appends nothing, and the method returns an
        ' empty string instead of throwing, so callers must not pass that result on as a
        ' statement.
        Select Case kbn
            ' Member detail row. The 27 column names below pair by position with the 27 values
            ' appended after VALUES. A column added or moved on one side must be matched at the
            ' same position on the other.
            Case 0 '会員詳細
                sqlString.Append(" INSERT INTO T070MemberDic ( ")
                sqlString.Append("     com_member_id ")
                sqlString.Append("    ,com_pc_id ")
                sqlString.Append("    ,apl_stt_ymd ")
                sqlString.Append("    ,apl_tmt_ymd ")
                sqlString.Append("    ,pc_discrm_cd ")
                sqlString.Append("    ,com_member_nm ")
                sqlString.Append("    ,com_pc_nm ")
                sqlString.Append("    ,trd_stop_kbn ")
                sqlString.Append("    ,platform_id ")
                sqlString.Append("    ,db_sbt ")
                sqlString.Append("    ,env_kbn ")
                sqlString.Append("    ,acd_status_lbk_xst ")
                sqlString.Append("    ,tel_dic_use_kbn ")
                sqlString.Append("    ,mlt_add_mode_kbn ")
                sqlString.Append("    ,cst_xst ")
                sqlString.Append("    ,cst_biko ")
                sqlString.Append("    ,FrzUtlPbyFlg ")
                sqlString.Append("    ,ReservOptUtlPbyFlg ")
                sqlString.Append("    ,QRCodePriChrUtlPbyFlg ")
                sqlString.Append("    ,NumWthYuhMalUtlPbyFlg ")
                sqlString.Append("    ,LblLyoutrFncUtlPbyFlg ")
                sqlString.Append("    ,ReservLnkageUtlPbyFlg ")
                sqlString.Append("    ,FixLnkageUtlPbyFlg ")
                sqlString.Append("    ,toroku_ymd ")
                sqlString.Append("    ,koshin_ymd ")
                sqlString.Append("    ,koshin_login_group_id ")
                sqlString.Append("    ,koshin_login_user_id ")
                sqlString.Append(" ) VALUES ( ")
                ' Every row-sourced value follows the same pattern. The column is read by name,
                ' passed through Core.ReplaceNullValueAsString with String.Empty as the fallback
                ' argument, and then turned into SQL text by SqlHelper.GetSqlCharForString.
                ' LblPrtMemberNum fills com_member_id here and in every other branch except kbn 5.
                sqlString.Append("     " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblPrtMemberNum"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClientPslCptIds"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("RcdAplSttYmd"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("RcdAplTmtYmd"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClientPslCptDiscrmCod"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblPrtMemberNme"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClientPslCptNme"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("SrvTrdStatusDiv"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClientTmlPlformIds"), String.Empty)))
                ' db_sbt is not read from the row. It holds the string form of the running
                ' client's configured SQLType, so the same source row can store different values
                ' on machines with different settings.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(SystemContext.SysInfo.SQLType.ToString()))
                ' env_kbn inverts IntConnctFlg. A value of exactly "1" stores "0", and anything
                ' else stores "1". For example, "1" gives "0", while "0", "01" or an empty string
                ' all give "1". String.Equals is an ordinal, case-sensitive compare, so a padded
                ' value such as "1 " also falls to "1".
                If Core.ReplaceNullValueAsString(dr.Item("IntConnctFlg"), String.Empty).Equals("1") Then
                    ConnectorEnvKbn = "0"
                Else
                    ConnectorEnvKbn = "1"
                End If
                ' Only the derived ConnectorEnvKbn reaches env_kbn. The raw IntConnctFlg value
                ' itself is not stored.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(ConnectorEnvKbn))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("AcdStsLnkageFlg"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("TelDirUtlFlg"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("MltItmAddJdgFlg"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClientSftCstmizDiv"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClientSftCstmizRmk"), String.Empty)))
                ' The value list keeps the column order. The next line, a literal, fills
                ' ReservOptUtlPbyFlg, the column listed between FrzUtlPbyFlg and
                ' QRCodePriChrUtlPbyFlg.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("FrzUtlPbyFlg"), String.Empty)))
                ' ReservOptUtlPbyFlg is always written as the literal '1', whatever the source row
                ' holds. The row has no ReservOptUtlPbyFlg lookup in this branch.
                sqlString.Append("    ,'1'")
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("QRCodePriChrUtlPbyFlg"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("NumWthYuhMalUtlPbyFlg"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblLyoutrFncUtlPbyFlg"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ReservLnkageUtlPbyFlg"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("FixLnkageUtlPbyFlg"), String.Empty)))
                ' toroku_ymd and koshin_ymd both take the text from SqlHelper.ConvertSqlDate,
                ' called once for each column. The same two calls close every branch, so a new row
                ' starts with identical registration and update values.
                sqlString.Append("    ," & SqlHelper.ConvertSqlDate())
                sqlString.Append("    ," & SqlHelper.ConvertSqlDate())
                ' The two update-login columns receive a single-space literal rather than an empty
                ' string, here and in every branch. The closing parenthesis on the next line ends
                ' the VALUES list.
                sqlString.Append("    ,' ' ")
                sqlString.Append("    ,' ' ")
                sqlString.Append(" ) ")

            ' Member fare row. There are 13 data values plus the four audit values, matching the
            ' 17 listed columns.
            Case 1
                sqlString.Append(" INSERT INTO T070MemberFarDic ( ")
                sqlString.Append("     com_member_id ")
                sqlString.Append("    ,com_pc_id ")
                sqlString.Append("    ,far_mot_cd ")
                sqlString.Append("    ,apl_stt_ymd ")
                sqlString.Append("    ,apl_tmt_ymd ")
                sqlString.Append("    ,mot_far_nm ")
                sqlString.Append("    ,opt_fix_dat_kbn ")
                sqlString.Append("    ,far_clc_pby_flg ")
                sqlString.Append("    ,shop_cop_cd ")
                sqlString.Append("    ,shop_cd ")
                sqlString.Append("    ,FarClcPbyFlg ")
                sqlString.Append("    ,LbrCorCod ")
                sqlString.Append("    ,LbrOBsCod ")
                sqlString.Append("    ,toroku_ymd ")
                sqlString.Append("    ,koshin_ymd ")
                sqlString.Append("    ,koshin_login_group_id ")
                sqlString.Append("    ,koshin_login_user_id ")
                sqlString.Append(" ) VALUES ( ")
                ' The first two values reuse the same source columns as kbn 0, LblPrtMemberNum and
                ' ClientPslCptIds. Rows of different kinds therefore share the com_member_id and
                ' com_pc_id key pair.
                sqlString.Append("     " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblPrtMemberNum"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClientPslCptIds"), String.Empty)))
                ' far_mot_cd is taken from CliCodLinkngIds. The same source column feeds
                ' far_mot_cd in kbn 2 and in kbn 7 or 8.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("CliCodLinkngIds"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("RcdAplSttYmd"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("RcdAplTmtYmd"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("CliCodLinkngNme"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("FixOptPbyFlg"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("FarClcPbyFlg"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LbrCorCod"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LbrOBsCod"), String.Empty)))
                ' This is the second use of FarClcPbyFlg, LbrCorCod and LbrOBsCod, now for the
                ' columns of the same names listed after shop_cd.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("FarClcPbyFlg"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LbrCorCod"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LbrOBsCod"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.ConvertSqlDate())
                sqlString.Append("    ," & SqlHelper.ConvertSqlDate())
                sqlString.Append("    ,' ' ")
                sqlString.Append("    ,' ' ")
                sqlString.Append(" ) ")

            ' Member fare-per-product row. The payment code is derived before the column list is
            ' written, because its value is needed twice in the VALUES part.
            Case 2
                ' TyakuniHarai is read from the column "shinsei160", spelled with a single n,
                ' unlike the "shinnsei..." columns read elsewhere. The row must carry that exact
                ' name.
                Dim TyakuniHarai As String = Core.ReplaceNullValueAsString(dr.Item("shinsei160"), String.Empty)
                ' The code collapses to two values. Exactly "00" becomes "1", and every other
                ' input becomes "2". For example, "00" gives "1", while "01", "10" or an empty
                ' string give "2".
                If TyakuniHarai = "00" Then
                    TyakuniHarai = "1"
                Else
                    TyakuniHarai = "2"
                End If

                sqlString.Append(" INSERT INTO T070MemberFarPdtDic ( ")
                sqlString.Append("     com_member_id ")
                sqlString.Append("    ,com_pc_id ")
                sqlString.Append("    ,far_mot_cd ")
                sqlString.Append("    ,kamotsu_sho_cd ")
                sqlString.Append("    ,apl_stt_ymd ")
                sqlString.Append("    ,apl_tmt_ymd ")
                sqlString.Append("    ,ent_cod ")
                sqlString.Append("    ,bes_cod ")
                sqlString.Append("    ,dep001_cod ")
                sqlString.Append("    ,dep002_cod ")
                ' The order here is shinnsei098, LblPrtMemberPytMtdCod, unchin_disp_kahi_flg,
                ' lbl_prt_member_pay_cd. The values below alternate between shinnsei098 and
                ' TyakuniHarai to match.
                sqlString.Append("    ,shinnsei098 ")
                sqlString.Append("    ,LblPrtMemberPytMtdCod ")
                sqlString.Append("    ,unchin_disp_kahi_flg ")
                sqlString.Append("    ,lbl_prt_member_pay_cd ")
                sqlString.Append("    ,toroku_ymd ")

                sqlString.Append("    ,koshin_ymd ")
                sqlString.Append("    ,koshin_login_group_id ")
                sqlString.Append("    ,koshin_login_user_id ")
                sqlString.Append(" ) VALUES ( ")
                sqlString.Append("     " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblPrtMemberNum"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClientPslCptIds"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("CliCodLinkngIds"), String.Empty)))
                ' kamotsu_sho_cd comes from shinnsei298. It sits fourth, after far_mot_cd, in both
                ' the column list and the value list.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("shinnsei298"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("RcdAplSttYmd"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("RcdAplTmtYmd"), String.Empty)))
                ' CliEntCod, CliBEsCod, CliDep001Cod and CliDep002Cod fill ent_cod, bes_cod,
                ' dep001_cod and dep002_cod in that order. The same four sources feed the same
                ' columns in kbn 4.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("CliEntCod"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("CliBEsCod"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("CliDep001Cod"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("CliDep002Cod"), String.Empty)))
                ' The shinnsei098 source column is written twice, to shinnsei098 here and to
                ' unchin_disp_kahi_flg two values later.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("shinnsei098"), String.Empty)))
                ' The derived "1" or "2" goes to LblPrtMemberPytMtdCod. The same value is written
                ' again below, to lbl_prt_member_pay_cd.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(TyakuniHarai))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("shinnsei098"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(TyakuniHarai))
                ' The final four values are the standard audit values: two ConvertSqlDate results
                ' and two single spaces.
                sqlString.Append("    ," & SqlHelper.ConvertSqlDate())

                sqlString.Append("    ," & SqlHelper.ConvertSqlDate())
                sqlString.Append("    ,' ' ")
                sqlString.Append("    ,' ' ")
                sqlString.Append(" ) ")

            ' Branch shipping linkage row. There are 24 data columns, and several are filled with
            ' blanks or from differently named source fields, so the value order is the only guide
            ' to which column each one lands in.
            Case 3
                sqlString.Append(" INSERT INTO T070MemberBchShpLnkageDic ( ")
                sqlString.Append("     com_member_id ")
                sqlString.Append("    ,com_pc_id ")
                sqlString.Append("    ,login_user_id ")
                sqlString.Append("    ,lin_shop_seq ")
                sqlString.Append("    ,apl_stt_ymd ")
                sqlString.Append("    ,apl_tmt_ymd ")
                sqlString.Append("    ,lin_shop_nm ")
                sqlString.Append("    ,lin_shop_cop_cd ")
                sqlString.Append("    ,lin_shop_cd ")
                sqlString.Append("    ,lin_shop_print_xst ")
                sqlString.Append("    ,use_kok_cd_flg ")
                sqlString.Append("    ,biz32_a ")
                sqlString.Append("    ,biz32_b ")
                sqlString.Append("    ,biz32_c ")
                sqlString.Append("    ,biz32_d ")
                sqlString.Append("    ,biz32_e ")
                sqlString.Append("    ,saki_zip ")
                sqlString.Append("    ,saki_adr1 ")
                sqlString.Append("    ,saki_adr2 ")
                sqlString.Append("    ,saki_adr3 ")
                sqlString.Append("    ,saki_nm1 ")
                sqlString.Append("    ,saki_nm2 ")
                sqlString.Append("    ,saki_keisho_kbn ")
                sqlString.Append("    ,saki_tel ")
                sqlString.Append("    ,toroku_ymd ")
                sqlString.Append("    ,koshin_ymd ")
                sqlString.Append("    ,koshin_login_group_id ")
                sqlString.Append("    ,koshin_login_user_id ")
                sqlString.Append(" ) VALUES ( ")
                sqlString.Append("     " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblPrtMemberNum"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClientPslCptIds"), String.Empty)))
                ' login_user_id comes from ClientUsPIds. lin_shop_seq, on the next line, comes
                ' from shinnsei116.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClientUsPIds"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("shinnsei116"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("RcdAplSttYmd"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("RcdAplTmtYmd"), String.Empty)))
                ' lin_shop_nm, lin_shop_cop_cd, lin_shop_cd and lin_shop_print_xst take, in order,
                ' BchShpLnkgToSltNme, the two BchShpLnkage...Cod columns and
                ' HndlngOriLblPriChrXstFlg.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("BchShpLnkgToSltNme"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("BchShpLnkageLbrCorCod"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("BchShpLnkageLbrOBsCod"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("HndlngOriLblPriChrXstFlg"), String.Empty)))
                ' By position, the five blank values that start here fill use_kok_cd_flg and
                ' biz32_a through biz32_d. They are not taken from the row. Each blank is passed
                ' through GetSqlCharForString in the same way as a row value.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(String.Empty))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(String.Empty))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(String.Empty))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(String.Empty))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(String.Empty))
                ' This sixth value after the print flag lands in biz32_e, not in a use_kok_cd_flg
                ' or saki column. It carries BchShpLnkgToMotCla.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("BchShpLnkgToMotCla"), String.Empty)))
                ' saki_zip through saki_tel are filled from the D08BchShpLnkagePckPkgPlc... and
                ' BchShpLnk...PckPkgPlc... columns, read in the order zip, three address lines,
                ' two names, address code and telephone.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("D08BchShpLnkagePckPkgPlcPslNum"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("BchShpLnkPckPkgPlcAdrString1"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("BchShpLnkPckPkgPlcAdrString2"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("BchShpLnkPckPkgPlcAdrString3"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("BchShpLnkagePckPkgPlcNme1"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("BchShpLnkagePckPkgPlcNme2"), String.Empty)))
                ' BchShpLnkagePckPkgPlcAdsCod lands in saki_keisho_kbn by position. saki_tel
                ' follows from BchShpLnkPckPkgPlcTelNumString.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("BchShpLnkagePckPkgPlcAdsCod"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("BchShpLnkPckPkgPlcTelNumString"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.ConvertSqlDate())
                sqlString.Append("    ," & SqlHelper.ConvertSqlDate())
                sqlString.Append("    ,' ' ")
                sqlString.Append("    ,' ' ")
                sqlString.Append(" ) ")

            ' Product branch shipping linkage row. It has 11 data columns plus the audit four, and
            ' it is the only branch whose validity dates are not read from the row.
            Case 4
                sqlString.Append(" INSERT INTO T070MemberPdtBchShpLnkageDic ( ")
                sqlString.Append("     com_member_id ")
                sqlString.Append("    ,com_pc_id ")
                sqlString.Append("    ,login_user_id ")
                sqlString.Append("    ,lin_shop_seq ")
                sqlString.Append("    ,kamotsu_sho_cd ")
                sqlString.Append("    ,apl_stt_ymd ")
                sqlString.Append("    ,apl_tmt_ymd ")
                sqlString.Append("    ,ent_cod ")
                sqlString.Append("    ,bes_cod ")
                sqlString.Append("    ,dep001_cod ")
                sqlString.Append("    ,dep002_cod ")
                sqlString.Append("    ,toroku_ymd ")
                sqlString.Append("    ,koshin_ymd ")
                sqlString.Append("    ,koshin_login_group_id ")
                sqlString.Append("    ,koshin_login_user_id ")
                sqlString.Append(" ) VALUES ( ")
                sqlString.Append("     " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblPrtMemberNum"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClientPslCptIds"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClientUsPIds"), String.Empty)))
                ' lin_shop_seq comes from shinnsei300 and kamotsu_sho_cd from shinnsei301. This
                ' differs from kbn 3, which reads shinnsei116 for lin_shop_seq.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("shinnsei300"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("shinnsei301"), String.Empty)))
                ' apl_stt_ymd and apl_tmt_ymd are fixed to the literal strings "20000101" and
                ' "99991231". Any RcdAplSttYmd or RcdAplTmtYmd in the row is ignored here.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString("20000101"))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString("99991231"))
                ' The four organisation codes follow the same source-to-column mapping as kbn 2.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("CliEntCod"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("CliBEsCod"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("CliDep001Cod"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("CliDep002Cod"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.ConvertSqlDate())
                sqlString.Append("    ," & SqlHelper.ConvertSqlDate())
                sqlString.Append("    ,' ' ")
                sqlString.Append("    ,' ' ")
                sqlString.Append(" ) ")
            ' Handling-place linkage row. It is the only branch keyed by Cln-prefixed source
            ' columns rather than LblPrtMemberNum, ClientPslCptIds and ClientUsPIds.
            Case 5

                ' The column list pairs a moto group of three names with a syu group of four
                ' names. The values below supply them in order from the ...1 fields, then
                ' HndlngPlcNme, then the ...2 fields.
                sqlString.Append(" INSERT INTO T070MemberHndlngPlcLnkageDic ( ")
                sqlString.Append("     com_member_id ")
                sqlString.Append("    ,com_pc_id ")
                sqlString.Append("    ,login_user_id ")
                sqlString.Append("    ,syu_com_member_id ")
                sqlString.Append("    ,syu_com_pc_id ")
                sqlString.Append("    ,syu_login_user_id ")
                sqlString.Append("    ,moto_com_member_nm ")
                sqlString.Append("    ,moto_com_pc_nm ")
                sqlString.Append("    ,moto_login_user_nm ")
                sqlString.Append("    ,syu_entry_nm ")
                sqlString.Append("    ,syu_com_member_nm ")
                sqlString.Append("    ,syu_com_pc_nm ")
                sqlString.Append("    ,syu_login_user_nm ")
                sqlString.Append("    ,apl_stt_ymd ")
                sqlString.Append("    ,apl_tmt_ymd ")
                sqlString.Append("    ,ScrLstDspOrdNum ")
                sqlString.Append("    ,PytClnHndlngPlcDiv ")
                sqlString.Append("    ,TrcNumClnHndlngPlcDiv ")
                sqlString.Append("    ,toroku_ymd ")
                sqlString.Append("    ,koshin_ymd ")
                sqlString.Append("    ,koshin_login_group_id ")
                sqlString.Append("    ,koshin_login_user_id ")
                sqlString.Append(" ) VALUES ( ")
                ' com_member_id, com_pc_id and login_user_id come from ClnLblPrtMemberNum,
                ' ClnClientPslCptIds and ClnClientUsPIds. The three syu id columns come from the
                ' HndlngPlc-prefixed versions of the same fields.
                sqlString.Append("     " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClnLblPrtMemberNum"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClnClientPslCptIds"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClnClientUsPIds"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("HndlngPlcLblPrtMemberNum"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("HndlngPlcClientPslCptIds"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("HndlngPlcClientUsPIds"), String.Empty)))
                ' LblPrtMemberFlyNme1, LblPrtMemberFstNme1 and LblPrtUsPNme1 fill
                ' moto_com_member_nm, moto_com_pc_nm and moto_login_user_nm.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblPrtMemberFlyNme1"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblPrtMemberFstNme1"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblPrtUsPNme1"), String.Empty)))
                ' syu_entry_nm takes HndlngPlcNme. The next three ...2 name fields fill
                ' syu_com_member_nm, syu_com_pc_nm and syu_login_user_nm.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("HndlngPlcNme"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblPrtMemberFlyNme2"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblPrtMemberFstNme2"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblPrtUsPNme2"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("RcdAplSttYmd"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("RcdAplTmtYmd"), String.Empty)))
                ' ScrLstDspOrdNum is passed through the same string path as the text columns, so
                ' it reaches the statement in the form GetSqlCharForString gives it.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ScrLstDspOrdNum"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("PytClnHndlngPlcDiv"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("TrcNumClnHndlngPlcDiv"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.ConvertSqlDate())
                sqlString.Append("    ," & SqlHelper.ConvertSqlDate())
                sqlString.Append("    ,' ' ")
                sqlString.Append("    ,' ' ")
                sqlString.Append(" ) ")
            ' Tracking-number row. Only three of its values come from the row besides the validity
            ' dates.
            Case 6 '会員追跡番号
                sqlString.Append(" INSERT INTO T070MemberTuisekiNoWaku ( ")
                sqlString.Append("     com_member_id ")
                sqlString.Append("    ,com_pc_id ")
                sqlString.Append("    ,TsuisekiNoShikibetsuCD ")
                sqlString.Append("    ,KamotsuShohinCD ")
                sqlString.Append("    ,tsuiseki_no_kosu ")
                sqlString.Append("    ,apl_stt_ymd ")
                sqlString.Append("    ,apl_tmt_ymd ")
                sqlString.Append("    ,toroku_ymd ")
                sqlString.Append("    ,koshin_ymd ")
                sqlString.Append("    ,koshin_login_group_id ")
                sqlString.Append("    ,koshin_login_user_id ")
                sqlString.Append(" ) VALUES ( ")
                sqlString.Append("     " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblPrtMemberNum"), String.Empty)))
                ' com_pc_id comes from SystemContext.ComPcID, not from the row's ClientPslCptIds.
                ' The stored key therefore depends on the client that runs the copy.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                ' TsuisekiNoShikibetsuCD is taken from the class field _TsuisekiNoShikibetsuCD,
                ' not from dr. That field must already hold the intended code when kbn 6 is built.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(_TsuisekiNoShikibetsuCD))
                ' KamotsuShohinCD comes from LblPriChrAsnForPdtCod, and tsuiseki_no_kosu, on the
                ' next line, comes from UtlExpINo.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblPriChrAsnForPdtCod"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("UtlExpINo"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("RcdAplSttYmd"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("RcdAplTmtYmd"), String.Empty)))
                ' The audit tail is the same as in the other branches.
                sqlString.Append("    ," & SqlHelper.ConvertSqlDate())
                sqlString.Append("    ," & SqlHelper.ConvertSqlDate())
                sqlString.Append("    ,' ' ")
                sqlString.Append("    ,' ' ")
                sqlString.Append(" ) ")

            ' kbn 7 and kbn 8 build the identical statement into T070MemberLinDic. Any difference
            ' between the two lies in the rows passed, not in this text.
            Case 7, 8 'Lin顧客情報
                sqlString.Append(" INSERT INTO T070MemberLinDic ( ")
                sqlString.Append("     com_member_id ")
                sqlString.Append("    ,com_pc_id ")
                sqlString.Append("    ,login_user_id ")
                sqlString.Append("    ,apl_stt_ymd ")
                sqlString.Append("    ,apl_tmt_ymd ")
                sqlString.Append("    ,login_user_nm ")
                sqlString.Append("    ,far_mot_cd ")
                sqlString.Append("    ,siten_ren_kahi_kbn ")
                sqlString.Append("    ,syu_print_kahi_kbn ")
                sqlString.Append("    ,Center_send_flg ")
                sqlString.Append("    ,center_send_ymd ")
                sqlString.Append("    ,toroku_ymd ")
                sqlString.Append("    ,koshin_ymd ")
                sqlString.Append("    ,koshin_login_group_id ")
                sqlString.Append("    ,koshin_login_user_id ")
                sqlString.Append(" ) VALUES ( ")
                sqlString.Append("     " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblPrtMemberNum"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClientPslCptIds"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("ClientUsPIds"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("RcdAplSttYmd"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("RcdAplTmtYmd"), String.Empty)))
                ' login_user_nm takes LblPrtUsPNme. far_mot_cd reuses CliCodLinkngIds, as in kbn 1
                ' and kbn 2.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("LblPrtUsPNme"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("CliCodLinkngIds"), String.Empty)))
                ' siten_ren_kahi_kbn comes from shinnsei092 and syu_print_kahi_kbn from
                ' HndlngPlcIssPbyFlg.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("shinnsei092"), String.Empty)))
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("HndlngPlcIssPbyFlg"), String.Empty)))
                ' Center_send_flg is copied from a row column of the same name, so rows for this
                ' branch carry the send state as it stood at the source.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr.Item("Center_send_flg"), String.Empty)))
                ' center_send_ymd is the only value in the method given to
                ' SqlHelper.GetSqlCharForDate. It is also the only one passed as the raw item,
                ' without Core.ReplaceNullValueAsString, so how a null here is written depends on
                ' GetSqlCharForDate.
                sqlString.Append("    ," & SqlHelper.GetSqlCharForDate(dr.Item("center_send_ymd")))
                sqlString.Append("    ," & SqlHelper.ConvertSqlDate())
                sqlString.Append("    ," & SqlHelper.ConvertSqlDate())
                sqlString.Append("    ,' ' ")
                sqlString.Append("    ,' ' ")
                sqlString.Append(" ) ")
        End Select

        ' For kbn 0 to 8 the result is a complete single INSERT statement without a trailing
        ' semicolon. For any other kbn it is an empty string.
        Return sqlString.ToString()

    End Function


End Class
