<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucSetFreeItem
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.chkItemEdit = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx()
        Me.lblFreeItemNM = New System.Windows.Forms.Label()
        Me.pnlFreeArea0 = New System.Windows.Forms.Panel()
        Me.txtFreeArea0 = New System.Windows.Forms.TextBox()
        Me.lblFreeArea0 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.chkItemBreak0 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.chkItemBreak1 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx()
        Me.pnlFreeArea1 = New System.Windows.Forms.Panel()
        Me.txtFreeArea1 = New System.Windows.Forms.TextBox()
        Me.lblFreeArea1 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.chkItemBreak2 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx()
        Me.pnlFreeArea2 = New System.Windows.Forms.Panel()
        Me.txtFreeArea2 = New System.Windows.Forms.TextBox()
        Me.lblFreeArea2 = New System.Windows.Forms.Label()
        Me.pnlFreeArea3 = New System.Windows.Forms.Panel()
        Me.txtFreeArea3 = New System.Windows.Forms.TextBox()
        Me.lblFreeArea3 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.btnShowFont = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.txtFont = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.FontDialog1 = New System.Windows.Forms.FontDialog()
        Me.Panel3.SuspendLayout()
        Me.pnlFreeArea0.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.pnlFreeArea1.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.pnlFreeArea2.SuspendLayout()
        Me.pnlFreeArea3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.btnShowFont, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFont, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.chkItemEdit)
        Me.Panel3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Panel3.Location = New System.Drawing.Point(85, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel3.Size = New System.Drawing.Size(42, 65)
        Me.Panel3.TabIndex = 81
        '
        'chkItemEdit
        '
        Me.chkItemEdit.AutoSize = True
        Me.chkItemEdit.Group = CType(0, jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey)
        Me.chkItemEdit.GuideText = Nothing
        Me.chkItemEdit.Location = New System.Drawing.Point(14, 25)
        Me.chkItemEdit.Name = "chkItemEdit"
        Me.chkItemEdit.Size = New System.Drawing.Size(15, 14)
        Me.chkItemEdit.TabIndex = 84
        Me.chkItemEdit.UseVisualStyleBackColor = True
        Me.chkItemEdit.Value = False
        '
        'lblFreeItemNM
        '
        Me.lblFreeItemNM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFreeItemNM.Location = New System.Drawing.Point(0, 0)
        Me.lblFreeItemNM.Name = "lblFreeItemNM"
        Me.lblFreeItemNM.Size = New System.Drawing.Size(86, 65)
        Me.lblFreeItemNM.TabIndex = 83
        Me.lblFreeItemNM.Text = "項目名"
        Me.lblFreeItemNM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlFreeArea0
        '
        Me.pnlFreeArea0.AllowDrop = True
        Me.pnlFreeArea0.BackColor = System.Drawing.SystemColors.Control
        Me.pnlFreeArea0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFreeArea0.Controls.Add(Me.txtFreeArea0)
        Me.pnlFreeArea0.Controls.Add(Me.lblFreeArea0)
        Me.pnlFreeArea0.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFreeArea0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pnlFreeArea0.Location = New System.Drawing.Point(126, 0)
        Me.pnlFreeArea0.Name = "pnlFreeArea0"
        Me.pnlFreeArea0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlFreeArea0.Size = New System.Drawing.Size(90, 65)
        Me.pnlFreeArea0.TabIndex = 81
        '
        'txtFreeArea0
        '
        Me.txtFreeArea0.AcceptsReturn = True
        Me.txtFreeArea0.AllowDrop = True
        Me.txtFreeArea0.BackColor = System.Drawing.SystemColors.Window
        Me.txtFreeArea0.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFreeArea0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFreeArea0.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtFreeArea0.Location = New System.Drawing.Point(3, 22)
        Me.txtFreeArea0.MaxLength = 100
        Me.txtFreeArea0.Multiline = True
        Me.txtFreeArea0.Name = "txtFreeArea0"
        Me.txtFreeArea0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFreeArea0.Size = New System.Drawing.Size(80, 34)
        Me.txtFreeArea0.TabIndex = 85
        '
        'lblFreeArea0
        '
        Me.lblFreeArea0.AllowDrop = True
        Me.lblFreeArea0.BackColor = System.Drawing.Color.Transparent
        Me.lblFreeArea0.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFreeArea0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFreeArea0.Location = New System.Drawing.Point(3, 7)
        Me.lblFreeArea0.Name = "lblFreeArea0"
        Me.lblFreeArea0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFreeArea0.Size = New System.Drawing.Size(79, 12)
        Me.lblFreeArea0.TabIndex = 84
        Me.lblFreeArea0.Text = "○○○○○○"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.chkItemBreak0)
        Me.Panel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Panel2.Location = New System.Drawing.Point(215, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel2.Size = New System.Drawing.Size(42, 65)
        Me.Panel2.TabIndex = 84
        '
        'chkItemBreak0
        '
        Me.chkItemBreak0.AutoSize = True
        Me.chkItemBreak0.Group = CType(0, jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey)
        Me.chkItemBreak0.GuideText = Nothing
        Me.chkItemBreak0.Location = New System.Drawing.Point(13, 25)
        Me.chkItemBreak0.Name = "chkItemBreak0"
        Me.chkItemBreak0.Size = New System.Drawing.Size(15, 14)
        Me.chkItemBreak0.TabIndex = 84
        Me.chkItemBreak0.UseVisualStyleBackColor = True
        Me.chkItemBreak0.Value = False
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.SystemColors.Control
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.chkItemBreak1)
        Me.Panel5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Panel5.Location = New System.Drawing.Point(344, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel5.Size = New System.Drawing.Size(42, 65)
        Me.Panel5.TabIndex = 86
        '
        'chkItemBreak1
        '
        Me.chkItemBreak1.AutoSize = True
        Me.chkItemBreak1.Group = CType(0, jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey)
        Me.chkItemBreak1.GuideText = Nothing
        Me.chkItemBreak1.Location = New System.Drawing.Point(13, 25)
        Me.chkItemBreak1.Name = "chkItemBreak1"
        Me.chkItemBreak1.Size = New System.Drawing.Size(15, 14)
        Me.chkItemBreak1.TabIndex = 84
        Me.chkItemBreak1.UseVisualStyleBackColor = True
        Me.chkItemBreak1.Value = False
        '
        'pnlFreeArea1
        '
        Me.pnlFreeArea1.AllowDrop = True
        Me.pnlFreeArea1.BackColor = System.Drawing.SystemColors.Control
        Me.pnlFreeArea1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFreeArea1.Controls.Add(Me.txtFreeArea1)
        Me.pnlFreeArea1.Controls.Add(Me.lblFreeArea1)
        Me.pnlFreeArea1.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFreeArea1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pnlFreeArea1.Location = New System.Drawing.Point(255, 0)
        Me.pnlFreeArea1.Name = "pnlFreeArea1"
        Me.pnlFreeArea1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlFreeArea1.Size = New System.Drawing.Size(90, 65)
        Me.pnlFreeArea1.TabIndex = 85
        '
        'txtFreeArea1
        '
        Me.txtFreeArea1.AcceptsReturn = True
        Me.txtFreeArea1.AllowDrop = True
        Me.txtFreeArea1.BackColor = System.Drawing.SystemColors.Window
        Me.txtFreeArea1.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFreeArea1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFreeArea1.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtFreeArea1.Location = New System.Drawing.Point(3, 22)
        Me.txtFreeArea1.MaxLength = 100
        Me.txtFreeArea1.Multiline = True
        Me.txtFreeArea1.Name = "txtFreeArea1"
        Me.txtFreeArea1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFreeArea1.Size = New System.Drawing.Size(80, 34)
        Me.txtFreeArea1.TabIndex = 85
        '
        'lblFreeArea1
        '
        Me.lblFreeArea1.AllowDrop = True
        Me.lblFreeArea1.BackColor = System.Drawing.Color.Transparent
        Me.lblFreeArea1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFreeArea1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFreeArea1.Location = New System.Drawing.Point(3, 7)
        Me.lblFreeArea1.Name = "lblFreeArea1"
        Me.lblFreeArea1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFreeArea1.Size = New System.Drawing.Size(79, 12)
        Me.lblFreeArea1.TabIndex = 84
        Me.lblFreeArea1.Text = "○○○○○○"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.SystemColors.Control
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel7.Controls.Add(Me.chkItemBreak2)
        Me.Panel7.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Panel7.Location = New System.Drawing.Point(473, 0)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel7.Size = New System.Drawing.Size(42, 65)
        Me.Panel7.TabIndex = 88
        '
        'chkItemBreak2
        '
        Me.chkItemBreak2.AutoSize = True
        Me.chkItemBreak2.Group = CType(0, jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey)
        Me.chkItemBreak2.GuideText = Nothing
        Me.chkItemBreak2.Location = New System.Drawing.Point(13, 25)
        Me.chkItemBreak2.Name = "chkItemBreak2"
        Me.chkItemBreak2.Size = New System.Drawing.Size(15, 14)
        Me.chkItemBreak2.TabIndex = 84
        Me.chkItemBreak2.UseVisualStyleBackColor = True
        Me.chkItemBreak2.Value = False
        '
        'pnlFreeArea2
        '
        Me.pnlFreeArea2.AllowDrop = True
        Me.pnlFreeArea2.BackColor = System.Drawing.SystemColors.Control
        Me.pnlFreeArea2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFreeArea2.Controls.Add(Me.txtFreeArea2)
        Me.pnlFreeArea2.Controls.Add(Me.lblFreeArea2)
        Me.pnlFreeArea2.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFreeArea2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pnlFreeArea2.Location = New System.Drawing.Point(384, 0)
        Me.pnlFreeArea2.Name = "pnlFreeArea2"
        Me.pnlFreeArea2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlFreeArea2.Size = New System.Drawing.Size(90, 65)
        Me.pnlFreeArea2.TabIndex = 87
        '
        'txtFreeArea2
        '
        Me.txtFreeArea2.AcceptsReturn = True
        Me.txtFreeArea2.AllowDrop = True
        Me.txtFreeArea2.BackColor = System.Drawing.SystemColors.Window
        Me.txtFreeArea2.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFreeArea2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFreeArea2.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtFreeArea2.Location = New System.Drawing.Point(3, 22)
        Me.txtFreeArea2.MaxLength = 100
        Me.txtFreeArea2.Multiline = True
        Me.txtFreeArea2.Name = "txtFreeArea2"
        Me.txtFreeArea2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFreeArea2.Size = New System.Drawing.Size(80, 34)
        Me.txtFreeArea2.TabIndex = 85
        '
        'lblFreeArea2
        '
        Me.lblFreeArea2.AllowDrop = True
        Me.lblFreeArea2.BackColor = System.Drawing.Color.Transparent
        Me.lblFreeArea2.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFreeArea2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFreeArea2.Location = New System.Drawing.Point(3, 7)
        Me.lblFreeArea2.Name = "lblFreeArea2"
        Me.lblFreeArea2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFreeArea2.Size = New System.Drawing.Size(79, 12)
        Me.lblFreeArea2.TabIndex = 84
        Me.lblFreeArea2.Text = "○○○○○○"
        '
        'pnlFreeArea3
        '
        Me.pnlFreeArea3.AllowDrop = True
        Me.pnlFreeArea3.BackColor = System.Drawing.SystemColors.Control
        Me.pnlFreeArea3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlFreeArea3.Controls.Add(Me.txtFreeArea3)
        Me.pnlFreeArea3.Controls.Add(Me.lblFreeArea3)
        Me.pnlFreeArea3.Cursor = System.Windows.Forms.Cursors.Default
        Me.pnlFreeArea3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.pnlFreeArea3.Location = New System.Drawing.Point(514, 0)
        Me.pnlFreeArea3.Name = "pnlFreeArea3"
        Me.pnlFreeArea3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.pnlFreeArea3.Size = New System.Drawing.Size(90, 65)
        Me.pnlFreeArea3.TabIndex = 89
        '
        'txtFreeArea3
        '
        Me.txtFreeArea3.AcceptsReturn = True
        Me.txtFreeArea3.AllowDrop = True
        Me.txtFreeArea3.BackColor = System.Drawing.SystemColors.Window
        Me.txtFreeArea3.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFreeArea3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFreeArea3.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.txtFreeArea3.Location = New System.Drawing.Point(3, 22)
        Me.txtFreeArea3.MaxLength = 100
        Me.txtFreeArea3.Multiline = True
        Me.txtFreeArea3.Name = "txtFreeArea3"
        Me.txtFreeArea3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFreeArea3.Size = New System.Drawing.Size(80, 34)
        Me.txtFreeArea3.TabIndex = 85
        '
        'lblFreeArea3
        '
        Me.lblFreeArea3.AllowDrop = True
        Me.lblFreeArea3.BackColor = System.Drawing.Color.Transparent
        Me.lblFreeArea3.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFreeArea3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFreeArea3.Location = New System.Drawing.Point(3, 7)
        Me.lblFreeArea3.Name = "lblFreeArea3"
        Me.lblFreeArea3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblFreeArea3.Size = New System.Drawing.Size(79, 12)
        Me.lblFreeArea3.TabIndex = 84
        Me.lblFreeArea3.Text = "○○○○○○"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Control
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.btnShowFont)
        Me.Panel4.Controls.Add(Me.txtFont)
        Me.Panel4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Panel4.Location = New System.Drawing.Point(602, 0)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel4.Size = New System.Drawing.Size(207, 65)
        Me.Panel4.TabIndex = 90
        '
        'btnShowFont
        '
        Me.btnShowFont.Assembly = ""
        Me.btnShowFont.Group = CType(0, jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey)
        Me.btnShowFont.GuideText = Nothing
        Me.btnShowFont.Location = New System.Drawing.Point(162, 22)
        Me.btnShowFont.Method = ""
        Me.btnShowFont.Name = "btnShowFont"
        Me.btnShowFont.Size = New System.Drawing.Size(29, 23)
        Me.btnShowFont.TabIndex = 91
        Me.btnShowFont.Text = "..."
        Me.btnShowFont.UseVisualStyleBackColor = True
        Me.btnShowFont.Value = Nothing
        '
        'txtFont
        '
        Me.txtFont.AllowSpace = False
        Me.txtFont.BackColor = System.Drawing.Color.White
        Me.txtFont.BgColor = System.Drawing.Color.White
        Me.txtFont.Enabled = False
        Me.txtFont.FocusColor = System.Drawing.Color.White
        Me.txtFont.Format = Nothing
        Me.txtFont.Group = CType(0, jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey)
        Me.txtFont.GuideText = Nothing
        Me.txtFont.HighLightText = True
        Me.txtFont.IsRequired = False
        Me.txtFont.LinkLabelControl = Nothing
        Me.txtFont.Location = New System.Drawing.Point(3, 24)
        Me.txtFont.Name = "txtFont"
        Me.txtFont.Size = New System.Drawing.Size(153, 19)
        Me.txtFont.TabIndex = 0
        Me.txtFont.Value = ""
        '
        'ucSetFreeItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.pnlFreeArea3)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.pnlFreeArea2)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.pnlFreeArea1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lblFreeItemNM)
        Me.Controls.Add(Me.pnlFreeArea0)
        Me.Controls.Add(Me.Panel3)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "ucSetFreeItem"
        Me.Size = New System.Drawing.Size(809, 65)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.pnlFreeArea0.ResumeLayout(False)
        Me.pnlFreeArea0.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.pnlFreeArea1.ResumeLayout(False)
        Me.pnlFreeArea1.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.pnlFreeArea2.ResumeLayout(False)
        Me.pnlFreeArea2.PerformLayout()
        Me.pnlFreeArea3.ResumeLayout(False)
        Me.pnlFreeArea3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.btnShowFont, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFont, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents lblFreeItemNM As System.Windows.Forms.Label
    Friend WithEvents chkItemEdit As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Public WithEvents pnlFreeArea0 As System.Windows.Forms.Panel
    Public WithEvents txtFreeArea0 As System.Windows.Forms.TextBox
    Public WithEvents lblFreeArea0 As System.Windows.Forms.Label
    Friend WithEvents chkItemBreak0 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Public WithEvents Panel2 As System.Windows.Forms.Panel
    Public WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents chkItemBreak1 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Public WithEvents pnlFreeArea1 As System.Windows.Forms.Panel
    Public WithEvents txtFreeArea1 As System.Windows.Forms.TextBox
    Public WithEvents lblFreeArea1 As System.Windows.Forms.Label
    Public WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents chkItemBreak2 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.CheckBoxEx
    Public WithEvents pnlFreeArea2 As System.Windows.Forms.Panel
    Public WithEvents txtFreeArea2 As System.Windows.Forms.TextBox
    Public WithEvents lblFreeArea2 As System.Windows.Forms.Label
    Public WithEvents pnlFreeArea3 As System.Windows.Forms.Panel
    Public WithEvents txtFreeArea3 As System.Windows.Forms.TextBox
    Public WithEvents lblFreeArea3 As System.Windows.Forms.Label
    Public WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents btnShowFont As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents txtFont As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents FontDialog1 As System.Windows.Forms.FontDialog

End Class
