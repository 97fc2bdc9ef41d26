Namespace Utility

    ''' <summary>
    ''' 郵便物の個別保存用ＱＲコードの値
    ''' </summary>
    Public NotInheritable Class QRCodeValueBuilder

        Private Sub New()
        End Sub

        ''' <summary>お客様コードの全体（料金支払方法・商品コード・企業・部課別・課・組織のコードを順につないだもの）</summary>
        Public Shared Function CreateKokyakuQRFullValue(param As Dictionary(Of String, Object)) As String
            ' The parts are joined in this fixed order with no separator. A missing key or null
            ' value adds nothing: "1", "23" and the rest missing give "123".
            Return String.Concat({"lbl_prt_member_pay_cd", "label_print_shohin_cd", "ent_cod", "bes_cod", "dep001_cod", "dep002_cod"}.
                                 Select(Function(k) If(param.ContainsKey(k), Core.ReplaceNullValueAsString(param(k), String.Empty), String.Empty)))
        End Function

    End Class

End Namespace
