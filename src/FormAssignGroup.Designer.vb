<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAssignGroup
	Inherits System.Windows.Forms.Form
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
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents btnOK As System.Windows.Forms.Button
	Friend WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents cmbHourE As System.Windows.Forms.ComboBox
	Public WithEvents cmbHourS As System.Windows.Forms.ComboBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Public WithEvents cmbDayS As System.Windows.Forms.ComboBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Public WithEvents cmbDayE As System.Windows.Forms.ComboBox
	Friend WithEvents Label6 As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.cmbHourE = New System.Windows.Forms.ComboBox
        Me.cmbHourS = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.cmbDayS = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.cmbDayE = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 15)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(489, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "選択した100人の教師時間表において、、下記時間帯の自由コマを引き抜きます。"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(37, 145)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(97, 41)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(176, 145)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 41)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'cmbHourE
        '
        Me.cmbHourE.BackColor = System.Drawing.SystemColors.Window
        Me.cmbHourE.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbHourE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHourE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbHourE.Location = New System.Drawing.Point(421, 52)
        Me.cmbHourE.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbHourE.Name = "cmbHourE"
        Me.cmbHourE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbHourE.Size = New System.Drawing.Size(47, 23)
        Me.cmbHourE.TabIndex = 3
        '
        'cmbHourS
        '
        Me.cmbHourS.BackColor = System.Drawing.SystemColors.Window
        Me.cmbHourS.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbHourS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHourS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbHourS.Location = New System.Drawing.Point(320, 52)
        Me.cmbHourS.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbHourS.Name = "cmbHourS"
        Me.cmbHourS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbHourS.Size = New System.Drawing.Size(47, 23)
        Me.cmbHourS.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(373, 56)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 15)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "限 ～"
        '
        'cmbDayS
        '
        Me.cmbDayS.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDayS.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbDayS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDayS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDayS.Location = New System.Drawing.Point(37, 52)
        Me.cmbDayS.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbDayS.Name = "cmbDayS"
        Me.cmbDayS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbDayS.Size = New System.Drawing.Size(103, 23)
        Me.cmbDayS.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(477, 56)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(22, 15)
        Me.Label4.TabIndex = 40
        Me.Label4.Text = "限"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(37, 100)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(407, 15)
        Me.Label2.TabIndex = 43
        Me.Label2.Text = "ただし、一部分が範囲外となる連続（連結）コマは対象外となります。"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(149, 56)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(22, 15)
        Me.Label5.TabIndex = 44
        Me.Label5.Text = "～"
        '
        'cmbDayE
        '
        Me.cmbDayE.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDayE.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbDayE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDayE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDayE.Location = New System.Drawing.Point(180, 52)
        Me.cmbDayE.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.cmbDayE.Name = "cmbDayE"
        Me.cmbDayE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbDayE.Size = New System.Drawing.Size(103, 23)
        Me.cmbDayE.TabIndex = 1
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(292, 56)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(19, 15)
        Me.Label6.TabIndex = 46
        Me.Label6.Text = "の"
        '
        'FormAssignGroup
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(563, 201)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cmbDayE)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbDayS)
        Me.Controls.Add(Me.cmbHourE)
        Me.Controls.Add(Me.cmbHourS)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAssignGroup"
        Me.Text = "一括修正"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
