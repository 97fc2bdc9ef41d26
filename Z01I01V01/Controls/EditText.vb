Imports System.ComponentModel

Namespace Controls

    ''' <summary>
    ''' 文字入力。フォーカス中は FocusColor、外れると BgColor の背景になり、HighLightText なら入った時に全選択する。
    ''' AllowSpace が False なら空白（半角・全角）を受け付けない。
    ''' </summary>
    Public Class EditText
        Inherits TextBox
        Implements IControlEx, ISupportInitialize

        Public ReadOnly Property Id As Integer = ControlId.NewId() Implements IControlEx.Id
        ''' <summary>
        ''' Spaces are accepted unless this is turned off.
        ''' </summary>
        Public Property AllowSpace As Boolean = True
        Public Property BgColor As Color = SystemColors.Window
        Public Property FocusColor As Color
        Public Property CanCustomilze As Boolean
        Public Property Format As String
        Public Property Group As GroupKey
        Public Property GuideText As String
        Public Property HighLightText As Boolean
        Public Property IsRequired As Boolean
        ''' <summary>この入力の見出しラベル</summary>
        Public Property LinkLabelControl As Control

        ''' <summary>入力値（Text と同じ）</summary>
        Public Property Value As String
            Get
                Return Text
            End Get
            Set(value As String)
                Text = value
            End Set
        End Property

        Protected Overrides Sub OnEnter(e As EventArgs)
            ' The focus colour is applied only when one is set. The text is selected before the
            ' base call, so Enter handlers see both.
            If Not FocusColor.IsEmpty Then BackColor = FocusColor
            If HighLightText Then SelectAll()
            MyBase.OnEnter(e)
        End Sub

        Protected Overrides Sub OnLeave(e As EventArgs)
            ' The background is reset unconditionally, so a colour set while the box had focus
            ' does not survive leaving it.
            BackColor = BgColor
            MyBase.OnLeave(e)
        End Sub

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            ' Only half-width and ideographic space keystrokes are blocked. EditNumber and
            ' EditDate call this after their own filters, so the check applies to them too.
            If Not AllowSpace AndAlso (e.KeyChar = " "c OrElse e.KeyChar = "　"c) Then e.Handled = True
            MyBase.OnKeyPress(e)
        End Sub

        ''' <summary>
        ''' The ISupportInitialize members are implemented privately as no-ops, so they are
        ''' reachable only through the interface.
        ''' </summary>
        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

    End Class

End Namespace
