<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FormSure
	Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナーで生成されたコード "
	'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	'Windows フォーム デザイナーで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnOk As System.Windows.Forms.Button
	Public WithEvents btnNext As System.Windows.Forms.Button
	Public WithEvents btnBack As System.Windows.Forms.Button
	Public WithEvents Panel1 As System.Windows.Forms.Panel
	Public WithEvents List1 As System.Windows.Forms.ListBox
    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'オブジェクト エディタを使用して変更できます。
    <System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.btnNext = New System.Windows.Forms.Button
		Me.btnBack = New System.Windows.Forms.Button
		Me.Panel1 = New System.Windows.Forms.Panel
		Me.btnCancel = New System.Windows.Forms.Button
		Me.btnOk = New System.Windows.Forms.Button
		Me.List1 = New System.Windows.Forms.ListBox
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pumMarking1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumMarking2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumMarking3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumMarking4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumMarking5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumMarking6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnNext
        '
        Me.btnNext.Location = New System.Drawing.Point(72, 60)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(25, 34)
        Me.btnNext.TabIndex = 4
        Me.btnNext.Text = "▼"
        Me.ToolTip1.SetToolTip(Me.btnNext, "時間割の表示")
        Me.btnNext.UseVisualStyleBackColor = False
        '
        'btnBack
        '
        Me.btnBack.Enabled = False
        Me.btnBack.Location = New System.Drawing.Point(72, 12)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(25, 35)
        Me.btnBack.TabIndex = 3
        Me.btnBack.Text = "▲"
        Me.ToolTip1.SetToolTip(Me.btnBack, "時間割の表示")
        Me.btnBack.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOk)
        Me.Panel1.Controls.Add(Me.btnNext)
        Me.Panel1.Controls.Add(Me.btnBack)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 246)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(120, 110)
        Me.Panel1.TabIndex = 5
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(12, 60)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(49, 34)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "中止"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOk
        '
        Me.btnOk.Location = New System.Drawing.Point(12, 12)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(49, 36)
        Me.btnOk.TabIndex = 1
        Me.btnOk.Text = "確定"
        Me.btnOk.UseVisualStyleBackColor = False
        '
        'List1
        '
        Me.List1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.List1.ItemHeight = 12
        Me.List1.Location = New System.Drawing.Point(0, 0)
        Me.List1.Name = "List1"
        Me.List1.Size = New System.Drawing.Size(120, 246)
        Me.List1.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumMarking1, Me.pumMarking2, Me.pumMarking3, Me.pumMarking4, Me.pumMarking5, Me.pumMarking6})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(99, 136)
        '
        'pumMarking1
        '
        Me.pumMarking1.Name = "pumMarking1"
        Me.pumMarking1.Size = New System.Drawing.Size(98, 22)
        Me.pumMarking1.Tag = "1"
        Me.pumMarking1.Text = "◎"
        '
        'pumMarking2
        '
        Me.pumMarking2.Name = "pumMarking2"
        Me.pumMarking2.Size = New System.Drawing.Size(98, 22)
        Me.pumMarking2.Tag = "2"
        Me.pumMarking2.Text = "○"
        '
        'pumMarking3
        '
        Me.pumMarking3.Name = "pumMarking3"
        Me.pumMarking3.Size = New System.Drawing.Size(98, 22)
        Me.pumMarking3.Tag = "3"
        Me.pumMarking3.Text = "△"
        '
        'pumMarking4
        '
        Me.pumMarking4.Name = "pumMarking4"
        Me.pumMarking4.Size = New System.Drawing.Size(98, 22)
        Me.pumMarking4.Tag = "4"
        Me.pumMarking4.Text = "×"
        '
        'pumMarking5
        '
        Me.pumMarking5.Name = "pumMarking5"
        Me.pumMarking5.Size = New System.Drawing.Size(98, 22)
        Me.pumMarking5.Tag = "5"
        Me.pumMarking5.Text = "※"
        '
        'pumMarking6
        '
        Me.pumMarking6.Name = "pumMarking6"
        Me.pumMarking6.Size = New System.Drawing.Size(98, 22)
        Me.pumMarking6.Tag = "6"
        Me.pumMarking6.Text = "解除"
        '
        'FormSure
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(120, 356)
		Me.Controls.Add(List1)
		Me.Controls.Add(Panel1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormSure"
		Me.Text = "移動確認"
		Me.Panel1.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

	End Sub
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Public WithEvents pumMarking1 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumMarking2 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumMarking3 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumMarking4 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumMarking5 As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumMarking6 As System.Windows.Forms.ToolStripMenuItem
#End Region
End Class
