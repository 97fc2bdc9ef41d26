Namespace Controls

    ''' <summary>タブ。Selecting の処理中に選択が別のタブへ移されたときは、その選択を残す。</summary>
    Public Class TabControlEx
        Inherits TabControl

        Public Property Group As GroupKey
        Public Property GuideText As String
        Public Property Value As Object

        Protected Overrides Sub OnSelecting(e As TabControlCancelEventArgs)
            ' The base call runs the Selecting handlers first. If a handler moved SelectedIndex to
            ' another tab, the index no longer equals e.TabPageIndex, and the pending switch is
            ' cancelled so the handler's choice stays.
            MyBase.OnSelecting(e)
            ' 元の切り替えを続けると、見出しは移した先なのに元の切り替え先のページが出てしまう
            If SelectedIndex <> e.TabPageIndex Then e.Cancel = True
        End Sub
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

        ''' <summary>
        ''' The Id comes from the shared control counter when the grid is constructed.
        ''' </summary>
        Public ReadOnly Property Id As Integer = ControlId.NewId() Implements IControlEx.Id
        ''' <summary>全行選択のチェックボックス</summary>
        Public Property AllCheckBox As Object
        Public Property Group As GroupKey
        Public Property GuideText As String
        Public Property Value As Object
    End Class

End Namespace
