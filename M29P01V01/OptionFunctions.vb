' Builds combo-box lookup tables from code master data and tracks whether the settings on an
' OptionForm have changed. For tab 1, it copies the selected values of sixteen combo boxes and the
' text of two numeric fields into the form's oldField1 to oldField18 members, then compares the
' current values against that copy. For tab 2, it tracks changes through the update_kbn column of
' the grid's DataTable: any row holding '1' counts as a change, and cloning resets every row to
' '0'. Each Clone method sets the baseline that its matching IsOptChange method compares against.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports C1.Win.C1FlexGrid

Public Class OptionFunctions

#Region "起動モード"
    ''' <summary>
    ''' The form whose controls and oldField members every method reads or writes; it is set only by
    ''' the constructor.
    ''' </summary>
    Private frm As OptionForm

    Public Sub New(ByVal argfrm As OptionForm)
        Me.frm = argfrm
    End Sub
#End Region

#Region "コンボボックスデータ取得処理"
    ''' <summary>
    ''' 指定されたコード種別のコードマスタデータをコンボボックス用Hashtableに格納し返します
    ''' </summary>
    ''' <param name="codeNM">コード種別</param>
    ''' <param name="isSpace">空欄有りかの判定</param>
    ''' <returns>コンボボックス用Hashtable</returns>
    Public Function GetComboHash(ByVal codeNM As String, ByVal isSpace As Boolean) As Hashtable

        ' コードマスタ（指定されたタイプのデータ）のデータテーブルを取得
        Dim dataTable As DataTable = CodeMaster.GetCodeList(codeNM)

        ' Keys are the trimmed code_no values and values are the code_ryaku_nm values, with nulls
        ' turned into empty strings.
        Dim hash As Hashtable = New Hashtable

        ' 空欄追加
        If isSpace = True Then
            ' This blank entry uses the empty key, so a code row whose code_no is null or blank
            ' would collide with it in the loop below.
            hash.Add(String.Empty, String.Empty)
        End If

        ' データセット
        For i As Integer = 0 To dataTable.Rows.Count - 1

            ' Hashtable.Add throws ArgumentException on a duplicate key, and keys are compared
            ' after trimming, so code_no values "01 " and "01" both become "01" and clash.
            hash.Add(Core.ReplaceNullValueAsString(dataTable.Rows(i)("code_no"), String.Empty).Trim(), Core.ReplaceNullValueAsString(dataTable.Rows(i)("code_ryaku_nm"), String.Empty))

        Next

        Return hash
    End Function
#End Region

#Region "プロパティ保持"
    ''' <summary>
    ''' 検索パラメータのプロパティ値の変更有無を判定　（タブ01）
    ''' </summary>
    Public Function IsOptChangeTab01() As Boolean
        '未保持の場合は変更有り
        If frm.oldField1 Is Nothing Then
            ' Clone sets all eighteen fields together, so a Nothing oldField1 means no baseline
            ' exists yet and every value counts as changed.
            Return True
        End If

        ' The plain Or evaluates every comparison, so each combo box must have a SelectedValue or
        ' ToString fails. Fields 17 and 18 are compared as text, so "1" against "01" counts as a
        ' change.
        Return frm.oldField1 <> CType(frm.cmbField1, ComboBox).SelectedValue.ToString() Or _
               frm.oldField2 <> CType(frm.cmbField2, ComboBox).SelectedValue.ToString() Or _
               frm.oldField3 <> CType(frm.cmbField3, ComboBox).SelectedValue.ToString() Or _
               frm.oldField4 <> CType(frm.cmbField4, ComboBox).SelectedValue.ToString() Or _
               frm.oldField5 <> CType(frm.cmbField5, ComboBox).SelectedValue.ToString() Or _
               frm.oldField6 <> CType(frm.cmbField6, ComboBox).SelectedValue.ToString() Or _
               frm.oldField7 <> CType(frm.cmbField7, ComboBox).SelectedValue.ToString() Or _
               frm.oldField8 <> CType(frm.cmbField8, ComboBox).SelectedValue.ToString() Or _
               frm.oldField9 <> CType(frm.cmbField9, ComboBox).SelectedValue.ToString() Or _
               frm.oldField10 <> CType(frm.cmbField10, ComboBox).SelectedValue.ToString() Or _
               frm.oldField11 <> CType(frm.cmbField11, ComboBox).SelectedValue.ToString() Or _
               frm.oldField12 <> CType(frm.cmbField12, ComboBox).SelectedValue.ToString() Or _
               frm.oldField13 <> CType(frm.cmbField13, ComboBox).SelectedValue.ToString() Or _
               frm.oldField14 <> CType(frm.cmbField14, ComboBox).SelectedValue.ToString() Or _
               frm.oldField15 <> CType(frm.cmbField15, ComboBox).SelectedValue.ToString() Or _
               frm.oldField16 <> CType(frm.cmbField16, ComboBox).SelectedValue.ToString() Or _
               frm.oldField17 <> frm.numField17.Text Or _
               frm.oldField18 <> frm.numField18.Text
    End Function

    ''' <summary>
    ''' 検索パラメータのプロパティ値保持（タブ01）
    ''' </summary>
    Public Sub CloneOptChangeTab01()
        '起動元郵便番号
        frm.oldField1 = CType(frm.cmbField1, ComboBox).SelectedValue.ToString()
        '起動元商品コード
        frm.oldField2 = CType(frm.cmbField2, ComboBox).SelectedValue.ToString()
        '起動元契約種別
        frm.oldField3 = CType(frm.cmbField3, ComboBox).SelectedValue.ToString()
        '起動元販売種別
        frm.oldField4 = CType(frm.cmbField4, ComboBox).SelectedValue.ToString()
        '起動元保険有無
        frm.oldField5 = CType(frm.cmbField5, ComboBox).SelectedValue.ToString()
        '起動元補償額
        frm.oldField6 = CType(frm.cmbField6, ComboBox).SelectedValue.ToString()
        '起動元補償於無
        frm.oldField7 = CType(frm.cmbField7, ComboBox).SelectedValue.ToString()
        '起動元補償料無
        frm.oldField8 = CType(frm.cmbField8, ComboBox).SelectedValue.ToString()
        '起動元料金種別
        frm.oldField9 = CType(frm.cmbField9, ComboBox).SelectedValue.ToString()
        '起動元内容品
        frm.oldField10 = CType(frm.cmbField10, ComboBox).SelectedValue.ToString()
        '起動元別納印字
        frm.oldField11 = CType(frm.cmbField11, ComboBox).SelectedValue.ToString()
        '起動元のしへ
        frm.oldField12 = CType(frm.cmbField12, ComboBox).SelectedValue.ToString()
        '起動元ご依頼主のお名前
        frm.oldField13 = CType(frm.cmbField13, ComboBox).SelectedValue.ToString()
        '起動元料金明細印字
        frm.oldField14 = CType(frm.cmbField14, ComboBox).SelectedValue.ToString()
        '起動元窓口払い
        frm.oldField15 = CType(frm.cmbField15, ComboBox).SelectedValue.ToString()
        '起動元着払い
        frm.oldField16 = CType(frm.cmbField16, ComboBox).SelectedValue.ToString()
        '起動元開始位置
        frm.oldField17 = frm.numField17.Text
        '起動元枚数
        frm.oldField18 = frm.numField18.Text
    End Sub


    ''' <summary>
    ''' 検索パラメータのプロパティ値の変更有無を判定　（タブ02）
    ''' </summary>
    Public Function IsOptChangeTab02() As Boolean
        Dim k As Integer = 0
        ' Select returns only the rows whose update_kbn is '1', so k ends up as the number of
        ' changed rows. The grid's DataSource must be a DataTable.
        For Each dtRow As DataRow In CType(Me.frm.frgGrid.DataSource, DataTable).Select("update_kbn = '1'")
            k = k + 1  '行の更新区分をチェック
        Next
        ' The result is True when at least one row is marked; an empty table gives False.
        If k > 0 Then
            '変更時
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' 検索パラメータのプロパティ値保持（タブ02）
    ''' </summary>
    Public Sub CloneOptChangeTab02()
        '全行の更新区分を初期化
        For Each dtRow As DataRow In CType(Me.frm.frgGrid.DataSource, DataTable).Rows
            ' Marking every row '0' makes the current grid the new baseline. IsOptChangeTab02 then
            ' returns False until some row's update_kbn becomes '1' again.
            dtRow.Item("update_kbn") = "0"
        Next
    End Sub
#End Region

End Class
