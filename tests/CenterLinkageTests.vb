Imports System.IO
Imports System.Windows.Forms
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.CenterInterface
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z02I01V01
Imports Xunit

''' <summary>
''' センター連携（部品 001・003、課題 10）：テストが起動したセンターの代わりを通して、連携先との出荷の送受信、送り状電文（DENFD）、
''' USB 取込とオフライン、追跡照会、ソフトウェア送信を行う。会員 M0002（連携元）の出荷を M0001 が取扱施設として扱う（seed）。
''' </summary>
Public Class CenterLinkageTests
    Inherits CenterTest

    ''' <summary>
    ''' Facility and Origin are member/PC/group/user paths that Shipment splits at "/" into the four
    ''' key columns; the tests seed shipments under Facility, and pass Origin to SignIn before
    ''' receiving as the linked member.
    ''' </summary>
    Private Const Facility As String = "M0001/P01/G01/U001"
    Private Const Origin As String = "M0002/P002/G21/U201"

    ''' <summary>
    ''' Runs before every test. Settings 31, 33, 49 and 59 are deleted first, but only rows of 31
    ''' and 33 are inserted back, so 49 and 59 start each test absent; the CheckDenfd test adds its
    ''' own 59 row later.
    ''' </summary>
    Public Sub New()
        Sql("DELETE FROM T070SigStgMst WHERE SYS_CODE_ID IN ('31', '33', '49', '59')")
        Sql("INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01, CONSTANT02, CONSTANT03) VALUES" &
            " ('33', '0', '30', '30', '20000'), ('31', '0', '1', NULL, NULL), ('31', '1', '1', NULL, NULL)")
        Sql("INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01, CONSTANT03, CONSTANT04)" &
            " SELECT '33', n::text, :url, '/center/' || n, '30000' FROM generate_series(1, 15) AS n", "url", "http://127.0.0.1:" & m_Port)
        ' Both members' shipment rows are cleared, so the counts and string_agg results asserted
        ' later see only the rows the test itself inserts.
        For Each table In {"T070DpcPlnTrxHer_1", "T070DpcPlnTrxHer_2", "T070DpcPlnTrxHer_3", "T070DpcPlnTrxBDw"}
            Sql("DELETE FROM " & table & " WHERE com_member_id IN ('M0001', 'M0002')")
        Next
        ' Baseline member flags. The offline test sets env_kbn to '1' and the reservation test
        ' sets ReservOptUtlPbyFlg to '0'; Dispose puts both back.
        Sql("UPDATE T070MemberDic SET env_kbn = '0', ReservOptUtlPbyFlg = '1' WHERE com_member_id IN ('M0001', 'M0002')")
        ' Only the facility's user U001 gets these values; the origin member's users are left as
        ' they are.
        Sql("UPDATE T070MemberLinDic SET far_mot_cd = 'F001', siten_ren_kahi_kbn = '1' WHERE com_member_id = 'M0001' AND login_user_id = 'U001'")
    End Sub

    ''' <summary>
    ''' The base cleanup runs first. Then the flags some tests change are restored, any setting 59
    ''' row is removed, and the folders the offline test creates are deleted.
    ''' </summary>
    Public Overrides Sub Dispose()
        MyBase.Dispose()
        Sql("UPDATE T070MemberDic SET env_kbn = '0', ReservOptUtlPbyFlg = '1' WHERE com_member_id IN ('M0001', 'M0002')")
        Sql("DELETE FROM T070SigStgMst WHERE SYS_CODE_ID = '59'")
        ' The existence check matters because Directory.Delete throws on a missing folder, and
        ' most tests never create these folders.
        For Each folder In {Path.Combine(AppDir, "M0002"), Path.GetFullPath(SystemContext.USBDrive)}
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Next
        ' Several tests switch to Origin with SignIn, so the seeded login is restored for the next
        ' test.
        Login.AsSeededUser()
    End Sub

    ''' <summary>
    ''' A round trip of two slips. Both carry Origin in their moto_* columns; the facility sends
    ''' them to the linked site, then Origin receives them into its own tables.
    ''' </summary>
    <Fact>
    Public Sub TwoShipmentsSentToTheLinkedSiteArriveInItsTables()
        Shipment(Facility, "20250601P002000000000001", "moto_commember_id=M0002", "moto_pc_id=P002", "moto_login_group_id=G21", "moto_login_user_id=U201", "todoke_kokyaku1_nm=受取 一")
        Shipment(Facility, "20250601P002000000000002", "moto_commember_id=M0002", "moto_pc_id=P002", "moto_login_group_id=G21", "moto_login_user_id=U201", "todoke_kokyaku1_nm=受取 二")

        Assert.Equal(True, Run("ExecuteCenterLinkageAction", "SYUKKASAKI_RENKEI_SAKI_SEND"))
        ' Value returns text, so the count is compared as the string "2".
        Assert.Equal("2", Value("SELECT COUNT(*) FROM T070DpcPlnTrxHer_3 WHERE com_member_id = 'M0001' AND saki_renkeisoshin_ymd IS NOT NULL"))

        SignIn(Origin)
        Assert.Equal(True, Run("ExecuteCenterLinkageAction", "SYUKKASAKI_RENKEI_RECV"))
        Assert.Equal(2, CenterServiceAction.SyukaDataRcvCnt)
        ' The three header tables are joined on the full key, and ORDER BY kanri_no inside
        ' string_agg keeps the joined result in a fixed order. Each slip's recipient name must
        ' arrive with its own number.
        Assert.Equal("20250601P002000000000001=受取 一,20250601P002000000000002=受取 二",
                     Value("SELECT string_agg(h1.kanri_no || '=' || h1.todoke_kokyaku1_nm, ',' ORDER BY h1.kanri_no) FROM T070DpcPlnTrxHer_1 h1" &
                           " JOIN T070DpcPlnTrxHer_2 h2 USING (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no)" &
                           " JOIN T070DpcPlnTrxHer_3 h3 USING (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, meisai_eda_no)" &
                           " WHERE h1.com_member_id = 'M0002' AND h1.com_pc_id = 'P002' AND h1.login_group_id = 'G21' AND h1.login_user_id = 'U201' AND h3.saki_renkeijushin_ymd IS NOT NULL"))
        ' Shipment gives every slip one detail row named "品物 1", so two received slips give "品物
        ' 1,品物 1"; the values are equal, so the missing ORDER BY cannot change the result.
        Assert.Equal("品物 1,品物 1", Value("SELECT string_agg(shohin_nm, ',') FROM T070DpcPlnTrxBDw WHERE com_member_id = 'M0002' AND login_user_id = 'U201'"))
    End Sub

    ''' <summary>
    ''' Both slips share the collection number of slip 1. The origin marks slip 2 deleted and sends
    ''' back to the facility, which must then drop slip 2 and keep slip 1.
    ''' </summary>
    <Fact>
    Public Sub ASlipTheLinkedSiteDeletedIsRemovedWhileUnprinted()
        For Each kanriNo In {"20250601P002000000000001", "20250601P002000000000002"}
            Shipment(Facility, kanriNo, "syuyaku_kanri_no=20250601P002000000000001", "moto_commember_id=M0002", "moto_pc_id=P002", "moto_login_group_id=G21", "moto_login_user_id=U201")
        Next
        Assert.Equal(True, Run("ExecuteCenterLinkageAction", "SYUKKASAKI_RENKEI_SAKI_SEND"))
        SignIn(Origin)
        Assert.Equal(True, Run("ExecuteCenterLinkageAction", "SYUKKASAKI_RENKEI_RECV"))
        Sql("UPDATE T070DpcPlnTrxHer_3 SET del_kbn = '1' WHERE com_member_id = 'M0002' AND kanri_no = '20250601P002000000000002'")

        Assert.Equal(True, Run("ExecuteCenterLinkageAction", "SYUKKASAKI_RENKEI_MOTO_SEND"))
        Login.AsSeededUser()
        Assert.Equal(True, Run("ExecuteCenterLinkageAction", "SYUKKASAKI_RENKEI_RECV"))

        ' DeleteExist is read after the facility's receive, so it reflects that receive.
        Assert.True(CenterServiceAction.DeleteExist)
        Assert.Equal("20250601P002000000000001", Value("SELECT string_agg(kanri_no, ',') FROM T070DpcPlnTrxHer_1 WHERE com_member_id = 'M0001'"))
        Assert.Equal("2", Value("SELECT COUNT(*) FROM T070DpcPlnTrxHer_3 WHERE com_member_id = 'M0002' AND saki_renkeisoshin_ymd IS NOT NULL"))
    End Sub

    <Fact>
    Public Sub EachSendKindReachesTheCenterAsTheSlipTelegramItsCodeNames()
        Shipment(Facility, "202506010001000000000011", "tsuiseki_no=123456789011", "goirai_todokemail_kbn=1", "goirai_mail1_adr=irai@example.jp",
                 "goirai_kokyaku1_nm=" & New String("郵"c, 60), "shiten_renkei_kbn=1", "lin_shop_nm=銀座店", "okyakusama_kanri_no=OK-11",
                 "goirai_kokyaku_tel=03-1111-2222", "todoke_kokyaku_tel=03-3333-4444", "syuka_kokyaku_tel=03-5555-6666", "syuka_kokyaku_zip=1040061")
        Shipment(Facility, "202506010001000000000012", "tsuiseki_no=223456789012", "yubin_sbt=8")

        ' All four send kinds run in one call. The asserts below find each kind's output in its
        ' own folder under denfd/M0001.
        Assert.Equal(True, Run("ExecuteCenterLinkageAction", "YUPAC_YOYAKU", "YUBIN_YOYAKU", "MAIL_RENKEI", "SHITEN_RENKEI"))

        ' Telegram("01") parses every file in that kind's folder, and Single also asserts there is
        ' exactly one line. The fields checked are 0, 1, 3 and 8: the record name, today's date,
        ' the code "101" and the tracking number.
        Dim yupack = Telegram("01").Single()
        Assert.Equal({"DENFD", DateTime.Today.ToString("yyyyMMdd"), "101", "123456789011"}, {yupack(0), yupack(1), yupack(3), yupack(8)})
        Assert.Equal(New String("郵"c, 50), yupack(13))
        ' Only slip 12 has yubin_sbt 8, and it is the single line of kind 04. Telegram re-reads
        ' the files on each call, so the two reads return the same line.
        Assert.Equal({"21010", "223456789012"}, {Telegram("04").Single()(5), Telegram("04").Single()(8)})
        ' Field 66 carries the mail flag and field 70 the address from slip 11's goirai_* values.
        Assert.Equal({"123456789011", "1", "irai@example.jp", "1"}, {Telegram("05").Single()(8), Telegram("05").Single()(66), Telegram("05").Single()(70), Telegram("05").Single()(103)})
        ' Kind 06 holds the branch-linkage slip; field 9 is the customer number set on slip 11,
        ' and field 42 is the item name from the detail row.
        Assert.Equal({"OK-11", "品物 1", "131002"}, {Telegram("06").Single()(9), Telegram("06").Single()(42), Telegram("06").Single()(97)})
        ' concat_ws keeps empty strings, so slip 12, which has only its reservation date set,
        ' reads "yoyaku,," with both commas.
        Assert.Equal("202506010001000000000011=yoyaku,mail,renkei;202506010001000000000012=yoyaku,,",
                     Value("SELECT string_agg(kanri_no || '=' || concat_ws(',', CASE WHEN yoyakumake_ymd IS NOT NULL THEN 'yoyaku' ELSE '' END," &
                           " CASE WHEN oguchifdmake_ymd IS NOT NULL THEN 'mail' ELSE '' END, CASE WHEN saki_renkeisoshin_ymd IS NOT NULL THEN 'renkei' ELSE '' END), ';' ORDER BY kanri_no)" &
                           " FROM T070DpcPlnTrxHer_3 WHERE com_member_id = 'M0001'"))
    End Sub

    <Fact>
    Public Sub WithoutTheReservationFlagOnlyBranchLinkageIsSent()
        ' With the reservation flag off for M0001, the same call must write no 01 telegram, while
        ' branch linkage still writes its 06 telegram.
        Sql("UPDATE T070MemberDic SET ReservOptUtlPbyFlg = '0' WHERE com_member_id = 'M0001'")
        Shipment(Facility, "202506010001000000000011", "tsuiseki_no=123456789011", "shiten_renkei_kbn=1", "lin_shop_nm=銀座店", "okyakusama_kanri_no=OK-11",
                 "goirai_kokyaku_tel=03-1111-2222", "todoke_kokyaku_tel=03-3333-4444", "syuka_kokyaku_tel=03-5555-6666", "syuka_kokyaku_zip=1040061")

        Assert.Equal(True, Run("ExecuteCenterLinkageAction", "YUPAC_YOYAKU", "SHITEN_RENKEI"))
        ' DataSosin returns an empty string here, as it does in the next test, where its telegrams
        ' are written.
        Assert.Equal("", CStr(Run("DataSosin")))

        Assert.Empty(Telegram("01"))
        Assert.Single(Telegram("06"))
    End Sub

    <Fact>
    Public Sub DataSosinSendDataAndShukkaSakiInjiInfoRunAlone()
        ' Three slips: one plain slip with mail, one branch-linkage slip of yubin_sbt 8, and one
        ' slip whose origin is M0002. Each of the three calls below must pick up only its own
        ' kind.
        Shipment(Facility, "202506010001000000000011", "tsuiseki_no=123456789011", "goirai_todokemail_kbn=1", "goirai_mail1_adr=irai@example.jp")
        Shipment(Facility, "202506010001000000000012", "tsuiseki_no=223456789012", "yubin_sbt=8", "shiten_renkei_kbn=1", "lin_shop_nm=銀座店", "okyakusama_kanri_no=OK-12",
                 "goirai_kokyaku_tel=03-1111-2222", "todoke_kokyaku_tel=03-3333-4444", "syuka_kokyaku_tel=03-5555-6666", "syuka_kokyaku_zip=1040061")
        Shipment(Facility, "20250601P002000000000013", "tsuiseki_no=323456789013", "moto_commember_id=M0002", "moto_pc_id=P002", "moto_login_group_id=G21", "moto_login_user_id=U201")

        Assert.Equal("", CStr(Run("DataSosin")))
        ' DataSosin alone writes kinds 01, 04 and 05 and no 06. OrderBy makes the comparison
        ' independent of the order the directories are listed in.
        Assert.Equal({"01", "04", "05"}, Directory.GetDirectories(Path.Combine(m_Data, "denfd", "M0001")).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(k) k))
        ' SendData with "4" then writes the single 06 telegram.
        Assert.Equal("", CStr(Run("SendData", "4")))
        Assert.Single(Telegram("06"))
        Assert.Equal("", CStr(Run("ShukkaSakiInjiInfo")))
        Assert.Single(Received("133406H20I06"))
        Assert.Single(Directory.GetDirectories(Path.Combine(m_Data, "linkage", "M0002", "P002")))
    End Sub

    <Fact>
    Public Sub ServerToiawaseShowsTheCommunicationError()
        m_Center.Dispose()
        m_Center = Nothing
        SystemContext.centerSysDate = Date.Now.ToString("yyyyMMddHHmmss")
        ' Run must return Nothing, and the second of the two boxes shown carries the interface
        ' code and the communication error text.
        Using boxes As New MessageBoxes(DialogResult.No)
            Assert.Null(Run("ServerToiawase"))
            Assert.Equal(2, boxes.Shown.Count)
            Assert.Contains("[133406H20I04]" & vbCrLf & "サーバとの通信処理中にエラーが発生しました", boxes.Shown(1))
        End Using
    End Sub

    <Fact>
    Public Sub CheckDenfdTellsTheMissingItemAndTheValueError()
        ' Slip 11 has a tracking number. Slip 12 has none, and its planned delivery date is 30
        ' days ahead.
        Shipment(Facility, "202506010001000000000011", "tsuiseki_no=123456789011")
        Shipment(Facility, "202506010001000000000012", "haisoyoteidd_ymd=" & DateTime.Today.AddDays(30).ToString("yyyyMMdd"))
        Dim errData As New Hashtable
        Dim slips = Pending("1")

        Assert.True(New DENFDReq().CheckDENFD(SendKind.YUPAC_YOYAKU, Rows(slips, "202506010001000000000011"), errData))
        Assert.False(New DENFDReq().CheckDENFD(SendKind.YUPAC_YOYAKU, Rows(slips, "202506010001000000000012"), errData))
        ' The first failure reported for slip 12 is the missing tracking number (item 1-10) with
        ' ReturnCD "0"; the date is not reported at this step.
        Assert.Equal({"0", "202506010001000000000012", "1-10", "お問い合わせ番号"}, {errData("ReturnCD"), errData("KanriNo"), errData("ColumnNo"), errData("ColumnNm")})

        ' With a setting 59 row in place and the tracking number filled in, slip 12 fails again,
        ' now with ReturnCD "1" and a message naming the posting date.
        Sql("INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01, CONSTANT02) VALUES ('59', '1', '3', '5')")
        Sql("UPDATE T070DpcPlnTrxHer_1 SET tsuiseki_no = '223456789012' WHERE kanri_no = '202506010001000000000012'")
        Assert.False(New DENFDReq().CheckDENFD(SendKind.YUPAC_YOYAKU, Rows(Pending("1"), "202506010001000000000012"), errData))
        Assert.Equal("1", errData("ReturnCD"))
        Assert.Contains("差出日", CStr(errData("ErrorInfo")))
        ' CheckDENFD only checks; however the slips fare, no telegram file is written.
        Assert.Empty(Telegram("01"))
        ' 範囲の端（本日から 3 日前）は範囲内
        Sql("UPDATE T070DpcPlnTrxHer_1 SET haisoyoteidd_ymd = :d, hassou_ymd = :d WHERE kanri_no = '202506010001000000000012'", "d", DateTime.Today.AddDays(-3).ToString("yyyyMMdd"))
        ' The same errData is reused across the checks, so only the True result is asserted here.
        Assert.True(New DENFDReq().CheckDENFD(SendKind.YUPAC_YOYAKU, Rows(Pending("1"), "202506010001000000000012"), errData))
    End Sub

    <Fact>
    Public Sub AConvenienceStoreSlipWhoseThirdAddressLineHasNoSpaceIsSent()
        ' The third address line has no space. The convenience store code and a store name are set
        ' through kiji1_nm.
        Shipment(Facility, "202506010001000000000013", "tsuiseki_no=123456789013", "cvs_hanbetsu_cd=2", "cvs_gyosya_cd=510001", "todoke_kokyaku_adr3=見本ビル1階", "kiji1_nm=見本店")

        Assert.Equal(True, Run("ExecuteCenterLinkageAction", "YUPAC_YOYAKU"))

        ' コンビニ名・店舗コード・店舗名（15-2～15-4）は通販業者コード（15-6）の前に並ぶ
        Dim line = Telegram("01").Single()
        ' The last field equal to "510001" is located, then the 3 fields starting 4 places before
        ' it are taken. If the code sits at index i, that is i-4 to i-2: the address line, then
        ' two empty fields.
        Assert.Equal({"見本ビル1階", "", ""}, line.Skip(Array.LastIndexOf(line, "510001") - 4).Take(3))
    End Sub

    <Fact>
    Public Sub AnOfflineRequestWritesItsPackageAndTheUsbPackageOfTheCenterBringsTheAnswer()
        Shipment(Facility, "20250601P002000000000001", "moto_commember_id=M0002", "moto_pc_id=P002", "moto_login_group_id=G21", "moto_login_user_id=U201")
        Assert.Equal(True, Run("ExecuteCenterLinkageAction", "SYUKKASAKI_RENKEI_SAKI_SEND"))
        Sql("UPDATE T070MemberDic SET env_kbn = '1' WHERE com_member_id = 'M0002'")
        SignIn(Origin)
        Dim upload = Path.Combine(AppDir, "M0002", "Upload")
        Dim usb As New UsbImport()
        ' Dispose deletes this folder again after the test.
        Directory.CreateDirectory(Path.GetFullPath(SystemContext.USBDrive))

        Assert.Equal(True, Run("ExecuteCenterLinkageAction", "SYUKKASAKI_RENKEI_RECV"))
        Assert.Equal({"upload_M0002_P002_133406H20I06_0000.zip"}, Directory.GetFiles(upload, "*.zip").Select(Function(f) Path.GetFileName(f)))
        Assert.Empty(Received("133406H20I06"))
        Assert.False(usb.ExistsDownloadFiles())

        Dim package = m_Center.MakeUsbPackage(upload, Path.GetFullPath(SystemContext.USBDrive))
        ' The package folder is named YUPRIR_download_ followed by 14 digits.
        Assert.Matches("^YUPRIR_download_\d{14}$", Path.GetFileName(package))
        Assert.True(usb.ExistsDownloadFiles())
        Dim errData As New Hashtable
        Assert.True(usb.Receive(Nothing, errData))
        ' Receive must place a single zip in Download, named with member, PC, 17 digits and the
        ' interface code.
        Assert.Matches("^download_M0002_P002_\d{17}_133406H20I06\.zip$", Path.GetFileName(Directory.GetFiles(Path.Combine(AppDir, "M0002", "Download"), "*.zip").Single()))

        ' The second receive reads the downloaded answer, stores the slip, and leaves no zip
        ' behind in Download.
        Assert.Equal(True, Run("ExecuteCenterLinkageAction", "SYUKKASAKI_RENKEI_RECV"))
        Assert.Equal("20250601P002000000000001", Value("SELECT kanri_no FROM T070DpcPlnTrxHer_1 WHERE com_member_id = 'M0002'"))
        Assert.Empty(Directory.GetFiles(Path.Combine(AppDir, "M0002", "Download"), "*.zip"))
    End Sub

    <Fact>
    Public Sub TheTrackingLookupReturnsTheCenterStatus()
        ' tracking.csv holds one row: a tracking number, then three fields that the reply must
        ' carry after the result "00".
        Directory.CreateDirectory(Path.Combine(m_Data, "tsuiseki"))
        File.WriteAllText(Path.Combine(m_Data, "tsuiseki", "tracking.csv"), "123456789011,20250601,1230,0021")
        Dim sendData As New DataTable
        For Each column In {"TrackingNoTypeCode", "FormatType", "ConvertFlg", "TrackingNo00"}
            sendData.Columns.Add(column)
        Next
        sendData.Rows.Add("1", "1", "0", "123456789011")
        Dim resultData As DataTable = Nothing, errData As New Hashtable

        Assert.True(New TrackingInformationService().GetTrackingInformation(sendData, resultData, errData))
        Assert.Equal({"00", "20250601", "1230", "0021"}, resultData.Rows(0).ItemArray.Select(Function(v) CStr(v)))

        ' For a number not in the file the call still returns True, but resultData stays Nothing.
        ' It is reset first, so the old result cannot hide this.
        sendData.Rows(0)("TrackingNo00") = "999999999999"
        resultData = Nothing
        Assert.True(New TrackingInformationService().GetTrackingInformation(sendData, resultData, errData))
        Assert.Null(resultData)
    End Sub

    <Fact>
    Public Sub SoftwareRequestUploadsTheFile()
        Dim file = Path.Combine(m_Data, "update.txt")
        Directory.CreateDirectory(m_Data)
        IO.File.WriteAllText(file, "update 1.2.0")
        Dim centerSysDate = "", errData As New Hashtable

        ' centerSysDate is passed in empty; only ReturnCD and the stored file are asserted.
        Assert.True(New SoftwareReq().Request(file, centerSysDate, errData))

        Assert.Equal("0000", errData("ReturnCD"))
        ' The uploaded content must arrive unchanged, as one file under software/M0001 with that
        ' interface suffix.
        Assert.Equal("update 1.2.0", IO.File.ReadAllText(Directory.GetFiles(Path.Combine(m_Data, "software", "M0001"), "*_133406H30F01.txt").Single()))
    End Sub

    ''' <summary>
    ''' Three layers. The outer zip opens with the sender M0001's password; the inner zip holds one
    ''' zip per table and opens without one. The table's entry rejects M0001's password and opens
    ''' only with the linked member M0002's.
    ''' </summary>
    <Fact>
    Public Sub LinkedSlipsAreLockedWithTheLinkedMembersPasswordInsideTheSendersTwoLayerZip()
        Shipment(Facility, "20250601P002000000000001", "moto_commember_id=M0002", "moto_pc_id=P002", "moto_login_group_id=G21", "moto_login_user_id=U201")
        Assert.Equal(True, Run("ExecuteCenterLinkageAction", "SYUKKASAKI_RENKEI_SAKI_SEND"))
        Dim sent = Directory.GetFiles(Path.Combine(m_Data, "received", "133406H30I05"), "*_133406H30F09_133406H30I05.zip").Single()

        Using outer = Ionic.Zip.ZipFile.Read(sent)
            Assert.Equal({"133406H30F09_133406H30I05.zip"}, outer.EntryFileNames)
            Using inner = Ionic.Zip.ZipFile.Read(Extract(outer(0), CenterServer.CenterHost.ZipPassword("M0001")))
                Assert.Equal({"133406H30F09_T070DpcPlnTrxBDw.zip", "133406H30F09_T070DpcPlnTrxHer.zip"}, inner.EntryFileNames.OrderBy(Function(n) n))
                Using table = Ionic.Zip.ZipFile.Read(Extract(inner("133406H30F09_T070DpcPlnTrxHer.zip"), String.Empty))
                    Assert.Throws(Of Ionic.Zip.BadPasswordException)(Sub() Extract(table(0), CenterServer.CenterHost.ZipPassword("M0001")))
                    Assert.Equal({"T070DpcPlnTrxHer.xml"}, Ionic.Zip.ZipFile.Read(Extract(table(0), CenterServer.CenterHost.ZipPassword("M0002"))).EntryFileNames)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>送信種別でまだ送っていない出荷（SendData と同じく読む）</summary>
    Private Shared Function Pending(kubun As String) As DataTable
        ' Reads the same rows SendData would read for a send kind, so CheckDENFD sees slips
        ' exactly as a real send would.
        Return New T070DpcPlnTrxHer().GetSosinData(DataAccess.GetInstance(), kubun, String.Empty, False)
    End Function

    Private Shared Function Rows(table As DataTable, kanriNo As String) As DataTable
        ' DataTable.Select filters on the management number; CopyToDataTable throws when no row
        ' matches, so a wrong number fails the test there.
        Return table.Select("kanri_no = '" & kanriNo & "'").CopyToDataTable()
    End Function

    ''' <summary>
    ''' An empty password means a plain extract. Position is reset to 0 so ZipFile.Read starts at
    ''' the beginning of the stream instead of its end.
    ''' </summary>
    Private Shared Function Extract(entry As Ionic.Zip.ZipEntry, password As String) As MemoryStream
        Dim content As New MemoryStream()
        If password = String.Empty Then entry.Extract(content) Else entry.ExtractWithPassword(content, password)
        content.Position = 0
        Return content
    End Function

    ''' <summary>センターの代わりが受けた送り状電文（識別コード kind）の行ごとの項目</summary>
    Private Function Telegram(kind As String) As List(Of String())
        Dim lines As New List(Of String())
        Dim folder = Path.Combine(m_Data, "denfd", "M0001", kind)
        For Each csv In If(Directory.Exists(folder), Directory.GetFiles(folder), New String() {})
            ' Quoted fields stay one field even when they contain commas.
            Using parser As New FileIO.TextFieldParser(csv) With {.HasFieldsEnclosedInQuotes = True}
                parser.SetDelimiters(",")
                Do Until parser.EndOfData
                    lines.Add(parser.ReadFields())
                Loop
            End Using
        Next
        Return lines
    End Function

    ''' <summary>
    ''' 出荷 1 件（ゆうパック、発送日・受付日は本日、届け先・依頼主あり、明細「品物 1」数量 2）。列=値 はヘッダ _1/_2/_3 のその列のある表に書く。
    ''' </summary>
    Private Shared Sub Shipment(owner As String, kanriNo As String, ParamArray values As String())
        ' Inserts the bare key into the three header tables with meisai_no 1 and meisai_eda_no 0,
        ' plus one detail row. Each column=value pair then updates whichever header table has that
        ' column.
        Dim ids = owner.Split("/"c)
        Dim key = "com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no"
        ' Alternating parameter names and values; each name matches a :name placeholder in the SQL
        ' below.
        Dim args = {"m", ids(0), "p", ids(1), "g", ids(2), "u", ids(3), "k", kanriNo}
        For Each table In {"T070DpcPlnTrxHer_1", "T070DpcPlnTrxHer_2", "T070DpcPlnTrxHer_3"}
            Sql("INSERT INTO " & table & " (" & key & ", meisai_eda_no) VALUES (:m, :p, :g, :u, :k, 1, 0)", args)
        Next
        Sql("INSERT INTO T070DpcPlnTrxBDw (" & key & ", shohin_nm, shohin_suryo) VALUES (:m, :p, :g, :u, :k, 1, '品物 1', 2)", args)
        Dim today = DateTime.Today.ToString("yyyyMMdd")
        ' The defaults come before the caller's values and the updates run in order, so a later
        ' pair wins: "yubin_sbt=8" after "yubin_sbt=0" leaves 8.
        For Each pair In {"yubin_sbt=0", "horei_sbt=0", "motochaku_sbt=0", "daibiki_sbt=0", "kakitome_security_sbt=0", "print_no=1", "hassou_ymd=" & today, "uketsuke_ymd=" & today,
                          "yuso_kosu=1", "del_kbn=0", "todoke_kokyaku_zip=1000001", "todoke_kokyaku_adr1=東京都千代田区千代田1-1", "todoke_kokyaku1_nm=受取 人",
                          "goirai_kokyaku_zip=1008799", "goirai_kokyaku_adr1=東京都千代田区大手町2-3", "goirai_kokyaku1_nm=依頼 主", "saki_com_member_id=" & ids(0),
                          "saki_com_pc_id=" & ids(1), "saki_login_group_id=" & ids(2), "saki_login_user_id=" & ids(3)}.Concat(values)
            Dim column = pair.Substring(0, pair.IndexOf("="c))
            ' The backslash makes the underscore literal, so the pattern matches t070dpcplntrxher_
            ' followed by exactly one character. It is lowercase because PostgreSQL folds unquoted
            ' table names to lowercase.
            Dim table = Value("SELECT table_name FROM information_schema.columns WHERE table_name LIKE 't070dpcplntrxher\__' AND column_name = :c", "c", column)
            ' The value is everything after the first "=", so a value that itself contains "=" is
            ' kept whole.
            Sql("UPDATE " & table & " SET " & column & " = :v WHERE com_member_id = :m AND kanri_no = :k", "v", pair.Substring(column.Length + 1), "m", ids(0), "k", kanriNo)
        Next
    End Sub

End Class
