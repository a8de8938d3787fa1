<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAbsentCond
#Region "Windows フォーム デザイナーで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()

		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		Try
			If Disposing Then
				If Not components Is Nothing Then
					components.Dispose()
				End If
			End If
		Finally
			MyBase.Dispose(Disposing)
		End Try
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public WithEvents Label0 As System.Windows.Forms.Label
	Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
	Public WithEvents btnOK As System.Windows.Forms.Button
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents cmbLimit As System.Windows.Forms.ComboBox
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.Label0 = New System.Windows.Forms.Label
		Me.DataGridView1 = New DataGridViewKey
		Me.btnOK = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.Label1 = New System.Windows.Forms.Label
		Me.Text1 = New System.Windows.Forms.TextBox
		Me.cmbLimit = New System.Windows.Forms.ComboBox
		CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.Label0.AutoSize = True
		Me.Label0.BackColor = System.Drawing.SystemColors.Control
		Me.Label0.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label0.Location = New System.Drawing.Point(10, 15)
		Me.Label0.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label0.Name = "Label0"
		Me.Label0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label0.Size = New System.Drawing.Size(67, 15)
		Me.Label0.TabIndex = 6
		Me.Label0.Text = "提出期限"
		Me.DataGridView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.DataGridView1.Location = New System.Drawing.Point(13, 59)
		Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
		Me.DataGridView1.Name = "DataGridView1"
		Me.DataGridView1.RowTemplate.Height = 21
		Me.DataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.DataGridView1.Size = New System.Drawing.Size(223, 128)
		Me.DataGridView1.TabIndex = 1
		Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnOK.BackColor = System.Drawing.SystemColors.Control
		Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnOK.Location = New System.Drawing.Point(13, 212)
		Me.btnOK.Margin = New System.Windows.Forms.Padding(4)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnOK.Size = New System.Drawing.Size(97, 41)
		Me.btnOK.TabIndex = 3
		Me.btnOK.Text = "OK"
		Me.btnOK.UseVisualStyleBackColor = False
		Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
		Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCancel.Location = New System.Drawing.Point(139, 212)
		Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCancel.Size = New System.Drawing.Size(97, 41)
		Me.btnCancel.TabIndex = 4
		Me.btnCancel.Text = "キャンセル"
		Me.btnCancel.UseVisualStyleBackColor = False
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label1.Location = New System.Drawing.Point(160, 15)
		Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(45, 15)
		Me.Label1.TabIndex = 12
		Me.Label1.Text = "前まで"
		Me.Text1.AcceptsReturn = True
		Me.Text1.Location = New System.Drawing.Point(70, 112)
		Me.Text1.Margin = New System.Windows.Forms.Padding(4)
		Me.Text1.Name = "Text1"
		Me.Text1.Size = New System.Drawing.Size(64, 22)
		Me.Text1.TabIndex = 2
		Me.Text1.Text = "Text1"
		Me.Text1.Visible = False
		Me.cmbLimit.BackColor = System.Drawing.SystemColors.Window
		Me.cmbLimit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmbLimit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cmbLimit.ForeColor = System.Drawing.SystemColors.WindowText
		Me.cmbLimit.Location = New System.Drawing.Point(85, 12)
		Me.cmbLimit.Margin = New System.Windows.Forms.Padding(4)
		Me.cmbLimit.Name = "cmbLimit"
		Me.cmbLimit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmbLimit.Size = New System.Drawing.Size(67, 23)
		Me.cmbLimit.TabIndex = 0
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(256, 270)
		Me.Controls.Add(Me.cmbLimit)
		Me.Controls.Add(Me.Text1)
		Me.Controls.Add(Me.Label1)
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.btnCancel)
		Me.Controls.Add(Me.DataGridView1)
		Me.Controls.Add(Me.Label0)
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FormAbsentCond"
		Me.Text = "不在届の設定"
		CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
