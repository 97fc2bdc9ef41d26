Imports System.IO
Imports System.Windows.Forms
Imports jp.pelrora.LabelPrintClient.CenterInterface
Imports jp.pelrora.LabelPrintClient.Z02I01V01
Imports Xunit

''' <summary>
''' センター連携（部品 001・003）：テストが起動したセンターの代わりに対して、起動処理 Z02I01V01 から
''' バージョン確認・マスタ取得と反映・クライアント取得と更新を行う。センターはマスタ 2 表とクライアント 1.1.0 を持つ。
''' </summary>
Public Class CenterServiceTests
    Inherits CenterTest

    Public Sub New()
        Held("01", "T021PostalCodeList", "20250601000000",
             "1000001,13101,20240101,99991231,0,東京都,千代田区,ﾄｳｷｮｳﾄ,ﾁﾖﾀﾞｸ,1,20250101000000,0",
             "1008799,13101,20240101,99991231,0,東京都,千代田区,ﾄｳｷｮｳﾄ,ﾁﾖﾀﾞｸ,1,20250101000000,0")
        Held("02", "T021SortNo", "20250601000000", "1000001,20240101,99991231,0101,20250101000000,0")
        Directory.CreateDirectory(Path.Combine(m_Data, "client", "1.1.0"))
        File.WriteAllText(Path.Combine(m_Data, "client", "1.1.0", "CenterTestSetup.txt"), "1.1.0")

        Sql("DELETE FROM T070SigStgMst WHERE SYS_CODE_ID IN ('31', '33', '49')")
        Sql("INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01, CONSTANT02, CONSTANT03, CONSTANT04) VALUES" &
            " ('33', '0', '30', '30', '20000', NULL), ('31', '0', '1', NULL, NULL, NULL), ('49', '2', '0', NULL, NULL, NULL), ('49', '3', '1', NULL, NULL, NULL)")
        Sql("INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01, CONSTANT03, CONSTANT04)" &
            " SELECT '33', n::text, :url, '/center/' || n, '30000' FROM generate_series(1, 15) AS n", "url", "http://127.0.0.1:" & m_Port)
        Sql("DELETE FROM T070VerInf WHERE com_member_id = 'M0001' AND com_pc_id = 'P01'")
        Sql("INSERT INTO T070VerInf (com_member_id, com_pc_id, ver_sbt, table_name, update_ver, download_ver, before_check_date) VALUES" &
            " ('M0001', 'P01', '01', 'T021PostalCodeList', '20240101000000', '20240101000000', :yesterday)," &
            " ('M0001', 'P01', '02', 'T021SortNo', '20240101000000', '20240101000000', :yesterday)," &
            " ('M0001', 'P01', '04', ' ', '0', '0', '19700101090000'), ('M0001', 'P01', '05', ' ', '0', '0', '19700101090000')," &
            " ('M0001', 'P01', '06', ' ', '1.0.0', '1.0.0', '19700101090000')", "yesterday", Date.Now.AddDays(-1).ToString("yyyyMMddHHmmss"))
        Sql("DELETE FROM T021PostalCodeList")
        Sql("DELETE FROM T021SortNo")
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        For Each folder In {Path.Combine(AppDir, "upMaster"), Path.Combine(AppDir, "upClient")}
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        Next
        File.Delete(Path.Combine(AppDir, "CenterTestSetup.txt"))
    End Sub

    <Fact>
    Public Sub VersionCheckRecordsTheCenterDateAndClosesDeletedRanges()
        Sql("DELETE FROM T070TsuisekiNo WHERE com_member_id = 'M0001'")
        Sql("INSERT INTO T070TsuisekiNo (com_member_id, com_pc_id, TsuisekiNoShikibetsuCD, KamotsuShohinCD, TsuisekiNoFrom, TsuisekiNoTo, canter_send_flg, canter_delete_flg, RcdAplTmtYmd)" &
            " VALUES ('M0001', 'P01', '01', '100', '1000000000', '1000000999', '0', '0', '99991231')")
        Directory.CreateDirectory(Path.Combine(m_Data, "tsuiseki"))
        File.WriteAllText(Path.Combine(m_Data, "tsuiseki", "deleted.csv"), "01,100,1000000000,1000000999,1000000500,1000000999,20991231,1,1")

        Assert.Equal("", Run("VersionCheck"))
        Dim today = Date.Now.ToString("yyyyMMdd")
        Assert.All({"01", "02", "06"}, Sub(sbt) Assert.StartsWith(today, Value("SELECT before_check_date FROM T070VerInf WHERE com_member_id = 'M0001' AND ver_sbt = :v", "v", sbt)))
        Assert.Single(Received("133406H10I01"))
        Assert.Equal("1000000000-1,1000000500-0", Value("SELECT string_agg(TsuisekiNoFrom || '-' || canter_delete_flg, ',' ORDER BY TsuisekiNoFrom) FROM T070TsuisekiNo WHERE com_member_id = 'M0001'"))
        ' センターは削除済みの枠を次の確認でも返す。閉じた枠は二度と分割されない
        Assert.Equal("", Run("VersionCheck"))
        Assert.Equal("1000000000-1,1000000500-0", Value("SELECT string_agg(TsuisekiNoFrom || '-' || canter_delete_flg, ',' ORDER BY TsuisekiNoFrom) FROM T070TsuisekiNo WHERE com_member_id = 'M0001'"))
    End Sub

    <Fact>
    Public Sub MasterDownloadAndTableUpdateLoadTheNewerMastersOnceOnly()
        Assert.Equal("", Run("MasterDownload"))
        Assert.Equal("", Run("TableUpdate"))

        Assert.Equal("2", Value("SELECT COUNT(*) FROM T021PostalCodeList"))
        Assert.Equal("0", Value("SELECT LrgLotPslNumNotPbnFlg FROM T021PostalCodeList WHERE PslNum = '1008799'"))
        Assert.Equal("0101", Value("SELECT SortNo FROM T021SortNo WHERE PslNum = '1000001'"))
        Assert.Equal("2", Value("SELECT COUNT(*) FROM T021AddressKajo"))
        Assert.Equal("20250601000000", Value("SELECT update_ver FROM T070VerInf WHERE com_member_id = 'M0001' AND table_name = 'T021SortNo'"))
        Assert.True(File.Exists(Path.Combine(AppDir, "ZIPAREA.csv")))

        Assert.Equal("", Run("MasterDownload"))
        Assert.Single(Received("133406H20I01"))
    End Sub

    <Fact>
    Public Sub ClientSetupDownloadAndProgramUpdateInstallTheNewClient()
        Assert.Equal("", Run("ClientSetupDownload"))
        Assert.Equal("1.1.0", Value("SELECT download_ver FROM T070VerInf WHERE com_member_id = 'M0001' AND ver_sbt = '06'"))
        Assert.False(File.Exists(Path.Combine(AppDir, "CenterTestSetup.txt")))

        Assert.Equal("", Run("UpdataProgram"))
        Assert.Equal("1.1.0", File.ReadAllText(Path.Combine(AppDir, "CenterTestSetup.txt")))
        Assert.Equal("1.1.0", Value("SELECT update_ver FROM T070VerInf WHERE com_member_id = 'M0001' AND ver_sbt = '06'"))
    End Sub

    <Fact>
    Public Sub WithTheCenterStoppedTheRetryBoxAnsweredNoGivesTheCommunicationError()
        m_Center.Dispose()
        m_Center = Nothing
        Using boxes As New MessageBoxes(DialogResult.No)
            Dim message = CStr(Run("VersionCheck"))
            Assert.Contains("サーバとの通信処理中にエラーが発生しました", message)
            Assert.Equal({"センターとの通信に失敗しました。" & vbCrLf & "再送信しますか？"}, boxes.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub VersionCheck2WithTheCenterVersionsHeldSaysThereIsNothingNew()
        Sql("UPDATE T070VerInf SET update_ver = CASE ver_sbt WHEN '06' THEN '1.1.0' ELSE '20250601000000' END WHERE com_member_id = 'M0001' AND com_pc_id = 'P01'")
        Using boxes As New MessageBoxes(DialogResult.OK)
            Run("VersionCheck2")
            Assert.Equal({"新しいバージョン情報はありません。"}, boxes.Shown)
        End Using
    End Sub

    <Fact>
    Public Sub VersionsAreComparedPartByPartAndOnlyNewerMastersAreAsked()
        Directory.CreateDirectory(Path.Combine(m_Data, "client", "1.10.0"))
        Sql("UPDATE T070VerInf SET update_ver = '1.9.0' WHERE com_member_id = 'M0001' AND ver_sbt = '06'")
        Sql("UPDATE T070VerInf SET update_ver = '20990101000000' WHERE com_member_id = 'M0001' AND table_name = 'T021SortNo'")
        Dim master As DataTable = Nothing, client As DataTable = Nothing, centerSysDate = ""

        Assert.Equal("", CenterServiceAction.VersionCheck(master, client, centerSysDate))

        Assert.Equal({"T021PostalCodeList"}, master.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("MasterCategory"))))
        Assert.Equal("1.10.0", client.Rows(0)("ClientVersionNo"))
    End Sub

    <Fact>
    Public Sub DifferentialCsvUpdatesInsertsAndDeletesRowsAfterTheHeader()
        Sql("INSERT INTO T021SortNo (PslNum, RcdAplSttYmd, RcdAplTmtYmd, SortNo, SysDelFlg) VALUES ('1000001', '20240101', '99991231', '0101', '0'), ('1000002', '20240101', '99991231', '0202', '0')")
        Directory.CreateDirectory(Path.Combine(AppDir, "upMaster"))
        File.WriteAllLines(Path.Combine(AppDir, "upMaster", "T021SortNo.csv"),
                           {"PslNum,RcdAplSttYmd,RcdAplTmtYmd,SortNo,SysUdtTsp,SysDelFlg", "1000001,20240101,99991231,0111,,0",
                            "1000002,20240101,99991231,0202,,1", "1000003,20240101,99991231,0303,,0"})
        Dim sendData As New DataTable
        sendData.Columns.Add("BeforeCheckDate")
        sendData.Rows.Add(Date.Now.AddDays(-1).ToString("yyyyMMddHHmmss"))
        Dim errData As New Hashtable

        Assert.True(New MasterReq().Update(sendData, errData))

        Assert.Equal("1000001=0111,1000003=0303", Value("SELECT string_agg(PslNum || '=' || SortNo, ',' ORDER BY PslNum) FROM T021SortNo"))
    End Sub

    <Fact>
    Public Sub OnlineZipsHaveAPasswordOuterLayerAroundAnInnerZipAndOfflineZipsOneLayer()
        Dim folder = Path.Combine(m_Data, "zip")
        Directory.CreateDirectory(folder)
        Dim source = Path.Combine(folder, "data.csv")
        File.WriteAllText(source, "a,b")
        Dim probe As New ZipProbe()

        probe.Pack(Path.Combine(folder, "online.zip"), source, "secret", online:=True)
        Using outer = Ionic.Zip.ZipFile.Read(Path.Combine(folder, "online.zip"))
            Assert.Equal({"online.zip"}, outer.EntryFileNames)
            Assert.True(outer(0).UsesEncryption)
        End Using
        File.Delete(source)
        probe.Unpack(Path.Combine(folder, "online.zip"), "secret", online:=True)
        Assert.Equal("a,b", File.ReadAllText(source))

        probe.Pack(Path.Combine(folder, "offline.zip"), source, "secret", online:=False)
        Using offline = Ionic.Zip.ZipFile.Read(Path.Combine(folder, "offline.zip"))
            Assert.Equal({"data.csv"}, offline.EntryFileNames)
            Assert.True(offline(0).UsesEncryption)
        End Using
    End Sub

    ''' <summary>BaseRequest の ZIP 作成・解凍を回線区分を指定して呼ぶ。</summary>
    Private Class ZipProbe
        Inherits BaseRequest
        Public Sub Pack(zipFile As String, file As String, password As String, online As Boolean)
            LineMode = If(online, c_MODE_ONLINE, c_MODE_OFFLINE)
            CreateZip(zipFile, file, password)
        End Sub
        Public Sub Unpack(zipFile As String, password As String, online As Boolean)
            LineMode = If(online, c_MODE_ONLINE, c_MODE_OFFLINE)
            ExtractZip(zipFile, password)
        End Sub
    End Class

    Private Sub Held(category As String, table As String, version As String, ParamArray rows As String())
        Dim folder = Path.Combine(m_Data, "master", category, table)
        Directory.CreateDirectory(folder)
        Dim layout = File.ReadAllText(LibraryFile("Database", "TableMap", table))
        Dim header = String.Join(",", layout.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l.Split(","c)(0)))
        File.WriteAllLines(Path.Combine(folder, version & ".dat"), {header}.Concat(rows))
    End Sub

End Class
