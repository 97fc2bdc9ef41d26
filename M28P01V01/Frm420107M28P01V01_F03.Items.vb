' Adds merge fields to the report being designed and manages the report file and its saved
' settings. The add-item command works in four steps. It saves the designer layout to
' m_tmpFilePath, shows a field-picker dialog, optionally asks for a product count, and then places
' one text box per chosen field. Each product field is expanded into numbered copies up to
' m_ShohinNum, and every new box gets a custom_NNN name. m_ShohinNum is a numeric string that
' several methods parse, so a non-numeric value makes those paths throw. Other members swap the
' report file in and out of a ViewTemp folder around viewing, record print counts in a local XML
' file, and write the edited report's records to the database in one transaction.
Imports System.IO
Imports System.Xml
Imports Byd.Connection
Imports jp.pelrora.LabelPrintClient.Z01I01V01
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Entity

Partial Public Class Frm420107M28P01V01_F03
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm


    ''' <summary>
    ''' リボン「項目追加」
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mnuAdd_Click( _
          ByVal sender As System.Object, _
          ByVal e As System.EventArgs _
          ) Handles mnuAdd.Click

        Dim ret As DialogResult

        Dim retDt As DataTable

        Dim xmlReader As XmlTextReader = Nothing
        Dim sr As StreamReader = Nothing
        Dim sw As StreamWriter = Nothing
        Dim listNode As ArrayList = New ArrayList

        Dim listNode2 As ArrayList = New ArrayList

        Dim xmllineCntarr As Integer = 0
        Dim i As Integer = 0
        Dim xmlStrrd As String = String.Empty

        Dim xmlLineArr As Fnc420107M28P01V01.xmlLineInfo

        retDt = Nothing

        Dim strLeft As String = String.Empty
        Dim strTop As String = String.Empty
        Dim strWidth As String = String.Empty
        Dim strHeight As String = String.Empty
        Dim style As String = String.Empty
        Dim [mod] As String = String.Empty
        Dim fieldNM As String = String.Empty
        Dim fieldJaNM As String = String.Empty
        Dim fieldKbn As String = String.Empty

        Dim left2 As Single = 0
        Dim top2 As Single = 0
        Dim fieldTopCnt As Integer = 0

        ' The picker is given the same path that the layout is written to just below, and the
        ' write finishes before the dialog is shown.
        Dim subReport1 As Frm420107M28P01V01_S05 = New Frm420107M28P01V01_S05(m_tmpFilePath)

        ' 帳票のセーブ（入力チェックのため）
        Dim settings As New XmlWriterSettings
        ' CRLF line breaks with indentation, and Entitize turns line breaks inside attribute or
        ' text values into character references, so a multi-line value survives a reload of the
        ' saved layout.
        settings.NewLineChars = Chr(13) + Chr(10)
        settings.NewLineOnAttributes = False
        settings.NewLineHandling = NewLineHandling.Entitize
        settings.Indent = True
        ' The Using block closes and flushes the writer, so the file on disk is complete before
        ' the picker dialog opens.
        Using xw As XmlWriter = XmlWriter.Create(m_tmpFilePath, settings)
            Designer1.Report.SaveLayout(xw)
        End Using

        '　ポップアップ表示
        ret = subReport1.showSubDialog(retDt)
        ' The dialog is disposed right after it returns; retDt is read only when the result is OK.
        subReport1.Dispose()

        'Cancelならば処理を行わない
        If ret <> Windows.Forms.DialogResult.OK Then
            ' Cancel, or any other result than OK, leaves the designer untouched, although the
            ' layout file has already been rewritten above.
            Exit Sub
        End If

        ' Set when any selected row names one of the seven base product fields; only then is the
        ' product-count dialog shown.
        Dim blnIsItem As Boolean = False

        'DataTableから商品項目が指定されているか、チェック
        For rowIdx As Integer = 0 To retDt.Rows.Count - 1
            Dim dr As DataRow = retDt.Rows(rowIdx)

            ' Exact, case-sensitive comparison against base names, so an already numbered name
            ' such as shohin_nm001 does not count as a product field here.
            Select Case (dr("field_nm").ToString)
                Case "shohin_cd", _
                     "shohin_nm", _
                     "shohin_color", _
                     "shohin_size_kbn", _
                     "shohin_tanka", _
                     "shohin_cnt", _
                     "shohin_amt"
                    blnIsItem = True
                    Exit For
            End Select
        Next

        '明細項目設定中？
        If blnIsItem = True Then


            Dim subReport As New Frm420107M28P01V01_S04

            ' The dialog edits a copy, so m_ShohinNum changes only when the user presses OK; on
            ' cancel the old count is kept.
            Dim tmp_m_ShohinNum As String = m_ShohinNum

            '商品数入力フォーム呼び出し
            Dim ret2 As DialogResult = subReport.showSubDialog(tmp_m_ShohinNum)
            subReport.Dispose()

            'M28P01V01_S04のＯＫボタンがクリックされているとき
            If ret2 = DialogResult.OK Then
                m_ShohinNum = tmp_m_ShohinNum
            End If

        End If

        ' Runs whether or not the count dialog was accepted, so product fields are expanded up to
        ' whatever m_ShohinNum holds at this point.
        SetRepportControl(retDt)


    End Sub

    ''' <summary>
    ''' 「項目追加」選択時に、レポートコントロール追加処理
    ''' </summary>
    ''' <param name="argRetDt"></param>
    ''' <remarks></remarks>
    Private Sub SetRepportControl(ByVal argRetDt As DataTable)

        Dim xmllineArr As ArrayList = New ArrayList

        Dim printname As String = String.Empty
        Dim fieldKbn As String = String.Empty
        Dim fieldJaNM As String = String.Empty
        Dim fieldNM As String = String.Empty
        Dim strLeft As String = String.Empty
        Dim strTop As String = String.Empty
        Dim strWidth As String = String.Empty
        Dim strHeight As String = String.Empty
        Dim style As String = String.Empty
        Dim [mod] As String = String.Empty

        Dim left2 As Single = 0
        Dim top2 As Single = 0

        Dim fieldTopCnt As Integer = 0

        Dim custom_num As Integer = 0

        ' Each row of argRetDt becomes zero, one or several boxes. left2, top2 and fieldTopCnt are
        ' declared outside the loop, so auto-placement keeps advancing across rows of the same
        ' call.
        For i As Integer = 0 To argRetDt.Rows.Count - 1
            Dim custom_strnum As String = String.Empty

            Dim dr As DataRow = argRetDt.Rows(i)

            ' Columns are read by name, so the table must contain field_kbn, field_janm, field_nm
            ' and the geometry and style columns, or this line throws.
            fieldKbn = dr("field_kbn").ToString
            fieldJaNM = dr("field_janm").ToString
            fieldNM = dr("field_nm").ToString
            strLeft = dr("field_Left").ToString
            strTop = dr("field_Top").ToString
            strWidth = dr("field_Width").ToString
            strHeight = dr("field_Height").ToString
            style = dr("field_Style").ToString
            [mod] = dr("field_Mod").ToString

            '追加商品行
            '追加連番

            printname = String.Empty

            xmllineArr = New ArrayList


            '項目区分差合以外
            If fieldKbn <> "0" Then
                If fieldJaNM = String.Empty Then
                    Continue For
                End If
                ' For a non-product field both counts stay 0, so the loop below runs exactly once
                ' with j = 0 and the field name is used without a suffix.
                Dim defShohinCnt As Integer = 0
                Dim shohinCnt As Integer = 0
                Dim defFieldTmp As String = fieldNM
                Dim defFieldJaNMTemp As String = fieldJaNM

                Select Case (fieldNM)
                    Case "shohin_cd", _
                         "shohin_nm", _
                         "shohin_color", _
                         "shohin_size_kbn", _
                         "shohin_tanka", _
                         "shohin_cnt", _
                         "shohin_amt"
                        ' Numbering resumes after the copies already on the layout. Example:
                        ' m_ShohinNum "5" with shohin_nm001 and shohin_nm002 placed gives a count
                        ' of 2, a start of 3, and new boxes for 003 to 005.
                        defShohinCnt = GetDefMeisaiCnt(fieldNM)
                        ' Throws when m_ShohinNum is not a whole-number string. If the start
                        ' number is already past this value (every copy placed), the loop adds
                        ' nothing.
                        shohinCnt = Integer.Parse(m_ShohinNum)

                        If defShohinCnt < 1 Then
                            defShohinCnt = 0
                        End If
                        defShohinCnt += 1

                End Select

                ' New boxes are named from the highest custom_ number in use. With custom_001
                ' and custom_004 present, the next name is custom_005.
                custom_num = GetCustomCnt()

                ' defFieldTmp and defFieldJaNMTemp hold the base names, because fieldNM and
                ' fieldJaNM are overwritten on each pass.
                For j As Integer = defShohinCnt To shohinCnt
                    Select Case (defFieldTmp)
                        Case "shohin_cd", _
                             "shohin_nm", _
                             "shohin_color", _
                             "shohin_size_kbn", _
                             "shohin_tanka", _
                             "shohin_cnt", _
                             "shohin_amt"
                            ' The data field gets a three-digit zero-padded suffix, but the label
                            ' gets the bare number: j = 3 gives shohin_nm003 and a label ending in
                            ' 3.
                            fieldNM = defFieldTmp & j.ToString.PadLeft(3, "0")
                            fieldJaNM = defFieldJaNMTemp & j.ToString

                    End Select

                    ' custom_num rises by one per box at the bottom of the loop, so boxes from one
                    ' row get consecutive names. GetCustomCnt is re-read for each row, so names
                    ' stay consecutive across rows too.
                    custom_strnum = "custom_" & (custom_num + 1).ToString.PadLeft(3, "0")
                    ' Kind "1" is auto-placed. Any other non-zero kind uses the position, size,
                    ' style and display-length values stored in the row.
                    If (fieldKbn = "1") Then
                        ' left2 accumulates rather than being set, so successive boxes sit at 0,
                        ' 0.5, 1.5, 3.0 … for fieldTopCnt 0, 1, 2, 3.
                        left2 += (0.5F * fieldTopCnt)
                        ' CInt rounds to nearest: fieldTopCnt 0–2 gives top 0, 3–7 gives 0.4, and
                        ' 8–12 gives 0.8.
                        top2 = 0.4F * CInt(fieldTopCnt / 5)

                        Call AddReportControl(custom_strnum, fieldJaNM, fieldNM, left2, top2)
                        fieldTopCnt += 1
                    Else
                        ' Geometry is converted from the row's raw cell values through
                        ' DBHelper.GetDecimal, not from the string copies read above.
                        Call AddReportControl(custom_strnum, fieldJaNM, fieldNM, _
                                            System.Convert.ToSingle(Byd.Connection.DBHelper.GetDecimal(dr("field_Left"))), _
                                            System.Convert.ToSingle(Byd.Connection.DBHelper.GetDecimal(dr("field_Top"))), _
                                            [mod], _
                                            System.Convert.ToSingle(Byd.Connection.DBHelper.GetDecimal(dr("field_Width"))), _
                                            System.Convert.ToSingle(Byd.Connection.DBHelper.GetDecimal(dr("field_Height"))), _
                                            style)
                    End If

                    custom_num += 1

                Next

            End If

        Next

    End Sub

    ''' <summary>
    ''' 差し込み項目を追加
    ''' </summary>
    ''' <param name="strFieldNM">フィールド名</param>
    ''' <param name="strName">ラベル情報</param>
    ''' <param name="argLeft">左座標</param>
    ''' <param name="argTop">上座標</param>
    ''' <remarks></remarks>
    Private Sub AddReportControl(ByVal strCustomNM As String, ByVal strName As String, ByVal strFieldNM As String, ByVal argLeft As Single, ByVal argTop As Single)
        ' Auto-placed boxes get fixed defaults: display length "4", width 2, height 0.4, and a
        ' 6.75pt no-wrap, vertically centred style.
        AddReportControl(strCustomNM, strName, strFieldNM, argLeft, argTop, "4", 2, 0.4, _
             "ddo-char-set: 128;" & _
             "font-size: 6.75pt;" & _
             "font-family: ＭＳ Ｐゴシック;" & _
             "white-space: nowrap;" & _
             "vertical-align: middle;")
    End Sub


    ''' <summary>
    ''' 差し込み項目を追加
    ''' </summary>
    ''' <param name="strFieldNM">フィールド名</param>
    ''' <param name="strName">ラベル情報</param>
    ''' <param name="argLeft">左座標</param>
    ''' <param name="argTop">上座標</param>
    ''' <param name="argMod">表示文字数</param>
    ''' <param name="argWidth">幅</param>
    ''' <param name="argHeight">高さ</param>
    ''' <param name="argStyle">スタイル</param>
    ''' <remarks></remarks>
    Private Sub AddReportControl(ByVal strCustomNM As String, ByVal strName As String, ByVal strFieldNM As String, ByVal argLeft As Single, ByVal argTop As Single, ByVal argMod As String, ByVal argWidth As Single, ByVal argHeight As Single, ByVal argStyle As String)
        ' Names are searched across every section. A match is only re-pointed to the new data
        ' field and label, and keeps its own position, size and style.
        Dim tmpCheck As Boolean = False

        '操作テンプレート上に、項目名が追加されたボックスが配置されているかチェック
        For i As Integer = 0 To Designer1.Report.Sections.Count - 1
            For j As Integer = 0 To Designer1.Report.Sections(i).Controls.Count - 1
                If Designer1.Report.Sections(i).Controls(j).Name.Equals(strCustomNM) Then

                    ' DirectCast throws InvalidCastException if the control with this name is not
                    ' an ActiveReports TextBox.
                    DirectCast(Designer1.Report.Sections(i).Controls(j), DataDynamics.ActiveReports.TextBox).DataField = strFieldNM
                    DirectCast(Designer1.Report.Sections(i).Controls(j), DataDynamics.ActiveReports.TextBox).Text = strName
                    tmpCheck = True
                    ' Exit For leaves only the inner loop; the check just below leaves the section
                    ' loop.
                    Exit For

                End If
            Next

            '項目が存在するなら、ループ終了
            If tmpCheck Then
                Exit For
            End If

        Next

        If Not tmpCheck Then
            Dim aTextBox = New DataDynamics.ActiveReports.TextBox()

            aTextBox.Name = strCustomNM
            ' Trim is applied when creating a box, but not when an existing box is re-pointed
            ' above.
            aTextBox.DataField = strFieldNM.Trim()

            aTextBox.Text = strName
            aTextBox.Left = argLeft
            aTextBox.Top = argTop

            aTextBox.Width = argWidth
            aTextBox.Height = argHeight

            'スタイルを指定する
            aTextBox.Style = argStyle

            'オブジェクトを挿入する
            For i As Integer = 0 To Designer1.Report.Sections.Count - 1
                ' The box goes into the first section that already holds a control. If every
                ' section is empty, the box is built but never added.
                If Designer1.Report.Sections(i).Controls.Count > 0 Then
                    Designer1.Report.Sections(i).Controls.Add(aTextBox)
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' 「商品項目」取得
    ''' </summary>
    ''' <param name="strFieldNM">チェック対象の項目名</param>
    ''' <returns>
    ''' strFieldNMが「商品項目」に含まれている場合
    ''' 「商品数」に設定された数を出力
    ''' 含まれていない場合０出力
    ''' </returns>
    ''' <remarks></remarks>
    Private Function GetDefMeisaiCnt(ByVal strFieldNM As String) As Integer

        ' The result is how many of the numbers 1 to m_ShohinNum have at least one control bound
        ' to the numbered name. Example: count 5 with shohin_cd001 and shohin_cd003 bound returns
        ' 2. A count of "0" returns 0 without scanning.
        Dim fieldNumCnt As Integer = 0

        Dim shohinCnt As Integer = Integer.Parse(m_ShohinNum)

        Dim strfieldNM2 As String
        Dim iLen As Integer
        Dim blnDefFieldNum As Boolean

        Dim strTmpName As String
        Dim strTmpDataField As String

        '「項目追加」分の差し込み項目をチェック
        For i As Integer = 1 To shohinCnt
            ' The suffix is padded the same way SetRepportControl pads it, so the names match: i =
            ' 7 gives strFieldNM & "007".
            strfieldNM2 = strFieldNM & i.ToString.PadLeft(3, "0")

            '「項目追加」分の差し込み項目をチェック
            blnDefFieldNum = False
            For j As Integer = 0 To Designer1.Report.Sections.Count - 1
                For k As Integer = 0 To Designer1.Report.Sections(j).Controls.Count - 1
                    strTmpName = Designer1.Report.Sections(j).Controls(k).Name
                    iLen = strTmpName.Length

                    'コントロールの「DataField」と引数の差込項目名を比較
                    strTmpDataField = Utility.ReplaceNullValueAsString(Designer1.Report.Sections(j).Controls(k).DataField, String.Empty)
                    iLen = strTmpDataField.Length

                    'DataFieldが引数の差込項目名と一致する場合
                    If iLen > 3 AndAlso
                           strTmpDataField.Equals(strfieldNM2) Then
                        blnDefFieldNum = True

                    End If
                Next k
            Next j

            ' Several controls bound to the same numbered name still add only one.
            If blnDefFieldNum Then
                fieldNumCnt += 1
            End If
        Next

        Return fieldNumCnt

    End Function

    ''' <summary>
    ''' 追加項目数を取得
    ''' </summary>
    ''' <returns>既に追加された項目の最大連番</returns>
    ''' <remarks></remarks>
    Private Function GetCustomCnt() As Integer
        ' A name counts when everything except its last three characters is exactly custom_
        ' and those three form a number. The highest such number is returned; custom_abc and
        ' custom_1000 are ignored.
        Dim customCnt As Integer = 0

        '商品数
        Dim recCnt As Integer = Integer.Parse(m_ShohinNum)

        Dim iLen As Integer

        Dim strCustomNM As String
        Dim customNo As Integer
        '「項目追加」分の差し込み項目をチェック

        For i As Integer = 0 To Designer1.Report.Sections.Count - 1
            For j As Integer = 0 To Designer1.Report.Sections(i).Controls.Count - 1

                'コントロールの名前を取得
                strCustomNM = Designer1.Report.Sections(i).Controls(j).Name
                ' AndAlso short-circuits, so Substring and TryParse run only for names longer than
                ' three characters.
                iLen = strCustomNM.Length

                'コントロール名が「custom_」＋連番の場合
                If iLen > 3 AndAlso
                       strCustomNM.Substring(0, iLen - 3).Equals("custom_") AndAlso
                       Integer.TryParse(strCustomNM.Substring(iLen - 3), customNo) AndAlso
                       customNo > customCnt Then
                    customCnt = customNo

                End If
            Next j
        Next i

        Return customCnt

    End Function


    ''' <summary>
    ''' 印刷ＩＤを取得
    ''' </summary>
    ''' <param name="argPrintNM"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPrintID(argPrintNM As String) As String
        ' Looks up a print ID by its name. It returns COMPRINT_ID from the first matching
        ' EMKTYOHYO row, or an empty string when no row matches or the value is null.
        Dim dr As DataRow
        Dim ret As String
        Dim query As PreparedQuery = Nothing
        Dim sql As New Text.StringBuilder

        sql.Append("SELECT * ")
        sql.Append(" FROM EMKTYOHYO ")
        sql.Append(" WHERE COMPRINT_NM =:COMPRINT_NM ")
        Try
            Dim ac As DataAccess = DataAccess.GetInstance
            query = ac.CreatePreparedQuery(sql.ToString)
            ' The name is bound as a parameter rather than joined into the SQL text.
            query.SetString("COMPRINT_NM", argPrintNM)
            dr = query.GetFirstRow()
            If dr IsNot Nothing Then
                ret = Utility.ReplaceNullValueAsString(dr("COMPRINT_ID"), String.Empty)
            Else
                ret = String.Empty
            End If
            Return ret
        Catch ex As Exception
            Throw ex
        Finally
            ' The Finally block disposes the query whether the lookup succeeded or threw.
            If query IsNot Nothing Then
                query.Dispose()
            End If
        End Try
    End Function

    ''' <summary>
    ''' リボン「商品項目」
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub mnuShohinNum_Click( _
          ByVal sender As System.Object, _
          ByVal e As System.EventArgs _
          ) Handles mnuShohinNum.Click

        Try
            Dim subReport As New Frm420107M28P01V01_S04

            Dim tmp_m_ShohinNum As String = m_ShohinNum

            '商品数入力フォーム呼び出し
            Dim ret As DialogResult = subReport.showSubDialog(tmp_m_ShohinNum)
            subReport.Dispose()

            'M28P01V01_S04のＯＫボタンがクリックされているとき
            If ret = DialogResult.OK Then

                Dim setReportFlg As Boolean = False
                ' The table comes from fnc.InitS05DataTable and must contain at least one row,
                ' because row 0 is written below.
                Dim retDt As DataTable = fnc.InitS05DataTable

                '商品数<入力された商品数ならば商品項目を操作テンプレートに設定
                If Val(m_ShohinNum) < Val(tmp_m_ShohinNum) Then
                    '商品項目を操作テンプレートに設定
                    setReportFlg = True
                    retDt.Rows(0)("field_nm") = "shohin_nm"
                    retDt.Rows(0)("field_janm") = "商品名"
                    retDt.Rows(0)("field_kbn") = "1"

                End If

                ' The count must be stored before SetRepportControl runs, because that method
                ' reads m_ShohinNum as the upper bound for numbering.
                m_ShohinNum = tmp_m_ShohinNum

                If setReportFlg Then
                    Call SetRepportControl(retDt)
                End If

            End If

        Catch ex As Exception

            ' Any failure shows one generic error. m_ShohinNum may already have been updated when
            ' the failure comes from SetRepportControl.
            MessageBox.Show(MessageManger.GetMessage("ERR0000078"), _
                             "警告", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' 商品点数更新データ作成処理
    ''' </summary>
    ''' <param name="memberId"></param>
    ''' <param name="kokyakuCd"></param>
    ''' <param name="bumonCd"></param>
    ''' <param name="prindId"></param>
    ''' <param name="printShohinNum"></param>
    ''' <param name="setNum"></param>
    ''' <remarks></remarks>
    Private Shared Sub WritePrintShohinNum(ByVal memberId As String, ByVal kokyakuCd As String, ByVal bumonCd As String, ByVal prindId As String, ByVal printShohinNum As String, ByVal setNum As String)
        ' Keeps one DESINKEY entry per member, customer, department and print ID under
        ' InsatsuDataTable/PrintShohin. The old entry is replaced, and its earlier print count is
        ' carried into BeforeShohinPrintNum.
        Try
            Dim beforeSyokinNum As String = String.Empty
            Dim xmldoc As XmlDocument
            Dim rootNode As XmlNode

            Dim newDESINKEY As XmlElement
            Dim newShohinPrintNum As XmlElement
            Dim newShohinSetNum As XmlElement
            Dim newBeforeShohinPrintNum As XmlElement

            Dim newShohinPrintNumText As XmlText
            Dim newShohinSetNumText As XmlText
            Dim newBeforeShohinPrintNumText As XmlText

            Dim beforeNode As XmlNode

            Dim xtr As XmlTextWriter = Nothing

            xmldoc = New XmlDocument
            ' Clearing XmlResolver stops the document from fetching external DTDs or entities
            ' while loading.
            xmldoc.XmlResolver = Nothing

            ' A relative path, so the file is read from and saved to the process's current
            ' directory.
            xmldoc.Load("InsatsuDataTable.xml")

            ' Throws NullReferenceException when the InsatsuDataTable root or its PrintShohin
            ' child is missing.
            beforeNode = xmldoc("InsatsuDataTable")("PrintShohin")
            Dim removeNodes As New ArrayList

            'そのルートノードの、すべての子孫を一つ一つ処理する。
            For Each rootNode In xmldoc("InsatsuDataTable")("PrintShohin")
                ' And, not AndAlso, evaluates all four attribute checks. A matching DESINKEY that
                ' lacks any of the four attributes throws, because GetNamedItem returns Nothing.
                If rootNode.Name = "DESINKEY" AndAlso _
                   (rootNode.Attributes.GetNamedItem("member").Value = memberId And rootNode.Attributes.GetNamedItem("kyk").Value = kokyakuCd And rootNode.Attributes.GetNamedItem("bmn").Value = bumonCd And rootNode.Attributes.GetNamedItem("printid").Value = prindId) Then
                    ' The matched node is re-read as its own XML text to find the ShohinPrintNum
                    ' text. With several matching nodes, the last one's value wins.
                    Dim xReader As New Xml.XmlTextReader(New IO.StringReader(rootNode.OuterXml))

                    'xmlの最初に戻る
                    While xReader.Read()

                        '操作する要素に対するノードならば
                        If xReader.NodeType = XmlNodeType.Element AndAlso xReader.Name = "ShohinPrintNum" Then

                            xReader.Read()

                            '上記の要素の子要素のノードならば
                            If xReader.NodeType = XmlNodeType.Text Then
                                beforeSyokinNum = xReader.Value
                            End If
                        End If
                    End While

                    ' Matches are only collected here and removed after the loop, because removing
                    ' children while For Each walks them would disturb the enumeration.
                    removeNodes.Add(rootNode)

                    xReader.Close()

                End If
            Next
            For Each removeNode As XmlNode In removeNodes
                beforeNode.RemoveChild(removeNode)
            Next

            'DESINKEYノードの追加
            newDESINKEY = xmldoc.CreateElement("DESINKEY")
            newDESINKEY.SetAttribute("member", memberId)
            newDESINKEY.SetAttribute("kyk", kokyakuCd)
            newDESINKEY.SetAttribute("bmn", bumonCd)
            newDESINKEY.SetAttribute("printid", prindId)

            'ShohinPrintNumノードの追加
            newShohinPrintNum = xmldoc.CreateElement("ShohinPrintNum")
            ' The text passed to CreateTextNode is replaced by the next line, so the element holds
            ' printShohinNum.
            newShohinPrintNumText = xmldoc.CreateTextNode("ShohinPrintNum")
            newShohinPrintNumText.Value = printShohinNum

            newShohinPrintNum.AppendChild(newShohinPrintNumText)
            newDESINKEY.AppendChild(newShohinPrintNum)

            'ShohinSetNumノードの追加
            newShohinSetNum = xmldoc.CreateElement("ShohinSetNum")
            newShohinSetNumText = xmldoc.CreateTextNode("ShohinSetNum")
            newShohinSetNumText.Value = setNum

            newShohinSetNum.AppendChild(newShohinSetNumText)
            newDESINKEY.AppendChild(newShohinSetNum)

            'BeforeShohinPrintNumノードの追加
            newBeforeShohinPrintNum = xmldoc.CreateElement("BeforeShohinPrintNum")
            newBeforeShohinPrintNumText = xmldoc.CreateTextNode("BeforeShohinPrintNum")

            'xmlの以前の印刷点数は空文字ならば、印刷点数と同じ値を設定
            If beforeSyokinNum = String.Empty Then
                newBeforeShohinPrintNumText.Value = printShohinNum
            Else
                newBeforeShohinPrintNumText.Value = beforeSyokinNum
            End If

            newBeforeShohinPrintNum.AppendChild(newBeforeShohinPrintNumText)
            newDESINKEY.AppendChild(newBeforeShohinPrintNum)

            ' The new entry is appended after any remaining siblings, so a re-written key moves to
            ' the end of PrintShohin.
            beforeNode.AppendChild(newDESINKEY)

            xmldoc.Save("InsatsuDataTable.xml")


        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub mnuPageSetup_Click( _
         ByVal sender As System.Object, _
         ByVal e As System.EventArgs _
         ) Handles mnuPageSetup.Click
        ' Opens the designer's own page-setup dialog for the report being edited.
        Me.Designer1.ExecuteAction(DataDynamics.ActiveReports.Design.DesignerAction.PageSetup)
    End Sub

    ''' <summary>
    ''' 印刷定義テンプレートを複製
    ''' </summary>
    ''' <param name="argSFilePathName">複製元ファイル名</param>
    ''' <param name="argOFilePathName">複製先ファイル名</param>
    ''' <param name="IsReadOnly">複製先ファイルの読み取り専用属性</param>
    ''' <returns>true:複製成功,false:複製失敗</returns>
    ''' <remarks></remarks>
    Private Function FileCopyWithReadOnly(ByVal argSFilePathName As String, ByVal argOFilePathName As String, Optional ByVal IsReadOnly As Boolean = False) As Boolean
        ' Returns False on any exception, and the destination may already be deleted by then. A
        ' read-only destination has its attribute cleared first, because File.Delete fails on
        ' read-only files.
        Try
            '複製先ファイルが存在する場合
            If IO.File.Exists(argOFilePathName) Then
                Dim fInfo As New IO.FileInfo(argOFilePathName)

                '読み取り専用の場合は読み取り専用を解除し、ファイル削除
                If fInfo.Attributes.ToString.IndexOf("ReadOnly") <> -1 Then
                    fInfo.Attributes = IO.FileAttributes.Normal
                    IO.File.Delete(argOFilePathName)
                Else
                    IO.File.Delete(argOFilePathName)
                End If
            End If

            'ファイルコピー
            IO.File.Copy(argSFilePathName, argOFilePathName)

            '複製先ファイルを読み取り専用にするか？
            If IsReadOnly Then
                Dim fInfo As New IO.FileInfo(argOFilePathName)
                ' Assigning the attributes replaces every flag on the copy, leaving only ReadOnly,
                ' or only Normal in the other branch.
                fInfo.Attributes = IO.FileAttributes.ReadOnly
            Else
                Dim fInfo As New IO.FileInfo(argOFilePathName)
                fInfo.Attributes = IO.FileAttributes.Normal
            End If

        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    '''<summary>
    '''レポート表示前に対象帳票を読み取り専用で表示用フォルダにコピー
    '''</summary>
    '''<returns>処理結果(true:成功 false:失敗)</returns>
    '''<remarks></remarks>
    Private Function BeforeView() As Boolean
        Dim fileFullPath As String = m_FilePath
        ' m_FilePath must contain a backslash; these Substring calls run outside the Try and
        ' throw otherwise. Example: C:\rpt\a.rpx gives viewPath C:\rpt\ViewTemp\a.rpx and
        ' orgPath C:\rpt\a.rpx.
        Dim fileName As String = fileFullPath.Substring(fileFullPath.LastIndexOf("\") + 1)
        Dim viewPath As String = fileFullPath.Substring(0, fileFullPath.LastIndexOf("\")) & "\ViewTemp\" & fileName
        Dim orgPath As String = fileFullPath
        Try
            ' The original is moved into ViewTemp and a read-only copy of m_tmpFilePath takes its
            ' place. AfterView reverses this.
            If System.IO.File.Exists(orgPath) Then

                '表示用フォルダが存在しない場合は作る
                If Not System.IO.Directory.Exists(fileFullPath.Substring(0, fileFullPath.LastIndexOf("\")) & "\ViewTemp\") Then
                    System.IO.Directory.CreateDirectory(fileFullPath.Substring(0, fileFullPath.LastIndexOf("\")) & "\ViewTemp\")
                End If

                '一度元ファイルを表示用フォルダに移動
                System.IO.File.Move(orgPath, viewPath)

                '表示用フォルダにコピー
                If Not FileCopyWithReadOnly(m_tmpFilePath, orgPath) Then
                    ' If the copy fails, the original is moved back, so the report path is never
                    ' left empty.
                    System.IO.File.Move(viewPath, orgPath)
                    MessageBox.Show(MessageManger.GetMessage("ERR2000053"), "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If

            Else
                ' With no file at m_FilePath, nothing is moved and the method only shows a notice
                ' and returns False.
                MessageBox.Show(MessageManger.GetMessage("ERR2000063"), "提示", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
        Catch ex As Exception
            MessageBox.Show(MessageManger.GetMessage("ERR2000053"), "警告", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' 起動時に表示用フォルダにコピーされた帳票をもとの場所に戻す
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AfterView()
        ' Restores the original that BeforeView moved into ViewTemp. Every error is swallowed, so
        ' a failed restore leaves the files as they are without any message.
        Dim fileFullPath As String = m_FilePath
        Dim fileName As String = fileFullPath.Substring(fileFullPath.LastIndexOf("\") + 1)
        Dim viewPath As String = fileFullPath.Substring(0, fileFullPath.LastIndexOf("\")) & "\ViewTemp\" & fileName
        Dim orgPath As String = fileFullPath

        Try
            '元ファイルが存在する場合（通常）
            If System.IO.File.Exists(orgPath) Then
                '立ち上げた一時ファイルが存在する場合
                If System.IO.File.Exists(viewPath) Then
                    '読み取り専用属性のものをコピーしてこなかったか
                    Dim fInfo As New IO.FileInfo(orgPath)
                    ' While the file at the report path is still read-only, the swap is treated as
                    ' in use and left in place.
                    If fInfo.Attributes.ToString.IndexOf("ReadOnly") <> -1 Then
                        'してきた場合（元ファイルと一時ファイル両方立ち上がり中）
                        Exit Sub
                    End If

                    '残っていたら一旦消して、もとの場所に移動させて、一時ファイル置き場のフォルダを削除
                    If System.IO.File.Exists(viewPath) Then
                        ' The copy at the report path is deleted before the move, because
                        ' File.Move fails when the destination exists.
                        System.IO.File.Delete(orgPath)
                        System.IO.File.Move(viewPath, orgPath)
                        ' Directory.Delete without recursion fails if ViewTemp still holds other
                        ' files. That error is swallowed after the report has already been
                        ' restored.
                        System.IO.Directory.Delete(fileFullPath.Substring(0, fileFullPath.LastIndexOf("\")) & "\ViewTemp")
                    End If
                End If
            Else
                '一時ファイルが存在する場合（一応元ファイル復旧処理）
                If System.IO.File.Exists(viewPath) Then
                    ' Recovery case: the report path is empty but the moved original is still in
                    ' ViewTemp, so it is moved back.
                    System.IO.File.Move(viewPath, orgPath)
                    System.IO.Directory.Delete(fileFullPath.Substring(0, fileFullPath.LastIndexOf("\")) & "\ViewTemp")
                    Exit Sub
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' 操作戻し
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuItem5_Click( _
          ByVal sender As System.Object, _
          ByVal e As System.EventArgs _
          ) Handles MenuItem5.Click
        ' Undo is done by sending Ctrl+Z to the focused control, so it acts on whatever control
        ' has focus, normally the designer.
        System.Windows.Forms.SendKeys.Send("^z")
    End Sub

    ''' <summary>
    ''' 操作やり直し
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MenuItem6_Click( _
          ByVal sender As System.Object, _
          ByVal e As System.EventArgs _
          ) Handles MenuItem6.Click
        ' Redo likewise sends Ctrl+Y to the focused control.
        System.Windows.Forms.SendKeys.Send("^y")
    End Sub

    ''' <summary>
    ''' DB更新
    ''' </summary>
    ''' <param name="asRpxName">登録rpx名</param>
    ''' <remarks></remarks>
    Private Sub UpdateDb(ByVal asRpxName As String)

        ' All writes share one transaction on ac; any failure rolls back everything and re-throws
        ' to the caller.
        Dim ac As DataAccess = DataAccess.GetInstance
        Dim dt As DataTable = Nothing

        '編集時の帳票の特定に必要なサブ番号取得
        Dim eda_no As String = _selectRowData.Item("comprint_eda_no").ToString.Trim
        ' Read before the transaction starts, so a missing copy_no or comprint_eda_no column in
        ' _selectRowData throws outside the rollback path.
        Dim copy_cnt As String = _selectRowData.Item("copy_no").ToString.Trim
        Dim retMaxSubNo As Boolean = False
        Dim ht As New Hashtable
        Try
            ' For branch number "0" (the base report), the header and body rows are locked and a
            ' new branch number is taken before copies are inserted. Any other branch number
            ' updates its header in place.
            ac.BeginTransaction()

            '既存帳票改造処理の場合
            If _selectRowData.Item("comprint_eda_no").ToString.Trim = "0" Then
                ' 既存帳票
                ' 単票ヘッダ排他処理
                T070SepDefLdgShtMstHer.HaitaHead(ac, _selectRowData.Item("comprint_no").ToString)
                ' 単票明細部排他処理
                T070SepDefLdgShtMstBDw.HaitaBody(ac, _selectRowData.Item("comprint_no").ToString)

                ' 印刷定義コードの採番（共通関数による）
                eda_no = T070SepDefLdgShtMstHer.GetMaxPrintEdaNo(_selectRowData.Item("comprint_no").ToString, ac)(0)
                retMaxSubNo = True
            End If

            ' ハッシュテーブルの内容をセット
            ht.Add("comprint_no", _selectRowData.Item("comprint_no").ToString)
            ' comreport_no is filled from comprint_no, the same source as comprint_no.
            ht.Add("comreport_no", _selectRowData.Item("comprint_no").ToString)
            ht.Add("comprint_eda_no", eda_no)
            ' コピー番号
            ht.Add("copy_no", copy_cnt)
            ' 元の枝番
            ht.Add("sel_comprint_eda_no", _selectRowData.Item("comprint_eda_no").ToString.Trim)
            ht.Add("report_nm", _selectRowData.Item("report_nm").ToString)
            ht.Add("report_file_nm", asRpxName & ".rpx")
            ' 編集区分
            ht.Add("edit_kbn", "2")
            ' 商品数
            ht.Add("item_cnt", Utility.ReplaceNullValueAsString(m_ShohinNum, "0"))

            '既存帳票改造処理の場合
            If _selectRowData.Item("comprint_eda_no").ToString.Trim = "0" Then
                '共通テーブルに登録
                ' 印刷定義レイアウト基本
                T070SepDefLdgShtMstHer.SelectInsertHeadData(ac, ht)
                ' 印刷定義レイアウト明細部
                T070SepDefLdgShtMstBDw.SelectInsertBodyData(ac, ht)
            Else
                ' T070SepDefLdgShtMstHerの更新をしている
                '帳票情報ヘッダー
                T070SepDefLdgShtMstHer.UpdateData(ac, ht)
            End If

            ' T070MstPrintrStgの更新をしている
            '印刷設定情報マスタ
            T070MstPrintrStg.UpdateEdaNo(ac, ht)

            ac.Commit()
        Catch ex As Exception
            ac.Rollback()
            Throw ex
        End Try
    End Sub
End Class
