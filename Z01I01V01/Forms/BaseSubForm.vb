Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls

Namespace Forms

    ''' <summary>
    ''' 画面の基底。表示される時（Load）に Initialize（コントロールの準備、m_Controls の登録）、
    ''' InitializeForm（初期値）の順に呼び、それから Load イベントを起こす。
    ''' m_Controls は入力の順番: Enter キーで CheckItem が通れば次へ進み、CheckGroup は全てを CheckItem にかける。
    ''' </summary>
    Public Class BaseSubForm
        Inherits Form

        ''' <summary>入力コントロール（Enter キーで進む順）</summary>
        Protected m_Controls As New List(Of IControlEx)

        ''' <summary>
        ''' The form receives key events before the focused control, so derived screens can handle
        ''' keys in their own form-level handlers.
        ''' </summary>
        Public Sub New()
            KeyPreview = True
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            ' The designer also raises Load, so the setup hooks are skipped there and derived
            ' setup code does not run at design time.
            If Not DesignMode Then
                Initialize()
                ' Initialize が画面を閉じた（Dispose した）ときは続けない
                If IsDisposed Then Return
                InitializeForm()
            End If
            ' The base call comes last, so Load handlers see controls that are already prepared
            ' and filled with initial values.
            MyBase.OnLoad(e)
        End Sub

        ''' <summary>コントロールの準備と m_Controls の登録</summary>
        Protected Overridable Sub Initialize()
        End Sub

        ''' <summary>画面の初期値</summary>
        Protected Overridable Sub InitializeForm()
        End Sub

        ''' <summary>m_Controls の入力値を消す（リストは未選択、文字は空、チェックは外す）。</summary>
        Protected Overridable Sub ClearControlsValue()
            ' Only list, text, check and radio controls are reset. Other entries in m_Controls
            ' keep their values.
            For Each control In m_Controls
                If TypeOf control Is ListControl Then
                    ' An index of -1 leaves the list with no selection.
                    CType(control, ListControl).SelectedIndex = -1
                ElseIf TypeOf control Is TextBoxBase Then
                    CType(control, TextBoxBase).Text = String.Empty
                ElseIf TypeOf control Is CheckBox Then
                    CType(control, CheckBox).Checked = False
                ElseIf TypeOf control Is RadioButton Then
                    CType(control, RadioButton).Checked = False
                End If
            Next
        End Sub

        ''' <summary>1 項目の入力チェック。画面ごとに上書きする（基底は常に OK）。</summary>
        Protected Overridable Function CheckItem(argControl As IControlEx) As Boolean
            Return True
        End Function

        ''' <summary>m_Controls の全項目を CheckItem にかけ、最初に通らなかった項目へフォーカスを移す。</summary>
        Protected Function CheckGroup() As Boolean
            ' Items are checked in m_Controls order, and checking stops at the first failure. An
            ' empty list passes.
            For Each control In m_Controls
                If Not CheckItem(control) Then
                    ' Every entry in m_Controls must also be a Control, or this cast throws.
                    CType(control, Control).Focus()
                    Return False
                End If
            Next
            Return True
        End Function

        ''' <summary>Enter キー: 今の項目が CheckItem を通れば、m_Controls の次の入力できる項目へ進む（ボタンは押す）。</summary>
        Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
            ' TryCast gives Nothing when the active control is not an IControlEx. Contains then
            ' fails, so the key goes to the base handling.
            Dim current = TryCast(ActiveControl, IControlEx)
            ' Other keys, buttons (so Enter still presses them), and controls outside m_Controls
            ' keep the normal dialog-key behaviour.
            If keyData <> Keys.Enter OrElse TypeOf current Is Button OrElse Not m_Controls.Contains(current) Then
                Return MyBase.ProcessDialogKey(keyData)
            End If
            ' When the check fails, focus stays on the item, but Enter is still consumed below.
            If CheckItem(current) Then
                Dim index = m_Controls.IndexOf(current)
                ' The search walks the list cyclically after the current item and never returns to
                ' it. With Count 4 and index 3, the tries are (3+1) Mod 4 = 0, then 1, then 2. If
                ' none can take focus, focus stays where it is.
                For i = 1 To m_Controls.Count - 1
                    Dim nextControl = CType(m_Controls((index + i) Mod m_Controls.Count), Control)
                    If nextControl.CanFocus Then
                        nextControl.Focus()
                        Exit For
                    End If
                Next
            End If
            ' Returning True marks Enter as handled, so the form's default handling does not also
            ' act on it.
            Return True
        End Function

    End Class

End Namespace
