' A modal sub-dialog for editing a product print count as digit-only text. The caller passes the
' current value by reference to showSubDialog, which fills the text box and shows the form. OK
' runs the inherited group check, in which CheckItem rejects a blank box, and then stores the text
' for the caller. Cancel disposes the form, so the caller's value is left as it was.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Forms
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration

Public Class Frm420107M28P01V01_S04
    Inherits BaseSubForm

    Private shohinNum As String = String.Empty

#Region "イベント"
    ''' <summary>
    ''' 初期処理
    ''' </summary>
    Public Sub New()

        ' この呼び出しはデザイナーで必要です。
        Me.InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        If SystemContext.Initialize = False Then
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' 初期処理
    ''' </summary>
    Protected Overrides Sub Initialize()
        MyBase.Initialize()

        Me.m_Controls.Add(Me.txtShohinNum)

    End Sub

    ''' <summary>
    '''コントロールの妥当性チェック
    ''' </summary>
    Protected Overrides Function CheckItem(ByVal argControl As IControlEx) As Boolean
        Select Case argControl.Id
            Case Me.txtShohinNum.Id
                ' Trim makes a whitespace-only entry count as blank, so it fails here too; any
                ' other value goes on to the base checks.
                If Me.txtShohinNum.Text.Trim() = String.Empty Then
                    MessageBox.Show(MessageManger.GetMessage("E0742019001", New String() {"商品印字数"}), _
                                    "エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
                End If
        End Select

        Return MyBase.CheckItem(argControl)
    End Function

    ''' <summary>
    ''' サブフォーム起動処理
    ''' </summary>
    Public Function showSubDialog(ByRef argShohinNum As String) As System.Windows.Forms.DialogResult
        '商品印字数
        Me.txtShohinNum.Text = argShohinNum

        ' 画面(サブフォーム)起動
        Me.ShowDialog()

        ' The field is set only when OK passes the checks, so the caller's argument is
        ' updated only on OK.
        If Me.DialogResult = Windows.Forms.DialogResult.OK Then
            argShohinNum = Me.shohinNum
        End If

        Return Me.DialogResult
    End Function

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' On a failed check, DialogResult is not set, so the dialog stays open for correction.
        If Me.CheckGroup() = False Then
            Exit Sub
        End If

        Me.shohinNum = Me.txtShohinNum.Text

        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' No OK result is set here, so showSubDialog does not overwrite the caller's argument.
        Me.Dispose()
    End Sub

    Private Sub txtShohinNum_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtShohinNum.KeyPress
        ' Only codes 48–57 (the digits 0–9) and 8 (Backspace) pass; every other typed key is
        ' swallowed, so a value set from code is the only route to non-digit text.
        If 48 <= AscW(e.KeyChar) AndAlso 57 >= AscW(e.KeyChar) Then
        ElseIf AscW(e.KeyChar) = 8 Then             'BackSpace
        Else
            e.Handled = True
        End If
    End Sub

#End Region

End Class
