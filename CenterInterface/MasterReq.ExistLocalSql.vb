' Builds, for a table selector kbn, a SELECT COUNT(1) statement against one of eight local tables,
' with WHERE conditions filled from the given DataRow's columns. Text values go through
' SqlHelper.GetSqlCharForString. The RcdAplSttYmd value goes through GetSqlNumber, which checks
' that it parses as a whole number before it is embedded without quotes. Selector 6 takes the PC
' id from SystemContext.ComPcID and a code from the _TsuisekiNoShikibetsuCD field instead of from
' the row. A selector outside 0 to 7 matches no case and yields an empty string.
Imports System.Globalization
Imports System.Text
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Partial Public Class MasterReq
    Inherits BaseRequest

#Region "ローカルテーブルにデータが存在するSQL文を返す関数"
    ''' <summary>
    ''' ローカルテーブルに既存データが存在するかのSQL文を返す関数
    ''' </summary>
    Private Function ExistLocalTblDataSQL(ByVal kbn As Integer, ByVal dr As DataRow) As String
        ' The statement is built piece by piece, and every fragment starts with a space, so
        ' consecutive appends never run words together.
        Dim _sql As New StringBuilder

        ' Each case reads only the columns it names, so the DataRow must carry those columns for
        ' the chosen kbn; a missing column makes the DataRow indexer throw.
        Select Case kbn
            ' Keys on member id, PC id and application start value. Each column value first goes
            ' through ReplaceNullValueAsString with String.Empty as its fallback argument, then is
            ' quoted or number-checked.
            Case 0
                _sql.Append(" SELECT COUNT(1) FROM T070MemberDic ")
                _sql.Append(" WHERE com_member_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberNum"), String.Empty)))
                _sql.Append(" AND   com_pc_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientPslCptIds"), String.Empty)))
                _sql.Append(" AND   apl_stt_ymd = " & GetSqlNumber(Core.ReplaceNullValueAsString(dr("RcdAplSttYmd"), String.Empty)))
            ' Uses the same key as case 0, plus far_mot_cd taken from CliCodLinkngIds.
            Case 1
                _sql.Append(" SELECT COUNT(1) FROM T070MemberFarDic ")
                _sql.Append(" WHERE com_member_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberNum"), String.Empty)))
                _sql.Append(" AND   com_pc_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientPslCptIds"), String.Empty)))
                _sql.Append(" AND   far_mot_cd = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("CliCodLinkngIds"), String.Empty)))
                _sql.Append(" AND   apl_stt_ymd = " & GetSqlNumber(Core.ReplaceNullValueAsString(dr("RcdAplSttYmd"), String.Empty)))
            ' Extends the case 1 key with kamotsu_sho_cd taken from the shinnsei298 column.
            Case 2
                _sql.Append(" SELECT COUNT(1) FROM T070MemberFarPdtDic ")
                _sql.Append(" WHERE com_member_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberNum"), String.Empty)))
                _sql.Append(" AND   com_pc_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientPslCptIds"), String.Empty)))
                _sql.Append(" AND   far_mot_cd = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("CliCodLinkngIds"), String.Empty)))
                _sql.Append(" AND   kamotsu_sho_cd = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("shinnsei298"), String.Empty)))
                _sql.Append(" AND   apl_stt_ymd = " & GetSqlNumber(Core.ReplaceNullValueAsString(dr("RcdAplSttYmd"), String.Empty)))
            ' Keys on member, PC and login user, plus lin_shop_seq taken from shinnsei116.
            Case 3
                _sql.Append(" SELECT COUNT(1) FROM T070MemberBchShpLnkageDic ")
                _sql.Append(" WHERE com_member_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberNum"), String.Empty)))
                _sql.Append(" AND   com_pc_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientPslCptIds"), String.Empty)))
                _sql.Append(" AND   login_user_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientUsPIds"), String.Empty)))
                _sql.Append(" AND   lin_shop_seq = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("shinnsei116"), String.Empty)))
                _sql.Append(" AND   apl_stt_ymd = " & GetSqlNumber(Core.ReplaceNullValueAsString(dr("RcdAplSttYmd"), String.Empty)))
            ' This case adds no apl_stt_ymd condition, so its count covers rows for every
            ' application start value that match the other keys.
            Case 4
                _sql.Append(" SELECT COUNT(1) FROM T070MemberPdtBchShpLnkageDic ")
                _sql.Append(" WHERE com_member_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberNum"), String.Empty)))
                _sql.Append(" AND   com_pc_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientPslCptIds"), String.Empty)))
                _sql.Append(" AND   login_user_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientUsPIds"), String.Empty)))
                _sql.Append(" AND   lin_shop_seq = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("shinnsei300"), String.Empty)))
                _sql.Append(" AND   kamotsu_sho_cd = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("shinnsei301"), String.Empty)))
            ' Reads the Cln-prefixed columns for member, PC and login user, and the
            ' HndlngPlc-prefixed columns for their syu_ counterparts, so the row layout here
            ' differs from the other cases.
            Case 5
                _sql.Append(" SELECT COUNT(1) FROM T070MemberHndlngPlcLnkageDic ")
                _sql.Append(" WHERE com_member_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClnLblPrtMemberNum"), String.Empty)))
                _sql.Append(" AND   com_pc_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClnClientPslCptIds"), String.Empty)))
                _sql.Append(" AND   login_user_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClnClientUsPIds"), String.Empty)))
                _sql.Append(" AND   syu_com_member_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("HndlngPlcLblPrtMemberNum"), String.Empty)))
                _sql.Append(" AND   syu_com_pc_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("HndlngPlcClientPslCptIds"), String.Empty)))
                _sql.Append(" AND   syu_login_user_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("HndlngPlcClientUsPIds"), String.Empty)))
                _sql.Append(" AND   apl_stt_ymd = " & GetSqlNumber(Core.ReplaceNullValueAsString(dr("RcdAplSttYmd"), String.Empty)))
            Case 6
                _sql.Append(" SELECT COUNT(1) FROM T070MemberTuisekiNoWaku ")
                _sql.Append(" WHERE com_member_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberNum"), String.Empty)))
                ' The PC id comes from SystemContext.ComPcID rather than from the row, so the
                ' query follows the current system context.
                _sql.Append(" AND   com_pc_id = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
                ' Uses the class field _TsuisekiNoShikibetsuCD, so that field must already hold
                ' the intended code when this case is built.
                _sql.Append(" AND   TsuisekiNoShikibetsuCD = " & SqlHelper.GetSqlCharForString(_TsuisekiNoShikibetsuCD))
                _sql.Append(" AND   KamotsuShohinCD = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPriChrAsnForPdtCod"), String.Empty)))
                _sql.Append(" AND   apl_stt_ymd = " & GetSqlNumber(Core.ReplaceNullValueAsString(dr("RcdAplSttYmd"), String.Empty)))
            Case 7
                _sql.Append(" SELECT COUNT(1) FROM T070MemberLinDic ")
                _sql.Append(" WHERE com_member_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("LblPrtMemberNum"), String.Empty)))
                _sql.Append(" AND   com_pc_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientPslCptIds"), String.Empty)))
                _sql.Append(" AND   login_user_id = " & SqlHelper.GetSqlCharForString(Core.ReplaceNullValueAsString(dr("ClientUsPIds"), String.Empty)))
                _sql.Append(" AND   apl_stt_ymd = " & GetSqlNumber(Core.ReplaceNullValueAsString(dr("RcdAplSttYmd"), String.Empty)))
        End Select

        ' Returns the accumulated text; when no case matched, the builder is still empty.
        Return _sql.ToString()
    End Function

    ''' <summary>
    ''' Guards a value that is placed into the SQL without quotes, returning it only if it parses as
    ''' a 64-bit integer and throwing FormatException otherwise.
    ''' </summary>
    Private Shared Function GetSqlNumber(ByVal value As String) As String
        ' Trimming happens before both the check and the return, so " 123 " comes back as "123".
        Dim trimmed As String = value.Trim()
        Dim number As Long
        ' NumberStyles.Integer allows a leading sign, so "-5" passes and is returned as "-5".
        ' "1.5", an empty string, or a value beyond the Long range all fail.
        If Not Long.TryParse(trimmed, NumberStyles.Integer, CultureInfo.InvariantCulture, number) Then
            Throw New FormatException("apl_stt_ymd is not a numeric value.")
        End If
        ' The trimmed text is returned, not the parsed number, so leading zeros survive: "007"
        ' yields "007".
        Return trimmed
    End Function
#End Region

End Class
