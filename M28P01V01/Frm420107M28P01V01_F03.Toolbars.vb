' Hosts a report layout designer for one row chosen in a parent form and keeps its toolbar in step
' with what is selected. Initialize looks up the row's report file, copies it to a temporary path
' and loads the copy into Designer1; if no file is found, the form returns DialogResult.No and is
' disposed at once. On load, the class-name, font and size combos are filled and the layout
' toolbar starts in the no-controls mode. The selChange methods read Designer1.Selection and push
' its font, size, class name, layout mode and property-grid objects into the toolbar, with
' m_toolbarUpdating stopping the combo handlers from writing those values back. Toolbar buttons
' are matched by their Tag strings to DesignerAction values, both to run an action and, on
' StatusChanged, to set each button's enabled and pushed state.
Imports System.Reflection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports DataDynamics.ActiveReports.Design

''' <summary>
''' 帳票定型印刷共通項目スタイルを管理する
''' </summary>
''' <remarks></remarks>
Partial Public Class Frm420107M28P01V01_F03
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm

#Region " 定数定義 "

#End Region

#Region " メンバー変数 "

    ''' <summary>データ保存処理完了</summary>
    Private m_dataSaved As Boolean = False

    ''' <summary>実行形系ルートパス</summary>
    Private m_UserGroupPath As String = String.Empty

    ''' <summary>ツールバー表示更新中</summary>
    Private m_toolbarUpdating As Boolean = False

    '添付商品番号
    Public m_ShohinNum As String = String.Empty
    '添付セット番号
    Public m_SetNum As String = String.Empty
    '商品項目NM
    Public m_KomokuNM As String = String.Empty

#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Public Sub New(ByVal argSelectRow As DataRow)

        MyBase.New()

        Try

            '基本コントロール(ウィンドウ)の初期化
            InitializeComponent()

            '親フォームから選択行を受け取る
            _selectRowData = argSelectRow

        Catch ex As Exception
            '処理中のエラーをログに書き込む
            Utility.WriteErrLog.WriteErrLog(ex, False)
            ' The error is logged first and then rethrown, so the caller still sees that the form
            ' could not be built.
            Throw ex

        End Try

    End Sub

#End Region

#Region "初期処理メソッド(Initializeメソッドオーバーライド)"

    ''' <summary>
    ''' 各種コントロールの表示およびメンバ変数の初期化処理
    ''' ※初期処理の中で処理中断する場合は、Messageをbooleanで画面に表示後にthrowで抜ける
    '''   この時、return(False)すると更に後続処理(フォームロード処理)が実行されるので注意
    ''' </summary>
    Protected Overrides Sub Initialize()
        ' Base initialization runs first; fnc must be assigned next because the file lookups below
        ' go through it.
        MyBase.Initialize()

        '汎用関数クラス
        fnc = New Fnc420107M28P01V01

        m_ProgramName = FORM_NM
        Me.Text = FORM_NM
        m_FormID = FORM_ID

        '画面項目の初期化-----
        'プログラムタイトル:Label
        Me.lblPGNM.Text = FORM_NM
        ' IIf evaluates both branches and returns Object, hence the ToString; m_Member is shown
        ' when it is non-empty, otherwise SystemContext.ComMemberID.
        Me.lblMemberID.Text = "会員ID：" + IIf(m_Member = String.Empty, SystemContext.ComMemberID, m_Member).ToString()
        'グループ名
        If String.IsNullOrEmpty(SystemContext.LoginGroupID.Trim()) = True Then
            ' With no login group, the group label is blanked and the user label is moved up 25
            ' pixels.
            lblGroup.Text = ""
            lblUserNM.Location = New System.Drawing.Point(lblUserNM.Location.X, lblUserNM.Location.Y - 25)
        Else
            lblGroup.Text = "グループ：" & SystemContext.LoginGroupNM
        End If
        'ユーザー名
        Me.lblUserNM.Text = "ユーザー：" & SystemContext.LoginUserNM

        ' 添付商品数取得
        Me.m_ShohinNum = Me._selectRowData("item_cnt").ToString

        'グループフォルダ内にレポートがあるか、ユーザーフォルダ内にレポートがあるかを確認
        Dim filePath As String = String.Empty
        ' The name is cut at its first dot, so "abc.rpx" is searched as "abc" and "a.b.rpx" as
        ' "a"; an empty result from GetFilePath means no RPX file was found.
        filePath = fnc.GetFilePath(SystemContext.ComMemberID, _
                                                             SystemContext.LoginGroupID, _
                                                             SystemContext.LoginUserID, _
                                                             Me._selectRowData("report_file_nm").ToString.Split("."c)(0), _
                                                             Fnc420107M28P01V01.FileType.RPX_FILE)
        ' With no report to edit, the form disposes itself during initialization and hands
        ' DialogResult.No back to the caller.
        If filePath = String.Empty Then
            m_dataSaved = True
            Me.DialogResult = Windows.Forms.DialogResult.No
            Me.Dispose()
        Else
            '添付レポートを開く
            '一意のテンポラリパスを取得
            m_tmpFilePath = Environment.GetFolderPath(Environment.SpecialFolder.Templates) & "\" & Now.ToString("yyyyMMddHHmmss") & ".rpx"
            'テンポラリフォルダにコピー
            FileCopyWithReadOnly(filePath, m_tmpFilePath, False)
            'テンポラリファイルをプレビュー画面に表示
            Me.Designer1.LoadReport(m_tmpFilePath)

            m_UserGroupPath = fnc.GetFilePath2(SystemContext.ComMemberID, SystemContext.LoginGroupID, SystemContext.LoginUserID, False)
        End If

        ' Runs on both branches, linking the designer to the toolbox control on the form.
        Me.Designer1.Toolbox = Me.arToolbox


    End Sub

#End Region

#Region "画面初期化"

    ''' <summary>
    ''' 画面を初期化します。
    ''' </summary>
    Protected Overrides Sub InitializeForm()
        MyBase.InitializeForm()
        ' The base form setup runs before the control values are cleared.
        Me.ClearControlsValue()
    End Sub

#End Region

#Region " Methods "
    ''' <summary>
    ''' Lists every installed font family by name; setting SelectedIndex raises
    ''' SelectedIndexChanged, and since m_toolbarUpdating is False here, setFont runs over whatever
    ''' is selected at that moment.
    ''' </summary>
    Private Sub fillFonts()

        cmbFonts.Items.Clear()
        Dim fonts As System.Drawing.Text.InstalledFontCollection = New System.Drawing.Text.InstalledFontCollection
        Dim j As Integer
        For j = 0 To fonts.Families.Length - 1
            cmbFonts.Items.Add(fonts.Families(j).Name)
        Next
        cmbFonts.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Single-digit sizes carry a leading space; setFontSize uses Long.Parse, which accepts leading
    ''' white space, so " 8" becomes 8.
    ''' </summary>
    Private Sub fillFontSizes()

        cmbFontSize.Items.Clear()
        cmbFontSize.Items.Add(" 8")
        cmbFontSize.Items.Add(" 9")
        cmbFontSize.Items.Add("10")
        cmbFontSize.Items.Add("11")
        cmbFontSize.Items.Add("12")
        cmbFontSize.Items.Add("14")
        cmbFontSize.Items.Add("16")
        cmbFontSize.Items.Add("18")
        cmbFontSize.Items.Add("20")
        cmbFontSize.Items.Add("22")
        cmbFontSize.Items.Add("24")
        cmbFontSize.Items.Add("26")
        cmbFontSize.Items.Add("28")
        cmbFontSize.Items.Add("36")
        cmbFontSize.Items.Add("48")
        cmbFontSize.Items.Add("72")

        cmbFontSize.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Lists the style names of the loaded report's stylesheet in stylesheet order, so it needs the
    ''' report loaded by Initialize; errors are passed on to the caller.
    ''' </summary>
    Private Sub fillClassName()

        cmbClassName.Items.Clear()
        Try
            Dim i As Integer
            For i = 0 To Designer1.Report.StyleSheet.Count - 1
                cmbClassName.Items.Add(Designer1.Report.StyleSheet(i).Name)
            Next
        Catch ex As Exception
            Throw ex
        End Try
        cmbClassName.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Collects the distinct font names, sizes and class names over the selected TextBox, Label and
    ''' CheckBox items, then shows one value if all agree, a blank enabled combo if they differ, and
    ''' a blank disabled combo if none of those types is selected. Example: two labels in one font
    ''' at 9 and 12 points show that font name with a blank size.
    ''' </summary>
    Private Sub selChangeReportToolbar()

        Dim ctrl As String
        Dim arrFont, arrFontStyzes, arrClassName As ArrayList
        arrFont = New ArrayList
        arrFontStyzes = New ArrayList
        arrClassName = New ArrayList
        Dim foName, foSize, clsName As String
        foName = ""
        foSize = ""
        clsName = ""

        ' cnt is a class-level field that selChangeLayoutToolbar and selChangePropGrid also
        ' overwrite.
        cnt = Designer1.Selection.Count


        ' With nothing selected the combos keep their previous text and enabled state.
        If cnt = 0 Then Exit Sub

        Dim i As Integer
        For i = 0 To cnt - 1
            ctrl = Designer1.Selection.Item(i).GetType().ToString()

            ' This check on the full type name only narrows the candidates; the Select below needs
            ' the exact type name, so a type such as "DataDynamics.ActiveReports.RichTextBox"
            ' passes here but matches no case and is ignored.
            If ctrl.IndexOf("TextBox") > 0 Or _
               ctrl.IndexOf("CheckBox") > 0 Or _
               ctrl.IndexOf("Label") > 0 Then

                Select Case (ctrl)
                    Case "DataDynamics.ActiveReports.TextBox"
                        foName = CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.TextBox).Font.Name.ToString()
                        foSize = CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.TextBox).Font.Size.ToString()
                        clsName = CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.TextBox).ClassName.ToString()

                        If Not arrFont.Contains(foName) Then arrFont.Add(foName)
                        If Not arrFontStyzes.Contains(foSize) Then arrFontStyzes.Add(foSize)
                        If Not arrClassName.Contains(clsName) Then arrClassName.Add(clsName)

                    Case "DataDynamics.ActiveReports.Label"
                        foName = CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.Label).Font.Name.ToString()
                        foSize = CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.Label).Font.Size.ToString()
                        clsName = CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.Label).ClassName.ToString()

                        If Not arrFont.Contains(foName) Then arrFont.Add(foName)
                        If Not arrFontStyzes.Contains(foSize) Then arrFontStyzes.Add(foSize)
                        If Not arrClassName.Contains(clsName) Then arrClassName.Add(clsName)

                    Case "DataDynamics.ActiveReports.CheckBox"
                        foName = CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.CheckBox).Font.Name
                        foSize = CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.CheckBox).Font.Size.ToString()
                        clsName = CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.CheckBox).ClassName

                        If Not arrFont.Contains(foName) Then arrFont.Add(foName)
                        If Not arrFontStyzes.Contains(foSize) Then arrFontStyzes.Add(foSize)
                        If Not arrClassName.Contains(clsName) Then arrClassName.Add(clsName)

                End Select

            End If

        Next

        ' Setting Text can move SelectedIndex and raise the change handlers, so the flag must be
        ' up before the first write and cleared after the last.
        m_toolbarUpdating = True
        If arrFont.Count > 1 Then
            cmbFonts.Text = ""
            cmbFonts.Enabled = True
        ElseIf arrFont.Count = 0 Then
            cmbFonts.Text = ""
            cmbFonts.Enabled = False
        ElseIf arrFont.Count = 1 Then
            cmbFonts.Text = arrFont.Item(0).ToString()
            cmbFonts.Enabled = True
        End If

        If arrFontStyzes.Count > 1 Then
            cmbFontSize.Text = ""
            cmbFontSize.Enabled = True
        ElseIf arrFontStyzes.Count = 0 Then
            cmbFontSize.Text = ""
            cmbFontSize.Enabled = False
        ElseIf arrFontStyzes.Count = 1 Then
            cmbFontSize.Text = arrFontStyzes.Item(0).ToString()
            cmbFontSize.Enabled = True
        End If

        If arrClassName.Count > 1 Then
            cmbClassName.Text = ""
            cmbClassName.Enabled = True
        ElseIf arrClassName.Count = 0 Then
            cmbClassName.Text = ""
            cmbClassName.Enabled = False
        ElseIf arrClassName.Count = 1 Then
            cmbClassName.Text = arrClassName.Item(0).ToString()
            cmbClassName.Enabled = True
        End If
        m_toolbarUpdating = False

    End Sub
    ''' <summary>
    ''' A lone selection counts as a single control only when its base type is neither Section nor
    ''' Object; a lone section therefore falls to the Else branch and gives the no-controls mode.
    ''' Two or more selected items choose a mode by count alone.
    ''' </summary>
    Private Sub selChangeLayoutToolbar()

        cnt = Designer1.Selection.Count

        If cnt = 0 Then
            setModes(toolbarModes.noControls)
        ElseIf cnt = 1 AndAlso _
            Designer1.Selection.Item(0).GetType.BaseType.ToString() <> "DataDynamics.ActiveReports.Section" AndAlso _
            Designer1.Selection.Item(0).GetType.BaseType.ToString() <> "System.Object" Then
            setModes(toolbarModes.singleControl)
        ElseIf cnt = 2 Then
            setModes(toolbarModes.twoControls)
        ElseIf cnt > 2 Then
            setModes(toolbarModes.multiControls)
        Else
            setModes(toolbarModes.noControls)
        End If

    End Sub
    Private Sub selChangePropGrid()

        ' VB array bounds are inclusive, so Count - 1 gives Count elements; with nothing selected,
        ' cnt is -1, the array is empty and the property grid is cleared.
        cnt = Designer1.Selection.Count - 1
        Dim objs((cnt)) As Object
        Try
            Dim i As Integer
            For i = 0 To Designer1.Selection.Count - 1
                objs.SetValue(Designer1.Selection.Item(i), i)
            Next
            PropertyGrid1.SelectedObjects = objs
        Catch ex As Exception
            ' Shows the message, source and stack trace together in one dialog.
            MessageBox.Show(Me, ex.Message() & ": " & ex.Source & ": " & ex.StackTrace, "Selection Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub tlbARToolbox_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)

        ' The "Pointer" tag clears ToolBoxItem, returning the designer to selection; any other tag
        ' is passed as the item to place.
        If e.Button.Tag.ToString() <> "Pointer" Then
            Designer1.ToolBoxItem = e.Button.Tag.ToString()
        Else
            Designer1.ToolBoxItem = Nothing
        End If

    End Sub
    Private Sub tlbReport_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tlbReport.ButtonClick

        Me.executeReportAction(e.Button.Tag.ToString(), e)

    End Sub
    ''' <summary>
    ''' Runs the DesignerAction named by a button Tag; tags with no case do nothing, and this
    ''' mapping must match getActionFromString so status and execution agree.
    ''' </summary>
    Private Sub executeReportAction(ByVal action As String, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)

        Try

            Select Case action
                Case "Bold"
                    Designer1.ExecuteAction(DesignerAction.Bold)

                Case "Italic"
                    Designer1.ExecuteAction(DesignerAction.Italic)

                Case "Underline"
                    Designer1.ExecuteAction(DesignerAction.Underline)

                Case "Bullets"
                    Designer1.ExecuteAction(DesignerAction.Bullets)

                Case "IncreaseIndent"
                    Designer1.ExecuteAction(DesignerAction.IncreaseIndent)

                Case "DecreaseIndent"
                    Designer1.ExecuteAction(DesignerAction.DecreaseIndent)

                Case "EditScript"
                    Designer1.ExecuteAction(DesignerAction.EditScript)

                Case "ReorderGroups"
                    Designer1.ExecuteAction(DesignerAction.ReorderGroups)

                Case "ViewGrid"
                    Designer1.ExecuteAction(DesignerAction.ViewGrid)

                Case "AlignLeft"
                    Designer1.ExecuteAction(DesignerAction.AlignLeft)

                Case "Center"
                    Designer1.ExecuteAction(DesignerAction.Center)

                Case "AlignRight"
                    Designer1.ExecuteAction(DesignerAction.AlignRight)

                Case "Justify"
                    Designer1.ExecuteAction(DesignerAction.Justify)

            End Select

        Catch ex As Exception
            ' Designer errors are shown to the user and not rethrown, so the form stays open.
            MessageBox.Show(Me, ex.Message(), "デザイナコマンド実行エラー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub cmbFonts_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFonts.SelectedIndexChanged
        ' An empty text means mixed or no values from selChangeReportToolbar, so nothing is
        ' applied.
        If cmbFonts.Text = "" OrElse m_toolbarUpdating Then
            Exit Sub
        Else
            setFont()
        End If
    End Sub

    Private Sub cmbFontSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFontSize.SelectedIndexChanged
        If cmbFontSize.Text = "" OrElse m_toolbarUpdating Then
            Exit Sub
        Else
            setFontSize()
        End If
    End Sub

    Private Sub cmbClassName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbClassName.SelectedIndexChanged
        If cmbClassName.Text = "" OrElse m_toolbarUpdating Then
            Exit Sub
        Else
            setClassName()
        End If
    End Sub

    ''' <summary>
    ''' Applies the font family in cmbFonts to each selected TextBox, Label or CheckBox by building
    ''' a new Font, since only exact type names are matched.
    ''' </summary>
    Private Sub setFont()
        Dim i As Integer
        For i = 0 To Designer1.Selection.Count - 1
            ctl = Designer1.Selection.Item(i).GetType().ToString()

            If ctl.IndexOf("TextBox") > 0 Or _
               ctl.IndexOf("CheckBox") > 0 Or _
                ctl.IndexOf("Label") > 0 Then

                Select Case (ctl)
                    Case "DataDynamics.ActiveReports.TextBox"
                        ' Only the family changes here. The size and style are copied from the
                        ' control.
                        CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.TextBox).Font = New Font(cmbFonts.Text, CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.TextBox).Font.Size, CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.TextBox).Font.Style)

                    Case "DataDynamics.ActiveReports.Label"
                        ' Same rebuild as for TextBox: new family, size and style kept.
                        CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.Label).Font = New Font(cmbFonts.Text, CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.Label).Font.Size, CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.Label).Font.Style)

                    Case "DataDynamics.ActiveReports.CheckBox"
                        CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.CheckBox).Font = New Font(cmbFonts.Text, CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.CheckBox).Font.Size, CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.CheckBox).Font.Style)

                End Select

            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a new Font at the chosen size for each selected TextBox, Label or CheckBox, keeping
    ''' family and style; the text comes from the fixed list, so " 12" parses to 12 and is widened
    ''' to Single for the Font constructor.
    ''' </summary>
    Private Sub setFontSize()
        Dim i As Integer
        For i = 0 To Designer1.Selection.Count - 1
            ctl = Designer1.Selection.Item(i).GetType().ToString()

            If ctl.IndexOf("TextBox") > 0 Or _
               ctl.IndexOf("CheckBox") > 0 Or _
                ctl.IndexOf("Label") > 0 Then

                Select Case (ctl)
                    Case "DataDynamics.ActiveReports.TextBox"
                        ' Only the size changes here. The family and style are copied from the
                        ' control.
                        CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.TextBox).Font = New Font(CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.TextBox).Font.Name, Long.Parse(cmbFontSize.Text), CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.TextBox).Font.Style)

                    Case "DataDynamics.ActiveReports.Label"
                        CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.Label).Font = New Font(CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.Label).Font.Name, Long.Parse(cmbFontSize.Text), CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.Label).Font.Style)

                    Case "DataDynamics.ActiveReports.CheckBox"
                        CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.CheckBox).Font = New Font(CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.CheckBox).Font.Name, Long.Parse(cmbFontSize.Text), CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.CheckBox).Font.Style)

                End Select

            End If
        Next
    End Sub

    ''' <summary>
    ''' Assigns the chosen stylesheet class name to each selected TextBox, Label or CheckBox, using
    ''' the same exact type-name matching as setFont.
    ''' </summary>
    Private Sub setClassName()
        Dim i As Integer
        For i = 0 To Designer1.Selection.Count - 1
            ctl = Designer1.Selection.Item(i).GetType().ToString()

            If ctl.IndexOf("TextBox") > 0 Or _
               ctl.IndexOf("CheckBox") > 0 Or _
               ctl.IndexOf("Label") > 0 Then

                Select Case (ctl)
                    Case "DataDynamics.ActiveReports.TextBox"
                        CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.TextBox).ClassName = cmbClassName.Text

                    Case "DataDynamics.ActiveReports.Label"
                        CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.Label).ClassName = cmbClassName.Text

                    Case "DataDynamics.ActiveReports.CheckBox"
                        CType(Designer1.Selection.Item(i), DataDynamics.ActiveReports.CheckBox).ClassName = cmbClassName.Text

                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' On each designer status change every report toolbar button with a Tag is refreshed; buttons
    ''' without one keep their state.
    ''' </summary>
    Private Sub Designer1_StatusChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Designer1.StatusChanged

        Dim i As Integer
        For i = 0 To Me.tlbReport.Buttons.Count() - 1
            Dim tbb As New ToolBarButton
            tbb = tlbReport.Buttons.Item(i)

            If tbb.Tag IsNot Nothing Then
                Me.setStatus(tbb.Tag.ToString(), tbb)
            End If

        Next


    End Sub
    Private Sub setStatus(ByVal action As String, ByVal toolbutton As ToolBarButton)

        Dim da As DataDynamics.ActiveReports.Design.DesignerAction = Nothing
        da = Me.getActionFromString(action)
        ' Both the enabled and the pushed state come from the designer, so Bold, for example,
        ' shows pressed when the designer reports it as checked.
        toolbutton.Enabled = Designer1.QueryActionEnabled(da)
        toolbutton.Pushed = Designer1.QueryActionChecked(da)

    End Sub
    ''' <summary>
    ''' Maps a button Tag to its DesignerAction with the same cases as executeReportAction; an
    ''' unmatched string returns the enum's default value, so new buttons need a case in both
    ''' places.
    ''' </summary>
    Private Function getActionFromString(ByVal action As String) As DataDynamics.ActiveReports.Design.DesignerAction

        Dim da As DataDynamics.ActiveReports.Design.DesignerAction = Nothing
        Select Case action
            Case "Bold"
                da = DesignerAction.Bold

            Case "Italic"
                da = DesignerAction.Italic

            Case "Underline"
                da = DesignerAction.Underline

            Case "Bullets"
                da = DesignerAction.Bullets

            Case "IncreaseIndent"
                da = DesignerAction.IncreaseIndent

            Case "DecreaseIndent"
                da = DesignerAction.DecreaseIndent

            Case "EditScript"
                da = DesignerAction.EditScript

            Case "ReorderGroups"
                da = DesignerAction.ReorderGroups

            Case "ViewGrid"
                da = DesignerAction.ViewGrid

            Case "AlignLeft"
                da = DesignerAction.AlignLeft

            Case "Center"
                da = DesignerAction.Center

            Case "AlignRight"
                da = DesignerAction.AlignRight

            Case "Justify"
                da = DesignerAction.Justify

        End Select

        Return da

    End Function

    ''' <summary>
    ''' Class names are filled first because they come from the report loaded in Initialize; the
    ''' toolbar starts in the no-controls mode and focus goes to the designer.
    ''' </summary>
    Private Sub frmDesigner_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        fillClassName()
        fillFonts()
        fillFontSizes()

        setModes(toolbarModes.noControls)
        Designer1.Focus()

    End Sub

#End Region


End Class
