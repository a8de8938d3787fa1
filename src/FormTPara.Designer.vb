<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormTPara
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナで必要です。
	Private components As System.ComponentModel.IContainer
	Public WithEvents Text1 As System.Windows.Forms.TextBox

	Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormTPara))
		Me.Text1 = New System.Windows.Forms.TextBox()
		Me.DataGridView1 = New DataGridViewKey
		Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.pumCut = New System.Windows.Forms.ToolStripMenuItem()
		Me.pumCopy = New System.Windows.Forms.ToolStripMenuItem()
		Me.pumPaste = New System.Windows.Forms.ToolStripMenuItem()
		Me.pumDelete = New System.Windows.Forms.ToolStripMenuItem()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.btnCancel = New System.Windows.Forms.Button()
		Me.btnOK = New System.Windows.Forms.Button()
		CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.ContextMenuStrip1.SuspendLayout()
		Me.Panel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'Text1
		'
		Me.Text1.AcceptsReturn = True
		Me.Text1.Location = New System.Drawing.Point(38, 12)
		Me.Text1.Name = "Text1"
		Me.Text1.Size = New System.Drawing.Size(49, 19)
		Me.Text1.TabIndex = 0
		Me.Text1.Text = "Text1"
		Me.Text1.Visible = False
		'
		'DataGridView1
		'
		Me.DataGridView1.AllowUserToAddRows = False
		Me.DataGridView1.AllowUserToDeleteRows = False
		Me.DataGridView1.AllowUserToResizeRows = False
		Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
		Me.DataGridView1.Name = "DataGridView1"
		Me.DataGridView1.RowTemplate.Height = 21
		Me.DataGridView1.Size = New System.Drawing.Size(212, 252)
		Me.DataGridView1.TabIndex = 2
		'
		'ContextMenuStrip1
		'
		Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumCut, Me.pumCopy, Me.pumPaste, Me.pumDelete})
		Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
		Me.ContextMenuStrip1.Size = New System.Drawing.Size(171, 92)
		'
		'pumCut
		'
		Me.pumCut.Image = CType(resources.GetObject("pumCut.Image"), System.Drawing.Image)
		Me.pumCut.Name = "pumCut"
		Me.pumCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
		Me.pumCut.Size = New System.Drawing.Size(170, 22)
		Me.pumCut.Tag = "1"
		Me.pumCut.Text = "切り取り(&T)"
		'
		'pumCopy
		'
		Me.pumCopy.Image = CType(resources.GetObject("pumCopy.Image"), System.Drawing.Image)
		Me.pumCopy.Name = "pumCopy"
		Me.pumCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
		Me.pumCopy.Size = New System.Drawing.Size(170, 22)
		Me.pumCopy.Tag = "2"
		Me.pumCopy.Text = "コピー(&C)"
		'
		'pumPaste
		'
		Me.pumPaste.Image = CType(resources.GetObject("pumPaste.Image"), System.Drawing.Image)
		Me.pumPaste.Name = "pumPaste"
		Me.pumPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
		Me.pumPaste.Size = New System.Drawing.Size(170, 22)
		Me.pumPaste.Tag = "4"
		Me.pumPaste.Text = "貼り付け(&P)"
		'
		'pumDelete
		'
		Me.pumDelete.Image = CType(resources.GetObject("pumDelete.Image"), System.Drawing.Image)
		Me.pumDelete.Name = "pumDelete"
		Me.pumDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
		Me.pumDelete.Size = New System.Drawing.Size(170, 22)
		Me.pumDelete.Tag = "6"
		Me.pumDelete.Text = "削除(&D)"
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.btnCancel)
		Me.Panel1.Controls.Add(Me.btnOK)
		Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
		Me.Panel1.Location = New System.Drawing.Point(0, 252)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(212, 55)
		Me.Panel1.TabIndex = 6
		'
		'btnCancel
		'
		Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.btnCancel.Location = New System.Drawing.Point(108, 10)
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(81, 33)
		Me.btnCancel.TabIndex = 4
		Me.btnCancel.Text = "キャンセル"
		Me.btnCancel.UseVisualStyleBackColor = False
		'
		'btnOK
		'
		Me.btnOK.Location = New System.Drawing.Point(12, 10)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(81, 33)
		Me.btnOK.TabIndex = 3
		Me.btnOK.Text = "OK"
		Me.btnOK.UseVisualStyleBackColor = False
		'
		'FormTPara
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(212, 307)
		Me.Controls.Add(Me.Text1)
		Me.Controls.Add(Me.DataGridView1)
		Me.Controls.Add(Me.Panel1)
		Me.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.KeyPreview = True
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "FormTPara"
		Me.Text = "教師別時数"
		CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ContextMenuStrip1.ResumeLayout(False)
		Me.Panel1.ResumeLayout(False)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Public WithEvents pumCut As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents pumCopy As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents pumPaste As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents pumDelete As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents Panel1 As System.Windows.Forms.Panel
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnOK As System.Windows.Forms.Button
#End Region
End Class
