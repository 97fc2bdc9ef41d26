' Collects search conditions from a ConsolidationForm into a Hashtable, converts a query result
' table into an all-string table for the grid, and checks whether a From/To pair is reversed. The
' form passed to the constructor is read afresh on each GetCondition call, so the values reflect
' its controls at that moment.
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility

''' <summary>
''' ConsolidationLogic のサマリーの説明です
''' </summary>
Public Class ConsolidationLogic

    ''' <summary>
    ''' Every condition is read through this form, so it must not be Nothing before GetCondition
    ''' runs.
    ''' </summary>
    Private frm As ConsolidationForm

    Public Sub New(argfrm As ConsolidationForm)
        frm = argfrm
    End Sub


    Public Function GetCondition() As Hashtable
        Dim hasCon As New Hashtable

        ' Dropdown SelectedValue can be Nothing, so the helper is given an empty string as the
        ' replacement; text boxes are copied as is.
        hasCon("drpOkurijyoShubetu") = Core.ReplaceNullValueAsString(Me.frm.drpOkurijyoShubetu.SelectedValue, "")
        hasCon("edTorokuBiFrom") = frm.edTorokuBiFrom.Text
        hasCon("edTorokuBiTo") = frm.edTorokuBiTo.Text
        hasCon("edHasoYoteiBiFrom") = frm.edHasoYoteiBiFrom.Text
        hasCon("edHasoYoteiBiTo") = frm.edHasoYoteiBiTo.Text
        hasCon("edTouchakuKigenBiFrom") = frm.edTouchakuKigenBiFrom.Text
        hasCon("edTouchakuKigenBiTo") = frm.edTouchakuKigenBiTo.Text
        hasCon("edShukaKigenBiFrom") = frm.edShukaKigenBiFrom.Text
        hasCon("edShukaKigenBiTo") = frm.edShukaKigenBiTo.Text
        hasCon("drpShoriBiFrom") = Core.ReplaceNullValueAsString(Me.frm.drpShoriBiFrom.SelectedValue, "")
        hasCon("drpShoriBiTo") = Core.ReplaceNullValueAsString(Me.frm.drpShoriBiTo.SelectedValue, "")
        hasCon("txtOmoiawaseiBangoFrom") = frm.txtOmoiawaseiBangoFrom.Text
        hasCon("txtOmoiawaseiBangoTo") = frm.txtOmoiawaseiBangoTo.Text
        hasCon("txtJyuChuBangouFrom") = frm.txtJyuChuBangouFrom.Text
        hasCon("txtJyuChuBangouTo") = frm.txtJyuChuBangouTo.Text
        hasCon("txtOyakusamaSenYouBangoFrom") = frm.txtOyakusamaSenYouBangoFrom.Text
        hasCon("txtOyakusamaSenYouBangoTo") = frm.txtOyakusamaSenYouBangoTo.Text

        'お客様向け画面表示項目
        hasCon("okyakusama_kanri_no") = "0"
        ' These display-item keys are always set to "0", whatever the form holds.
        hasCon("haisoyoteidd_ymd") = "0"

        'ご依頼
        hasCon("goirai_kokyaku_key_cd") = "0"
        hasCon("goirai_kokyaku_nm") = "0"
        hasCon("goirai_tel") = "0"
        hasCon("goirai_adr") = "0"

        '配達先
        hasCon("otodoke_kokyaku_key_cd") = "0"
        hasCon("otodoke_kokyaku_nm") = "0"
        hasCon("otodoke_tel") = "0"
        hasCon("otodoke_adr") = "0"
        hasCon("haitatsushitei_ymd") = "0"
        hasCon("kiji1") = "0"
        hasCon("kiji2") = "0"

        Return hasCon
    End Function

    ''' <summary>データグリッドに表示上ラベル印刷処理県　データモデル取得</summary>
    Public Function GetShoriDtModel(dt As DataTable) As DataTable
        'データモデルの作成
        Dim dtModel As New DataTable
        For Each col As DataColumn In dt.Columns
            ' Every column is typed String, so copied values are stored as strings whatever their
            ' source type.
            dtModel.Columns.Add(col.ColumnName, System.Type.GetType("System.String"))
        Next

        Dim r As DataRow
        Dim srcRow As DataRow
        Dim c As DataColumn
        'データ行にクエリ実行の結果を入れる
        For Each srcRow In dt.Rows
            r = dtModel.NewRow
            For Each c In dt.Columns
                ' Values are matched by column name, which works because the model was built from
                ' the same columns.
                r(c.ColumnName) = srcRow(c.ColumnName)
            Next
            dtModel.Rows.Add(r)
        Next
        Return dtModel
    End Function

    Public Function RangeCheck(ByVal argFromStr As String, argToStr As String) As Boolean
        Dim B_Ret As Boolean = False
        Dim Wrk_int As Integer = 0

        Wrk_int = 0
        ' Culture-aware comparison: From "B", To "A" gives a positive result, so True means the
        ' range is reversed; an empty From gives False, and a Nothing To gives True.
        Wrk_int = argFromStr.CompareTo(argToStr)
        If Wrk_int > 0 Then
            B_Ret = True
        End If

        Return B_Ret
    End Function

End Class
