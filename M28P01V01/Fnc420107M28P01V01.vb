' Builds and finds the report layout (.rpx) files used for label printing, and reads or writes the
' custom field controls inside them. Path helpers build printform\<member>\USER\<user>\ or
' printform\<member>\GROUP\<group>\ directories. The lookup methods try the path built with flg
' False, then with flg True, and GetFilePath finally falls back to printform\org\.
' GetXmlInsertLineNum and GetCustomControl scan an .rpx with XmlTextReader for Control elements
' named custom_N. GetXmlInsertControl writes such elements as text, and InitS05DataTable supplies
' the 50-row table that GetCustomControl fills by N. Other members turn free-area controls into a
' DataTable, turn group numbers into display labels, and copy or delete folders.
Imports System.IO
Imports Microsoft
Imports System.Xml
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Configuration
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

Public Class Fnc420107M28P01V01
    '印刷画像の格納ディレクトー
    Private Const BASE_DIR As String = "printform\"

    'Org及びCustomize格納するディレクトー
    Private Const ORG_DIR As String = "org\"
    Private Const GROUP_DIR As String = "GROUP\"
    Private Const USER_DIR As String = "USER\"

    'グループ項目コードを格納する
    Private dicGroupNoName As Dictionary(Of String, String)
    ''' <summary>
    ''' With dicGroupNoName, maps single digit keys to display characters. GetFreeDataField looks up
    ''' every character of a branch number here, so only the digits 0 to 9 can be converted.
    ''' </summary>
    Private dicGroupEdaNoName As Dictionary(Of String, String)

    Private Usergroup_flg As Boolean = False

    ''' <summary>
    ''' GetFileName gives the .rpx name only for RPX_FILE and the .rpx.backup name for any other
    ''' value, including RPXBACK_FILE.
    ''' </summary>
    Public Enum FileType

        'rpxファイル
        RPX_FILE = 1

        'rpx.backupファイル
        RPXBACK_FILE = 0

    End Enum

    ''' <summary>
    ''' Both dictionaries are filled here because GetFreeDataField indexes them directly and has no
    ''' fallback of its own.
    ''' </summary>
    Public Sub New()

        CreateGroupNoName()
        CreateGroupEdaNoName()

    End Sub

    'グループ項目コードを新規作成する
    Private Sub CreateGroupNoName()
        ' Keys are the single digit strings "0" to "9". A group number such as "10" or "" has no
        ' entry, so GetFreeDataField throws KeyNotFoundException for it.
        dicGroupNoName = New Dictionary(Of String, String)
        dicGroupNoName.Add("0", "①")
        dicGroupNoName.Add("1", "②")
        dicGroupNoName.Add("2", "③")
        dicGroupNoName.Add("3", "④")
        dicGroupNoName.Add("4", "⑤")
        dicGroupNoName.Add("5", "⑥")
        dicGroupNoName.Add("6", "⑦")
        dicGroupNoName.Add("7", "⑧")
        dicGroupNoName.Add("8", "⑨")
        dicGroupNoName.Add("9", "⑩")
    End Sub

    'グループ枝番を新規作成する
    Private Sub CreateGroupEdaNoName()
        dicGroupEdaNoName = New Dictionary(Of String, String)
        dicGroupEdaNoName.Add("0", "０")
        dicGroupEdaNoName.Add("1", "１")
        dicGroupEdaNoName.Add("2", "２")
        dicGroupEdaNoName.Add("3", "３")
        dicGroupEdaNoName.Add("4", "４")
        dicGroupEdaNoName.Add("5", "５")
        dicGroupEdaNoName.Add("6", "６")
        dicGroupEdaNoName.Add("7", "７")
        dicGroupEdaNoName.Add("8", "８")
        dicGroupEdaNoName.Add("9", "９")
    End Sub

    ''' <summary>
    ''' 引数のコード名を持つコードデータのHashtableを返します。
    ''' </summary>
    ''' <param name="codeNM">コード名</param>
    ''' <returns>TableのHashtable・KeyはCode内容。Valueは略称名称 </returns>
    ''' <remarks></remarks>
    Public Function GetComboHash(ByVal codeNM As String) As Hashtable
        Dim dt As DataTable
        ' Each row of the code list becomes one entry, keyed by code_no with code_ryaku_nm as the
        ' value. String.Empty is passed to Core.ReplaceNullValueAsString as the fallback for both.
        ' With no rows the Hashtable is empty.
        dt = T070CodMst.GetCodeList(codeNM)
        Dim comboHash As New Hashtable
        For i As Integer = 0 To dt.Rows.Count - 1
            ' Hashtable.Add throws ArgumentException when two rows give the same key, for example
            ' two rows whose code_no both come back as String.Empty.
            comboHash.Add(Core.ReplaceNullValueAsString(dt.Rows(i).Item("code_no"), String.Empty), _
            Core.ReplaceNullValueAsString(dt.Rows(i).Item("code_ryaku_nm"), String.Empty))
        Next
        Return comboHash
    End Function

    ''' <summary>
    ''' 画面Ｆの表データを初期化する
    ''' </summary>
    ''' <returns> 画面Ｆの表データをinit</returns>
    ''' <remarks></remarks>
    Private Function InitFormF02DataTable() As DataTable
        Dim dataTable As New DataTable
        dataTable.Columns.Add("comreport_no")
        dataTable.Columns.Add("comprint_eda_no")
        dataTable.Columns.Add("group_no")
        dataTable.Columns.Add("group_eda_no")
        dataTable.Columns.Add("edit_kbn")
        dataTable.Columns.Add("datafield")
        dataTable.Columns.Add("item_map_nm01")
        dataTable.Columns.Add("item_leteral01")
        dataTable.Columns.Add("break_kbn01")
        dataTable.Columns.Add("item_map_nm02")
        dataTable.Columns.Add("item_leteral02")
        dataTable.Columns.Add("break_kbn02")
        dataTable.Columns.Add("item_map_nm03")
        dataTable.Columns.Add("item_leteral03")
        dataTable.Columns.Add("break_kbn03")
        dataTable.Columns.Add("item_map_nm04")
        dataTable.Columns.Add("item_leteral04")
        dataTable.Columns.Add("font_nm")
        dataTable.Columns.Add("font_size")
        dataTable.Columns.Add("bold_kbn")
        dataTable.Columns.Add("underline_kbn")
        dataTable.Columns.Add("italic_kbn")

        Return dataTable
    End Function

    ''' <summary>
    ''' 画面Fに設定したフリー項目の編集内容を取得する
    ''' </summary>
    ''' <param name="lstUcFreeArea">フリー栏</param>
    ''' <param name="printNo">印刷英数字</param>
    ''' <param name="printEdaNo">印刷英数字枝番</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetFormF02Data(ByVal lstUcFreeArea As List(Of ucSetFreeItem), ByVal printNo As String, ByVal printEdaNo As String) As DataTable
        ' One row per control, in the order of lstUcFreeArea. An empty list gives a table with all
        ' columns and no rows.
        Dim ds As DataTable = InitFormF02DataTable()
        Dim dr As DataRow = Nothing

        Dim idx As Integer = 0
        For Each ucFreeArea As ucSetFreeItem In lstUcFreeArea
            dr = ds.NewRow
            dr.Item("comreport_no") = printNo
            dr.Item("comprint_eda_no") = printEdaNo
            'グループＮｏ
            dr.Item("group_no") = ucFreeArea.groupNo
            'グループ枝番
            dr.Item("group_eda_no") = ucFreeArea.groupEdaNo
            '指定区分
            If ucFreeArea.chkItemEdit.Checked = True Then
                dr.Item("edit_kbn") = "1"
            Else
                dr.Item("edit_kbn") = "0"
            End If

            ' idx is raised before formatting, so the first control gets free01 and the third gets
            ' free03. D2 only sets a minimum width, so a hundredth control would get free100.
            idx += 1
            dr.Item("datafield") = String.Format("free{0:D2}", idx)

            'フリー栏行数１
            dr.Item("item_map_nm01") = ucFreeArea.MappingItem.Item("item_map_nm01")
            'フリー栏内容
            dr.Item("item_leteral01") = ucFreeArea.txtFreeArea0.Text
            '指定区分
            If ucFreeArea.chkItemBreak0.Checked = True Then
                dr.Item("break_kbn01") = "1"
            Else
                dr.Item("break_kbn01") = "0"
            End If

            'フリー栏行数２
            dr.Item("item_map_nm02") = ucFreeArea.MappingItem.Item("item_map_nm02")
            'フリー栏内容
            dr.Item("item_leteral02") = ucFreeArea.txtFreeArea1.Text
            '指定区分
            If ucFreeArea.chkItemBreak1.Checked = True Then
                dr.Item("break_kbn02") = "1"
            Else
                dr.Item("break_kbn02") = "0"
            End If

            'フリー栏行数３
            dr.Item("item_map_nm03") = ucFreeArea.MappingItem.Item("item_map_nm03")
            'フリー栏内容
            dr.Item("item_leteral03") = ucFreeArea.txtFreeArea2.Text
            '指定区分
            If ucFreeArea.chkItemBreak2.Checked = True Then
                dr.Item("break_kbn03") = "1"
            Else
                dr.Item("break_kbn03") = "0"
            End If

            'フリー栏行数４
            dr.Item("item_map_nm04") = ucFreeArea.MappingItem.Item("item_map_nm04")
            'フリー栏内容
            dr.Item("item_leteral04") = ucFreeArea.txtFreeArea3.Text

            'フォント
            If Not ucFreeArea.txtFont.Text.Equals(String.Empty) Then
                dr.Item("font_nm") = ucFreeArea.fontName
                dr.Item("font_size") = ucFreeArea.fontSize

                If ucFreeArea.fontBold = True Then
                    dr.Item("bold_kbn") = "1"
                Else
                    dr.Item("bold_kbn") = "0"
                End If

                If ucFreeArea.fontUnderline = True Then
                    dr.Item("underline_kbn") = "1"
                Else
                    dr.Item("underline_kbn") = "0"
                End If
                If ucFreeArea.fontItalic = True Then
                    dr.Item("italic_kbn") = "1"
                Else
                    dr.Item("italic_kbn") = "0"
                End If
            End If
            ds.Rows.Add(dr)
        Next
        Return ds
    End Function

    ''' <summary>
    ''' フリー栏枠DataField（ダブルクリック時にコントロールのDataFieldに設定する）
    ''' </summary>
    ''' <param name="argGruopNo">グループNO</param>
    ''' <param name="argGruopEdaNo">グループ枝番</param>
    ''' <returns>①－１データフィールドを返す</returns>
    ''' <remarks>①－１を作成し、<paramref name="argGruopNo">グループNO</paramref>、
    ''' <paramref name="argGruopEdaNo">グループ枝番</paramref>をrpxファイルに反映します</remarks>
    Public Function GetFreeDataField(ByVal argGruopNo As String, _
                                     ByVal argGruopEdaNo As String) As String
        Dim retDataField As String = String.Empty
        ' Example: argGruopNo "2" and argGruopEdaNo "10" give ③, then the full-width dash, then １
        ' and ０, which reads ③－１０.
        retDataField &= dicGroupNoName(argGruopNo)
        retDataField &= "－"
        ' Each character is looked up on its own, so any non-digit character throws
        ' KeyNotFoundException. An empty branch number leaves the result ending in the dash.
        For Each cel As Char In argGruopEdaNo
            retDataField &= dicGroupEdaNoName(cel)
        Next
        Return retDataField
    End Function

    ''' <summary>
    ''' customizeのレポート定義ファイルの存在をチェックする
    ''' </summary>
    ''' <param name="argCommemberID">会員ID</param>
    ''' <param name="argLoginUserID">ログインユーザーID</param>
    ''' <param name="argReportNM">レポート定義ファイル名</param>
    ''' <param name="argSetai">世代</param>
    ''' <returns>true:存在する　false:存在しない</returns>
    ''' <remarks></remarks>
    Public Function CheckPrintformExist(ByVal argCommemberID As String, _
                                        ByVal argLoginGroupID As String, _
                                        ByVal argLoginUserID As String, _
                                        ByVal argReportNM As String, _
                                        ByVal argSetai As FileType,
                                        ByRef Usergroup_flg As Boolean) As Boolean

        ' With flg False the helper builds the USER\<argLoginUserID> path, whatever the variable
        ' name says. Both calls sit outside the Try, so a Nothing ID makes this method throw
        ' instead of returning False.
        Dim grouprpxpath As String = GetCustomizeDesignFileName(argCommemberID, _
                                                                argLoginGroupID, _
                                                                argLoginUserID, _
                                                                argReportNM, _
                                                                argSetai, False)

        ' With flg True the GROUP\<argLoginGroupID> path is built, but when the group ID is blank
        ' the same USER path is produced again.
        Dim userrpxpath As String = GetCustomizeDesignFileName(argCommemberID, _
                                                               argLoginGroupID, _
                                                               argLoginUserID, _
                                                               argReportNM, _
                                                               argSetai, True)

        'group or user にHave rpx file.
        Try       'Exception
            ' The flg False path is tried first. Only a hit on the second path sets Usergroup_flg,
            ' and that is the ByRef parameter, not the class field of the same name. It is never
            ' reset to False here, so its starting value comes from the caller.
            If System.IO.File.Exists(grouprpxpath) Then
                Return True
            ElseIf System.IO.File.Exists(userrpxpath) Then
                Usergroup_flg = True
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' グループ、ユーザーのレポート定義ファイルのパスを取得する
    ''' </summary>
    ''' <param name="argCommemberID">会員ID</param>
    ''' <param name="argLoginGroupID">ログイン団体コード</param>
    ''' <param name="argLoginUserID">ログインユーザーID</param>
    ''' <param name="argReportNM"> 帳票名称</param>
    ''' <param name="argSetai">世代</param>
    ''' <returns>取得できない場合:"" </returns>
    ''' <remarks></remarks>
    Public Function GetFilePath(ByVal argCommemberID As String, _
                                ByVal argLoginGroupID As String, _
                                ByVal argLoginUserID As String, _
                                ByVal argReportNM As String, _
                                ByVal argSetai As FileType) As String
        ' Search order is the flg False path, then the flg True path, then printform\org\ under
        ' the startup folder. The first existing file wins, and String.Empty means none exists. As
        ' in CheckPrintformExist, a Nothing ID throws from the path builder before the Try is
        ' reached.
        Dim grouprpxpath As String = String.Empty
        Dim userrpxpath As String = String.Empty
        ''customizeグループのレポート定義ファイルのパスを取得する
        grouprpxpath = GetCustomizeDesignFileName(argCommemberID, _
                                                  argLoginGroupID, _
                                                  argLoginUserID, _
                                                  argReportNM, _
                                                  argSetai, False)
        ''customizeユーザーのレポート定義ファイルのパスを取得する
        userrpxpath = GetCustomizeDesignFileName(argCommemberID, _
                                                 argLoginGroupID, _
                                                 argLoginUserID, _
                                                 argReportNM, _
                                                 argSetai, True)
        'rpx file sort
        'return group 'or user 'or org
        Try
            If File.Exists(grouprpxpath) Then
                Return grouprpxpath
            ElseIf File.Exists(userrpxpath) Then
                Return userrpxpath
            ElseIf File.Exists(GetDefaultFileName(argReportNM, argSetai)) Then
                Return GetDefaultFileName(argReportNM, argSetai)
            Else
                Return String.Empty
            End If
        Catch ex As Exception
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' カスタマイズされた設計ファイルのフルパスを返します。
    ''' </summary>
    ''' <param name="argCommemberID">会員ID</param>
    ''' <param name="argLoginGroupID">ログイン団体コード</param>
    ''' <param name="argLoginUserID">ログインユーザーID</param>
    ''' <param name="argReportNM">帳票名</param>
    ''' <param name="argSetai">世代</param>
    ''' <returns>カスタマイズされた設計ファイルのフルパス</returns>
    ''' <remarks>グループに設計されているか、ユーザに設計されているか不明なとき使用する。
    ''' ファイルの存在チェックは行っていない為、呼び出し元でチェックすること。</remarks>
    Private Function GetCustomizeDesignFileName(ByVal argCommemberID As String, _
                                                ByVal argLoginGroupID As String, _
                                                ByVal argLoginUserID As String, _
                                                ByVal argReportNM As String, _
                                                ByVal argSetai As FileType, _
                                                ByVal withStartPath As Boolean,
                                                ByVal flg As Boolean) As String
        Try
            Dim retStrDirectory As String = String.Empty
            'customize user報告path
            retStrDirectory = String.Concat(BASE_DIR, argCommemberID.Trim(), "\USER\", argLoginUserID.Trim(), "\")
            '引数にFlg&&グループログインフラグが単位のploupIDなし
            If flg = True AndAlso argLoginGroupID.Trim() <> String.Empty Then
                'customize group報告path
                retStrDirectory = String.Concat(BASE_DIR, argCommemberID.Trim(), "\GROUP\", argLoginGroupID.Trim(), "\")
            End If
            retStrDirectory = retStrDirectory & GetFileName(argReportNM, argSetai)

            If withStartPath = True Then
                ' When SQLType returns 1, the root is ApplicationDrive instead of the startup
                ' folder. GetDefaultPath has no such branch, so org files are always looked up
                ' under the startup folder.
                If 1 = SystemContext.SysInfo.SQLType() Then
                    Return SystemContext.SysInfo.ApplicationDrive() & "\" & retStrDirectory
                Else
                    Return Me.GetBaseDirectory & "\" & retStrDirectory
                End If
            Else
                Return retStrDirectory
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' カスタマイズされた設計ファイルのフルパスを返します。
    ''' </summary>
    ''' <param name="argCommemberID">会員ID</param>
    ''' <param name="argLoginGroupID">ログイン団体コード</param>
    ''' <param name="argLoginUserID">ログインユーザーID</param>
    ''' <param name="argReportNM">帳票名</param>
    ''' <param name="argSetai">世代</param>
    ''' <returns>カスタマイズされた設計ファイルのフルパス</returns>
    ''' <remarks>グループに設計されているか、ユーザに設計されているか不明なとき使用する。
    ''' ファイルの存在チェックは行っていない為、呼び出し元でチェックすること。</remarks>
    Private Function GetCustomizeDesignFileName(ByVal argCommemberID As String, _
                                                ByVal argLoginGroupID As String, _
                                                ByVal argLoginUserID As String, _
                                                ByVal argReportNM As String, _
                                                ByVal argSetai As FileType, _
                                                ByVal flg As Boolean) As String
        Try
            ' Always requests the rooted form. The relative form is only available through the
            ' seven-argument overload.
            Return GetCustomizeDesignFileName(argCommemberID, _
                                              argLoginGroupID, _
                                              argLoginUserID, _
                                              argReportNM, _
                                              argSetai, True, flg)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' 世代に合わせたファイル名を返します。
    ''' </summary>
    ''' <param name="argReportNM"></param>
    ''' <param name="argSetai"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFileName(ByVal argReportNM As String, _
                             ByVal argSetai As FileType) As String
        Try
            ' Example: "R1" with RPX_FILE gives R1.rpx, and with RPXBACK_FILE gives R1.rpx.backup.
            If argSetai = FileType.RPX_FILE Then
                Return argReportNM & ".rpx"
            Else
                Return argReportNM & ".rpx.backup"
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' カスタマイズレポート定義ファイルのあるパスを取得する
    ''' </summary>
    ''' <param name="argCommemberID">会員ID</param>
    ''' <param name="argLoginUserID">ログインユーザーID</param>
    ''' <returns> カスタマイズレポート定義ファイルのあるパス</returns>
    ''' <remarks></remarks>
    Public Function GetFilePath2(ByVal argCommemberID As String, _
                                 ByVal argLoginGroupID As String, _
                                 ByVal argLoginUserID As String, _
                                 ByVal withStartPath As Boolean,
                                 ByVal flg As Boolean) As String
        Dim retStrDirectory As String = String.Empty

        ' Same directory rules as GetCustomizeDesignFileName, ending in a backslash but with no
        ' file name appended. A blank group ID with flg True still yields the USER directory.
        retStrDirectory = String.Concat(BASE_DIR, argCommemberID.Trim(), "\USER\", argLoginUserID.Trim(), "\")

        If flg = True AndAlso argLoginGroupID.Trim() <> String.Empty Then
            retStrDirectory = String.Concat(BASE_DIR, argCommemberID.Trim(), "\GROUP\", argLoginGroupID.Trim(), "\")
        End If

        ' withStartPath False returns the relative printform\... form whatever SQLType returns.
        If withStartPath = True AndAlso 1 = SystemContext.SysInfo.SQLType() Then
            Return SystemContext.SysInfo.ApplicationDrive() & "\" & retStrDirectory
        ElseIf withStartPath = True Then
            Return Me.GetBaseDirectory & "\" & retStrDirectory
        Else
            Return retStrDirectory
        End If
    End Function

    ''' <summary>
    ''' カスタマイズレポート定義ファイルのあるパスを取得する
    ''' </summary>
    ''' <param name="argCommemberID">会員ID</param>
    ''' <param name="argLoginUserID">ログインユーザーID</param>
    ''' <returns> カスタマイズレポート定義ファイルのあるパス</returns>
    ''' <remarks></remarks>
    Public Function GetFilePath2(ByVal argCommemberID As String, _
                                 ByVal argLoginGroupID As String, _
                                 ByVal argLoginUserID As String, _
                                 ByVal flg As Boolean) As String
        ' Always returns a rooted directory, using the same SQLType choice of root as the
        ' five-argument overload.
        Return GetFilePath2(argCommemberID, argLoginGroupID, argLoginUserID, True, flg)
    End Function


    ''' <summary>
    ''' 指定された帳票名・世代のオリジナルレポート定義ファイルのフルパスを返します。
    ''' </summary>
    ''' <param name="argReportNM">帳票名</param>
    ''' <param name="argSetai">世代</param>
    ''' <returns>オリジナルレポート定義ファイルのフルパス</returns>
    ''' <remarks>ファイルの存在チェックは行っていない為、呼び出し元でチェックすること。</remarks>
    Public Function GetDefaultFileName(ByVal argReportNM As String, _
                                       ByVal argSetai As FileType) As String
        Dim retFileNM As String = String.Empty
        ' Uses the parameterless GetDefaultPath, so the result is always rooted at the startup
        ' folder, for example <startup>\printform\org\R1.rpx.
        retFileNM = GetDefaultPath() & GetFileName(argReportNM, argSetai)

        Return retFileNM
    End Function

    ''' <summary>
    ''' 標準のレポート定義ファイルのパスを返します。
    ''' </summary>
    ''' <param name="withStartPath">アプリケーションの開始フォルダから始まるパスを返す場合は True</param>
    ''' <returns>標準のレポート定義ファイルのパス</returns>
    ''' <remarks></remarks>
    Public Function GetDefaultPath(ByVal withStartPath As Boolean) As String
        Dim retStrFileNM As String = String.Empty
        ' Example: withStartPath False gives printform\org\, and True gives
        ' <startup>\printform\org\.
        retStrFileNM = BASE_DIR & ORG_DIR

        If withStartPath = True Then
            Return Me.GetBaseDirectory & "\" & retStrFileNM
        Else
            Return retStrFileNM
        End If
    End Function

    ''' <summary>
    ''' 標準のレポート定義ファイルのパスを返します。
    ''' </summary>
    ''' <returns>標準のレポート定義ファイルのパス</returns>
    ''' <remarks>アプリケーションの開始フォルダから始まるパスを返す</remarks>
    Public Function GetDefaultPath() As String
        Return GetDefaultPath(True)
    End Function

    ''' <summary>
    ''' Builds the 50 fixed slots for custom controls. Row i-1 (item_nm 追加項目i) is the slot
    ''' GetCustomControl fills for a control named custom_i, so custom numbers above 50 have no row.
    ''' </summary>
    Public Function InitS05DataTable() As DataTable
        Dim DtRow As DataRow = Nothing
        Dim dtResult As New DataTable

        DtRow = Nothing
        dtResult.Columns.Add("item_nm")         '項目名称
        dtResult.Columns.Add("field_janm")     '選択項目
        dtResult.Columns.Add("field_nm")            '選択項目
        dtResult.Columns.Add("field_kbn")           '指定区分
        dtResult.Columns.Add("field_Left")      '文字開始位置
        dtResult.Columns.Add("field_Top")      '文字开始行
        dtResult.Columns.Add("field_Width")     '文字の横方向印刷サイズ（幅）
        dtResult.Columns.Add("field_Height")        '文字の縦方向印刷サイズ（高さ）
        dtResult.Columns.Add("field_Style")     'スタイル
        dtResult.Columns.Add("field_Mod")      'コントロール指定区分

        For i As Integer = 1 To 50
            DtRow = dtResult.NewRow
            DtRow("item_nm") = "追加項目" & i.ToString()

            DtRow("field_janm") = ""
            DtRow("field_nm") = ""
            ' field_kbn stays "0" unless GetCustomControl finds the matching custom control in a
            ' file and sets it to "2".
            DtRow("field_kbn") = "0"

            DtRow("field_Left") = ""
            DtRow("field_Top") = ""
            DtRow("field_Width") = ""
            DtRow("field_Height") = ""
            DtRow("field_Style") = ""
            DtRow("field_Mod") = ""
            dtResult.Rows.Add(DtRow)
        Next
        Return dtResult
    End Function

    Public Function GetBaseDirectory() As String
        ' Application.StartupPath is the folder of the running executable. Every rooted path
        ' except the SQLType 1 branch starts here.
        Dim strStartPath As String = System.Windows.Forms.Application.StartupPath
        Return strStartPath
    End Function


    '↓↓↓2014/07/18 ADD BEGIN

    ''' <summary>
    ''' カスタムコントロールの挿入開始行は、指定されたオリジナルのRPXファイルから取得する
    ''' カスタムコントロールの挿入終了行は、指定されたオリジナルのRPXファイルから取得する
    ''' </summary>
    ''' <param name="xmlFilePath">オリジナルのrpxファイルのパス</param>
    ''' <returns>xmlLineInfo 挿入開始行と挿入終了行および、XMLの終了行</returns>
    ''' <remarks>挿入開始行は1つのカスタムコントロールに対して2行挿入されている</remarks>
    Public Function GetXmlInsertLineNum(ByVal xmlFilePath As String) As xmlLineInfo

        Dim tagReader As XmlTextReader = Nothing
        '行数
        Dim lineNum As Integer = -1
        ' retVal starts with all three fields at 0 and is written only when a PageFooter section
        ' is read. A file with no page footer, or one that fails to parse before it, returns 0
        ' everywhere, not -1.
        Dim retVal As New xmlLineInfo
        ' -1 in startPoint or endPoint means no custom control has been seen yet; isInitial tracks
        ' the same condition.
        Dim startPoint As Integer = -1
        Dim endPoint As Integer = -1
        Dim isInitial As Boolean = True
        Try

            tagReader = New XmlTextReader(xmlFilePath)
            ' Setting XmlResolver to Nothing stops the reader from fetching external DTDs or
            ' entities the file refers to.
            tagReader.XmlResolver = Nothing

            Dim result() As String
            While tagReader.Read()
                ' Controlタグの'Name'
                Select Case tagReader.Name
                    ' Name also matches end tags, but those report no attributes, so only opening
                    ' or self-closing Control elements are examined.
                    Case "Control"
                        If tagReader.HasAttributes Then
                            ' A Control that has attributes but no Name makes Split throw. The
                            ' empty Catch then ends the scan and returns the values recorded so
                            ' far.
                            result = tagReader.GetAttribute("Name").Split("_")

                            If result(0) = "custom" AndAlso result.Length > 1 Then
                                If isInitial Then
                                    startPoint = tagReader.LineNumber
                                    isInitial = False
                                End If
                                endPoint = tagReader.LineNumber
                            End If
                        End If
                    Case "Section"
                        If tagReader.HasAttributes Then
                            If tagReader.GetAttribute("Type") = "PageFooter" Then
                                If isInitial Then
                                    startPoint = tagReader.LineNumber - 2
                                    endPoint = tagReader.LineNumber - 2
                                End If
                                ' Values are copied at every PageFooter, so with several footers
                                ' the last one wins. Custom controls after the last footer do not
                                ' reach the result.
                                retVal.endLine = tagReader.LineNumber
                                retVal.customStartLine = startPoint
                                retVal.customEndLine = endPoint
                            End If
                        End If
                End Select
            End While

        Catch ex As Exception

        Finally
            ' The reader is closed on every path, including after a swallowed exception.
            If Not tagReader Is Nothing Then
                tagReader.Close()
                tagReader = Nothing
            End If
        End Try

        Return retVal

    End Function


    ''' <summary>
    ''' カスタムコントロールを挿入する
    ''' </summary>
    ''' <param name="strCustomNM">カスタム名</param>
    ''' <param name="strName">私設見出し</param>
    ''' <param name="argLeft">左端からの距離</param>
    ''' <param name="argTop">文字開始行</param>
    ''' <param name="argMod">コントロール指定区分</param>
    ''' <param name="argWidth">文字の横方向印刷サイズ</param>
    ''' <param name="argHeight">文字の縦方向印刷サイズ</param>
    ''' <param name="argStyle">スタイル</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetXmlInsertControl(ByVal strCustomNM As String, _
                                        ByVal strName As String, _
                                        ByVal strFieldNM As String, _
                                        ByVal argLeft As String, _
                                        ByVal argTop As String, _
                                        ByVal argMod As String, _
                                        ByVal argWidth As String, _
                                        ByVal argHeight As String, _
                                        ByVal argStyle As String) As Object

        ' Returns one self-closing Control element as a String typed as Object. Argument
        ' values are XML-escaped before they are inserted as attribute values.
        Dim strTmpResult As String = String.Empty

        '20140709 Start
        '固定値に変更
        'Controlタグの開始
        strTmpResult = "      <Control"
        'Typeは"AR.Field"に固定
        strTmpResult &= " Type=""AR.Field"""
        'customs_控件岛数
        strTmpResult &= " Name=""" & System.Security.SecurityElement.Escape(strCustomNM) & """"
        'item_map_nm
        strTmpResult &= " DataField=""" & System.Security.SecurityElement.Escape(strFieldNM) & """"
        '文字NM
        strTmpResult &= " Text=""" & System.Security.SecurityElement.Escape(strName) & """"
        'Modプロパティ（非表示）
        strTmpResult &= " MOD=""" & System.Security.SecurityElement.Escape(argMod) & """"
        '縦方向印刷開始位置
        strTmpResult &= " Left=""" & System.Security.SecurityElement.Escape(argLeft) & """"
        '横方向印刷開始位置
        strTmpResult &= " Top=""" & System.Security.SecurityElement.Escape(argTop) & """"
        '文字の横方向印刷サイズ
        strTmpResult &= " Width=""" & System.Security.SecurityElement.Escape(argWidth) & """"
        '文字の縦方向印刷サイズ
        strTmpResult &= " Height=""" & System.Security.SecurityElement.Escape(argHeight) & """"
        'スタイル
        strTmpResult &= " Style=""" & System.Security.SecurityElement.Escape(argStyle) & """"
        'Controlタグの終了
        strTmpResult &= " />"
        '20140709 End

        Return strTmpResult
    End Function

    '追加項目設定用のコントロール定義を取得する
    Public Function GetXmlInsertControl(ByVal strCustomNM As String, _
                                        ByVal strName As String, _
                                        ByVal strFieldNM As String, _
                                        ByVal argLeft As String, _
                                        ByVal argTop As String) As Object
        ' Modプロパティ（非表示）
        ' 文字の横方向印刷サイズ
        ' 文字の縦方向印刷サイズ
        ' 追加項目多了 2000 400
        Return GetXmlInsertControl(strCustomNM, strName, strFieldNM, argLeft, argTop, "4", "2000", "400", FONT_STYLE)
    End Function

    ''' <summary>
    ''' Default Style value used by the five-argument GetXmlInsertControl, which also fixes MOD at
    ''' 4, Width at 2000 and Height at 400. GetCustomControl reads these attributes back into
    ''' field_Style, field_Mod, field_Width and field_Height.
    ''' </summary>
    Public Const FONT_STYLE As String = "ddo-char-set: 128;font-size: 6.75pt;font-family: ＭＳ Ｐゴシック;white-space: nowrap;vertical-align: middle;"

    ''' <summary>
    ''' m_printformのmap_itemをdataTableに追加する（設定済のもの)
    ''' </summary>
    ''' <param name="xmlFilePath">指定されたオリジナルのRPXファイルのパス</param>
    ''' <param name="dtInit">dataTable</param>
    ''' <returns>追加済dataTable</returns>
    ''' <remarks></remarks>
    Public Function GetCustomControl(ByVal xmlFilePath As String, ByVal dtInit As DataTable) As DataTable

        Dim drResult As DataRow = Nothing
        ' Copy duplicates schema and rows, so dtInit is left unchanged and only the copy is filled
        ' and returned.
        Dim dtResult As DataTable = dtInit.Copy()
        drResult = Nothing

        'rpx fileを読み取る
        'Xmlのfiledが始まる
        Dim tagReader As XmlTextReader = Nothing
        Try
            tagReader = New XmlTextReader(xmlFilePath)
            tagReader.XmlResolver = Nothing
            Dim result() As String
            While tagReader.Read()
                ' Controlタグの'Name'
                Select Case tagReader.Name
                    Case "Control"
                        If tagReader.HasAttributes Then
                            result = tagReader.GetAttribute("Name").Split("_")
                            If result(0) = "custom" AndAlso result.Length > 1 Then
                                ' The number after custom_ is 1-based: custom_3 fills Rows(2), and
                                ' custom_3_x does too. A non-numeric or out-of-range number
                                ' throws, and the empty Catch ends the scan, returning the rows
                                ' filled so far.
                                drResult = dtResult.Rows(Integer.Parse(result(1)) - 1)
                                drResult("field_janm") = tagReader.GetAttribute("Text")
                                drResult("field_nm") = tagReader.GetAttribute("DataField")
                                ' "2" marks a slot read from the file, replacing the "0" set by
                                ' InitS05DataTable. The other columns take the attributes written
                                ' by GetXmlInsertControl.
                                drResult("field_kbn") = "2"
                                drResult("field_Left") = tagReader.GetAttribute("Left")
                                drResult("field_Top") = tagReader.GetAttribute("Top")
                                drResult("field_Width") = tagReader.GetAttribute("Width")
                                drResult("field_Height") = tagReader.GetAttribute("Height")
                                drResult("field_Style") = tagReader.GetAttribute("Style")
                                drResult("field_Mod") = tagReader.GetAttribute("MOD")
                            End If
                        End If

                    Case Else

                End Select
            End While
        Catch ex As Exception

        Finally
            If tagReader IsNot Nothing Then
                tagReader.Close()
                tagReader = Nothing
            End If
        End Try
        Return dtResult
    End Function

    ''' <summary>
    ''' フォルダーをコピー
    ''' </summary>
    ''' <param name="sourcePath">コピー元</param>
    ''' <param name="targetPath">コピー先 </param>
    ''' <returns>コピー成否 </returns>
    ''' <remarks></remarks>
    Public Function CopyDir(ByVal sourcePath As String,
                            ByVal targetPath As String) As Boolean
        Try
            If Strings.Right(targetPath, 1) <> "" Then
                targetPath += ""
            End If
            ' Directory.CreateDirectory also creates any missing parent folders of the target.
            If Not IO.Directory.Exists(targetPath) Then
                '場合はコピー
                IO.Directory.CreateDirectory(targetPath)
            End If

            'is sourcePath folder or file listing that embraces
            Dim fileList() As String = IO.Directory.GetFileSystemEntries(sourcePath)

            ' A subfolder whose nested CopyDir fails makes this call return False. An error
            ' partway leaves a partial copy.
            For Each file As String In fileList
                'file is an directory
                If IO.Directory.Exists(file) Then
                    'file loop in local.
                    If Not CopyDir(file, targetPath + "\" + IO.Path.GetFileName(file)) Then
                        Return False
                    End If
                Else
                    ' Copied with overwrite True, so a file of the same name already in the target
                    ' is replaced. A missing source folder throws in GetFileSystemEntries, giving
                    ' False.
                    IO.File.Copy(file, targetPath + "\" + IO.Path.GetFileName(file), True)
                End If
            Next
            'success position
            Return True
        Catch ex As Exception
            'failed position
            Return False
        End Try
    End Function

    ''' <summary>
    ''' フォルダーを削除
    ''' </summary>
    ''' <param name="targetPath">削除する</param>
    ''' <returns>削除成否</returns>
    ''' <remarks></remarks>
    Public Function DelDir(ByVal targetPath As String) As Boolean
        Try
            If Strings.Right(targetPath, 1) <> "" Then
                targetPath += ""
            End If

            ' A missing targetPath makes GetFileSystemEntries throw, so the method returns False
            ' without deleting anything.
            Dim fileList() As String = IO.Directory.GetFileSystemEntries(targetPath)
            'file loop
            For Each file As String In fileList
                ' Subfolders are handled recursively and files are deleted one by one. The result
                ' of a nested DelDir is ignored, because Directory.Delete with recursive True then
                ' removes whatever remains. A file that cannot be deleted throws and gives False.
                If IO.Directory.Exists(file) Then
                    DelDir(targetPath + "\" + IO.Path.GetFileName(file))
                Else
                    IO.File.Delete(targetPath + "\" + IO.Path.GetFileName(file))
                End If
            Next
            'floder delete
            IO.Directory.Delete(targetPath, True)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Holds the 1-based line numbers from XmlTextReader.LineNumber. All three fields stay 0 unless
    ''' GetXmlInsertLineNum meets a PageFooter section.
    ''' </summary>
    Public Structure xmlLineInfo
        Dim endLine As Integer
        Dim customStartLine As Integer
        Dim customEndLine As Integer
    End Structure

    '↑↑↑2014/07/18 ADD END
End Class
