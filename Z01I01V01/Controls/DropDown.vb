Imports Byd.Connection

Namespace Controls

    ''' <summary>
    ''' 選択リスト。SetItems() は KBN_NAME のコード区分の一覧（コードマスタ T070CodMst の code_no / code_ryaku_nm）を、
    ''' SetItems(items) は渡された一覧を並べる。Value は選択中の値（未選択なら ""）。
    ''' </summary>
    Public Class DropDown
        Inherits ComboBox
        Implements IControlEx

        ''' <summary>
        ''' The Id comes from the shared control counter when the instance is constructed.
        ''' </summary>
        Public ReadOnly Property Id As Integer = ControlId.NewId() Implements IControlEx.Id
        ''' <summary>
        ''' OnLeave always restores this colour.
        ''' </summary>
        Public Property BgColor As Color = SystemColors.Window
        ''' <summary>
        ''' An empty colour, the default, leaves the background unchanged on Enter.
        ''' </summary>
        Public Property FocusColor As Color
        Public Property CanCustomilze As Boolean
        Public Property Group As GroupKey
        Public Property GuideText As String
        Public Property IsRequired As Boolean
        ''' <summary>SetItems() で読むコード区分（例: "料金計算区分"）</summary>
        Public Property KBN_NAME As String

        Public Property Value As String
            Get
                ' With no selection, or no data source, the value is an empty string rather than
                ' Nothing.
                Return If(SelectedValue Is Nothing, String.Empty, SelectedValue.ToString())
            End Get
            Set(value As String)
                ' Without a DataSource the assignment is ignored, so Value has to be set after
                ' SetItems to take effect.
                If DataSource IsNot Nothing Then SelectedValue = value
            End Set
        End Property

        Public Sub SetItems()
            Dim items As New DropDownItems()
            ' Rows come from GetCodeList, so codes that are blank after trimming are excluded.
            ' code_no is trimmed to form the value, and code_ryaku_nm is the display text.
            For Each row As DataRow In Entity.T070CodMst.GetCodeList(KBN_NAME).Rows
                items.Add(DBHelper.GetString(row("code_no")).Trim(), DBHelper.GetString(row("code_ryaku_nm")))
            Next
            SetItems(items)
        End Sub

        Public Sub SetItems(items As DropDownItems)
            ' These member names must match the column names created in DropDownItems, or binding
            ' shows or returns the wrong data.
            DisplayMember = "text"
            ValueMember = "value"
            DataSource = items
        End Sub

        ''' <summary>
        ''' 一覧の行が増減して作り直すとき、一覧の位置（DataManager.Position）の行を選んだままにする
        ''' （Mono は作り直すと選択を外し、SelectedValue が Nothing になる）。
        ''' </summary>
        Protected Overrides Sub SetItemsCore(items As IList)
            MyBase.SetItemsCore(items)
            ' When the rebuild leaves nothing selected but the binding position is still inside
            ' the new list, that row is reselected. For example, with position 2 in a list of 5
            ' items, index 2 is selected again. A position of -1 or one past the end is left
            ' alone.
            If DataManager IsNot Nothing AndAlso SelectedIndex = -1 AndAlso DataManager.Position >= 0 AndAlso DataManager.Position < Me.Items.Count Then
                SelectedIndex = DataManager.Position
            End If
        End Sub

        Protected Overrides Sub OnEnter(e As EventArgs)
            ' The colour is applied before the base call, so Enter handlers already see the focus
            ' colour.
            If Not FocusColor.IsEmpty Then BackColor = FocusColor
            MyBase.OnEnter(e)
        End Sub

        Protected Overrides Sub OnLeave(e As EventArgs)
            ' The background is reset on every leave, which overwrites any colour set elsewhere
            ' while focused.
            BackColor = BgColor
            MyBase.OnLeave(e)
        End Sub

    End Class

    ''' <summary>DropDown の選択肢（値 value と表示 text）</summary>
    Public Class DropDownItems
        Inherits DataTable

        Public Sub New()
            ' These column names are the ones that SetItems binds as ValueMember and
            ' DisplayMember.
            Columns.Add("value")
            Columns.Add("text")
        End Sub

        Public Sub Add(value As String, text As String)
            ' The argument order follows the column order: value first, then text.
            Rows.Add(value, text)
        End Sub

    End Class

End Namespace
