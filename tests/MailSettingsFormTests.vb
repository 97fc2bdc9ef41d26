Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports Xunit

''' <summary>メールソフト連携設定（420107S07P01V01, MailSettingsForm）を起動処理が開くとおりに開いて操作する。</summary>
Public Class MailSettingsFormTests

    ' 選択肢（システム設定マスタの区分 38/39/40、コードマスタの敬称区分）。ログインユーザー U001 の設定は無し。
    Private Const Setup As String =
        "INSERT INTO T070SigStgMst (SYS_CODE_ID, CODE_NO, CONSTANT01) VALUES ('38', '01', 'ご依頼主メールアドレス'), ('38', '02', 'お届け先メールアドレス')," &
        " ('39', '01', 'お届け先名'), ('39', '02', 'ご依頼主名'), ('40', '01', 'お問い合わせ番号'), ('40', '02', '発送予定日') ON CONFLICT DO NOTHING;" &
        "INSERT INTO T070CodMst (syscode1, code_no, code_nm, code_ryaku_nm) VALUES ('敬称区分', '1', '様', '様'), ('敬称区分', '2', '殿', '殿') ON CONFLICT DO NOTHING;" &
        "DELETE FROM T070MstMailText WHERE com_member_id = 'M0001'"

    ''' <summary>
    ''' Reads the saved row as text, turning the dates into True/False for set or empty, so the
    ''' expected strings do not depend on when the test runs.
    ''' </summary>
    Private Const Saved As String =
        "SELECT login_group_id, mail_address_to, mail_address_to_free, mail_subject_keisho, mail_body_combo02, mail_body_suffix," &
        " toroku_ymd IS NOT NULL, koshin_ymd IS NOT NULL, koshin_login_user_id FROM T070MstMailText WHERE com_member_id = 'M0001' AND com_pc_id = 'P01'"

    ''' <summary>
    ''' xUnit builds a new instance for each test; Setup deletes all M0001 mail rows, so every test
    ''' starts with no stored template.
    ''' </summary>
    Public Sub New()
        Login.AsSeededUser()
        Sql(Setup)
    End Sub

    Private Shared Function Open() As Form
        ' Opened with no arguments.
        Return Opened(jp.pelrora.LabelPrintClient.Program.OpenMailSettingsForm({}))
    End Function

    Private Shared Function Texts(list As DropDown) As String()
        ' Reads the "text" column of the bound DataTable; the cast throws if the list is bound to
        ' anything else.
        Return CType(list.DataSource, DataTable).Rows.Cast(Of DataRow)().Select(Function(r) r("text").ToString()).ToArray()
    End Function

    ''' <summary>適用を押し、確認に answer で答え、出たメッセージを返す。</summary>
    Private Shared Function Save(form As Form, Optional answer As DialogResult = DialogResult.OK) As String()
        ' Press takes the button, the answer to give the confirmation, and returns the messages
        ' shown.
        Return Press(form, "btnSubmit", answer)
    End Function

    <Fact>
    Public Sub OpeningFillsTheListsAndShowsTheUsersStoredTemplate()
        ' Rows for U001 and U002; the form must show only the signed-in user's row.
        Sql("INSERT INTO T070MstMailText (com_member_id, com_pc_id, login_group_id, login_user_id," &
            " mail_address_cc, mail_address_cc_free, mail_subject_keisho, mail_body_combo10, mail_body_text) VALUES" &
            " ('M0001', 'P01', 'G01', 'U001', '02', 'cc@example.jp', '2', '01', '本文'), ('M0001', 'P01', 'G01', 'U002', '01', 'x', '1', '02', 'x')")
        Using form = Open()
            ' Each address and body list starts with an empty entry, followed by the
            ' system-setting rows of its category in code order.
            Assert.Equal({"", "ご依頼主メールアドレス", "お届け先メールアドレス"}, Texts(Find(Of DropDown)(form, "cmbMAIL_ADDRESS_BCC")))
            Assert.Equal({"", "お届け先名", "ご依頼主名"}, Texts(Find(Of DropDown)(form, "cmbMAIL_BODY_DIRECT_SBT")))
            ' Only the leading entries are checked.
            Assert.Equal({"", "お問い合わせ番号", "発送予定日"}, Texts(Find(Of DropDown)(form, "cmbMAIL_BODY_COMBO05")).Take(3))
            Assert.Equal({"様", "殿"}, Texts(Find(Of DropDown)(form, "cmbBODY_KEISHO")).Take(2))
            Assert.Equal("02", Find(Of DropDown)(form, "cmbMAIL_ADDRESS_CC").Value)
            Assert.Equal("cc@example.jp", Find(Of EditText)(form, "txtMAIL_ADDRESS_CC_FREE").Text)
            Assert.Equal("2", Find(Of DropDown)(form, "cmbMAIL_SUBJECT_KEISHO").Value)
            Assert.Equal("01", Find(Of DropDown)(form, "cmbMAIL_BODY_COMBO10").Value)
            Assert.Equal("本文", Find(Of TextBox)(form, "txtMAIL_BODY_TEXT").Text)
            ' Columns the stored row left unset show as empty.
            Assert.Equal("", Find(Of EditText)(form, "txtMAIL_BODY_TEXT01").Text)
        End Using
    End Sub

    <Fact>
    Public Sub FirstSaveInsertsTheUsersRowAndTheNextSaveUpdatesIt()
        Dim name = "メールソフト連携設定"
        Using form = Open()
            Find(Of DropDown)(form, "cmbMAIL_ADDRESS_TO").Value = "01"
            Find(Of EditText)(form, "txtMAIL_ADDRESS_TO_FREE").Text = "shop@example.jp"
            ' The first save asks the insert question I0742010009, then reports completion with
            ' I0742010013.
            Assert.Equal({MessageManger.GetMessage("I0742010009", name), MessageManger.GetMessage("I0742010013", name)}, Save(form))
            ' The insert sets the registration date but no update date or updater; the subject
            ' honorific saves as "1" though the test never set it.
            Assert.Equal({"G01,01,shop@example.jp,1,,,True,False,"}, Values(Saved))
            Find(Of DropDown)(form, "cmbMAIL_ADDRESS_TO").Value = "02"
            Find(Of DropDown)(form, "cmbMAIL_SUBJECT_KEISHO").Value = "2"
            Find(Of DropDown)(form, "cmbMAIL_BODY_COMBO02").Value = "02"
            Find(Of TextBox)(form, "txtMAIL_BODY_SUFFIX").Text = "以上"
            ' Once a row exists, the question becomes I0742010010, and saving sets the update date
            ' and the updater U001.
            Assert.Equal({MessageManger.GetMessage("I0742010010", name), MessageManger.GetMessage("I0742010013", name)}, Save(form))
            Assert.Equal({"G01,02,shop@example.jp,2,02,以上,True,True,U001"}, Values(Saved))
        End Using
        Using form = Open()
            Assert.Equal("02", Find(Of DropDown)(form, "cmbMAIL_ADDRESS_TO").Value)
            Assert.Equal("02", Find(Of DropDown)(form, "cmbMAIL_BODY_COMBO02").Value)
            Assert.Equal("以上", Find(Of TextBox)(form, "txtMAIL_BODY_SUFFIX").Text)
        End Using
    End Sub

    <Fact>
    Public Sub CancellingTheQuestionOrPressingCancelSavesNothingAndCancelCloses()
        Using form = Open()
            Find(Of EditText)(form, "txtMAIL_ADDRESS_TO_FREE").Text = "shop@example.jp"
            ' Cancelling the question shows only it, keeps the typed value and writes nothing.
            Assert.Equal({MessageManger.GetMessage("I0742010009", "メールソフト連携設定")}, Save(form, DialogResult.Cancel))
            Assert.Equal("shop@example.jp", Find(Of EditText)(form, "txtMAIL_ADDRESS_TO_FREE").Text)
            ' Cancel closes and disposes the form without saving.
            Click(form, "btnCancel")
            Assert.True(form.IsDisposed)
        End Using
        Assert.Empty(Values(Saved))
    End Sub

End Class
