Imports System.IO
Imports System.Reflection
Imports jp.pelrora.LabelPrintClient.M28P01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports Xunit

''' <summary>送り状レイアウト変更（420107M28P01V01）を起動処理が開くとおりに開いて操作する。</summary>
Public Class LayoutEditorTests
    Implements IDisposable

    ' 送り状 1100101 の標準レイアウト（printform\org\1100101.rpx、フリー欄 ①－１～①－３・②－１）と選べる項目、U001 のプリンタ設定
    Private Const Setup As String =
        "INSERT INTO T070DefLdgShtMst (comprint_no, report_type_nm, report_file_nm, item_cnt) VALUES ('1100101', 'ゆうパック（元払）', '1100101.rpx', 3)" &
        " ON CONFLICT (comprint_no) DO UPDATE SET report_type_nm = EXCLUDED.report_type_nm, report_file_nm = EXCLUDED.report_file_nm, item_cnt = 3;" &
        "INSERT INTO T070CodMst (syscode1, code_no, code_nm) VALUES ('送り状編集区分', '0', '標準'), ('送り状編集区分', '1', '簡易編集'), ('送り状編集区分', '2', '詳細編集') ON CONFLICT DO NOTHING;" &
        "INSERT INTO T070MstDefInpOupDbs VALUES ('2', 'goirai_kokyaku1_nm', 'ご依頼主名', 4, '1', '1'), ('2', 'kiji1_nm', '記事1', 7, '1', '1'), ('2', 'shohin_nm', '商品名', 10, '0', '1') ON CONFLICT DO NOTHING;" &
        "DELETE FROM T070SepDefLdgShtMstHer; DELETE FROM T070SepDefLdgShtMstBDw WHERE comreport_no = '1100101' OR comprint_eda_no <> 0;" &
        "INSERT INTO T070SepDefLdgShtMstBDw (com_member_id, comreport_no, comprint_eda_no, group_no, group_eda_no, edit_kbn, datafield, item_map_nm01, item_leteral01, item_leteral02) VALUES" &
        " ('M0001', '1100101', 0, '0', '1', '1', 'free01', 'goirai_kokyaku1_nm', '', ''), ('M0001', '1100101', 0, '0', '2', '1', 'free02', '', '様', '')," &
        " ('M0001', '1100101', 0, '0', '3', '0', 'free03', 'goirai_kokyaku1_nm', '', ''), ('M0001', '1100101', 0, '1', '1', '1', 'free04', '', 'どうも', '');" &
        "DELETE FROM T070DefLdgShtMst WHERE comprint_no LIKE '%#%'; DELETE FROM T070PrtLblCnfMst WHERE comprint_no LIKE '%#%';" &
        "INSERT INTO T070PrtLblCnfMst (com_member_id, com_pc_id, login_user_id, comprint_no) VALUES ('M0001', 'P01', 'U001', '1100101') ON CONFLICT DO NOTHING;" &
        "DELETE FROM T070MstPrintrStg WHERE comprint_no = '1100101';" &
        "INSERT INTO T070MstPrintrStg (com_member_id, com_pc_id, login_group_id, login_user_id, comprint_no, comprint_eda_no, printer_nm, tray_cd) VALUES ('M0001', 'P01', 'G01', 'U001', '1100101', 0, 'PDF', '');" &
        "UPDATE T070MemberDic SET LblLyoutrFncUtlPbyFlg = '1' WHERE com_member_id = 'M0001'"

    ''' <summary>
    ''' Per-member layout folder; the constructor and Dispose both delete it, so no user or group
    ''' layout from an earlier test can be picked up by the user, then group, then standard loading
    ''' order.
    ''' </summary>
    Private Shared ReadOnly MemberFolder As String = Path.Combine(AppDir, "printform", "M0001")
    ''' <summary>
    ''' The per-user layout that detailed saves write to; tests also check its sibling with
    ''' ".backup" appended, which holds the layout from before the last save.
    ''' </summary>
    Private Shared ReadOnly UserFile As String = Path.Combine(MemberFolder, "USER", "U001", "1100101.rpx")
    ''' <summary>
    ''' Standard layout used as the starting content for the user and group files the tests write,
    ''' and as the expected content of a new copy.
    ''' </summary>
    Private Shared ReadOnly OrgFile As String = Path.Combine(AppDir, "printform", "org", "1100101.rpx")
    ''' <summary>
    ''' When the Templates folder does not exist, m_Working is empty and Dispose skips the cleanup.
    ''' </summary>
    Private Shared ReadOnly Templates As String = Environment.GetFolderPath(Environment.SpecialFolder.Templates)
    ''' <summary>テストの前からある詳細設定の作業ファイル（テストが残したものだけ消す）</summary>
    Private ReadOnly m_Working As String() = If(Directory.Exists(Templates), Directory.GetFiles(Templates), {})

    ''' <summary>
    ''' Runs once, before the first test instance of this class is built.
    ''' </summary>
    Shared Sub New()
        StartInTestFolder()
    End Sub

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the seed rows, the login and the empty member
    ''' folder are set up again before every test. Signing in comes after the seed, the same order
    ''' the mode test uses when it changes the member flag and signs in again.
    ''' </summary>
    Public Sub New()
        Sql(Setup)
        Login.AsSeededUser()
        If Directory.Exists(MemberFolder) Then Directory.Delete(MemberFolder, True)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Copies are numbered with '#' (for example 1100101#001), so this removes every
        ' copy-layout row a test made; Setup removes them too, in case a run stopped before
        ' Dispose.
        Sql("DELETE FROM T070DefLdgShtMst WHERE comprint_no LIKE '%#%'; DELETE FROM T070PrtLblCnfMst WHERE comprint_no LIKE '%#%'")
        If Directory.Exists(MemberFolder) Then Directory.Delete(MemberFolder, True)
        ' Except compares full path strings, so only files whose paths did not exist when the test
        ' started are deleted; a file that existed before and was changed stays.
        If Directory.Exists(Templates) Then Array.ForEach(Directory.GetFiles(Templates).Except(m_Working).ToArray(), AddressOf File.Delete)
    End Sub

    ''' <summary>起動処理が開くとおりに開く（edit は編集モードの選択に Answer で答えておく）。</summary>
    Private Shared Function Open(ParamArray args() As String) As Form
        ' The first argument is the report number and the second is the mode ("edit", "copy" or
        ' "restore"). OpenLayoutEditor can return Nothing, as when the mode dialog is cancelled.
        Return Opened(jp.pelrora.LabelPrintClient.Program.OpenLayoutEditor(args))
    End Function

    ''' <summary>編集モードを選んで OK を押す。</summary>
    Private Shared Function Mode(radio As String) As Answer(Of Frm420107M28P01V01_S02)
        ' The handler gets the mode dialog, checks the chosen radio button and presses OK; callers
        ' create it in a Using before Open so it is in place when the editor asks for the mode.
        Return New Answer(Of Frm420107M28P01V01_S02)(Sub(f)
                                                         Find(Of RadioButton)(f, radio).Checked = True
                                                         Click(f, "btnOk")
                                                     End Sub)
    End Function

    Private Shared Sub Menu(form As Form, text As String)
        ' Searches the second-level items of every top-level menu and clicks the first whose
        ' caption starts with text. First throws InvalidOperationException when nothing matches,
        ' which fails the test.
        form.Menu.MenuItems.Cast(Of MenuItem)().SelectMany(Function(m) m.MenuItems.Cast(Of MenuItem)()).First(Function(m) m.Text.StartsWith(text)).PerformClick()
    End Sub

    ''' <summary>一覧 grid の、列 column が value の行を選ぶ。</summary>
    Private Shared Function SelectRow(grid As FlexGridEx, column As String, value As String) As DataGridViewRow
        ' Equals compares the bound value as an object, so a DBNull or non-string column value
        ' never matches a string; First throws when no row matches.
        Dim row = CType(grid, DataGridView).Rows.Cast(Of DataGridViewRow)().First(Function(r) Equals(CType(r.DataBoundItem, DataRowView)(column), value))
        ' CurrentCell cannot be set to a cell in a hidden column (DataGridView throws), so the
        ' first visible cell is used to move the selection to the row.
        grid.CurrentCell = row.Cells.Cast(Of DataGridViewCell)().First(Function(c) c.Visible)
        Return row
    End Function

    ''' <summary>項目追加（S05）の 1 行目の「…」で項目選択（S06）を開き、fieldNm の項目を選んで OK。</summary>
    Private Shared Function AddField(fieldNm As String) As IDisposable()
        ' Both answers are created before the caller opens the add dialog, because the selection
        ' dialog opens from inside the add dialog's handler; the caller disposes them after the
        ' menu click returns.
        Return {New Answer(Of Frm420107M28P01V01_S06)(Sub(f)
                                                          SelectRow(Find(Of FlexGridEx)(f, "frgGrid"), "field_nm", fieldNm)
                                                          Click(f, "btnSelect")
                                                      End Sub),
                New Answer(Of Frm420107M28P01V01_S05)(Sub(f)
                                                          Dim grid = Find(Of FlexGridEx)(f, "frgGrid")
                                                          ' The add dialog's first row is named 追加項目1; its
                                                          ' field_janm cell holds the "…" that opens the
                                                          ' selection dialog.
                                                          Dim cell = SelectRow(grid, "item_nm", "追加項目1").Cells("field_janm")
                                                          ' OnCellDoubleClick is protected, so it is called
                                                          ' through reflection to raise CellDoubleClick the
                                                          ' way a user's double-click would.
                                                          GetType(DataGridView).GetMethod("OnCellDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).
                                                              Invoke(grid, {New DataGridViewCellEventArgs(cell.ColumnIndex, cell.RowIndex)})
                                                          Click(f, "btnOk")
                                                      End Sub)}
    End Function

    Private Shared Function Controls(rpx As String) As String()
        ' Gives "Name=DataField" for each Control element of the rpx XML; CStr of a missing
        ' attribute is Nothing, so a control without DataField gives "Name=".
        Return XDocument.Load(rpx).Descendants("Control").Select(Function(c) CStr(c.Attribute("Name")) & "=" & CStr(c.Attribute("DataField"))).ToArray()
    End Function

    <Fact>
    Public Sub EditAsksTheModeAndOpensTheSimpleOrTheDetailedEditor()
        Using s02 = Mode("rdoSimpleEdit"), form = Open("1100101", "edit")
            Assert.IsType(Of Frm420107M28P01V01_F02)(form)
        End Using
        ' The No answer is for the question raised by form.Close, so the detailed editor closes
        ' without saving.
        Using s02 = Mode("rdoComplexEdit"), form = Open("1100101", "edit"), boxes As New MessageBoxes(DialogResult.No)
            Assert.IsType(Of Frm420107M28P01V01_F03)(form)
            ' The designer tree's first node has the three report sections in this order; later
            ' tests rely on Sections(1) being Detail.
            Assert.Equal({"PageHeader", "Detail", "PageFooter"}, Find(Of TreeView)(form, "ReportExplorer1").Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
            form.Close()
        End Using
    End Sub

    <Fact>
    Public Sub DetailedModeIsOfferedOnlyToMembersWhoMayUseItAndSwitchingModesAsksFirst()
        ' With the member's flag at '0', signing in again makes the mode dialog disable the
        ' detailed option; cancelling it makes OpenLayoutEditor return Nothing.
        Sql("UPDATE T070MemberDic SET LblLyoutrFncUtlPbyFlg = '0' WHERE com_member_id = 'M0001'")
        Login.AsSeededUser()
        ' Captured inside the handler so its Enabled state can be checked after the dialog has
        ' closed.
        Dim detailed As RadioButton = Nothing
        Using answer = New Answer(Of Frm420107M28P01V01_S02)(Sub(f)
                                                        detailed = Find(Of RadioButton)(f, "rdoComplexEdit")
                                                        Click(f, "btnCancel")
                                                    End Sub)
            Assert.Null(jp.pelrora.LabelPrintClient.Program.OpenLayoutEditor({"1100101", "edit"}))
        End Using
        Assert.False(detailed.Enabled)

        ' The header row records branch 1 as simple-edited (edit_kbn '1'), so choosing detailed
        ' now means switching modes.
        Sql("UPDATE T070MemberDic SET LblLyoutrFncUtlPbyFlg = '1' WHERE com_member_id = 'M0001';" &
            "INSERT INTO T070SepDefLdgShtMstHer VALUES ('M0001', '1100101', 1, 0, 'ゆうパック（元払）', '1100101.rpx', '1', 3)")
        Login.AsSeededUser()
        Dim stayedOpen As Boolean
        Dim form As Form
        ' The first question is answered Cancel, and the answer to the second is OK.
        Using boxes As New MessageBoxes(DialogResult.Cancel, DialogResult.OK),
              answer = New Answer(Of Frm420107M28P01V01_S02)(Sub(f)
                                                        Find(Of RadioButton)(f, "rdoComplexEdit").Checked = True
                                                        Click(f, "btnOk")
                                                        ' After the cancelled question the mode dialog has
                                                        ' no DialogResult, so it stays open and the second
                                                        ' OK is needed to go on.
                                                        stayedOpen = f.DialogResult = DialogResult.None
                                                        Click(f, "btnOk")
                                                    End Sub)
            form = Open("1100101", "edit")
            Assert.True(stayedOpen)
            ' The question names the mode being left (簡易編集) and is shown once per OK press, twice
            ' in all.
            Assert.Equal(Enumerable.Repeat(MessageManger.GetMessage("I0742010213", "簡易編集", ControlChars.NewLine), 2), boxes.Shown)
        End Using
        Using closing As New MessageBoxes(DialogResult.No)
            Assert.IsType(Of Frm420107M28P01V01_F03)(form)
            form.Close()
        End Using
        ' The form is outside a Using, so it is disposed here after its close question has been
        ' answered No.
        form.Dispose()
    End Sub

    <Fact>
    Public Sub SimpleEditSavesTheFreeItemsOfANewBranchAndShowsThemWhenReopened()
        Using s02 = Mode("rdoSimpleEdit"), form = Open("1100101", "edit")
            ' ucFreeItemArea0 is item ①－１, the head of group 0; its text becomes the group's
            ' trailing text.
            Find(Of TextBox)(Find(Of UserControl)(form, "ucFreeItemArea0"), "txtFreeArea1").Text = "御中"
            ' ①－２ の個別編集を外すと、グループの先頭行（列と文字）に揃う
            GetType(CheckBox).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).
                Invoke(Find(Of CheckBox)(Find(Of UserControl)(form, "ucFreeItemArea1"), "chkItemEdit"), {EventArgs.Empty})
            ' OK saves and closes the simple editor, leaving the form disposed.
            Click(form, "btnOk")
            Assert.True(form.IsDisposed)
        End Using
        ' Worked example: ①－２ was seeded with no mapping and 様; after its individual edit is
        ' cleared it takes ①－１'s mapping goirai_kokyaku1_nm and 御中, as does ①－３. Group 1 keeps
        ' empty values. All rows are written under the new branch 1.
        Assert.Equal({"0,1,goirai_kokyaku1_nm,御中", "0,2,goirai_kokyaku1_nm,御中", "0,3,goirai_kokyaku1_nm,御中", "1,1,,"},
                     Values("SELECT group_no, group_eda_no, item_map_nm01, item_leteral02 FROM T070SepDefLdgShtMstBDw WHERE comreport_no = '1100101' AND comprint_eda_no = 1 ORDER BY 1, 2"))
        ' The first save of a standard layout makes branch 1, copy 0, marked simple-edited
        ' (edit_kbn '1'), with the standard file name.
        Assert.Equal({"1,0,1,1100101.rpx"}, Values("SELECT comprint_eda_no, copy_no, edit_kbn, report_file_nm FROM T070SepDefLdgShtMstHer"))
        ' The printer setting follows the layout to branch 1.
        Assert.Equal({"1"}, Values("SELECT comprint_eda_no FROM T070MstPrintrStg WHERE comprint_no = '1100101'"))

        Using s02 = Mode("rdoSimpleEdit"), form = Open("1100101", "edit")
            ' ucFreeItemArea2 is ①－３, which now shows the group head's 御中.
            Assert.Equal("御中", Find(Of TextBox)(Find(Of UserControl)(form, "ucFreeItemArea2"), "txtFreeArea1").Text)
            Assert.False(Find(Of CheckBox)(Find(Of UserControl)(form, "ucFreeItemArea1"), "chkItemEdit").Checked)
        End Using
    End Sub

    <Fact>
    Public Sub DetailedEditAddsFieldsAndProductLinesAndSavesTheLayoutToTheUserFolder()
        Using s02 = Mode("rdoComplexEdit"), form = Open("1100101", "edit")
            Dim answers = AddField("kiji1_nm")
            Menu(form, "項目追加")
            ' The add and select dialogs have already been answered during the menu click, so the
            ' answers can be released.
            Array.ForEach(answers, Sub(a) a.Dispose())
            Dim s04 As Form = Nothing
            Using answer = New Answer(Of Frm420107M28P01V01_S04)(Sub(f)
                                                            s04 = f
                                                            Find(Of TextBox)(f, "txtShohinNum").Text = "4"
                                                            Click(f, "btnOk")
                                                        End Sub)
                Menu(form, "品名の数変更")
            End Using
            Assert.True(s04.IsDisposed)
            Menu(form, "レイアウトの保存")
            Assert.True(form.IsDisposed)
        End Using
        ' The added field takes custom_001, and raising the product lines to 4 adds four fields
        ' numbered on from it with shohin_nm001 to shohin_nm004.
        Assert.Equal({"custom_001=kiji1_nm", "custom_002=shohin_nm001", "custom_003=shohin_nm002", "custom_004=shohin_nm003", "custom_005=shohin_nm004"}, Controls(UserFile).Where(Function(c) c.StartsWith("custom_")))
        ' A detailed save marks the branch edit_kbn '2' and records the product line count 4 in
        ' place of the seeded 3.
        Assert.Equal({"1,2,4,1100101.rpx"}, Values("SELECT comprint_eda_no, edit_kbn, item_cnt, report_file_nm FROM T070SepDefLdgShtMstHer"))
        ' The four seeded free-item rows of branch 0 are saved again under branch 1.
        Assert.Equal(4, Values("SELECT * FROM T070SepDefLdgShtMstBDw WHERE comprint_eda_no = 1").Length)
        ' No user layout existed before this save, so no backup is written.
        Assert.False(File.Exists(UserFile & ".backup"))
    End Sub

    <Fact>
    Public Sub AnAddedFieldTakesTheNumberAfterTheHighestCustomFieldOfTheLayout()
        Directory.CreateDirectory(Path.GetDirectoryName(UserFile))
        ' Inserts a custom_002 control just after the Detail section's opening tag; Replace leaves
        ' the file unchanged if that exact tag text is not found.
        File.WriteAllText(UserFile, File.ReadAllText(OrgFile).Replace("<Section Type=""Detail"" Name=""Detail"" Height=""4680"">",
            "<Section Type=""Detail"" Name=""Detail"" Height=""4680""><Control Type=""AR.Field"" Name=""custom_002"" DataField=""goirai_kokyaku1_nm"" Text=""ご依頼主名"" Left=""360"" Top=""3600"" Width=""1800"" Height=""288"" />"))
        Using s02 = Mode("rdoComplexEdit"), form = Open("1100101", "edit")
            Dim answers = AddField("kiji1_nm")
            Menu(form, "項目追加")
            Array.ForEach(answers, Sub(a) a.Dispose())
            Menu(form, "レイアウトの保存")
        End Using
        ' Numbering goes on after the highest existing custom number: custom_002 exists, so the
        ' new field is custom_003 even though custom_001 is free.
        Assert.Equal({"custom_002=goirai_kokyaku1_nm", "custom_003=kiji1_nm"}, Controls(UserFile).Where(Function(c) c.StartsWith("custom_")).OrderBy(Function(c) c))
    End Sub

    <Fact>
    Public Sub DetailedSaveKeepsThePreviousUserLayoutAsBackupAndLoadsUserBeforeGroupBeforeStandard()
        ' A group layout for G01, the group the seeded user signs in with.
        Dim group = Path.Combine(MemberFolder, "GROUP", "G01", "1100101.rpx")
        Directory.CreateDirectory(Path.GetDirectoryName(group))
        File.WriteAllText(group, File.ReadAllText(OrgFile).Replace("お届け先名", "グループの様式"))
        Dim loaded As String = Nothing
        Using s02 = Mode("rdoComplexEdit"), form = Open("1100101", "edit")
            ' The text of this control is the replaced "お届け先名" label, so it shows which file was
            ' loaded.
            loaded = Find(Of DataDynamics.ActiveReports.Design.Designer)(form, "Designer1").Report.Sections(1).Controls(2).Text
            Menu(form, "レイアウトの保存")
        End Using
        Assert.Equal("グループの様式", loaded)
        Assert.True(File.Exists(UserFile))
        ' Saving writes the user layout and removes the group layout it was loaded from.
        Assert.False(File.Exists(group))

        ' Now both a user and a group layout exist; the user one must win.
        File.WriteAllText(UserFile, File.ReadAllText(UserFile).Replace("グループの様式", "ユーザーの様式"))
        File.Copy(OrgFile, group)
        Using s02 = Mode("rdoComplexEdit"), form = Open("1100101", "edit"), boxes As New MessageBoxes(DialogResult.OK)
            loaded = Find(Of DataDynamics.ActiveReports.Design.Designer)(form, "Designer1").Report.Sections(1).Controls(2).Text
            Find(Of DataDynamics.ActiveReports.Design.Designer)(form, "Designer1").Report.Sections(1).Controls(2).Text = "変更後"
            Menu(form, "レイアウトの保存")
            ' Saving over an existing detailed user layout asks the 詳細編集 question once; OK lets
            ' the save go on.
            Assert.Equal({MessageManger.GetMessage("I0742010213", "詳細編集", vbCrLf)}, boxes.Shown)
        End Using
        Assert.Equal("ユーザーの様式", loaded)
        ' The previous user layout becomes the backup, and the new one takes its place.
        Assert.Contains("ユーザーの様式", File.ReadAllText(UserFile & ".backup"))
        Assert.Contains("変更後", File.ReadAllText(UserFile))
    End Sub

    <Fact>
    Public Sub CancellingTheSaveAskedOnClosingKeepsTheEditorOpenWithItsEdits()
        ' Branch 1 is marked detailed-edited (edit_kbn '2'), and a user layout exists for it.
        Sql("INSERT INTO T070SepDefLdgShtMstHer VALUES ('M0001', '1100101', 1, 0, 'ゆうパック（元払）', '1100101.rpx', '2', 3)")
        Directory.CreateDirectory(Path.GetDirectoryName(UserFile))
        File.Copy(OrgFile, UserFile)
        Using s02 = Mode("rdoComplexEdit"), form = Open("1100101", "edit")
            Dim designer = Find(Of DataDynamics.ActiveReports.Design.Designer)(form, "Designer1")
            designer.Report.Sections(1).Controls(2).Text = "変更後"
            ' 保存して終了する → 詳細編集の確認をキャンセル
            Using boxes As New MessageBoxes(DialogResult.Yes, DialogResult.Cancel)
                form.Close()
                Assert.Equal(2, boxes.Shown.Count)
            End Using
            Assert.True(form.Visible)
            Assert.Equal("変更後", designer.Report.Sections(1).Controls(2).Text)
            ' Answering No closes without saving, so the user file keeps the standard text.
            Using boxes As New MessageBoxes(DialogResult.No)
                form.Close()
            End Using
        End Using
        Assert.DoesNotContain("変更後", File.ReadAllText(UserFile))
    End Sub

    <Fact>
    Public Sub CopyMakesANewLayoutWithItsRowsInFourTablesAndItsFileInTheUserFolder()
        Using form = Open("1100101", "copy")
            Find(Of TextBox)(form, "txtRpxNM").Text = "元払（控え）"
            Click(form, "btnOk")
            Assert.True(form.IsDisposed)
        End Using
        ' The first copy takes copy number 1 and the file name report number + "#" + three-digit
        ' copy number, and starts unedited (edit_kbn '0').
        Assert.Equal({"1100101,1,1,元払（控え）,1100101#001.rpx,0"}, Values("SELECT comprint_no, comprint_eda_no, copy_no, report_nm, report_file_nm, edit_kbn FROM T070SepDefLdgShtMstHer"))
        ' The four seeded free-item rows are copied to the new branch.
        Assert.Equal(4, Values("SELECT * FROM T070SepDefLdgShtMstBDw WHERE comprint_eda_no = 1").Length)
        ' The copy also gets its own layout-type row under the '#' number and a print-label row
        ' for the user, making four tables in all.
        Assert.Equal({"元払（控え）,1100101#001.rpx"}, Values("SELECT report_type_nm, report_file_nm FROM T070DefLdgShtMst WHERE comprint_no = '1100101#001'"))
        Assert.Single(Values("SELECT * FROM T070PrtLblCnfMst WHERE comprint_no = '1100101#001' AND login_user_id = 'U001'"))
        ' The copy's file is a byte-for-byte copy of the standard layout, placed in the user
        ' folder.
        Assert.Equal(File.ReadAllText(OrgFile), File.ReadAllText(Path.Combine(Path.GetDirectoryName(UserFile), "1100101#001.rpx")))
        Assert.Equal("元払（控え）", jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070SepDefLdgShtMstHer.GetListRow("1100101#001")("report_nm"))
    End Sub

    <Fact>
    Public Sub ACopyWithoutAHeaderRowOpensAndSavesUnderItsOwnNameFileAndCopyNumber()
        ' A copy that has only its layout-type row and no header row.
        Sql("INSERT INTO T070DefLdgShtMst (comprint_no, report_type_nm, report_file_nm, item_cnt) VALUES ('1100101#001', 'CopyA', '1100101#001.rpx', 3)")
        Using s02 = Mode("rdoSimpleEdit"), form = Open("1100101#001", "edit")
            ' Without a header row, the name comes from report_type_nm.
            Assert.Equal("CopyA", Find(Of TextBox)(form, "txtReportNM").Text)
            Click(form, "btnOk")
        End Using
        ' Saving takes the copy number 1 from the '#001' suffix and keeps the copy's own name and
        ' file.
        Assert.Equal({"1,CopyA,1100101#001.rpx"}, Values("SELECT copy_no, report_nm, report_file_nm FROM T070SepDefLdgShtMstHer"))
    End Sub

    <Fact>
    Public Sub CopyRefusesATakenNameAndACopyNumberPast999()
        ' Copy number 999 is already used, under the name 元払（控え）.
        Sql("INSERT INTO T070SepDefLdgShtMstHer VALUES ('M0001', '1100101', 5, 999, '元払（控え）', '1100101#999.rpx', '0', 3)")
        Using form = Open("1100101", "copy"), boxes As New MessageBoxes()
            Find(Of TextBox)(form, "txtRpxNM").Text = "元払（控え）"
            Click(form, "btnOk")
            ' The standard layout's own name counts as taken too, giving the same error.
            Find(Of TextBox)(form, "txtRpxNM").Text = "ゆうパック（元払）"
            Click(form, "btnOk")
            ' A free name still fails with E0742019087, because no copy number past 999 is
            ' allowed.
            Find(Of TextBox)(form, "txtRpxNM").Text = "新しい名前"
            Click(form, "btnOk")
            Assert.Equal({MessageManger.GetMessage("E0742019209", "送り状名称"), MessageManger.GetMessage("E0742019209", "送り状名称"),
                          MessageManger.GetMessage("E0742019087")}, boxes.Shown)
            ' Each refusal leaves the copy dialog open.
            Assert.False(form.IsDisposed)
        End Using
        Assert.Single(Values("SELECT * FROM T070SepDefLdgShtMstHer"))
        Assert.Empty(Values("SELECT * FROM T070DefLdgShtMst WHERE comprint_no LIKE '1100101#%'"))
    End Sub

    ''' <summary>詳細編集した枝番 1（ユーザーの様式と、あれば一つ前の版）を用意する。</summary>
    Private Shared Sub DetailedBranch(withBackup As Boolean)
        ' Header marked detailed (edit_kbn '2'), one free-item row, and the printer setting moved
        ' to branch 1.
        Sql("INSERT INTO T070SepDefLdgShtMstHer VALUES ('M0001', '1100101', 1, 0, 'ゆうパック（元払）', '1100101.rpx', '2', 3);" &
            "INSERT INTO T070SepDefLdgShtMstBDw (com_member_id, comreport_no, comprint_eda_no, group_no, group_eda_no) VALUES ('M0001', '1100101', 1, '0', '1');" &
            "UPDATE T070MstPrintrStg SET comprint_eda_no = 1 WHERE comprint_no = '1100101'")
        Directory.CreateDirectory(Path.GetDirectoryName(UserFile))
        ' Plain marker text stands in the user file; the restore tests only compare file contents.
        File.WriteAllText(UserFile, "今の版")
        If withBackup Then File.WriteAllText(UserFile & ".backup", "前の版")
    End Sub

    <Fact>
    Public Sub RestoreToThePreviousVersionIsOfferedOnlyWithABackupAndPutsItBack()
        DetailedBranch(False)
        Using form = Open("1100101", "restore")
            ' With no backup file, restoring the previous version cannot be chosen.
            Assert.False(Find(Of RadioButton)(form, "rdoBackUp").Enabled)
        End Using
        File.WriteAllText(UserFile & ".backup", "前の版")
        ' Yes answers the I0742010005 confirmation.
        Using form = Open("1100101", "restore"), boxes As New MessageBoxes(DialogResult.Yes)
            Find(Of RadioButton)(form, "rdoBackUp").Checked = True
            Click(form, "btnOk")
            Assert.Equal({MessageManger.GetMessage("I0742010005")}, boxes.Shown)
        End Using
        Assert.Equal("前の版", File.ReadAllText(UserFile))
        ' The backup replaces the user file and is not kept.
        Assert.False(File.Exists(UserFile & ".backup"))
    End Sub

    <Fact>
    Public Sub RestoreToTheStandardLayoutRemovesTheEditedFilesAndRows()
        DetailedBranch(True)
        Using form = Open("1100101", "restore")
            Find(Of RadioButton)(form, "rdoDefault").Checked = True
            Click(form, "btnOk")
        End Using
        Assert.False(File.Exists(UserFile))
        Assert.False(File.Exists(UserFile & ".backup"))
        Assert.Empty(Values("SELECT * FROM T070SepDefLdgShtMstHer"))
        Assert.Empty(Values("SELECT * FROM T070SepDefLdgShtMstBDw WHERE comprint_eda_no <> 0"))
        ' The printer setting goes back to the standard branch 0.
        Assert.Equal({"0"}, Values("SELECT comprint_eda_no FROM T070MstPrintrStg WHERE comprint_no = '1100101'"))
        ' With the header row gone, the list row reports the layout as unedited (edit_kbn "0").
        Assert.Equal("0", jp.pelrora.LabelPrintClient.Z01I01V01.Entity.T070SepDefLdgShtMstHer.GetListRow("1100101")("edit_kbn"))
    End Sub

End Class
