<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FormData
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
		Me.MdiParent = FormMain
		FormMain.Show()
	End Sub
	'フォームはコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormData))
		Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
		Me.pumCut = New System.Windows.Forms.ToolStripMenuItem()
		Me.pumCopy = New System.Windows.Forms.ToolStripMenuItem()
		Me.pumAppend = New System.Windows.Forms.ToolStripMenuItem()
		Me.pumPaste = New System.Windows.Forms.ToolStripMenuItem()
		Me.pumDuplicate = New System.Windows.Forms.ToolStripMenuItem()
		Me.pumDelete = New System.Windows.Forms.ToolStripMenuItem()
		Me.pumEditSepa1 = New System.Windows.Forms.ToolStripSeparator()
		Me.pumLineCut = New System.Windows.Forms.ToolStripMenuItem()
		Me.pumLinePaste = New System.Windows.Forms.ToolStripMenuItem()
		Me.pumLineOrder = New System.Windows.Forms.ToolStripMenuItem()
		Me.pumLineInsert = New System.Windows.Forms.ToolStripMenuItem()
		Me.pumLineDelete = New System.Windows.Forms.ToolStripMenuItem()
		Me.pumEditSepa2 = New System.Windows.Forms.ToolStripSeparator()
		Me.pumMakeKoma = New System.Windows.Forms.ToolStripMenuItem()
		Me.DataGridView1 = New DataGridViewKey
		Me.Text1 = New System.Windows.Forms.TextBox()
		Me.ContextMenuStrip1.SuspendLayout()
		CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'ContextMenuStrip1
		'
		Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumCut, Me.pumCopy, Me.pumAppend, Me.pumPaste, Me.pumDuplicate, Me.pumDelete, Me.pumEditSepa1, Me.pumLineCut, Me.pumLinePaste, Me.pumLineOrder, Me.pumLineInsert, Me.pumLineDelete, Me.pumEditSepa2, Me.pumMakeKoma})
		Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
		Me.ContextMenuStrip1.Size = New System.Drawing.Size(175, 326)
		'
		'pumCut
		'
		Me.pumCut.Image = CType(resources.GetObject("pumCut.Image"), System.Drawing.Image)
		Me.pumCut.Name = "pumCut"
		Me.pumCut.Size = New System.Drawing.Size(174, 24)
		Me.pumCut.Tag = "1"
		Me.pumCut.Text = "切り取り(&T)"
		'
		'pumCopy
		'
		Me.pumCopy.Image = CType(resources.GetObject("pumCopy.Image"), System.Drawing.Image)
		Me.pumCopy.Name = "pumCopy"
		Me.pumCopy.Size = New System.Drawing.Size(174, 24)
		Me.pumCopy.Tag = "2"
		Me.pumCopy.Text = "コピー(&C)"
		'
		'pumAppend
		'
		Me.pumAppend.Name = "pumAppend"
		Me.pumAppend.Size = New System.Drawing.Size(174, 24)
		Me.pumAppend.Tag = "3"
		Me.pumAppend.Text = "追加コピー(&A)"
		'
		'pumPaste
		'
		Me.pumPaste.Image = CType(resources.GetObject("pumPaste.Image"), System.Drawing.Image)
		Me.pumPaste.Name = "pumPaste"
		Me.pumPaste.Size = New System.Drawing.Size(174, 24)
		Me.pumPaste.Tag = "4"
		Me.pumPaste.Text = "貼り付け(&P)"
		'
		'pumDuplicate
		'
		Me.pumDuplicate.Name = "pumDuplicate"
		Me.pumDuplicate.Size = New System.Drawing.Size(174, 24)
		Me.pumDuplicate.Tag = "5"
		Me.pumDuplicate.Text = "下へ複写(&W)"
		'
		'pumDelete
		'
		Me.pumDelete.Image = CType(resources.GetObject("pumDelete.Image"), System.Drawing.Image)
		Me.pumDelete.Name = "pumDelete"
		Me.pumDelete.Size = New System.Drawing.Size(174, 24)
		Me.pumDelete.Tag = "6"
		Me.pumDelete.Text = "削除(&D)"
		'
		'pumEditSepa1
		'
		Me.pumEditSepa1.Name = "pumEditSepa1"
		Me.pumEditSepa1.Size = New System.Drawing.Size(171, 6)
		Me.pumEditSepa1.Tag = "7"
		'
		'pumLineCut
		'
		Me.pumLineCut.Name = "pumLineCut"
		Me.pumLineCut.Size = New System.Drawing.Size(174, 24)
		Me.pumLineCut.Tag = "8"
		Me.pumLineCut.Text = "行切取削除(&X)"
		'
		'pumLinePaste
		'
		Me.pumLinePaste.Name = "pumLinePaste"
		Me.pumLinePaste.Size = New System.Drawing.Size(174, 24)
		Me.pumLinePaste.Tag = "9"
		Me.pumLinePaste.Text = "行挿入貼付(&V)"
		'
		'pumLineOrder
		'
		Me.pumLineOrder.Name = "pumLineOrder"
		Me.pumLineOrder.Size = New System.Drawing.Size(174, 24)
		Me.pumLineOrder.Tag = "10"
		Me.pumLineOrder.Text = "行順次挿入(&O)"
		'
		'pumLineInsert
		'
		Me.pumLineInsert.Name = "pumLineInsert"
		Me.pumLineInsert.Size = New System.Drawing.Size(174, 24)
		Me.pumLineInsert.Tag = "11"
		Me.pumLineInsert.Text = "行挿入(&I)"
		'
		'pumLineDelete
		'
		Me.pumLineDelete.Name = "pumLineDelete"
		Me.pumLineDelete.Size = New System.Drawing.Size(174, 24)
		Me.pumLineDelete.Tag = "12"
		Me.pumLineDelete.Text = "行削除(&E)"
		'
		'pumEditSepa2
		'
		Me.pumEditSepa2.Name = "pumEditSepa2"
		Me.pumEditSepa2.Size = New System.Drawing.Size(171, 6)
		'
		'pumMakeKoma
		'
		Me.pumMakeKoma.Name = "pumMakeKoma"
		Me.pumMakeKoma.Size = New System.Drawing.Size(174, 24)
		Me.pumMakeKoma.Tag = "13"
		Me.pumMakeKoma.Text = "コマ作成(&K)"
		'
		'DataGridView1
		'
		Me.DataGridView1.AllowUserToAddRows = False
		Me.DataGridView1.AllowUserToDeleteRows = False
		Me.DataGridView1.AllowUserToResizeRows = False
		Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
		Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
		Me.DataGridView1.Name = "DataGridView1"
		Me.DataGridView1.RowTemplate.Height = 21
		Me.DataGridView1.Size = New System.Drawing.Size(667, 384)
		Me.DataGridView1.TabIndex = 4
		'
		'Text1
		'
		Me.Text1.AcceptsReturn = True
		Me.Text1.Location = New System.Drawing.Point(301, 180)
		Me.Text1.Margin = New System.Windows.Forms.Padding(4)
		Me.Text1.Name = "Text1"
		Me.Text1.Size = New System.Drawing.Size(64, 22)
		Me.Text1.TabIndex = 5
		Me.Text1.Text = "Text1"
		Me.Text1.Visible = False
		'
		'FormData
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(667, 384)
		Me.Controls.Add(Me.Text1)
		Me.Controls.Add(Me.DataGridView1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.KeyPreview = True
		Me.Margin = New System.Windows.Forms.Padding(4)
		Me.Name = "FormData"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Text = "EditTTD"
		Me.ContextMenuStrip1.ResumeLayout(False)
		CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Public WithEvents pumCut As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents pumCopy As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents pumAppend As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents pumPaste As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents pumDuplicate As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents pumDelete As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents pumEditSepa1 As System.Windows.Forms.ToolStripSeparator
	Public WithEvents pumLineCut As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents pumLinePaste As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents pumLineOrder As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents pumLineInsert As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents pumLineDelete As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
	Public WithEvents Text1 As System.Windows.Forms.TextBox
	Friend WithEvents pumEditSepa2 As ToolStripSeparator
	Friend WithEvents pumMakeKoma As ToolStripMenuItem
#End Region
End Class
