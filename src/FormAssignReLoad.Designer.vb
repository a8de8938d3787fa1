<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAssignReLoad
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing AndAlso components IsNot Nothing Then
				components.Dispose()
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents optPart As System.Windows.Forms.RadioButton
    Friend WithEvents optAll As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents cmbDayE As System.Windows.Forms.ComboBox
    Public WithEvents cmbDayS As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.optPart = New System.Windows.Forms.RadioButton()
        Me.optAll = New System.Windows.Forms.RadioButton()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbDayE = New System.Windows.Forms.ComboBox()
        Me.cmbDayS = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(164, 207)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 41)
        Me.btnCancel.TabIndex = 17
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(25, 207)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(97, 41)
        Me.btnOK.TabIndex = 16
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'optPart
        '
        Me.optPart.AutoSize = True
        Me.optPart.Location = New System.Drawing.Point(12, 116)
        Me.optPart.Name = "optPart"
        Me.optPart.Size = New System.Drawing.Size(320, 19)
        Me.optPart.TabIndex = 14
        Me.optPart.Text = "一部分（編集可能な日付の下記範囲を初期化）"
        Me.optPart.UseVisualStyleBackColor = True
        '
        'optAll
        '
        Me.optAll.AutoSize = True
        Me.optAll.Checked = True
        Me.optAll.Location = New System.Drawing.Point(12, 74)
        Me.optAll.Name = "optAll"
        Me.optAll.Size = New System.Drawing.Size(317, 19)
        Me.optAll.TabIndex = 13
        Me.optAll.TabStop = True
        Me.optAll.Text = "すべて（授業計画に基づき、全編集日を初期化）"
        Me.optAll.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(156, 156)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(22, 15)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "～"
        '
        'cmbDayE
        '
        Me.cmbDayE.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDayE.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbDayE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDayE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDayE.Location = New System.Drawing.Point(185, 153)
        Me.cmbDayE.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDayE.Name = "cmbDayE"
        Me.cmbDayE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbDayE.Size = New System.Drawing.Size(103, 23)
        Me.cmbDayE.TabIndex = 19
        '
        'cmbDayS
        '
        Me.cmbDayS.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDayS.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbDayS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDayS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDayS.Location = New System.Drawing.Point(35, 153)
        Me.cmbDayS.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDayS.Name = "cmbDayS"
        Me.cmbDayS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbDayS.Size = New System.Drawing.Size(103, 23)
        Me.cmbDayS.TabIndex = 18
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(319, 45)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "編集中の時間割を初期化します。" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "編集中の時間割で再利用したい日付がある場合は、" & _
            Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "予め［時間割の保存］を行ってください。"
        '
        'FormAssignReLoad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(366, 260)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbDayE)
        Me.Controls.Add(Me.cmbDayS)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.optPart)
        Me.Controls.Add(Me.optAll)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAssignReLoad"
        Me.Text = "時間割の初期化"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
