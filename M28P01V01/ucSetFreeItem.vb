' Edits one row of free-item settings: four areas, three break check boxes and a font choice. Each
' area either shows a dropped "display,key" value in its label, with the key part stored in
' MappingItem under the label's Tag, or holds literal text typed into its text box. The owning
' form supplies the list of all rows (freeItemAreaList), and rows sharing groupNo form a group.
' Only the row flagged groupFirstRow pushes its edits through ChangeOtherGroupValue to the other
' rows of the group, skipping rows whose chkItemEdit is checked. Unchecking chkItemEdit on a row
' pulls every value back from the row at firstGroupIndex.
Option Explicit On

Imports jp.pelrora.LabelPrintClient.Z01I01V01.Utility
Imports jp.pelrora.LabelPrintClient.Z01I01V01.Controls

Public Class ucSetFreeItem

    ''' <summary>
    ''' Selects which branch of ChangeOtherGroupValue copies a change to the other rows of the
    ''' group; each call passes a single value, and None has no branch, so it would copy nothing.
    ''' </summary>
    Private Enum EditType
        None = 0
        Clear = 1   'Drop to blank area
        ColumnMapping = 2   'Drag and drop
        Leteral = 4 'Input text
        Font = 8    'Font change
        CheckedChanged = 16
    End Enum

    ''' <summary>
    ''' Owning form; its freeItemAreaList is read to find the other rows of the group and the row at
    ''' _firstGroupIndex.
    ''' </summary>
    Private _form As Frm420107M28P01V01_F02

    ''' <summary>
    ''' Parallel per-area lists: position i in the label, text box and panel lists (0 to 3) and in
    ''' the break check box list (0 to 2) refers to the same area, so handlers find a sender's
    ''' position in one list and use it in the others.
    ''' </summary>
    Private lstlblFreeArea As New ArrayList
    Private lsttxtFreeArea As New ArrayList
    Private lstpnlFreeArea As New ArrayList
    Private lstchkItemBreak As New ArrayList

    Private _groupNo As String = String.Empty
    Private _groupEdaNo As String = String.Empty
    Private _groupFirstRow As Boolean = False
    ''' <summary>
    ''' Position in the form's freeItemAreaList of the row whose values CopyFirstGroupEdaInfo copies
    ''' when chkItemEdit is unchecked.
    ''' </summary>
    Private _firstGroupIndex As Integer
    Private _fontName As String = String.Empty
    ''' <summary>
    ''' Kept as text; btnShowFont_Click parses it with Convert.ToDecimal and ComplexFontInfo prints
    ''' it followed by "pt".
    ''' </summary>
    Private _fontSize As String = String.Empty
    Private _fontBold As Boolean = False
    Private _fontUnderline As Boolean = False
    Private _fontItalic As Boolean = False
    ''' <summary>
    ''' Each value is the second comma-separated part of a dropped string, or empty when the area
    ''' has no mapping.
    ''' </summary>
    Private _MappingItem As Dictionary(Of String, String)

    ''' <summary>
    ''' The key set is created only here; handlers check ContainsKey on a label's Tag, so a label
    ''' whose Tag is not one of these keys can show text but stores no mapping.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Me.MappingItem = New Dictionary(Of String, String)
        Me.MappingItem.Add("item_map_nm01", "")
        Me.MappingItem.Add("item_map_nm02", "")
        Me.MappingItem.Add("item_map_nm03", "")
        Me.MappingItem.Add("item_map_nm04", "")
        ' Each label's Tag names its own dictionary entry, so area 0 uses item_map_nm01 and area 3
        ' uses item_map_nm04.
        lblFreeArea0.Tag = "item_map_nm01"
        lblFreeArea1.Tag = "item_map_nm02"
        lblFreeArea2.Tag = "item_map_nm03"
        lblFreeArea3.Tag = "item_map_nm04"
    End Sub
    Public Property groupNo() As String
        Get
            Return _groupNo
        End Get
        Set(ByVal Value As String)
            _groupNo = Value
        End Set
    End Property

    Public Property groupEdaNo() As String
        Get
            Return _groupEdaNo
        End Get
        Set(ByVal Value As String)
            _groupEdaNo = Value
        End Set
    End Property

    Public Property groupFirstRow() As Boolean
        Get
            Return _groupFirstRow
        End Get
        Set(ByVal Value As Boolean)
            _groupFirstRow = Value
        End Set
    End Property

    Public Property firstGroupIndex() As Integer
        Get
            Return _firstGroupIndex
        End Get
        Set(ByVal value As Integer)
            _firstGroupIndex = value
        End Set
    End Property

    Public Property fontName() As String
        Get
            Return _fontName
        End Get
        Set(ByVal Value As String)
            _fontName = Value
        End Set
    End Property

    Public Property fontSize() As String
        Get
            Return _fontSize
        End Get
        Set(ByVal Value As String)
            _fontSize = Value
        End Set
    End Property

    Public Property fontBold() As Boolean
        Get
            Return _fontBold
        End Get
        Set(ByVal Value As Boolean)
            _fontBold = Value
        End Set
    End Property

    Public Property fontUnderline() As Boolean
        Get
            Return _fontUnderline
        End Get
        Set(ByVal Value As Boolean)
            _fontUnderline = Value
        End Set
    End Property

    Public Property fontItalic() As Boolean
        Get
            Return _fontItalic
        End Get
        Set(ByVal Value As Boolean)
            _fontItalic = Value
        End Set
    End Property

    Public Property MappingItem() As Dictionary(Of String, String)
        Get
            Return _MappingItem
        End Get
        Private Set(ByVal value As Dictionary(Of String, String))
            _MappingItem = value
        End Set
    End Property

    ''' <summary>
    ''' Chains to the parameterless constructor first so the dictionary and Tags exist, then
    ''' registers the controls in area order; every index-based handler reads these lists, so rows
    ''' used by the form are built with this constructor.
    ''' </summary>
    Public Sub New(ByVal form As Frm420107M28P01V01_F02)
        Me.New()
        Me.lstlblFreeArea.Add(Me.lblFreeArea0)
        Me.lstlblFreeArea.Add(Me.lblFreeArea1)
        Me.lstlblFreeArea.Add(Me.lblFreeArea2)
        Me.lstlblFreeArea.Add(Me.lblFreeArea3)

        Me.lsttxtFreeArea.Add(Me.txtFreeArea0)
        Me.lsttxtFreeArea.Add(Me.txtFreeArea1)
        Me.lsttxtFreeArea.Add(Me.txtFreeArea2)
        Me.lsttxtFreeArea.Add(Me.txtFreeArea3)

        Me.lstpnlFreeArea.Add(Me.pnlFreeArea0)
        Me.lstpnlFreeArea.Add(Me.pnlFreeArea1)
        Me.lstpnlFreeArea.Add(Me.pnlFreeArea2)
        Me.lstpnlFreeArea.Add(Me.pnlFreeArea3)

        ' Only three break check boxes exist, which is why SetControlStatus skips index 3 for this
        ' list.
        Me.lstchkItemBreak.Add(Me.chkItemBreak0)
        Me.lstchkItemBreak.Add(Me.chkItemBreak1)
        Me.lstchkItemBreak.Add(Me.chkItemBreak2)

        Me._form = form
    End Sub


    '17.05.08 add start -------------------
    Public Sub ComplexFontInfo()
        ' Builds the summary from the stored fields rather than from a Font object;
        ' ChangeOtherGroupValue calls it on rows that receive a font from the group's first row.
        Dim fontInfo As String = String.Empty
        Dim fontStyle As String = String.Empty

        ' Both name and size must be set; otherwise txtFont keeps its current text. Example: name
        ' "N", size "9", Bold and Underline true gives "N, 9pt, style=Bold, Underline".
        If Me._fontName <> String.Empty AndAlso Me._fontSize <> String.Empty Then
            'フォント名、サイズ
            fontInfo = fontInfo & Me._fontName
            fontInfo = fontInfo & ", " & _fontSize.ToString & "pt"

            '太字、下線、斜体がある場合
            If Me._fontBold = True OrElse Me._fontItalic = True OrElse Me._fontUnderline = True Then
                ' Styles are appended in the fixed order Bold, Italic, Underline, with a comma
                ' only between present entries, so Italic alone gives "style=Italic".
                If Me._fontBold = True Then
                    fontStyle = fontStyle & "Bold"
                End If
                If Me._fontItalic = True Then
                    If fontStyle <> String.Empty Then
                        fontStyle = fontStyle & ", Italic"
                    Else
                        fontStyle = fontStyle & "Italic"
                    End If
                End If
                If Me._fontUnderline = True Then
                    If fontStyle <> String.Empty Then
                        fontStyle = fontStyle & ", Underline"
                    Else
                        fontStyle = fontStyle & "Underline"
                    End If
                End If
                fontInfo = fontInfo & ", style=" & fontStyle

            End If

            ' The format differs from FontConverter's text in btnShowFont_Click, but that method
            ' only checks that txtFont is non-empty before presetting the dialog.
            Me.txtFont.Text = fontInfo
        End If
    End Sub
    '17.05.08 add end ---------------------

    Private Sub btnShowFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShowFont.Click
        Dim fontConverter As New System.Drawing.FontConverter

        ' Only presets the dialog when a font is already shown; the size is rounded to whole
        ' points with Math.Round on Decimal, which rounds halves to even, so "10.5" becomes 10 and
        ' "11.5" becomes 12, and the style flags are not passed in.
        If txtFont.Text <> String.Empty Then
            FontDialog1.Font = New Font(Me._fontName, Convert.ToSingle(Math.Round(Convert.ToDecimal(Me._fontSize))))

        End If
        ' Cancel leaves the text, the stored fields and the other rows untouched.
        If FontDialog1.ShowDialog() = DialogResult.Cancel Then Exit Sub

        txtFont.Text = fontConverter.ConvertToString(FontDialog1.Font)

        ' Stored fields come from the dialog's font, and the Font branch of ChangeOtherGroupValue
        ' copies exactly these fields to the other rows.
        Me._fontName = FontDialog1.Font.Name
        Me._fontSize = FontDialog1.Font.Size.ToString()
        Me._fontBold = FontDialog1.Font.Bold
        Me._fontItalic = FontDialog1.Font.Italic
        Me._fontUnderline = FontDialog1.Font.Underline

        ' The Font branch ignores the value and index arguments because it reads the fields from
        ' Me.
        Me.ChangeOtherGroupValue(Nothing, 0, EditType.Font)
    End Sub

    '#### 09.07.04 Add start ####
    Private Sub chkItemEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkItemEdit.Click
        ' Controls are enabled or disabled first; when the box is cleared, the row then drops its
        ' own edits and takes the first row's values again.
        SetControlStatus()
        If Not chkItemEdit.Checked Then
            Me.CopyFirstGroupEdaInfo()
        End If
    End Sub
    '#### 09.07.04 Add end ####
    Public Sub SetControlStatus()
        ' Checked means this row is edited on its own, so its text boxes, drop targets, break
        ' check boxes and font button follow that state.
        For index As Integer = 0 To 3
            '26.03.14 change start
            DirectCast(Me.lsttxtFreeArea.Item(index), TextBox).Enabled = Me.chkItemEdit.Checked
            '26.03.14 change end

            '26.03.17 add start
            DirectCast(Me.lsttxtFreeArea.Item(index), TextBox).AllowDrop = Me.chkItemEdit.Checked
            DirectCast(Me.lstlblFreeArea.Item(index), Label).AllowDrop = Me.chkItemEdit.Checked
            DirectCast(Me.lstpnlFreeArea.Item(index), Panel).AllowDrop = Me.chkItemEdit.Checked
            '26.03.17 add end

            If index < 3 Then
                ' The break check box list holds only three entries, so index 3 is skipped.
                DirectCast(Me.lstchkItemBreak.Item(index), CheckBox).Enabled = Me.chkItemEdit.Checked
            End If
        Next
        Me.btnShowFont.Enabled = Me.chkItemEdit.Checked
    End Sub

    '#### 09.07.04 Add start ####
    Private Sub CopyFirstGroupEdaInfo()
        ' Every value comes from the row at _firstGroupIndex in the form's list; that index has to
        ' point at an existing row.
        Me.txtFont.Text = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).txtFont.Text
        Me.fontName = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).fontName
        Me.fontSize = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).fontSize
        Me.fontBold = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).fontBold
        Me.fontItalic = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).fontItalic
        Me.fontUnderline = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).fontUnderline
        ' Text boxes are copied before labels and MappingItem because a text change runs
        ' txtFreeArea_TextChanged, which empties that area's label and mapping; copying in the
        ' other order would wipe the copied mapping.
        Me.txtFreeArea0.Text = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).txtFreeArea0.Text
        Me.txtFreeArea1.Text = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).txtFreeArea1.Text
        Me.txtFreeArea2.Text = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).txtFreeArea2.Text
        Me.txtFreeArea3.Text = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).txtFreeArea3.Text

        Me.lblFreeArea0.Text = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).lblFreeArea0.Text
        Me.lblFreeArea1.Text = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).lblFreeArea1.Text
        Me.lblFreeArea2.Text = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).lblFreeArea2.Text
        Me.lblFreeArea3.Text = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).lblFreeArea3.Text
        ' Keys are snapshotted with ToList so the loop does not walk the live key collection while
        ' values are assigned.
        For Each key In Me.MappingItem.Keys.ToList()
            Me.MappingItem(key) = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).MappingItem(key)
        Next

        Me.chkItemBreak0.Checked = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).chkItemBreak0.Checked
        Me.chkItemBreak1.Checked = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).chkItemBreak1.Checked
        Me.chkItemBreak2.Checked = Me._form.freeItemAreaList.Item(Me._firstGroupIndex).chkItemBreak2.Checked
    End Sub
    '#### 09.07.04 Add end ####

    Private Sub ChangeOtherGroupValue(ByVal value As String, ByVal index As Integer, ByVal type As EditType)
        'The first row value change other values. The else row value don't change other value.
        If Not Me.groupFirstRow Then
            ' Only the group's first row pushes edits; this guard also ends the chain when a
            ' pushed text change raises TextChanged on another row, because that row is not a
            ' first row.
            Exit Sub
        End If
        ' Walks every row of the form, including this one; this row is filtered out below by its
        ' own groupFirstRow flag.
        For i As Integer = 0 To Me._form.freeItemAreaList.Count - 1

            ' uc's own control lists are indexed below, so it must also have been built with the
            ' form-taking constructor.
            Dim uc As ucSetFreeItem = Me._form.freeItemAreaList.Item(i)

            'Change values if its group NO is same as First Row's
            'No change if it is a first row
            'No Change if it is checked setEachLine check box
            If uc.groupNo = Me.groupNo _
                AndAlso Not uc.groupFirstRow _
                AndAlso Not (DirectCast(uc.chkItemEdit, CheckBoxEx)).Checked Then

                Select Case type
                    Case EditType.ColumnMapping
                        ' value is the dropped "display,key" text; with fewer than two comma parts
                        ' the target row's label and mapping stay as they were, but its text box
                        ' is still emptied.
                        Dim values() As String = value.Split(","c)
                        If values IsNot Nothing AndAlso values.Length >= 2 Then
                            Dim lbl As Label = DirectCast(uc.lstlblFreeArea(index), Label)
                            lbl.Text = values(0)
                            If lbl.Tag IsNot Nothing AndAlso uc.MappingItem.ContainsKey(lbl.Tag.ToString()) Then
                                uc.MappingItem(lbl.Tag.ToString()) = values(1)
                            End If
                        End If
                        DirectCast(uc.lsttxtFreeArea(index), TextBox).Text = String.Empty
                    Case EditType.Leteral
                        Dim lblFreeArea As Label = DirectCast(uc.lstlblFreeArea(index), Label)
                        ' Tag becomes a string with an empty default, so a label without a Tag
                        ' clears nothing.
                        Dim key As String = Core.ReplaceNullValueAsString(lblFreeArea.Tag, String.Empty)
                        If Not Core.IsNullOrWhiteSpace(key) Then
                            uc.MappingItem(key) = String.Empty
                            lblFreeArea.Text = String.Empty
                        End If

                        ' Copies the first row's literal text; this may raise the target row's
                        ' TextChanged, which stops at the guard at the top of this method.
                        DirectCast(uc.lsttxtFreeArea(index), TextBox).Text = value
                    Case EditType.CheckedChanged
                        ' Copies the current state of the first row's box at the same index rather
                        ' than toggling, so repeated clicks keep the rows in step.
                        DirectCast(uc.lstchkItemBreak(index), CheckBoxEx).Checked = DirectCast(Me.lstchkItemBreak(index), CheckBoxEx).Checked
                    Case EditType.Font
                        '17.05.08 change start ----------------
                        uc.fontName = Me.fontName
                        ' The target row's summary is rebuilt by its own ComplexFontInfo rather
                        ' than copied from this row's txtFont.
                        uc.fontSize = Me.fontSize
                        uc.fontBold = Me.fontBold
                        uc.fontItalic = Me.fontItalic
                        uc.fontUnderline = Me.fontUnderline

                        'display font info
                        uc.ComplexFontInfo()
                        '17.05.08 change end ----------------

                    Case EditType.Clear
                        ' Same clearing as the Leteral branch, except the text box is emptied
                        ' instead of receiving text.
                        Dim lblFreeArea As Label = DirectCast(uc.lstlblFreeArea(index), Label)
                        Dim key As String = Core.ReplaceNullValueAsString(lblFreeArea.Tag, String.Empty)
                        If Not Core.IsNullOrWhiteSpace(key) Then
                            uc.MappingItem(key) = String.Empty
                            lblFreeArea.Text = String.Empty
                        End If
                        DirectCast(uc.lsttxtFreeArea(index), TextBox).Text = String.Empty
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Emptying the text box first matters: that change runs txtFreeArea_TextChanged, which clears
    ''' this area's label and mapping and pushes an empty literal to the group, so the new label and
    ''' mapping must be set afterwards. The text box stays disabled while a mapping is shown.
    ''' </summary>
    Private Sub DragAndDropAction(ByVal value As String, ByVal index As Integer)
        DirectCast(Me.lsttxtFreeArea(index), TextBox).Text = String.Empty
        DirectCast(Me.lsttxtFreeArea(index), TextBox).Enabled = False
        Dim lblFreeArea As Label = DirectCast(Me.lstlblFreeArea(index), Label)
        ' Example: "Title,col" shows "Title" and stores "col" under the label's Tag; parts after
        ' the second comma are ignored, and a string without a comma only empties and disables the
        ' text box.
        Dim values() As String = value.Split(","c)
        If values IsNot Nothing AndAlso values.Length >= 2 Then
            lblFreeArea.Text = values(0)
            If lblFreeArea.Tag IsNot Nothing AndAlso Me.MappingItem.ContainsKey(lblFreeArea.Tag.ToString()) Then
                Me.MappingItem(lblFreeArea.Tag.ToString()) = values(1)
            End If
        End If

        ' Pushed to the group even when the string had fewer than two parts.
        Me.ChangeOtherGroupValue(value, index, EditType.ColumnMapping)
    End Sub

    ''' <summary>
    ''' Double-clicking a filled label removes its mapping and reopens the text box for typing; an
    ''' empty label does nothing.
    ''' </summary>
    Private Sub lblFreeArea_DoubleClick(ByVal eventSender As Object, ByVal eventArgs As System.EventArgs) Handles _
        lblFreeArea0.DoubleClick, lblFreeArea1.DoubleClick, lblFreeArea2.DoubleClick, lblFreeArea3.DoubleClick
        Dim Index As Integer = 0

        If Not (CType(eventSender, Label).Text.Equals("")) Then
            CType(eventSender, Label).Text = ""
            ''Find the Label index
            Index = 0
            ' The position is found by control Name in the label list and then used for the
            ' parallel text box list.
            For Each ctrl As Control In Me.lstlblFreeArea
                If ctrl.Name.Equals(CType(eventSender, Label).Name) Then
                    Exit For
                End If
                Index = Index + 1
            Next
            'The title area is removed, and a text area is effective

            '2008/10/01 fix start
            DirectCast(Me.lsttxtFreeArea.Item(Index), TextBox).Enabled = True
            ' Clears the mapping value under the label's Tag; the label text was already emptied
            ' above.
            Dim lblFreeArea As Label = DirectCast(Me.lstlblFreeArea(Index), Label)
            If lblFreeArea.Tag IsNot Nothing AndAlso Me.MappingItem.ContainsKey(lblFreeArea.Tag.ToString()) Then
                Me.MappingItem(lblFreeArea.Tag.ToString()) = String.Empty
                lblFreeArea.Text = String.Empty
            End If
            ' The other rows in the group lose the same area's mapping and text.
            Me.ChangeOtherGroupValue(Nothing, Index, EditType.Clear)
            '2008/10/01 fix end
        End If
    End Sub

    Private Sub lblFreeArea_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles _
        lblFreeArea0.DragDrop, lblFreeArea1.DragDrop, lblFreeArea2.DragDrop, lblFreeArea3.DragDrop
        ' DragEnter allows a drop only when text data is present, which GetData(Text) relies on
        ' here.
        Dim values As String = e.Data.GetData(DataFormats.Text).ToString()
        Dim index As Integer = 0
        ' Matched by reference; if the sender is not in the list, index stays 0.
        For i As Integer = 0 To Me.lstlblFreeArea.Count - 1
            If Me.lstlblFreeArea.Item(i).Equals(sender) Then
                index = i
                Exit For
            End If
        Next
        ' Label, text box and panel drops all share this path, so an area behaves the same
        ' whichever of its controls receives the drop.
        Me.DragAndDropAction(values, index)
    End Sub


    Private Sub FreeArea_DragEnter(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.DragEventArgs) Handles _
        lblFreeArea0.DragEnter, lblFreeArea1.DragEnter, lblFreeArea2.DragEnter, lblFreeArea3.DragEnter,
        txtFreeArea0.DragEnter, txtFreeArea1.DragEnter, txtFreeArea2.DragEnter, txtFreeArea3.DragEnter,
        pnlFreeArea0.DragEnter, pnlFreeArea1.DragEnter, pnlFreeArea2.DragEnter, pnlFreeArea3.DragEnter
        ' Only text data is accepted on all twelve area controls; the drop handlers then split
        ' that text at commas.
        If eventArgs.Data.GetDataPresent(DataFormats.Text) Then
            eventArgs.Effect = DragDropEffects.Copy
        Else
            eventArgs.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub txtFreeArea_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles _
        txtFreeArea0.KeyPress, txtFreeArea1.KeyPress, txtFreeArea2.KeyPress, txtFreeArea3.KeyPress

        Dim wKeyAscii As Integer
        Dim Index As Integer = 0

        ' The position is matched by control Name so the label at the same index can be checked
        ' below.
        For Each ctrl As Control In Me.lsttxtFreeArea
            If ctrl.Name.Equals(CType(eventSender, TextBox).Name) Then
                Exit For
            End If
            Index = Index + 1
        Next

        'Change the convert input code into the code acquisition
        wKeyAscii = Asc(eventArgs.KeyChar)

        'Come Enter key, Change the convert input code into the code acquisition
        If wKeyAscii = 13 Then
            ' Enter is turned into code 0 so it is discarded.
            wKeyAscii = 0
        End If

        'The title area is set, and the X,Y coordinates of the text area are disregarded
        If CType(Me.lstlblFreeArea(Index), Label).Text <> "" Then
            ' While an area shows a mapped label, every key is discarded, so a mapping and typed
            ' text never coexist through the keyboard.
            wKeyAscii = 0
        End If


        'Change the convert input code into the code acquisition
        eventArgs.KeyChar = Chr(wKeyAscii)
        ' Code 0 marks the key as handled, so the text box ignores it.
        If wKeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub txtFreeArea_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles _
        txtFreeArea0.DragDrop, txtFreeArea1.DragDrop, txtFreeArea2.DragDrop, txtFreeArea3.DragDrop
        Dim values As String = e.Data.GetData(DataFormats.Text).ToString()
        Dim index As Integer = 0
        ' Same reference match as the label drop; an unmatched sender falls back to area 0.
        For i As Integer = 0 To Me.lsttxtFreeArea.Count - 1
            If Me.lsttxtFreeArea.Item(i).Equals(sender) Then
                index = i
                Exit For
            End If
        Next
        DragAndDropAction(values, index)
    End Sub

    Private Sub picFreeArea_DragDrop(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles _
        pnlFreeArea0.DragDrop, pnlFreeArea1.DragDrop, pnlFreeArea2.DragDrop, pnlFreeArea3.DragDrop
        Dim values As String = e.Data.GetData(DataFormats.Text).ToString()
        Dim index As Integer = 0
        ' Panel drops use the same area position as the label and the text box.
        For i As Integer = 0 To Me.lstpnlFreeArea.Count - 1
            If Me.lstpnlFreeArea.Item(i).Equals(sender) Then
                index = i
                Exit For
            End If
        Next
        Me.DragAndDropAction(values, index)
    End Sub

    Private Sub txtFreeArea_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        txtFreeArea0.TextChanged, txtFreeArea1.TextChanged, txtFreeArea2.TextChanged, txtFreeArea3.TextChanged
        ' Any change of the text, whether typed or set by code, ends the area's mapping: its label
        ' and MappingItem entry are emptied.
        Dim senderControl As Control = CType(sender, Control)
        Dim index As Integer = 0
        For Each ctrlOfLst As Control In Me.lsttxtFreeArea
            'If target textbox is found, break.
            If ctrlOfLst.Name.Equals(senderControl.Name) Then
                Exit For
            End If
            index = index + 1
        Next

        Dim lblFreeArea As Label = DirectCast(Me.lstlblFreeArea(index), Label)
        If lblFreeArea.Tag IsNot Nothing AndAlso Me.MappingItem.ContainsKey(lblFreeArea.Tag.ToString()) Then
            Me.MappingItem(lblFreeArea.Tag.ToString()) = String.Empty
            lblFreeArea.Text = String.Empty
        End If

        ' Pushes the current text to the group, including the empty text left by a drop or a
        ' clear.
        Me.ChangeOtherGroupValue(DirectCast(Me.lsttxtFreeArea(index), TextBox).Text, index, EditType.Leteral)
    End Sub

    Private Sub chkItemBreak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        chkItemBreak0.Click, chkItemBreak1.Click, chkItemBreak2.Click
        Dim senderControl As Control = CType(sender, Control)
        Dim Index As Integer = 0
        ' Position among the three break boxes, 0 to 2, which matches the index used by the
        ' CheckedChanged branch.
        For Each control2 As Control In Me.lstchkItemBreak
            If control2.Name.Equals(senderControl.Name) Then
                Exit For
            End If
            Index = Index + 1
        Next

        ' Pushes this box's checked state to the box at the same index on the other rows of the
        ' group.
        Me.ChangeOtherGroupValue(Nothing, Index, EditType.CheckedChanged)
    End Sub


End Class
