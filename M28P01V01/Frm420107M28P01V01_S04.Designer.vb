<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm420107M28P01V01_S04
    Inherits jp.pelrora.LabelPrintClient.Z01I01V01.Forms.BaseSubForm

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnCancel = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.btnOk = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.lblKokyaku = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.txtShohinNum = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.LabelEx1 = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.SetSu = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnOk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKokyaku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtShohinNum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SetSu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Assembly = ""
        Me.btnCancel.CanCustomilze = True
        Me.btnCancel.Group = CType(0, Short)
        Me.btnCancel.GuideText = Nothing
        Me.btnCancel.Location = New System.Drawing.Point(178, 75)
        Me.btnCancel.Method = ""
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Parameter = ""
        Me.btnCancel.Size = New System.Drawing.Size(75, 28)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Value = Nothing
        '
        'btnOk
        '
        Me.btnOk.Assembly = ""
        Me.btnOk.CanCustomilze = True
        Me.btnOk.Group = CType(0, Short)
        Me.btnOk.GuideText = Nothing
        Me.btnOk.Location = New System.Drawing.Point(68, 75)
        Me.btnOk.Method = ""
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Parameter = ""
        Me.btnOk.Size = New System.Drawing.Size(75, 28)
        Me.btnOk.TabIndex = 2
        Me.btnOk.TabStop = False
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        Me.btnOk.Value = Nothing
        '
        'lblKokyaku
        '
        Me.lblKokyaku.AutoSize = True
        Me.lblKokyaku.Font = New System.Drawing.Font("MS UI Gothic", 10.0!)
        Me.lblKokyaku.Group = CType(0, Short)
        Me.lblKokyaku.GuideText = Nothing
        Me.lblKokyaku.Location = New System.Drawing.Point(33, 24)
        Me.lblKokyaku.Name = "lblKokyaku"
        Me.lblKokyaku.Size = New System.Drawing.Size(220, 14)
        Me.lblKokyaku.TabIndex = 104
        Me.lblKokyaku.Text = "新しい商品印字数を入力してください。"
        Me.lblKokyaku.Value = "新しい商品印字数を入力してください。"
        '
        'txtShohinNum
        '
        Me.txtShohinNum.AllowSpace = False
        Me.txtShohinNum.BackColor = System.Drawing.Color.White
        Me.txtShohinNum.BgColor = System.Drawing.Color.White
        Me.txtShohinNum.CanCustomilze = True
        Me.txtShohinNum.FocusColor = System.Drawing.Color.LightBlue
        Me.txtShohinNum.Font = New System.Drawing.Font("MS UI Gothic", 10.0!)
        Me.txtShohinNum.Format = Nothing
        Me.txtShohinNum.Group = CType(1, Short)
        Me.txtShohinNum.GuideText = Nothing
        Me.txtShohinNum.HighLightText = True
        Me.txtShohinNum.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtShohinNum.IsRequired = False
        Me.txtShohinNum.LinkLabelControl = Nothing
        Me.txtShohinNum.Location = New System.Drawing.Point(36, 48)
        Me.txtShohinNum.MaxLength = 3
        Me.txtShohinNum.Name = "txtShohinNum"
        Me.txtShohinNum.Size = New System.Drawing.Size(237, 21)
        Me.txtShohinNum.TabIndex = 1
        Me.txtShohinNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtShohinNum.Value = ""
        '
        'LabelEx1
        '
        Me.LabelEx1.AutoSize = True
        Me.LabelEx1.Font = New System.Drawing.Font("MS UI Gothic", 10.0!)
        Me.LabelEx1.Group = CType(0, Short)
        Me.LabelEx1.GuideText = Nothing
        Me.LabelEx1.Location = New System.Drawing.Point(279, 51)
        Me.LabelEx1.Name = "LabelEx1"
        Me.LabelEx1.Size = New System.Drawing.Size(21, 14)
        Me.LabelEx1.TabIndex = 108
        Me.LabelEx1.Text = "個"
        Me.LabelEx1.Value = "個"
        '
        'SetSu
        '
        Me.SetSu.AllowSpace = False
        Me.SetSu.BackColor = System.Drawing.Color.White
        Me.SetSu.BgColor = System.Drawing.Color.White
        Me.SetSu.CanCustomilze = True
        Me.SetSu.FocusColor = System.Drawing.Color.LightBlue
        Me.SetSu.Font = New System.Drawing.Font("MS UI Gothic", 10.0!)
        Me.SetSu.Format = Nothing
        Me.SetSu.Group = CType(1, Short)
        Me.SetSu.GuideText = Nothing
        Me.SetSu.HighLightText = True
        Me.SetSu.IsRequired = False
        Me.SetSu.LinkLabelControl = Nothing
        Me.SetSu.Location = New System.Drawing.Point(36, 79)
        Me.SetSu.MaxLength = 3
        Me.SetSu.Name = "SetSu"
        Me.SetSu.Size = New System.Drawing.Size(31, 21)
        Me.SetSu.TabIndex = 109
        Me.SetSu.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.SetSu.Value = ""
        Me.SetSu.Visible = False
        '
        'Frm420107M28P01V01_S04
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(334, 119)
        Me.Controls.Add(Me.SetSu)
        Me.Controls.Add(Me.LabelEx1)
        Me.Controls.Add(Me.txtShohinNum)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblKokyaku)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm420107M28P01V01_S04"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "商品印字数入力"
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnOk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKokyaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtShohinNum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LabelEx1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SetSu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents btnOk As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents lblKokyaku As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents txtShohinNum As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText
    Friend WithEvents LabelEx1 As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx
    Friend WithEvents SetSu As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText

End Class
