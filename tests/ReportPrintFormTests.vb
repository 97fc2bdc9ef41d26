Imports System.IO
Imports jp.pelrora.LabelPrintClient.DeliveryLabels
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports Xunit

''' <summary>
''' 帳票印刷（420107I01P01V01, ReportPrintForm）を起動処理が開くとおりに、seed の2件の出荷
''' RP0000000001（ゆうパック、日本 一郎、123456789012）と RP0000000002（配達時間帯指定郵便の書留、大阪 花子、987654321098）で操作する。
''' 印刷は CUPS の PDF キュー（~/PDF に出る PDF の文字を pdftotext で読む）。
''' </summary>
Public Class ReportPrintFormTests
    Implements IDisposable

    Private Shared ReadOnly PdfFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "PDF")

    Shared Sub New()
        StartInTestFolder()
    End Sub

    Public Sub New()
        ' 出荷・設定を seed（Database/Seed/report_printing.sql）のとおりに戻す
        Sql("DELETE FROM T070MstPrtSrt; DELETE FROM T070MstPrtPic; DELETE FROM T070MstPrintrStg WHERE comprint_no LIKE '420107I01R%';" &
            " DELETE FROM T070MemberFarPdtDic WHERE far_mot_cd = 'F001'; DELETE FROM T021SortNo WHERE PslNum IN ('1000001', '5300001');" &
            " DELETE FROM T070DpcPlnTrxHer_1 WHERE kanri_no LIKE 'RP%'; DELETE FROM T070DpcPlnTrxHer_2 WHERE kanri_no LIKE 'RP%';" &
            " DELETE FROM T070DpcPlnTrxHer_3 WHERE kanri_no LIKE 'RP%'; DELETE FROM T070DpcPlnTrxBDw WHERE kanri_no LIKE 'RP%';" &
            File.ReadAllText(LibraryFile("Database", "Seed", "report_printing.sql")))
        Login.AsSeededUser()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each f In Application.OpenForms.Cast(Of Form)().ToList()
            f.Close()
        Next
    End Sub

    Private Shared Function Open(Optional startUpPGID As String = "420107M01P01V01") As ReportPrintForm
        Return Opened(CType(jp.pelrora.LabelPrintClient.Program.OpenReportPrintForm({startUpPGID, "RP0000000001", "RP0000000002"}), ReportPrintForm))
    End Function

    Private Shared Sub SelectReport(form As ReportPrintForm, code As String)
        form.cmbReportNM.SelectedValue = code
        Application.DoEvents()
    End Sub

    ''' <summary>並べ替え項目 n に列と昇順／降順（order が空ならどちらも選ばない）を選ぶ。</summary>
    Private Shared Sub SetSort(form As ReportPrintForm, n As Integer, column As String, order As String)
        Find(Of DropDown)(form, "cmbColumn" & n).Value = column
        If order <> String.Empty Then Find(Of RadioButtonEx)(form, "rdoOrder" & n & order).Checked = True
    End Sub

    Private Shared Function Pdfs() As HashSet(Of String)
        Return New HashSet(Of String)(If(Directory.Exists(PdfFolder), Directory.GetFiles(PdfFolder, "*.pdf"), {}))
    End Function

    ''' <summary>before の後に ~/PDF に出た、項目の値 value を含む PDF の文字（60 秒待っても出なければ失敗）。</summary>
    Private Shared Function NewPdfText(before As HashSet(Of String), value As String) As String
        For i = 1 To 120
            For Each f In Pdfs().Except(before)
                Dim text = PdfText(f)
                If text.Contains(value) Then Return text
            Next
            Threading.Thread.Sleep(500)
        Next
        Throw New Xunit.Sdk.XunitException(value & " の PDF が出ませんでした。")
    End Function

    Private Shared Function PdfText(file As String) As String
        Using p = Process.Start(New ProcessStartInfo("pdftotext", """" & file & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim text = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return If(p.ExitCode = 0, text, String.Empty)
        End Using
    End Function

    <Fact>
    Public Sub PreviewShowsTheShipmentsInTheChosenOrderAndSavesTheSort()
        Using form = Open()
            SelectReport(form, "420107I01R04")
            SetSort(form, 1, "tsuiseki_no", "Desc")
            Assert.Empty(Press(form, "btnPreview"))
            Dim preview = Application.OpenForms.OfType(Of FrmPrintPreview)().Single()
            Dim pages = PreviewPages(preview)
            Assert.Equal(2, pages.Count)
            Assert.Contains("大阪 花子", pages(0))
            Assert.Contains("987654321098", pages(0))
            Assert.Contains("日本 一郎", pages(1))
            Assert.Contains("りんごジュース", pages(1))
            Assert.Contains("タオルセット", pages(1))
        End Using
        Assert.Equal({"tsuiseki_no,1,DESC"}, Values("SELECT col_name, sort_no, order_type FROM T070MstPrtSrt WHERE comprint_no = '420107I01R04'"))
        Using form = Open()
            SelectReport(form, "420107I01R04")
            Assert.Equal("tsuiseki_no", form.cmbColumn1.Value)
            Assert.True(Find(Of RadioButtonEx)(form, "rdoOrder1Desc").Checked)
            Assert.DoesNotContain("tsuiseki_no", CType(form.cmbColumn2.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("COL_DBNM").ToString()))
        End Using
    End Sub

    ''' <summary>プレビュー画面の頁ごとの文字（帳票の Document の頁の項目）。</summary>
    Private Shared Function PreviewPages(preview As FrmPrintPreview) As List(Of String)
        Return PreviewItems(preview, "Text").Select(Function(p) String.Join(" ", p.Cast(Of String)())).ToList()
    End Function

    ''' <summary>プレビュー画面の頁ごとの、項目の field の値。</summary>
    Private Shared Function PreviewItems(preview As FrmPrintPreview, field As String) As List(Of Object())
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim control = CType(GetType(FrmPrintPreview).GetField("m_Preview", flags).GetValue(preview), PrintPreviewControl)
        Dim document = control.Document.GetType().GetField("m_Document", flags).GetValue(control.Document)
        Dim pages = CType(document.GetType().GetField("Pages", flags).GetValue(document), IEnumerable)
        Return pages.Cast(Of IEnumerable)().Select(Function(p) p.Cast(Of Object)().Select(Function(i) i.GetType().GetField(field, flags).GetValue(i)).ToArray()).ToList()
    End Function

    <Fact>
    Public Sub TheStoredPrinterPrintsWithItsStoredMargins()
        Dim top = Function()
                      Using form = Open()
                          SelectReport(form, "420107I01R04")
                          Assert.Empty(Press(form, "btnPreview"))
                          Dim preview = Application.OpenForms.OfType(Of FrmPrintPreview)().Single()
                          Dim result = PreviewItems(preview, "Bounds")(0).Min(Function(b) CType(b, RectangleF).Top)
                          preview.Close()
                          Return result
                      End Using
                  End Function
        Dim withoutMargin = top()
        Sql("UPDATE T070MstPrintrStg SET yohaku_top = 20 WHERE comprint_no = '420107I01R04'")
        ' 余白 20 は 2 cm
        Assert.Equal(2 / 2.54, top() - withoutMargin, 3)
    End Sub

    <Fact>
    Public Sub PrintGoesToTheStoredPrinterAndShowsTheShipmentsFields()
        Using form = Open()
            SelectReport(form, "420107I01R07")
            Dim before = Pdfs()
            Assert.Equal({MessageManger.GetMessage("I0742010205", "印刷処理")}, Press(form, "btnPrint"))
            Dim text = NewPdfText(before, "書留郵便物等差出票")
            For Each field In {"大阪 花子", "9876-5432-1098", "見本商事株式会社", "通販部出荷課", "530-0001", "規格外"}
                Assert.Contains(field, text)
            Next
            Assert.DoesNotContain("日本 一郎", text)
        End Using
    End Sub

    <Fact>
    Public Sub WithoutAStoredPrinterPrintSaysSoUnlessAnotherPrinterIsChosenForThisRun()
        Sql("DELETE FROM T070MstPrintrStg WHERE comprint_no = '420107I01R01'")
        Using form = Open()
            Assert.Equal("420107I01R01", form.cmbReportNM.SelectedValue)
            Dim before = Pdfs()
            Assert.Equal({MessageManger.GetMessage("E0742019065", "プリンタ")}, Press(form, "btnPrint"))
            Find(Of CheckBoxEx)(form, "chkChangePrintEnabled").Checked = True
            Find(Of ComboBox)(form, "cmbPrinterName").SelectedValue = "PDF"
            Assert.Equal({MessageManger.GetMessage("I0742010205", "印刷処理")}, Press(form, "btnPrint"))
            Dim text = NewPdfText(before, "大阪中央郵便局")
            For Each field In {"見本商事株式会社", "10000001-00000001", "配達時間帯指定郵便（定形外）", "1050"}
                Assert.Contains(field, text)
            Next
        End Using
        Assert.Empty(Values("SELECT printer_nm FROM T070MstPrintrStg WHERE comprint_no = '420107I01R01'"))
    End Sub

    <Fact>
    Public Sub ACallerPrintsTheAggregatedReceiptWithoutPreview()
        Dim condition As New DataTable()
        condition.Columns.Add("kanri_no")
        condition.Columns.Add("tsuiseki_no")
        condition.Rows.Add("RP0000000002", "987654321098")
        Dim sort As New DataTable()
        sort.Columns.Add("column")
        sort.Columns.Add("sort")
        sort.Rows.Add("tsuiseki_no", "ASC")
        Dim tsuiseki = condition.Clone()
        tsuiseki.Columns.Add("juryosyo_id")
        tsuiseki.Rows.Add("RP0000000002", "111122223333", "M0001   -0071234")
        Dim before = Pdfs()
        LabelReportRepository.Print420107I01R07("M0001   -007", condition, sort, tsuiseki)
        Dim text = NewPdfText(before, "-007-1234")
        For Each field In {"1111-2222-3333", "大阪 花子", "規格外"}
            Assert.Contains(field, text)
        Next
        ' 並べ替えの指定がなくても印刷する
        sort.Rows.Clear()
        before = Pdfs()
        LabelReportRepository.Print420107I01R07("M0001   -007", condition, sort, tsuiseki)
        Assert.Contains("大阪 花子", NewPdfText(before, "-007-1234"))
    End Sub

    <Fact>
    Public Sub ACallerPrintsTheTimeBandCopySlipAndStampsTheReceipt()
        Dim id = Ent420107I01R14.GetJURYOSYO_ID("M0001")
        Dim condition As New DataTable()
        For Each c In {"kanri_no", "tsuiseki_no", "tsuiseki_no_barcode"}
            condition.Columns.Add(c)
        Next
        condition.Rows.Add("RP0000000002", "12345678901", "")
        Dim before = Pdfs()
        LabelReportRepository.Print420107I01R14(id, condition)
        Dim text = NewPdfText(before, "C12345678901C")
        For Each field In {id.Substring(8), "123-4567-8901", "大阪 花子", "書留"}
            Assert.Contains(field, text)
        Next
        Assert.Equal({"RP0000000001,,False", "RP0000000002," & id & ",True"},
                     Values("SELECT kanri_no, juryosyo_id, juryosyoprint_ymd IS NOT NULL FROM T070DpcPlnTrxHer_3 WHERE kanri_no LIKE 'RP%' ORDER BY kanri_no"))
    End Sub

    <Fact>
    Public Sub ASortColumnNeedsAnOrderAndNothingIsPrintedOrSavedWithout()
        Using form = Open()
            SelectReport(form, "420107I01R04")
            SetSort(form, 2, "okyakusama_kanri_no", String.Empty)
            Dim before = Pdfs()
            Assert.Equal({MessageManger.GetMessage("E0742019034")}, Press(form, "btnPrint"))
            SetSort(form, 3, "haisoyoteidd_ymd", "Asc")
            Find(Of RadioButtonEx)(form, "rdoOrder2Asc").Checked = True
            Assert.Empty(Press(form, "btnPreview"))
        End Using
        ' 空いた項目1は詰めて保存する
        Assert.Equal({"okyakusama_kanri_no,1,ASC", "haisoyoteidd_ymd,2,ASC"},
                     Values("SELECT col_name, sort_no, order_type FROM T070MstPrtSrt WHERE comprint_no = '420107I01R04' ORDER BY sort_no"))
    End Sub

    <Fact>
    Public Sub PickingColumnsLeftUntickedAreBlankedAndTheTicksAreKeptPerReport()
        Using form = Open()
            SelectReport(form, "420107I01R12_1")
            Assert.True(form.grpPickingList.Enabled)
            ' この帳票では仕分番号・配達店は選べず、いつも印刷する
            Assert.False(Find(Of CheckBoxEx)(form, "chkSHIWAKE_NO").Enabled)
            Find(Of CheckBoxEx)(form, "chkTSUISEKI_NO").Checked = True
            Find(Of CheckBoxEx)(form, "chkGOIRAI_KOKYAKU_NM").Checked = False
            Dim data = New Ent420107I01R12_1().GetData(form)
            Dim first = data.Rows(0)
            Assert.Equal("123456789012", first("tsuiseki_no"))
            Assert.Equal("", first("goirai_kokyaku1_nm"))
            Assert.Equal("", first("okyakusama_kanri_no"))
            Assert.Equal("銀座郵便局", first("haiten_cd"))
            Assert.Empty(Press(form, "btnPreview"))
            SelectReport(form, "420107I01R04")
            Assert.False(form.grpPickingList.Enabled)
        End Using
        Assert.Equal({"0,1"}, Values("SELECT goirai_nm_print_kbn, tsuiseki_no_print_kbn FROM T070MstPrtPic WHERE comprint_no = '420107I01R12_1'"))
        Using form = Open()
            SelectReport(form, "420107I01R12_1")
            Assert.True(Find(Of CheckBoxEx)(form, "chkTSUISEKI_NO").Checked)
            Assert.False(Find(Of CheckBoxEx)(form, "chkGOIRAI_KOKYAKU_NM").Checked)
        End Using
    End Sub

    <Fact>
    Public Sub PickingListMergesTheSameProductOfAShipmentIntoOneLine()
        Sql("INSERT INTO T070DpcPlnTrxBDw (com_member_id, com_pc_id, login_group_id, login_user_id, kanri_no, meisai_no, shohin_cd, shohin_nm, shohin_suryo, shohin_biko01)" &
            " VALUES ('M0001', 'P01', 'G01', 'U001', 'RP0000000001', '3', 'A-100', 'りんごジュース', 5, '要冷蔵')")
        Using form = Open()
            SelectReport(form, "420107I01R12_1")
            Dim lines = New Ent420107I01R12_1().GetData(form).Rows.Cast(Of DataRow)().Select(Function(r) r("kanri_no") & " " & r("shohin_cd") & " " & r("shohin_suryo") & " " & r("rownum")).ToArray()
            Assert.Equal({"RP0000000001 A-100 7 1", "RP0000000001 B-200 1 2", "RP0000000002 C-300 3 1"}, lines)
        End Using
        ' 明細が 2 行ある出荷でも、商品の数量は 1 回だけ数える
        Sql("CREATE TEMP TABLE h1 AS SELECT * FROM T070DpcPlnTrxHer_1 WHERE kanri_no = 'RP0000000001'; UPDATE h1 SET meisai_no = 2; INSERT INTO T070DpcPlnTrxHer_1 SELECT * FROM h1;" &
            " CREATE TEMP TABLE h2 AS SELECT * FROM T070DpcPlnTrxHer_2 WHERE kanri_no = 'RP0000000001'; UPDATE h2 SET meisai_no = 2; INSERT INTO T070DpcPlnTrxHer_2 SELECT * FROM h2;" &
            " CREATE TEMP TABLE h3 AS SELECT * FROM T070DpcPlnTrxHer_3 WHERE kanri_no = 'RP0000000001'; UPDATE h3 SET meisai_no = 2; INSERT INTO T070DpcPlnTrxHer_3 SELECT * FROM h3; DROP TABLE h1, h2, h3")
        Using form = Open()
            SelectReport(form, "420107I01R12_1")
            Assert.Equal({"A-100 7", "B-200 1", "C-300 3"}, New Ent420107I01R12_1().GetData(form).Rows.Cast(Of DataRow)().Select(Function(r) r("shohin_cd") & " " & r("shohin_suryo")).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub DeliveryNoteTotalsEachShipmentAndTaxesItAtEachRateWithTheUsersRounding()
        Sql("UPDATE T070DpcPlnTrxBDw SET shohin_kingaku = 2150 WHERE kanri_no = 'RP0000000001' AND shohin_cd = 'B-200'")
        Dim totals = Function()
                         Using form = Open()
                             SelectReport(form, "420107I01R08")
                             Return New Ent420107I01R08().GetData(form).Rows.Cast(Of DataRow)().
                                 Select(Function(r) r("shohin_cd") & ":" & r("sum_shohin_kingaku_8") & "/" & r("sum_shohin_kingaku_10") & "/" & r("sum_shohin_kingaku") & "/" & r("shohin_kingaku_Zei")).ToArray()
                         End Using
                     End Function
        ' 内税: 1080 × 8/108 = 80、2150 × 10/110 = 195.45…（切り捨て 195、切り上げ 196）
        Assert.Equal({"A-100:0/0/0/0", "B-200:1080/2150/3230/275", "C-300:0/330/330/30"}, totals())
        Sql("UPDATE T070UsrLinMst SET seikyu_tax_calc_kbn = '1' WHERE login_user_id = 'U001'")
        Try
            Assert.Equal("B-200:1080/2150/3230/276", totals()(1))
        Finally
            Sql("UPDATE T070UsrLinMst SET seikyu_tax_calc_kbn = '0' WHERE login_user_id = 'U001'")
        End Try
    End Sub

    <Fact>
    Public Sub TheListHoldsTheReportsOfTheCallerAndOfTheUsersPayMethods()
        Dim codes = Function(pgid As String)
                        Using form = Open(pgid)
                            Return CType(form.cmbReportNM.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("RPT_CD").ToString()).ToArray()
                        End Using
                    End Function
        Assert.Equal({"420107I01R01", "420107I01R03", "420107I01R04", "420107I01R05", "420107I01R06", "420107I01R07", "420107I01R08",
                      "420107I01R11", "420107I01R12_1", "420107I01R12_2", "420107I01R14"}, codes("420107M01P01V01"))
        Assert.DoesNotContain("420107I01R12_1", codes("420107M01P02V01"))
        ' 郵便物の料金を後納（支払方法 2）にすると、別納の差出票の代わりに後納の差出票が並び、承認番号が入る
        Sql("UPDATE T070MemberFarPdtDic SET LblPrtMemberPytMtdCod = '2' WHERE kamotsu_sho_cd = '801'")
        Dim list = codes("X")
        Assert.Contains("420107I01R02", list)
        Assert.DoesNotContain("420107I01R01", list)
        Using form = Open("X")
            SelectReport(form, "420107I01R02")
            Dim row = New Ent420107I01R02().GetData(form).Rows.Cast(Of DataRow)().Single()
            Assert.Equal("後納第1234号|大阪中央郵便局|大阪中央郵便局|配達時間帯指定郵便（定形外）|1050",
                         String.Join("|", {"accept_no", "accept_name", "lin_shop_nm", "yubin_sbt", "shohin_kingaku"}.Select(Function(c) row(c).ToString())))
        End Using
    End Sub

End Class
