<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm420107M28P01V01_S01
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
        Me.txtRpxNM = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.EditText()
        Me.lblKokyaku = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.LabelEx()
        Me.btnOk = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        Me.btnCancel = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton()
        CType(Me.txtRpxNM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lblKokyaku, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnOk, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'txtRpxNM
        '
        Me.txtRpxNM.AllowSpace = False
        Me.txtRpxNM.BackColor = System.Drawing.Color.Yellow
        Me.txtRpxNM.BgColor = System.Drawing.Color.Yellow
        Me.txtRpxNM.CanCustomilze = True
        Me.txtRpxNM.FocusColor = System.Drawing.Color.LightBlue
        Me.txtRpxNM.Font = New System.Drawing.Font("MS UI Gothic", 10.0!)
        Me.txtRpxNM.Format = Nothing
        Me.txtRpxNM.Group = CType(1, jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey)
        Me.txtRpxNM.GuideText = Nothing
        Me.txtRpxNM.HighLightText = True
        Me.txtRpxNM.IsRequired = True
        Me.txtRpxNM.LinkLabelControl = Nothing
        Me.txtRpxNM.Location = New System.Drawing.Point(38, 53)
        Me.txtRpxNM.MaxLength = 100
        Me.txtRpxNM.Name = "txtRpxNM"
        Me.txtRpxNM.Size = New System.Drawing.Size(356, 21)
        Me.txtRpxNM.TabIndex = 1
        Me.txtRpxNM.Value = ""
        '
        'lblKokyaku
        '
        Me.lblKokyaku.AutoSize = True
        Me.lblKokyaku.Font = New System.Drawing.Font("MS UI Gothic", 10.0!)
        Me.lblKokyaku.Group = CType(0, jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey)
        Me.lblKokyaku.GuideText = Nothing
        Me.lblKokyaku.Location = New System.Drawing.Point(35, 29)
        Me.lblKokyaku.Name = "lblKokyaku"
        Me.lblKokyaku.Size = New System.Drawing.Size(365, 14)
        Me.lblKokyaku.TabIndex = 5
        Me.lblKokyaku.Text = "標準レイアウトを元にコピーします。送り状名称を入力して下さい。"
        Me.lblKokyaku.Value = "標準レイアウトを元にコピーします。送り状名称を入力して下さい。"
        '
        'btnOk
        '
        Me.btnOk.Assembly = ""
        Me.btnOk.CanCustomilze = True
        Me.btnOk.Group = CType(0, jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey)
        Me.btnOk.GuideText = Nothing
        Me.btnOk.Location = New System.Drawing.Point(102, 81)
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
        'btnCancel
        '
        Me.btnCancel.Assembly = ""
        Me.btnCancel.CanCustomilze = True
        Me.btnCancel.Group = CType(0, jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey)
        Me.btnCancel.GuideText = Nothing
        Me.btnCancel.Location = New System.Drawing.Point(254, 81)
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
        'Frm420107M28P01V01_S01
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(424, 130)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.lblKokyaku)
        Me.Controls.Add(Me.txtRpxNM)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm420107M28P01V01_S01"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "送り状名称入力"
        CType(Me.txtRpxNM, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lblKokyaku, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnOk, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtRpxNM As Z01I01V01.Controls.EditText
    Friend WithEvents lblKokyaku As Z01I01V01.Controls.LabelEx
    Friend WithEvents btnOk As Z01I01V01.Controls.FunctionButton
    Friend WithEvents btnCancel As Z01I01V01.Controls.FunctionButton
End Class
