' Picks master rows for a shipment detail row: a cargo product row, a member-far product row, a
' branch-shop-linkage product row, a destination shop code, and a flag choosing between the origin
' and destination member. Each database-backed lookup loads its whole table once into an instance
' field (m_CgoPdt, m_FarPdt, m_PdtBch, m_Tensho, m_Hndlng), taking rows whose apl_stt_ymd to
' apl_tmt_ymd range covers _SysDate at fill time, and then searches it in memory with a
' DataTable.Select filter built from the detail row. GetConvrnPslClaCgoPdt runs first in the two
' product lookups, and its label_print_shohin_cd is matched against their kamotsu_sho_cd.
' GetMemberLinDic supplies the member link row whose siten_ren_kahi_kbn and far_mot_cd steer the
' other lookups. If a load fails, the error and its SQL text are logged and the exception is
' rethrown, and the field stays Nothing, so the next call tries the load again.
Imports System.Security.Cryptography
Imports System.Text
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions

Imports Byd
Imports Byd.Connection

Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration


Partial Public Class DENFDReq
    Inherits BaseRequest

#Region "メンバー変数"

#End Region

    ''' <summary>
    '''  貨物商品マスタを取得
    ''' </summary>
    Private Function GetConvrnPslClaCgoPdt(ByVal dr As DataRow) As DataRow

        Dim retVal As DataRow = Nothing

        Dim objSql As PreparedQuery = Nothing
        Dim sbSql As New StringBuilder

        Dim dt As New DataTable

        Dim isCheck As Boolean = False

        ' The code list is fetched once per instance and reused by later calls, including when it
        ' has no rows.
        If m_YuMailDaibiki Is Nothing Then
            m_YuMailDaibiki = T070SigStgMst.GetCodeList("68")
        End If

        ' The part of print_no before the first '#' is compared with CONSTANT01. For example,
        ' "123#4" compares "123", and a null print_no compares "0". A hit restricts the product
        ' search below to label_print_shohin_cd '00201', and a miss excludes that code.
        If m_YuMailDaibiki.Rows.Count > 0 Then
            'M_YUMAIL_DAIBIKI
            If m_YuMailDaibiki.Select("CONSTANT01 = '" & Utility.Core.ReplaceNullValueAsString(dr.Item("print_no"), "0").Split("#"c)(0) & "'").Length > 0 Then
                isCheck = True
            End If
        End If

        ' The whole product table is cached without a condition, so each call after the first only
        ' filters rows in memory.
        If m_CgoPdt Is Nothing Then
            sbSql.Append(" SELECT * FROM T070ConvrnPslClaCgoPdt ")
            Try
                objSql = DataAccess.GetInstance.CreatePreparedQuery(sbSql.ToString)
                WriteTraceLog.WriteTraceLog("貨物商品取得＜GetConvrnPslClaCgoPdt＞SQL：", sbSql.ToString)
                objSql.Fill(dt)
                m_CgoPdt = dt
            Catch ex As Exception
                ' Both the exception and the SQL text are logged before the rethrow, so the
                ' failing query can be seen in the error log.
                WriteErrLog.WriteErrLog(ex, False)
                WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sbSql.ToString), False)
                Throw ex
            Finally
                If objSql IsNot Nothing Then
                    objSql.Dispose()
                End If
            End Try
        End If

        Dim wrkFukuroSyukaYmd As String = "0"

        ' This builds a DataTable.Select expression, not SQL. The leading 1=1 lets every condition
        ' start with AND. Null detail columns are compared as "0".
        sbSql = New StringBuilder
        sbSql.Append(" 1=1 ")
        sbSql.Append(" AND yubin_sbt             = '" & Utility.Core.ReplaceNullValueAsString(dr.Item("yubin_sbt"), "0") & "'")
        sbSql.Append(" AND   horei_sbt             = '" & Utility.Core.ReplaceNullValueAsString(dr.Item("horei_sbt"), "0") & "'")
        sbSql.Append(" AND   motochaku_sbt         = '" & Utility.Core.ReplaceNullValueAsString(dr.Item("motochaku_sbt"), "0") & "'")
        sbSql.Append(" AND   daibiki_sbt           = '" & Utility.Core.ReplaceNullValueAsString(dr.Item("daibiki_sbt"), "0") & "'")
        sbSql.Append(" AND   kakitome_security_sbt = '" & Utility.Core.ReplaceNullValueAsString(dr.Item("kakitome_security_sbt"), "0") & "'")

        ' yupack_oufuk_kbn comes from whether a date is present. A non-blank fukurosyuka_ymd gives
        ' '1', and blank, spaces or null give '0'.
        If DBHelper.GetString(dr.Item("fukurosyuka_ymd")).Trim <> String.Empty Then
            wrkFukuroSyukaYmd = "1"
        End If

        sbSql.Append(" AND   yupack_oufuk_kbn = '" & wrkFukuroSyukaYmd & "'")

        sbSql.Append(" AND   kukoriyo_kbn = '" & Utility.Core.ReplaceNullValueAsString(dr.Item("kukoriyo_kbn"), "0") & "'")
        ' A leisure_kbn that is null, empty or only spaces becomes "0". Any other value is
        ' trimmed, so " 1 " compares as "1".
        sbSql.Append(" AND   leisure_kbn = '" & If(Utility.Core.ReplaceNullValueAsString(dr.Item("leisure_kbn"), "0").Trim = "", "0", Utility.Core.ReplaceNullValueAsString(dr.Item("leisure_kbn"), "0").Trim) & "'")
        ' The weight class follows field_yobi05. Blank or "0" copies over_25kg_kbn when it is "0"
        ' or "1", and any other over_25kg_kbn adds no condition. A field_yobi05 of "1" requires
        ' '2'. Any other field_yobi05 adds no weight condition, so more rows may match.
        If DBHelper.GetString(dr.Item("field_yobi05")).Trim = String.Empty Or DBHelper.GetString(dr.Item("field_yobi05")).Trim = "0" Then

            If Utility.Core.ReplaceNullValueAsString(dr.Item("over_25kg_kbn"), "0").Trim = "0" Then
                sbSql.Append(" AND   over_25kg_kbn = '0'")
            ElseIf Utility.Core.ReplaceNullValueAsString(dr.Item("over_25kg_kbn"), "0").Trim = "1" Then
                sbSql.Append(" AND   over_25kg_kbn = '1'")
            End If

        ElseIf DBHelper.GetString(dr.Item("field_yobi05")).Trim = "1" Then
            sbSql.Append(" AND   over_25kg_kbn = '2'")

        End If
        sbSql.Append(" AND   daibiki_matome_kbn    = '" & Utility.Core.ReplaceNullValueAsString(dr.Item("daibiki_matome_kbn"), "0") & "'")
        ' This clause always applies, either selecting only '00201' or excluding it, depending on
        ' the code list match above.
        If isCheck Then
            sbSql.Append(" and label_print_shohin_cd = '00201'")
        Else
            sbSql.Append(" and label_print_shohin_cd <> '00201'")
        End If


        Try
            ' When several rows match, the first in table order wins. No match returns Nothing.
            Dim v As DataRow() = m_CgoPdt.Select(sbSql.ToString)
            If v.Length > 0 Then
                retVal = v(0)
            End If
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sbSql.ToString), False)
            Throw ex
        End Try

        Return retVal


    End Function

    ''' <summary>
    ''' Member Far Item Dicマスタを取得する
    ''' </summary>
    ''' <param name="dr">該当明細レコード</param>
    ''' <returns>該当レコード（取得不能の場合は nothing ）</returns>
    Private Function GetMemberFarPdtDic(ByVal dr As DataRow) As DataRow

        Dim retVal As DataRow = Nothing

        Dim objSql As PreparedQuery = Nothing
        Dim sbSql As New StringBuilder

        Dim wkSpt_com_member_id As String
        Dim wkSpt_com_pc_id As String

        '貨物商品マスタを取得
        Dim conPdt As DataRow = GetConvrnPslClaCgoPdt(dr)
        ' Without a cargo product row there is no kamotsu_sho_cd to match, so the method returns
        ' Nothing before any other lookup.
        If conPdt Is Nothing Then
            Return retVal
        End If

        wkSpt_com_member_id = DBHelper.GetString(dr.Item("com_member_id"))
        wkSpt_com_pc_id = DBHelper.GetString(dr.Item("com_pc_id"))
        Dim wkSpt_login_user_id As String = DBHelper.GetString(dr.Item("login_user_id"))
        ' When an origin member is set, CheckPayMotoSyuKbn picks whose identity keys the lookup. A
        ' result of 0 uses the moto_ columns and 1 uses the saki_ columns. Otherwise the detail
        ' row's own member, PC and login user are used.
        If DBHelper.GetString(dr.Item("moto_commember_id")) <> String.Empty Then
            If CheckPayMotoSyuKbn(dr) = 0 Then
                wkSpt_com_member_id = DBHelper.GetString(dr.Item("moto_commember_id"))
                wkSpt_com_pc_id = DBHelper.GetString(dr.Item("moto_pc_id"))
                wkSpt_login_user_id = DBHelper.GetString(dr.Item("moto_login_user_id"))
            Else
                wkSpt_com_member_id = DBHelper.GetString(dr.Item("saki_com_member_id"))
                wkSpt_com_pc_id = DBHelper.GetString(dr.Item("saki_com_pc_id"))
                wkSpt_login_user_id = DBHelper.GetString(dr.Item("saki_login_user_id"))
            End If
        End If

        ' The member link row supplies far_mot_cd for the filter below, and its absence ends the
        ' lookup with Nothing.
        Dim memberLin As DataRow = GetMemberLinDic(wkSpt_com_member_id, wkSpt_com_pc_id, wkSpt_login_user_id)
        If memberLin Is Nothing Then
            Return retVal
        End If

        Dim dt As New DataTable

        ' The cache holds every currently applicable far dictionary row for all members. Because
        ' of the left join, a dictionary row with no product row has null product columns and can
        ' never match the kamotsu_sho_cd filter.
        If m_FarPdt Is Nothing Then

            sbSql.Append(" select")

            '委託コード（Member Far Item Dicのshop_cop_cdは4ケタだけなので）
            sbSql.Append("     T070MemberFarDic.LbrCorCod as shop_cop_cd")
            '取次店コード

            sbSql.Append("    ,T070MemberFarDic.LbrOBsCod as shop_cd")

            sbSql.Append("    ,T070MemberFarDic.com_member_id")
            sbSql.Append("    ,T070MemberFarDic.com_pc_id")
            sbSql.Append("    ,T070MemberFarDic.far_mot_cd")

            sbSql.Append("    ,T070MemberFarPdtDic.kamotsu_sho_cd")
            sbSql.Append("    ,T070MemberFarPdtDic.ent_cod")
            sbSql.Append("    ,T070MemberFarPdtDic.bes_cod")
            sbSql.Append("    ,T070MemberFarPdtDic.dep001_cod")
            sbSql.Append("    ,T070MemberFarPdtDic.dep002_cod")

            sbSql.Append(" from (T070MemberFarDic")
            sbSql.Append("    left join T070MemberFarPdtDic on (")
            sbSql.Append("            T070MemberFarPdtDic.com_member_id = T070MemberFarDic.com_member_id")
            sbSql.Append("      and   T070MemberFarPdtDic.com_pc_id     = T070MemberFarDic.com_pc_id")

            sbSql.Append("      and   T070MemberFarPdtDic.far_mot_cd    = T070MemberFarDic.far_mot_cd")

            ' _SysDate is written as an unquoted 8-digit yyyyMMdd number and compared with the
            ' apply dates. The cached window is fixed by the date at fill time.
            sbSql.Append("      and   T070MemberFarPdtDic.apl_stt_ymd <= " & _SysDate.ToString("yyyyMMdd"))
            sbSql.Append("      and   T070MemberFarPdtDic.apl_tmt_ymd >= " & _SysDate.ToString("yyyyMMdd"))
            sbSql.Append("    ))")

            sbSql.Append(" where T070MemberFarDic.apl_stt_ymd <= " & _SysDate.ToString("yyyyMMdd"))
            sbSql.Append(" and   T070MemberFarDic.apl_tmt_ymd >= " & _SysDate.ToString("yyyyMMdd"))
            Try
                objSql = DataAccess.GetInstance.CreatePreparedQuery(sbSql.ToString)
                WriteTraceLog.WriteTraceLog("GetMemberFarPdtDic SQL:", sbSql.ToString)
                objSql.Fill(dt)
                m_FarPdt = dt
            Catch ex As Exception
                WriteErrLog.WriteErrLog(ex, False)
                WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sbSql.ToString), False)
                Throw ex
            Finally
                If objSql IsNot Nothing Then
                    objSql.Dispose()
                End If
            End Try
        End If
        sbSql = New StringBuilder
        ' The filter uses the identity chosen above, far_mot_cd from the member link row, and the
        ' cargo product's label_print_shohin_cd.
        sbSql.Append("  com_member_id = '" & wkSpt_com_member_id & "'")
        sbSql.Append(" and com_pc_id     = '" & wkSpt_com_pc_id & "'")
        sbSql.Append(" and far_mot_cd    = '" & DBHelper.GetString(memberLin("far_mot_cd")) & "'")

        sbSql.Append(" and kamotsu_sho_cd = '" & DBHelper.GetString(conPdt.Item("label_print_shohin_cd")) & "'")

        Try
            Dim v As DataRow() = m_FarPdt.Select(sbSql.ToString)
            If v.Length > 0 Then
                retVal = v(0)
            End If
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sbSql.ToString), False)
            Throw ex
        End Try

        Return retVal

    End Function


#Region "[ユースケース]送り先関連マスタ検索"

    ''' <summary>
    ''' Member Pdt Bch Shp Lnkage Dicを検索するメソッド
    '''  非連携：T070ConvrnPslClaCgoPdt
    '''  連携１：T070MemberPdtBchShpLnkageDic
    '''  連携２：T070MemberFarPdtDic
    ''' ２次離島なし
    ''' </summary>
    Private Function GetMemberPdtBchShpLnkageDic(ByVal dr As DataRow) As DataRow

        Dim retVal As DataRow = Nothing

        Dim objSql As PreparedQuery = Nothing
        Dim sbSql As New StringBuilder

        Dim wkSpt_com_member_id As String
        Dim wkSpt_com_pc_id As String

        Dim dt As New DataTable

        'lin_shop_nmを取得
        Dim lin_shop_nm As String = DBHelper.GetString(dr.Item("lin_shop_nm")).Trim

        '貨物商品マスタを取得
        Dim conPdt As DataRow = GetConvrnPslClaCgoPdt(dr)
        If conPdt Is Nothing Then
            Return retVal
        End If

        wkSpt_com_member_id = DBHelper.GetString(dr.Item("com_member_id"))
        wkSpt_com_pc_id = DBHelper.GetString(dr.Item("com_pc_id"))
        Dim wkSpt_login_user_id As String = DBHelper.GetString(dr.Item("login_user_id"))

        ' Unlike GetMemberFarPdtDic, this always uses the detail row's own identity and never
        ' switches to the moto_ or saki_ columns.
        Dim memberLin As DataRow = GetMemberLinDic(wkSpt_com_member_id, wkSpt_com_pc_id, wkSpt_login_user_id)
        If memberLin Is Nothing Then
            Return retVal
        End If

        Dim Siten_ren_kahi_kbn As String = Utility.Core.ReplaceNullValueAsString(memberLin.Item("siten_ren_kahi_kbn"), "0")

        ' A flag of "0", including a null flag defaulted to "0", returns Nothing. The string is
        ' compared with the number 0, so it is converted to a number first.
        If Siten_ren_kahi_kbn = 0 Then
            Return retVal
        End If

        ' The joined table and column set follow the flag of the call that fills this
        ' cache. A later call whose flag needs the other table fills it again.
        If m_PdtBch Is Nothing OrElse m_PdtBch.Columns.Contains("far_mot_cd") = (Siten_ren_kahi_kbn = "1") Then

            ' For example, a cache filled under flag "2" contains far_mot_cd. A call with flag "1"
            ' then makes Contains return True, which equals True, so the table is loaded again
            ' with the other join.
            sbSql.Append(" select")
            sbSql.Append("     T070MemberBchShpLnkageDic.lin_shop_cop_cd as shop_cop_cd")

            sbSql.Append("    ,T070MemberBchShpLnkageDic.lin_shop_cd as shop_cd")

            sbSql.Append("    ,T070MemberBchShpLnkageDic.com_member_id")
            sbSql.Append("    ,T070MemberBchShpLnkageDic.com_pc_id")
            sbSql.Append("    ,T070MemberBchShpLnkageDic.login_user_id")
            sbSql.Append("    ,T070MemberBchShpLnkageDic.lin_shop_nm")

            ' Flag "1" takes product columns from T070MemberPdtBchShpLnkageDic. Any other flag
            ' takes them from T070MemberFarPdtDic and adds far_mot_cd, the column the cache check
            ' above tests.
            If Siten_ren_kahi_kbn = "1" Then
                sbSql.Append("    ,T070MemberPdtBchShpLnkageDic.kamotsu_sho_cd")
                sbSql.Append("    ,T070MemberPdtBchShpLnkageDic.ent_cod")
                sbSql.Append("    ,T070MemberPdtBchShpLnkageDic.bes_cod")
                sbSql.Append("    ,T070MemberPdtBchShpLnkageDic.dep001_cod")
                sbSql.Append("    ,T070MemberPdtBchShpLnkageDic.dep002_cod")
            Else
                sbSql.Append("    ,T070MemberFarPdtDic.far_mot_cd")
                sbSql.Append("    ,T070MemberFarPdtDic.kamotsu_sho_cd")
                sbSql.Append("    ,T070MemberFarPdtDic.ent_cod")
                sbSql.Append("    ,T070MemberFarPdtDic.bes_cod")
                sbSql.Append("    ,T070MemberFarPdtDic.dep001_cod")
                sbSql.Append("    ,T070MemberFarPdtDic.dep002_cod")
            End If

            sbSql.Append(" from (T070MemberBchShpLnkageDic")

            ' Flag "1" joins product rows per shop through login_user_id and lin_shop_seq. The
            ' other join uses only member and PC, so far_mot_cd is narrowed later by the Select
            ' filter.
            If Siten_ren_kahi_kbn = "1" Then
                sbSql.Append("     left join T070MemberPdtBchShpLnkageDic on (")

                sbSql.Append("             T070MemberPdtBchShpLnkageDic.com_member_id  = T070MemberBchShpLnkageDic.com_member_id")
                sbSql.Append("       and   T070MemberPdtBchShpLnkageDic.com_pc_id      = T070MemberBchShpLnkageDic.com_pc_id")
                sbSql.Append("       and   T070MemberPdtBchShpLnkageDic.login_user_id  = T070MemberBchShpLnkageDic.login_user_id")

                sbSql.Append("       and   T070MemberPdtBchShpLnkageDic.lin_shop_seq   = T070MemberBchShpLnkageDic.lin_shop_seq")
                sbSql.Append("       and   T070MemberPdtBchShpLnkageDic.apl_stt_ymd <= " & _SysDate.ToString("yyyyMMdd"))
                sbSql.Append("       and   T070MemberPdtBchShpLnkageDic.apl_tmt_ymd >= " & _SysDate.ToString("yyyyMMdd"))
            Else
                sbSql.Append("    left join T070MemberFarPdtDic on (")
                sbSql.Append("            T070MemberFarPdtDic.com_member_id = T070MemberBchShpLnkageDic.com_member_id")
                sbSql.Append("      and   T070MemberFarPdtDic.com_pc_id     = T070MemberBchShpLnkageDic.com_pc_id")
                sbSql.Append("      and   T070MemberFarPdtDic.apl_stt_ymd <= " & _SysDate.ToString("yyyyMMdd"))
                sbSql.Append("      and   T070MemberFarPdtDic.apl_tmt_ymd >= " & _SysDate.ToString("yyyyMMdd"))
            End If

            ' The two closing parentheses end both the join condition and the parenthesized from
            ' clause.
            sbSql.Append("     ))")

            sbSql.Append(" where T070MemberBchShpLnkageDic.apl_stt_ymd <= " & _SysDate.ToString("yyyyMMdd"))
            sbSql.Append(" and   T070MemberBchShpLnkageDic.apl_tmt_ymd >= " & _SysDate.ToString("yyyyMMdd"))

            Try

                objSql = DataAccess.GetInstance.CreatePreparedQuery(sbSql.ToString)
                WriteTraceLog.WriteTraceLog("GetMemberPdtBchShpLnkageDic SQL:", sbSql.ToString)
                objSql.Fill(dt)
                m_PdtBch = dt
            Catch ex As Exception
                WriteErrLog.WriteErrLog(ex, False)
                WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sbSql.ToString), False)
                Throw ex
            Finally
                If objSql IsNot Nothing Then
                    objSql.Dispose()
                End If
            End Try
        End If

        sbSql = New StringBuilder

        ' Both join variants keep the branch-shop table's login_user_id, so a row matches only if
        ' a shop link exists for the detail row's login user.
        sbSql.Append("       com_member_id = '" & DBHelper.GetString(dr.Item("com_member_id")) & "'")
        sbSql.Append(" and   com_pc_id     = '" & DBHelper.GetString(dr.Item("com_pc_id")) & "'")
        sbSql.Append(" and   login_user_id = '" & DBHelper.GetString(dr.Item("login_user_id")) & "'")

        sbSql.Append(" and   kamotsu_sho_cd = '" & DBHelper.GetString(conPdt.Item("label_print_shohin_cd")) & "'")

        ' Flag "1" matches by shop name, with single quotes doubled so the filter parses; for
        ' example A'B becomes A''B. Other flags match far_mot_cd from the member link row.
        If Siten_ren_kahi_kbn = "1" Then

            sbSql.Append(" and   lin_shop_nm   = '" & lin_shop_nm.Replace("'", "''") & "'")
        Else
            sbSql.Append(" and   far_mot_cd    = '" & DBHelper.GetString(memberLin("far_mot_cd")) & "'")
        End If

        Try
            ' The first matching row is returned, or Nothing when none matches.
            Dim v As DataRow() = m_PdtBch.Select(sbSql.ToString)
            If v.Length > 0 Then
                retVal = v(0)
            End If
        Catch ex As Exception


            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sbSql.ToString), False)
            Throw ex
        End Try

        Return retVal

    End Function

#End Region

    ''' <summary>
    ''' 送り先の店所コードを返す
    ''' </summary>
    Private Function GetTenshoCD(ByVal kbn As Integer, ByVal dr As DataRow) As String


        Dim retVal As String = String.Empty

        Dim objSql As PreparedQuery = Nothing
        Dim sbSql As New StringBuilder

        Dim wkColJk_com_member_id As String
        Dim wkColJk_com_pc_id As String
        Dim wkColJk_login_user_id As String

        Dim dt As New DataTable

        wkColJk_com_member_id = DBHelper.GetString(dr.Item("com_member_id"))
        wkColJk_com_pc_id = DBHelper.GetString(dr.Item("com_pc_id"))
        wkColJk_login_user_id = DBHelper.GetString(dr.Item("login_user_id"))

        ' Without a member link row, the method returns an empty string and leaves
        ' m_RpsSitenrenkei_kbn unchanged.
        Dim memberLin As DataRow = GetMemberLinDic(wkColJk_com_member_id, wkColJk_com_pc_id, wkColJk_login_user_id)
        If memberLin Is Nothing Then
            Return retVal
        End If

        Dim Siten_ren_kahi_kbn As String = Utility.Core.ReplaceNullValueAsString(memberLin.Item("siten_ren_kahi_kbn"), "0")
        ' The flag is stored for other code before any branch, so it is set even when the method
        ' returns early below.
        m_RpsSitenrenkei_kbn = Siten_ren_kahi_kbn
        ' With kbn 0, any flag except "2" returns MemberInChrgBchShpCod, and "2" searches by login
        ' user alone. With a nonzero kbn, only flag "1" searches, by login user and shop name, and
        ' other flags return an empty string.
        If kbn = 0 Then
            If Siten_ren_kahi_kbn <> "2" Then
                retVal = MemberInChrgBchShpCod
                Return retVal
            End If
        Else
            If Siten_ren_kahi_kbn <> "1" Then
                Return retVal
            End If
        End If

        ' The cache is limited to the SystemContext member and PC, not the detail row's, which is
        ' why the filter below only needs login_user_id and shop name.
        If m_Tensho Is Nothing Then

            sbSql.Append(" SELECT *                  ")
            sbSql.Append(" FROM T070MemberBchShpLnkageDic      ")

            ' SqlHelper.GetSqlCharForString supplies the quoted literal for the context member and
            ' PC values.
            sbSql.Append(" WHERE com_member_id         = " & SqlHelper.GetSqlCharForString(SystemContext.ComMemberID))
            sbSql.Append(" AND   com_pc_id             = " & SqlHelper.GetSqlCharForString(SystemContext.ComPcID))
            sbSql.Append(" AND   apl_stt_ymd          <= " & _SysDate.ToString("yyyyMMdd"))
            sbSql.Append(" AND   apl_tmt_ymd          >= " & _SysDate.ToString("yyyyMMdd"))

            Try
                objSql = DataAccess.GetInstance.CreatePreparedQuery(sbSql.ToString)
                objSql.Fill(dt)
                m_Tensho = dt
            Catch ex As Exception
                WriteErrLog.WriteErrLog(ex, False)
                WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sbSql.ToString), False)
                Throw ex
            Finally
                If objSql IsNot Nothing Then
                    objSql.Dispose()
                End If
            End Try
        End If
        sbSql = New StringBuilder


        sbSql.Append("       login_user_id = '" & DBHelper.GetString(dr.Item("login_user_id")) & "'")

        If kbn <> 0 Then
            sbSql.Append(" AND lin_shop_nm = '" & DBHelper.GetString(dr.Item("lin_shop_nm")).Replace("'", "''") & "'")
        End If

        Try
            Dim v As DataRow() = m_Tensho.Select(sbSql.ToString)
            If v.Length > 0 Then
                ' A null lin_shop_cd gives an empty string, and so does no matching row, since
                ' retVal starts empty.
                retVal = Utility.Core.ReplaceNullValueAsString(v(0).Item("lin_shop_cd"), String.Empty)
            End If
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sbSql.ToString), False)
            Throw ex
        End Try

        Return retVal

    End Function

    ''' <summary>
    ''' 文字列内の数字をすべて連結するメソッド
    ''' </summary>
    ''' <param name="str">数字を抽出する文字列</param>
    ''' <returns>文字列内の数字すべてを連結した文字列</returns>
    Private Function CutNumOtherChar(ByVal str As String) As String
        Dim result As String = String.Empty
        ' In .NET, \d matches any Unicode decimal digit, so full-width digits are kept as well.
        ' For example, "A-12 B3" gives "123".
        Dim r As New Regex("\d+")

        ' An empty string yields no matches and returns an empty string.
        For Each m As Match In r.Matches(str)
            result += m.Value
        Next

        Return result
    End Function
    ''' <summary>
    ''' Returns 1 only when a current handling-place link row exists from the origin identity to the
    ''' destination identity and its PytClnHndlngPlcDiv is "1". Otherwise it returns 0.
    ''' GetMemberFarPdtDic uses the result to choose between moto_ and saki_ columns.
    ''' </summary>
    Private Function CheckPayMotoSyuKbn(ByVal dr As DataRow) As Integer

        Dim retVal As Integer = 0
        Dim checkRow As DataRow = Nothing
        Dim objSql As PreparedQuery = Nothing
        Dim sbSql As New StringBuilder

        Dim dt As New DataTable

        ' Every handling-place link row current at _SysDate is cached once, for all members.
        If m_Hndlng Is Nothing Then
            sbSql.Append(" select ")
            sbSql.Append("     *  ")
            sbSql.Append(" from T070MemberHndlngPlcLnkageDic ")
            sbSql.Append(" where apl_stt_ymd      <= " & _SysDate.ToString("yyyyMMdd"))
            sbSql.Append(" and   apl_tmt_ymd      >= " & _SysDate.ToString("yyyyMMdd"))

            Try
                objSql = DataAccess.GetInstance.CreatePreparedQuery(sbSql.ToString)
                objSql.Fill(dt)
                m_Hndlng = dt
            Catch ex As Exception
                WriteErrLog.WriteErrLog(ex, False)
                WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sbSql.ToString), False)
                Throw ex
            Finally
                If objSql IsNot Nothing Then
                    objSql.Dispose()
                End If
            End Try
        End If


        sbSql = New StringBuilder
        ' The origin identity is matched against the com_ columns and the destination identity
        ' against the syu_ columns, so the direction of the link matters.
        sbSql.Append("       com_member_id     = '" & DBHelper.GetString(dr.Item("moto_commember_id")) & "'")
        sbSql.Append(" and   com_pc_id         = '" & DBHelper.GetString(dr.Item("moto_pc_id")) & "'")
        sbSql.Append(" and   login_user_id     = '" & DBHelper.GetString(dr.Item("moto_login_user_id")) & "'")

        sbSql.Append(" and   syu_com_member_id = '" & DBHelper.GetString(dr.Item("saki_com_member_id")) & "'")
        sbSql.Append(" and   syu_com_pc_id     = '" & DBHelper.GetString(dr.Item("saki_com_pc_id")) & "'")
        sbSql.Append(" and   syu_login_user_id = '" & DBHelper.GetString(dr.Item("saki_login_user_id")) & "'")

        Try

            Dim v As DataRow() = m_Hndlng.Select(sbSql.ToString)
            If v.Length > 0 Then
                checkRow = v(0)

                ' Only the first matching row is checked, and any PytClnHndlngPlcDiv other than
                ' "1" leaves the result at 0.
                If DBHelper.GetString(checkRow.Item("PytClnHndlngPlcDiv")) = "1" Then
                    retVal = 1
                End If
            End If
        Catch ex As Exception
            WriteErrLog.WriteErrLog(ex, False)
            WriteErrLog.WriteErrLog(New ApplicationException("SQL:" & sbSql.ToString), False)
            Throw ex
        End Try

        Return retVal
    End Function

End Class
