Partial Public Class MailSettingsForm
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm

    ''' <summary>
    ''' フォームを初期化します。
    ''' </summary>
    Protected Overrides Sub Initialize()
        ' The base initialization runs first, so this form's title and control list are set on top
        ' of whatever the base class has already prepared.
        MyBase.Initialize()

        ' FORM_NM feeds both the heading label and the window caption, so the two always show the
        ' same name.
        Me.lblPGNM.Text = FORM_NM
        Me.Text = FORM_NM

        '入力項目設定
        m_Controls.Add(cmbMAIL_ADDRESS_TO)          '宛先アドレス ドロップダウンリストボックス 
        ' Each address list is followed directly by its free-entry box. CC and BCC repeat the same
        ' list-then-text order after To.
        m_Controls.Add(txtMAIL_ADDRESS_TO_FREE)     '宛先アドレス フリー入力テキストボックス
        m_Controls.Add(cmbMAIL_ADDRESS_CC)          'CCアドレス ドロップダウンリストボックス
        m_Controls.Add(txtMAIL_ADDRESS_CC_FREE)     'CCアドレス フリー入力テキストボックス
        m_Controls.Add(cmbMAIL_ADDRESS_BCC)         'BCCアドレス ドロップダウンリストボックス
        m_Controls.Add(txtMAIL_ADDRESS_BCC_FREE)    'BCCアドレス フリー入力テキストボックス
        ' The subject parts are added in their on-screen order: first fixed text, entry type,
        ' honorific, then second fixed text.
        m_Controls.Add(txtMAIL_SUBJECT_MEMO1)       'メール件名 定型入力テキストボックス 1
        m_Controls.Add(cmbMAIL_SUBJECT_DIRECT_SBT)  'メール件名 直接入力 ドロップダウンリストボックス
        m_Controls.Add(cmbMAIL_SUBJECT_KEISHO)      'メール件名 敬称直接 ドロップダウンリストボックス 
        m_Controls.Add(txtMAIL_SUBJECT_MEMO2)       'メール件名 定型入力テキストボックス 2
        m_Controls.Add(cmbMAIL_BODY_DIRECT_SBT)     'メール本文 直接入力 ドロップダウンリストボックス
        m_Controls.Add(cmbBODY_KEISHO)              'メール本文 敬称直接 ドロップダウンリストボックス 
        m_Controls.Add(txtMAIL_BODY_TEXT01)         'メール本文 テキスト 1行目
        m_Controls.Add(cmbMAIL_BODY_COMBO01)        'メール本文 定型入力 1行目
        m_Controls.Add(txtMAIL_BODY_TEXT02)         'メール本文 テキスト 2行目
        m_Controls.Add(cmbMAIL_BODY_COMBO02)        'メール本文 定型入力 2行目
        m_Controls.Add(txtMAIL_BODY_TEXT03)         'メール本文 テキスト 3行目
        m_Controls.Add(cmbMAIL_BODY_COMBO03)        'メール本文 定型入力 3行目
        m_Controls.Add(txtMAIL_BODY_TEXT04)         'メール本文 テキスト 4行目
        m_Controls.Add(cmbMAIL_BODY_COMBO04)        'メール本文 定型入力 4行目
        m_Controls.Add(txtMAIL_BODY_TEXT05)         'メール本文 テキスト 5行目
        m_Controls.Add(cmbMAIL_BODY_COMBO05)        'メール本文 定型入力 5行目
        m_Controls.Add(txtMAIL_BODY_TEXT06)         'メール本文 テキスト 6行目
        m_Controls.Add(cmbMAIL_BODY_COMBO06)        'メール本文 定型入力 6行目
        m_Controls.Add(txtMAIL_BODY_TEXT07)         'メール本文 テキスト 7行目
        m_Controls.Add(cmbMAIL_BODY_COMBO07)        'メール本文 定型入力 7行目
        m_Controls.Add(txtMAIL_BODY_TEXT08)         'メール本文 テキスト 8行目
        m_Controls.Add(cmbMAIL_BODY_COMBO08)        'メール本文 定型入力 8行目
        m_Controls.Add(txtMAIL_BODY_TEXT09)         'メール本文 テキスト 9行目
        m_Controls.Add(cmbMAIL_BODY_COMBO09)        'メール本文 定型入力 9行目
        m_Controls.Add(txtMAIL_BODY_TEXT10)         'メール本文 テキスト 10行目
        m_Controls.Add(cmbMAIL_BODY_COMBO10)        'メール本文 定型入力 10行目

        ' The buttons go in after every input field, Submit before Cancel, so they stay at the end
        ' of m_Controls.
        m_Controls.Add(Me.btnSubmit)
        m_Controls.Add(Me.btnCancel)

    End Sub

End Class
