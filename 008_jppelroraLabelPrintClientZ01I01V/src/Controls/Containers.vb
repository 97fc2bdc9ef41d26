Namespace Controls

    ''' <summary>タブ</summary>
    Public Class TabControlEx
        Inherits TabControl

        Public Property Group As GroupKey
        Public Property GuideText As String
        Public Property Value As Object
    End Class

    ''' <summary>パネル</summary>
    Public Class CollapsePanel
        Inherits Panel
    End Class

    ''' <summary>グループボックス</summary>
    Public Class CollapseGroupBox
        Inherits GroupBox
    End Class

    ''' <summary>一覧表（C1FlexGrid）</summary>
    Public Class FlexGridEx
        Inherits C1.Win.C1FlexGrid.C1FlexGrid
        Implements IControlEx

        Public ReadOnly Property Id As Integer = ControlId.NewId() Implements IControlEx.Id
        ''' <summary>全行選択のチェックボックス</summary>
        Public Property AllCheckBox As Object
        Public Property Group As GroupKey
        Public Property GuideText As String
        Public Property Value As Object
    End Class

End Namespace
