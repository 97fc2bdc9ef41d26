<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm420107M28P01V01_S02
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
        Me.rdoComplexEdit = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx()
        Me.rdoSimpleEdit = New jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx()
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnOk, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Assembly = ""
        Me.btnCancel.CanCustomilze = True
        Me.btnCancel.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.btnCancel.GuideText = Nothing
        Me.btnCancel.Location = New System.Drawing.Point(136, 87)
        Me.btnCancel.Method = ""
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Parameter = ""
        Me.btnCancel.Size = New System.Drawing.Size(75, 28)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.TabStop = False
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = True
        Me.btnCancel.Value = Nothing
        '
        'btnOk
        '
        Me.btnOk.Assembly = ""
        Me.btnOk.CanCustomilze = True
        Me.btnOk.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.btnOk.GuideText = Nothing
        Me.btnOk.Location = New System.Drawing.Point(55, 87)
        Me.btnOk.Method = ""
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Parameter = ""
        Me.btnOk.Size = New System.Drawing.Size(75, 28)
        Me.btnOk.TabIndex = 3
        Me.btnOk.TabStop = False
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        Me.btnOk.Value = Nothing
        '
        'rdoComplexEdit
        '
        Me.rdoComplexEdit.AutoSize = True
        Me.rdoComplexEdit.CanCustomilze = True
        Me.rdoComplexEdit.Font = New System.Drawing.Font("MS UI Gothic", 10.0!)
        Me.rdoComplexEdit.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdoComplexEdit.GuideText = Nothing
        Me.rdoComplexEdit.Location = New System.Drawing.Point(33, 54)
        Me.rdoComplexEdit.Name = "rdoComplexEdit"
        Me.rdoComplexEdit.Size = New System.Drawing.Size(81, 18)
        Me.rdoComplexEdit.TabIndex = 2
        Me.rdoComplexEdit.TabStop = True
        Me.rdoComplexEdit.Text = "詳細編集"
        Me.rdoComplexEdit.UseVisualStyleBackColor = True
        Me.rdoComplexEdit.Value = False
        '
        'rdoSimpleEdit
        '
        Me.rdoSimpleEdit.AutoSize = True
        Me.rdoSimpleEdit.CanCustomilze = True
        Me.rdoSimpleEdit.Font = New System.Drawing.Font("MS UI Gothic", 10.0!)
        Me.rdoSimpleEdit.Group = jp.pelrora.LabelPrintClient.Z01I01V01.Controls.GroupKey.None
        Me.rdoSimpleEdit.GuideText = Nothing
        Me.rdoSimpleEdit.Location = New System.Drawing.Point(33, 30)
        Me.rdoSimpleEdit.Name = "rdoSimpleEdit"
        Me.rdoSimpleEdit.Size = New System.Drawing.Size(81, 18)
        Me.rdoSimpleEdit.TabIndex = 1
        Me.rdoSimpleEdit.TabStop = True
        Me.rdoSimpleEdit.Text = "簡易編集"
        Me.rdoSimpleEdit.UseVisualStyleBackColor = True
        Me.rdoSimpleEdit.Value = False
        '
        'Frm420107M28P01V01_S02
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(257, 133)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.rdoComplexEdit)
        Me.Controls.Add(Me.rdoSimpleEdit)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm420107M28P01V01_S02"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "送り状編集モード選択"
        CType(Me.btnCancel, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnOk, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents rdoSimpleEdit As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents rdoComplexEdit As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.RadioButtonEx
    Friend WithEvents btnCancel As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
    Friend WithEvents btnOk As jp.pelrora.LabelPrintClient.Z01I01V01.Controls.FunctionButton
End Class
