' Declares the controls of a settings sub-form that derives from BaseSubForm, disposes the
' designer's component container when the form is disposed, and defines the form's public
' identifier and display-name constants. Apart from the user and group labels near the top, the
' controls come in groups. The To, CC and BCC groups each pair a DropDown with a free-entry
' EditText. The subject and body groups mix DropDowns, EditTexts and plain TextBoxes. Ten numbered
' body EditTexts sit beside ten numbered DropDowns. A Panel and the pair of FunctionButtons
' complete the set.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class MailSettingsForm
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes MyBase.Dispose run even if disposing the component container
        ' throws, so the base form still releases its own resources and window handle.
        Try
            ' disposing is False when the call comes from finalization, and then other managed
            ' objects such as the container must not be touched. components can be Nothing when no
            ' designer component needed a container, which is why it is checked.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposing the container releases every component that was registered in it.
                ' Controls on the form are released separately by the base Form disposal.
                components.Dispose()
            End If
        Finally
            ' disposing is passed through unchanged, so BaseSubForm and Form make the same
            ' managed-versus-unmanaged choice for their own resources.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Every control field is declared WithEvents, so Handles clauses in this class bind to
    ''' whichever instance the field currently holds. Assigning a new control to a field moves those
    ''' handlers to the new instance.
    ''' </summary>
    Friend WithEvents lblUserNM As System.Windows.Forms.Label
    Friend WithEvents lblMemberID As System.Windows.Forms.Label
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblPGNM As System.Windows.Forms.Label
    Friend WithEvents btnCancel As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents btnSubmit As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents GroupName As System.Windows.Forms.Label
    Friend WithEvents Member As System.Windows.Forms.Label
    Friend WithEvents UserID As System.Windows.Forms.Label
    Friend WithEvents lblLOGIN_USER_NM As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    ''' <summary>
    ''' The To, CC and BCC groups each use the same DropDown-plus-EditText pairing under their own
    ''' labels. A change to the controls of one group therefore has a matching place in the other
    ''' two.
    ''' </summary>
    Friend WithEvents cmbMAIL_ADDRESS_TO As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents LabelEx3 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents txtMAIL_ADDRESS_TO_FREE As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents LabelEx1 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents txtMAIL_ADDRESS_CC_FREE As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents LabelEx2 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx4 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents cmbMAIL_ADDRESS_CC As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents txtMAIL_ADDRESS_BCC_FREE As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents LabelEx5 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx6 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents cmbMAIL_ADDRESS_BCC As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    ''' <summary>
    ''' The subject group has two EditTexts and two DropDowns, declared in the same pattern as the
    ''' body header group below.
    ''' </summary>
    Friend WithEvents txtMAIL_SUBJECT_MEMO1 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents LabelEx7 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents cmbMAIL_SUBJECT_DIRECT_SBT As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents cmbMAIL_SUBJECT_KEISHO As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents txtMAIL_SUBJECT_MEMO2 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents LabelEx8 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    ''' <summary>
    ''' txtMAIL_BODY_PREFIX, txtMAIL_BODY_TEXT and txtMAIL_BODY_SUFFIX are plain TextBoxes, not
    ''' EditText controls. Any member that only EditText defines is therefore not available on these
    ''' three fields.
    ''' </summary>
    Friend WithEvents txtMAIL_BODY_PREFIX As System.Windows.Forms.TextBox
    Friend WithEvents LabelEx9 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents cmbMAIL_BODY_DIRECT_SBT As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents cmbBODY_KEISHO As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents txtMAIL_BODY_TEXT As System.Windows.Forms.TextBox
    Friend WithEvents LabelEx10 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    ''' <summary>
    ''' The body rows are numbered 01 to 10, and each EditText txtMAIL_BODY_TEXTnn has a DropDown
    ''' cmbMAIL_BODY_COMBOnn with the same number. Code that pairs them has to match the two-digit
    ''' suffix.
    ''' </summary>
    Friend WithEvents txtMAIL_BODY_TEXT01 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents LabelEx11 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents txtMAIL_BODY_TEXT02 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents LabelEx12 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents txtMAIL_BODY_TEXT03 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents LabelEx13 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents txtMAIL_BODY_TEXT04 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents LabelEx14 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents txtMAIL_BODY_TEXT05 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents LabelEx15 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx16 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents txtMAIL_BODY_SUFFIX As System.Windows.Forms.TextBox
    Friend WithEvents LabelEx17 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' From here the numbered fields are declared out of numeric order, for example TEXT10 before
    ''' TEXT06 and the combos interleaved. Declaration order has no effect on behavior, so code must
    ''' not rely on it.
    ''' </summary>
    Friend WithEvents txtMAIL_BODY_TEXT10 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents txtMAIL_BODY_TEXT06 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents txtMAIL_BODY_TEXT07 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents txtMAIL_BODY_TEXT08 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents txtMAIL_BODY_TEXT09 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents LabelEx22 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx21 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx20 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx19 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents LabelEx18 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents cmbMAIL_BODY_COMBO10 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents cmbMAIL_BODY_COMBO05 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents cmbMAIL_BODY_COMBO09 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents cmbMAIL_BODY_COMBO04 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents cmbMAIL_BODY_COMBO08 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents cmbMAIL_BODY_COMBO03 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents cmbMAIL_BODY_COMBO07 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents cmbMAIL_BODY_COMBO02 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents cmbMAIL_BODY_COMBO06 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown
    Friend WithEvents cmbMAIL_BODY_COMBO01 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.DropDown

    '============================================================================
    '   機能:  定数定義
    ' 
    '   注意:
    '============================================================================
    Public Const FORM_ID As String = "420107S07P01V01"
    ''' <summary>
    ''' FORM_ID and FORM_NM are Public Const, so code in other assemblies that reads them compiles
    ''' the literal values into itself. After a change to either value, those assemblies must be
    ''' rebuilt before they see the new value.
    ''' </summary>
    Public Const FORM_NM As String = "メールソフト連携設定"

    '============================================================================
    '   機能:  Business層インターフェース宣言
    ' 
    '   注意:
    '============================================================================
    Private service As MailTextRepository

    '============================================================================
    '   機能：レコード存在変数「ON:データあり」「OFF:データなし」
    '         
    '   注意：
    '============================================================================

    ' ログインユーザGROUPID
    ' ログインユーザID

    ' 会員ID
    ' PCID
    ' ログイン担当者名

End Class
