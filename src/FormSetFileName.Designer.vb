<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormSetFileName
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナーで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナーで必要です。
		InitializeComponent()
	End Sub
	'Form は dispose をオーバーライドして、コンポーネント一覧をクリーンアップします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナーで必要です。
	Private components As System.ComponentModel.IContainer
	Public WithEvents btnDelete As System.Windows.Forms.Button
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnOK As System.Windows.Forms.Button
	Public WithEvents btnSet As System.Windows.Forms.Button
	Public WithEvents txtStart As System.Windows.Forms.TextBox
	Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
	Public WithEvents Label0 As System.Windows.Forms.Label
	'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
	'Windows フォーム デザイナーを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.btnDelete = New System.Windows.Forms.Button
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnOK = New System.Windows.Forms.Button
		Me.btnSet = New System.Windows.Forms.Button
		Me.txtStart = New System.Windows.Forms.TextBox
		Me.DataGridView1 = New DataGridViewKey
		Me.Label0 = New System.Windows.Forms.Label
		Me.Text1 = New System.Windows.Forms.TextBox
		Me.btnInsert = New System.Windows.Forms.Button
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.Panel2 = New System.Windows.Forms.Panel
		Me.Panel3 = New System.Windows.Forms.Panel
		Me.Panel4 = New System.Windows.Forms.Panel
		CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel1.SuspendLayout()
		Me.Panel2.SuspendLayout()
		Me.Panel3.SuspendLayout()
		Me.SuspendLayout()
		'
		'btnDelete
		'
		Me.btnDelete.BackColor = System.Drawing.SystemColors.Control
		Me.btnDelete.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnDelete.Enabled = False
		Me.btnDelete.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnDelete.Location = New System.Drawing.Point(12, 56)
		Me.btnDelete.Name = "btnDelete"
		Me.btnDelete.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnDelete.Size = New System.Drawing.Size(73, 24)
		Me.btnDelete.TabIndex = 4
		Me.btnDelete.Text = "削除"
		Me.btnDelete.UseVisualStyleBackColor = False
		'
		'btnCancel
		'
		Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
		Me.btnCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnCancel.Location = New System.Drawing.Point(397, 17)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnCancel.Size = New System.Drawing.Size(73, 33)
		Me.btnCancel.TabIndex = 9
		Me.btnCancel.Text = "キャンセル"
		Me.btnCancel.UseVisualStyleBackColor = False
		'
		'btnOK
		'
		Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.btnOK.BackColor = System.Drawing.SystemColors.Control
		Me.btnOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnOK.Location = New System.Drawing.Point(302, 17)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnOK.Size = New System.Drawing.Size(73, 33)
		Me.btnOK.TabIndex = 8
		Me.btnOK.Text = "OK"
		Me.btnOK.UseVisualStyleBackColor = False
		'
		'btnSet
		'
		Me.btnSet.BackColor = System.Drawing.SystemColors.Control
		Me.btnSet.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnSet.Enabled = False
		Me.btnSet.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnSet.Location = New System.Drawing.Point(12, 0)
		Me.btnSet.Name = "btnSet"
		Me.btnSet.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnSet.Size = New System.Drawing.Size(73, 24)
		Me.btnSet.TabIndex = 2
		Me.btnSet.Text = "参照設定"
		Me.btnSet.UseVisualStyleBackColor = False
		'
		'txtStart
		'
		Me.txtStart.BackColor = System.Drawing.SystemColors.Window
		Me.txtStart.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtStart.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtStart.Location = New System.Drawing.Point(229, 10)
		Me.txtStart.MaxLength = 0
		Me.txtStart.Name = "txtStart"
		Me.txtStart.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtStart.Size = New System.Drawing.Size(73, 19)
		Me.txtStart.TabIndex = 0
		'
		'DataGridView1
		'
		Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.DataGridView1.Location = New System.Drawing.Point(10, 40)
		Me.DataGridView1.Name = "DataGridView1"
		Me.DataGridView1.RowTemplate.Height = 21
		Me.DataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.DataGridView1.Size = New System.Drawing.Size(376, 98)
		Me.DataGridView1.TabIndex = 2
		'
		'Label0
		'
		Me.Label0.AutoSize = True
		Me.Label0.BackColor = System.Drawing.SystemColors.Control
		Me.Label0.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Label0.Location = New System.Drawing.Point(12, 14)
		Me.Label0.Name = "Label0"
		Me.Label0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label0.Size = New System.Drawing.Size(199, 12)
		Me.Label0.TabIndex = 1
		Me.Label0.Text = "授業計画の開始年月日（例：2015/4/1)"
		'
		'Text1
		'
		Me.Text1.AcceptsReturn = True
		Me.Text1.Location = New System.Drawing.Point(46, 73)
		Me.Text1.Name = "Text1"
		Me.Text1.Size = New System.Drawing.Size(49, 19)
		Me.Text1.TabIndex = 6
		Me.Text1.Text = "Text1"
		Me.Text1.Visible = False
		'
		'btnInsert
		'
		Me.btnInsert.BackColor = System.Drawing.SystemColors.Control
		Me.btnInsert.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnInsert.Enabled = False
		Me.btnInsert.ForeColor = System.Drawing.SystemColors.ControlText
		Me.btnInsert.Location = New System.Drawing.Point(12, 28)
		Me.btnInsert.Name = "btnInsert"
		Me.btnInsert.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.btnInsert.Size = New System.Drawing.Size(73, 24)
		Me.btnInsert.TabIndex = 3
		Me.btnInsert.Text = "挿入"
		Me.btnInsert.UseVisualStyleBackColor = False
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.Label0)
		Me.Panel1.Controls.Add(Me.txtStart)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
		Me.Panel1.Location = New System.Drawing.Point(0, 0)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(487, 40)
		Me.Panel1.TabIndex = 1
		'
		'Panel2
		'
		Me.Panel2.Controls.Add(Me.btnSet)
		Me.Panel2.Controls.Add(Me.btnInsert)
		Me.Panel2.Controls.Add(Me.btnDelete)
		Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
		Me.Panel2.Location = New System.Drawing.Point(386, 40)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(101, 98)
		Me.Panel2.TabIndex = 3
		'
		'Panel3
		'
		Me.Panel3.Controls.Add(Me.btnOK)
		Me.Panel3.Controls.Add(Me.btnCancel)
		Me.Panel3.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Panel3.Location = New System.Drawing.Point(0, 138)
		Me.Panel3.Name = "Panel3"
		Me.Panel3.Size = New System.Drawing.Size(487, 65)
		Me.Panel3.TabIndex = 4
		'
		'Panel4
		'
		Me.Panel4.Dock = System.Windows.Forms.DockStyle.Left
		Me.Panel4.Location = New System.Drawing.Point(0, 40)
		Me.Panel4.Name = "Panel4"
		Me.Panel4.Size = New System.Drawing.Size(10, 98)
		Me.Panel4.TabIndex = 11
		'
		'FormSetFileName
		'
		Me.AcceptButton = Me.btnOK
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.CancelButton = Me.btnCancel
		Me.ClientSize = New System.Drawing.Size(487, 203)
		Me.Controls.Add(Me.DataGridView1)
		Me.Controls.Add(Me.Panel4)
		Me.Controls.Add(Me.Panel2)
		Me.Controls.Add(Me.Text1)
		Me.Controls.Add(Me.Panel1)
		Me.Controls.Add(Me.Panel3)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FormSetFileName"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "時間割の設定"
		CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Panel1.ResumeLayout(False)
		Me.Panel1.PerformLayout()
		Me.Panel2.ResumeLayout(False)
		Me.Panel3.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Public WithEvents btnInsert As System.Windows.Forms.Button
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents Panel3 As System.Windows.Forms.Panel
	Friend WithEvents Panel4 As System.Windows.Forms.Panel
#End Region 
End Class
