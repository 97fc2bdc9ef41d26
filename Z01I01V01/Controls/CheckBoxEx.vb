Namespace Controls

    ''' <summary>チェックボックス。Value は Checked と同じ。</summary>
    Public Class CheckBoxEx
        Inherits CheckBox
        Implements IControlEx

        ''' <summary>
        ''' The Id is taken from the counter shared by all the Ex controls when the instance is
        ''' constructed. Ids are therefore unique and increase in creation order.
        ''' </summary>
        Public ReadOnly Property Id As Integer = ControlId.NewId() Implements IControlEx.Id
        Public Property CanCustomilze As Boolean
        Public Property Group As GroupKey
        Public Property GuideText As String

        ''' <summary>
        ''' Value is only a pass-through to Checked, so setting Value has the same effects as
        ''' setting Checked, including CheckedChanged.
        ''' </summary>
        Public Property Value As Boolean
            Get
                Return Checked
            End Get
            Set(value As Boolean)
                Checked = value
            End Set
        End Property

    End Class

    ''' <summary>ラジオボタン。Value は Checked と同じ。</summary>
    Public Class RadioButtonEx
        Inherits RadioButton
        Implements IControlEx

        ''' <summary>
        ''' This uses the same shared counter as every other Ex control, so no radio button shares
        ''' an Id with a check box or text box.
        ''' </summary>
        Public ReadOnly Property Id As Integer = ControlId.NewId() Implements IControlEx.Id
        Public Property CanCustomilze As Boolean
        Public Property Group As GroupKey
        Public Property GuideText As String

        Public Property Value As Boolean
            Get
                Return Checked
            End Get
            Set(value As Boolean)
                ' Setting Value is exactly setting Checked, so any behaviour RadioButton attaches
                ' to Checked applies here as well.
                Checked = value
            End Set
        End Property

    End Class

End Namespace
