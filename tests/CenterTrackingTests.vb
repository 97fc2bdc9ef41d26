Imports System.IO
Imports jp.pelrora.LabelPrintClient.CenterInterface
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports Xunit

''' <summary>
''' センター連携（課題 9）：追跡番号の補充・追跡状況・PC判別コード・ユーザー一覧・一括送金を起動処理 Z02I01V01 から、
''' 追跡番号の重複確認を要求クラスから、テストが起動したセンターの代わりに対して行う。
''' 出荷は管理番号 K1～K3（追跡番号 100000001901～903）、前回の追跡・送金の版（AA/AB）は 3 日前の正午。
''' </summary>
Public Class CenterTrackingTests
    Inherits CenterTest

    Private ReadOnly m_LastVersion As String = Date.Now.AddDays(-3).ToString("yyyyMMdd") & "120000"

    Public Sub New()
        SystemContext.centerSysDate = String.Empty
        Directory.CreateDirectory(Path.Combine(m_Data, "tsuiseki"))
        Sql("UPDATE T070SigStgMst SET CONSTANT01 = :url WHERE SYS_CODE_ID = '33' AND CODE_NO <> '0'", "url", "http://127.0.0.1:" & m_Port)
        Sql("INSERT INTO T070CodMst (syscode1, code_no, syscode_nm) VALUES ('追跡番号取得未使用率閾値', '1', '20') ON CONFLICT (syscode1, code_no) DO UPDATE SET syscode_nm = '20'")
        Sql("INSERT INTO T070VerInf (com_member_id, com_pc_id, ver_sbt, table_name, update_ver) VALUES ('M0001', 'P01', 'AA', ' ', :v), ('M0001', 'P01', 'AB', ' ', :v)" &
            " ON CONFLICT (com_member_id, com_pc_id, ver_sbt, table_name) DO UPDATE SET update_ver = :v", "v", m_LastVersion)
        Sql("DELETE FROM T070TsuisekiNo WHERE com_member_id = 'M0001'")
        Sql("DELETE FROM T070MemberTuisekiNoWaku WHERE com_member_id = 'M0001'")
        For n = 1 To 3
            Sql("DELETE FROM T070DpcPlnTrxHer_" & n & " WHERE com_member_id = 'M0001'")
            Sql("INSERT INTO T070DpcPlnTrxHer_" & n & " (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no)" &
                " VALUES ('M0001', 'P01', 'G01', 'U001', 'K1', '1', '0'), ('M0001', 'P01', 'G01', 'U001', 'K2', '1', '0'), ('M0001', 'P01', 'G01', 'U001', 'K3', '1', '0')")
        Next
        Sql("UPDATE T070DpcPlnTrxHer_1 SET tsuiseki_no = '10000000190' || substr(kanri_no, 2) WHERE com_member_id = 'M0001'")
    End Sub

    <Fact>
    Public Sub TsuisekiNoCheckAsksANewBlockOnlyForFramesUnderTheThreshold()
        Frame("01", "100", 1000, "100000001000", "100000001999", "100000001900")   ' 100 of 1000 left: 10 %
        Frame("02", "200", 500, "200000002000", "200000002499", "200000002400")    ' 100 of 500 left: 20 %
        Data("pool.csv", "01,100,100000100000,100000199999,1000,20991231,0,1", "02,200,200000100000,200000199999,500,20991231,0,1")

        Assert.Equal("", Run("TsuisekiNoCheck"))
        Assert.Equal("01:100000001000,01:100000100000-100000100999-100000100000-20991231,02:200000002000",
                     Value("SELECT string_agg(TsuisekiNoShikibetsuCD || ':' || TsuisekiNoFrom || CASE WHEN get_ymd IS NULL THEN '' ELSE" &
                           " '-' || TsuisekiNoTo || '-' || tsuiseki_no_now || '-' || RcdAplTmtYmd END, ',' ORDER BY TsuisekiNoShikibetsuCD, TsuisekiNoFrom) FROM T070TsuisekiNo WHERE com_member_id = 'M0001'"))

        Assert.Equal("", Run("TsuisekiNoCheck"))
        Assert.Single(Received("133406H20I03"))
    End Sub

    <Fact>
    Public Sub TheCentersErrorCodeIsShownAndNoRangeIsStored()
        Frame("01", "100", 1000, "100000001000", "100000001999", "100000001900")

        Dim message = CStr(Run("TsuisekiNoCheck"))

        Assert.Contains("詳細コード:8101", message)
        Assert.Contains("追跡番号の枠がありません（01/100）。", message)
        Assert.Equal("1", Value("SELECT COUNT(*) FROM T070TsuisekiNo WHERE com_member_id = 'M0001'"))
    End Sub

    <Fact>
    Public Sub TsuisekiInfoStatusAppliesTheMembersStatusesSinceADayBeforeTheLastVersion()
        Dim yesterday = Date.Now.AddDays(-1).ToString("yyyyMMdd")
        Data("status.csv", "MemberNo,TsuisekiNo,ShukkaStatusKbn,TsuisekiInfoStatusCD,TsuisekiStatusHojoCD,TsuisekiStatusUpdate,HikiukeDate,HikanDate,JikoDate,JikoKbn",
             "M0001,100000001901,1,30,01," & yesterday & "100000,20250101," & yesterday & ",,0",
             "M0002,100000001902,1,30,01," & yesterday & "100000,20250101," & yesterday & ",,0",
             "M0001,100000001903,1,10,00," & Date.Now.AddDays(-10).ToString("yyyyMMdd") & "100000,20250101,,,0")

        Assert.Equal("", Run("TsuisekiInfoStatus"))

        Assert.Equal("K1:30/01/2025-01-01 00:00:00/" & Date.Now.AddDays(-1).ToString("yyyy-MM-dd") & " 00:00:00/,K2:////,K3:////",
                     Value("SELECT string_agg(kanri_no || ':' || concat_ws('/', COALESCE(hai_statussyuyaku_cd, ''), COALESCE(hai_statusmeisai_cd, '')," &
                           " COALESCE(khikiuke_sagyo_ymd::text, ''), COALESCE(haikan_sagyo_ymd::text, ''), COALESCE(jiko_sagyo_ymd::text, '')), ',' ORDER BY kanri_no)" &
                           " FROM T070DpcPlnTrxHer_3 WHERE com_member_id = 'M0001'"))
        Assert.Contains("<RangeDateFrom>" & Date.Now.AddDays(-4).ToString("yyyyMMdd") & "120000</RangeDateFrom>", File.ReadAllText(Received("133406H20I04").Single()))
        Assert.StartsWith(Date.Now.ToString("yyyyMMdd"), Value("SELECT update_ver FROM T070VerInf WHERE com_member_id = 'M0001' AND com_pc_id = 'P01' AND ver_sbt = 'AA'"))
    End Sub

    <Fact>
    Public Sub TheStatusWindowReachesBackNoMoreThan50Days()
        Sql("UPDATE T070VerInf SET update_ver = :v WHERE com_member_id = 'M0001' AND ver_sbt = 'AA'", "v", Date.Now.AddDays(-80).ToString("yyyyMMddHHmmss"))

        Assert.Equal("", Run("TsuisekiInfoStatus"))

        Assert.Contains("<RangeDateFrom>" & Date.Now.AddDays(-50).ToString("yyyyMMdd") & "000000</RangeDateFrom>", File.ReadAllText(Received("133406H20I04").Single()))
    End Sub

    <Fact>
    Public Sub SendPcHanbetsuCDRegistersTheCodeMadeFromTheVolumeSerial()
        Assert.Equal("", Run("SendPcHanbetsuCD"))
        Assert.Equal("", Run("SendPcHanbetsuCD"))

        Dim codes = Received("133406H30I01").Select(Function(f) XDocument.Load(f).Root.Element("PCHanbetsuCD").Value).ToArray()
        Assert.Matches("^[0-9A-Z]{8}$", codes(0))
        Assert.Equal(codes(0), codes(1))
        Assert.Equal(codes(0), File.ReadAllText(Path.Combine(m_Data, "pc", "M0001_P01.txt")))
    End Sub

    <Fact>
    Public Sub LoginInfoSendSendsTheUnsentUsersAndSetsTheFirstVersions()
        Sql("DELETE FROM T070MemberLinDic WHERE com_member_id = 'M0001'")
        Sql("INSERT INTO T070MemberLinDic (com_member_id, com_pc_id, login_user_id, apl_stt_ymd, apl_tmt_ymd, login_user_nm, far_mot_cd, siten_ren_kahi_kbn, syu_print_kahi_kbn, Center_send_flg) VALUES" &
            " ('M0001', 'P01', 'U001', 20000101, 99991231, '郵便 太郎', 'F001', '0', '0', '0'), ('M0001', 'P01', 'U002', 20000101, 99991231, '郵便 花子', 'F001', '0', '0', '1')")
        Sql("UPDATE T070VerInf SET update_ver = '19700101090000' WHERE com_member_id = 'M0001' AND ver_sbt = 'AA'")

        Assert.Equal("", Run("LoginInfoSend"))

        Assert.Equal({"U001,郵便 太郎,F001"}, File.ReadAllLines(Path.Combine(m_Data, "members", "M0001_P01.csv")))
        Assert.Equal("U001=1/t,U002=1/f", Value("SELECT string_agg(concat_ws('/', login_user_id || '=' || Center_send_flg, center_send_ymd IS NOT NULL), ','" &
                                                " ORDER BY login_user_id) FROM T070MemberLinDic WHERE com_member_id = 'M0001'"))
        Assert.Equal(Date.Now.ToString("yyyyMMdd") & "000000," & m_LastVersion,
                     Value("SELECT string_agg(update_ver, ',' ORDER BY ver_sbt) FROM T070VerInf WHERE com_member_id = 'M0001' AND com_pc_id = 'P01' AND ver_sbt IN ('AA', 'AB')"))
        ' 送信フラグのない利用者も、送れば送信済みになる
        Sql("INSERT INTO T070MemberLinDic (com_member_id, com_pc_id, login_user_id, apl_stt_ymd, apl_tmt_ymd, login_user_nm, far_mot_cd, siten_ren_kahi_kbn, syu_print_kahi_kbn) VALUES" &
            " ('M0001', 'P01', 'U003', 20000101, 99991231, '郵便 次郎', 'F001', '0', '0')")
        Assert.Equal("", Run("LoginInfoSend"))
        Assert.Equal("1", Value("SELECT Center_send_flg FROM T070MemberLinDic WHERE login_user_id = 'U003'"))
    End Sub

    <Fact>
    Public Sub CollectSeisanInfoAppliesPaidSettlementsOnlyWhenBatchRemittanceIsUsed()
        Dim today = Date.Now.ToString("yyyyMMdd")
        Data("seisan.csv", "MemberNo,TsuisekiNo,NyukinStatus,SokinPrice,NyukinDate,KeiriDate,KessaiSbt,RenrakuDate",
             "M0001,100000001901,1,5400," & today & "," & today & ",1," & today & "000000",
             "M0001,100000001902,0,3000,,,1," & today & "000000")
        Sql("INSERT INTO T070PodStg (com_member_id, com_pc_id, login_user_id, matome_use, del_kbn) VALUES ('M0001', 'P01', 'U001', '0', '0')" &
            " ON CONFLICT (com_member_id, com_pc_id, login_user_id) DO UPDATE SET matome_use = '0'")

        Assert.Equal("", Run("CollectSeisanInfo"))
        Assert.Empty(Received("133406H20I05"))

        Sql("UPDATE T070PodStg SET matome_use = '1' WHERE com_member_id = 'M0001' AND login_user_id = 'U001'")
        Assert.Equal("", Run("CollectSeisanInfo"))

        Assert.Equal("K1:5400/" & today & "/" & today & "/1/t,K2:////f,K3:////f",
                     Value("SELECT string_agg(kanri_no || ':' || concat_ws('/', COALESCE(matome_sokin_amn::text, ''), COALESCE(matome_nyukin_ymd, ''), COALESCE(matome_keiri_ymd, '')," &
                           " COALESCE(matome_kessai_sbt, ''), daibikisokin_sagyo_ymd IS NOT NULL), ',' ORDER BY kanri_no) FROM T070DpcPlnTrxHer_3 WHERE com_member_id = 'M0001'"))
        Assert.StartsWith(today, Value("SELECT update_ver FROM T070VerInf WHERE com_member_id = 'M0001' AND com_pc_id = 'P01' AND ver_sbt = 'AB'"))
    End Sub

    <Fact>
    Public Sub OverlapCheckReportsNumbersTheCenterAlreadyKnows()
        Sql("INSERT INTO T070ConvrnPslClaCgoPdt (yubin_sbt, horei_sbt, motochaku_sbt, daibiki_sbt, kakitome_security_sbt, label_print_shohin_cd, tsuiseki_no_shikibetsu_cd)" &
            " VALUES ('1', '0', '0', '0', '0', '00101', '01') ON CONFLICT DO NOTHING")
        Data("status.csv", "MemberNo,TsuisekiNo,ShukkaStatusKbn,TsuisekiStatusUpdate", "M0002,100000001902,1,20250101000000")
        Dim send As New DataTable
        For Each column In {"TsuisekiNo", "yubin_sbt", "horei_sbt", "motochaku_sbt", "daibiki_sbt", "kakitome_security_sbt", "print_no"}
            send.Columns.Add(column)
        Next
        send.Rows.Add("100000001901", "1", "0", "0", "0", "0", "")
        send.Rows.Add("100000001902", "1", "0", "0", "0", "0", "")
        Dim result As DataTable = Nothing, centerSysDate = "", errData As New Hashtable

        Assert.True(New TsuisekiNoOverlapCheckReq().Request(send, result, centerSysDate, errData))
        Assert.Equal("0000", errData("ReturnCD"))
        Assert.Equal({"100000001901=0/00", "100000001902=1/01"}, result.Rows.Cast(Of DataRow).Select(Function(r) r("TsuisekiNo") & "=" & r("TsuisekiNoChohukuResult") & "/" & r("ShosaiCD")))
        Assert.Contains("<TsuisekiNoShikibetsuCD>01</TsuisekiNoShikibetsuCD>", File.ReadAllText(Received("133406H10I02").Single()))

        Assert.True(New TsuisekiNoOverlapCheckReq().Request(send, result, centerSysDate, errData))
        Assert.Equal("1", result.Rows(0)("TsuisekiNoChohukuResult"))
    End Sub

    ''' <summary>会員追跡番号枠と、その手元の追跡番号の範囲（次に使う番号 now）</summary>
    Private Shared Sub Frame(code As String, product As String, count As Integer, from As String, [to] As String, now As String)
        Sql("INSERT INTO T070MemberTuisekiNoWaku (com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, tsuiseki_no_kosu, apl_stt_ymd, apl_tmt_ymd)" &
            " VALUES ('M0001', 'P01', :code, :product, :count, 20000101, 99991231)", "code", code, "product", product, "count", count.ToString())
        Sql("INSERT INTO T070TsuisekiNo (com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, TsuisekiNoFrom, TsuisekiNoTo, tsuiseki_no_now, canter_delete_flg, RcdAplTmtYmd)" &
            " VALUES ('M0001', 'P01', :code, :product, :from, :to, :now, '0', '99991231')", "code", code, "product", product, "from", from, "to", [to], "now", now)
    End Sub

    ''' <summary>センターの代わりのデータ tsuiseki/NAME</summary>
    Private Sub Data(name As String, ParamArray lines As String())
        File.WriteAllLines(Path.Combine(m_Data, "tsuiseki", name), lines)
    End Sub

End Class
