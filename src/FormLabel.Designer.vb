<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLabel
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'フォームが Windows フォーム デザイナで必要です。
		InitializeComponent()
        Me.MdiParent = FormMain
        FormMain.Show()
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
	Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
	Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
	Public WithEvents pumDisplayTable As System.Windows.Forms.ToolStripMenuItem
	Public WithEvents pumGPopUp As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumGFix As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumGNonFix As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumGFlex As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumGNonFlex As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumGSuppress As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumGNonSuppress As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumGSepa2 As System.Windows.Forms.ToolStripSeparator
    Public WithEvents pumGSepa1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents pumGFuzai As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pumGNonFuzai As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumMoveLabel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents pumGNonKantoku As System.Windows.Forms.ToolStripMenuItem
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.DataGridView1 = New DataGridViewKey
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pumGPopUp = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGFix = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGNonFix = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGFlex = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGNonFlex = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGSuppress = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGNonSuppress = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGFuzai = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGNonFuzai = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.pumDisplayTable = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.pumMoveLabel = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGNonKantoku = New System.Windows.Forms.ToolStripMenuItem
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Location = New System.Drawing.Point(0, 0)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(120, 294)
        Me.DataGridView1.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumGPopUp, Me.pumGFix, Me.pumGNonFix, Me.pumGFlex, Me.pumGNonFlex, Me.pumGSuppress, Me.pumGNonSuppress, Me.pumGFuzai, Me.pumGNonFuzai, Me.pumGNonKantoku, Me.pumGSepa1, Me.pumDisplayTable, Me.pumGSepa2, Me.pumMoveLabel})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(159, 302)
        '
        'pumGPopUp
        '
        Me.pumGPopUp.Name = "pumGPopUp"
        Me.pumGPopUp.Size = New System.Drawing.Size(158, 22)
        Me.pumGPopUp.Tag = "1"
        Me.pumGPopUp.Text = "引き抜き(&U)..."
        '
        'pumGFix
        '
        Me.pumGFix.Name = "pumGFix"
        Me.pumGFix.Size = New System.Drawing.Size(158, 22)
        Me.pumGFix.Tag = "2"
        Me.pumGFix.Text = "固定(&F)..."
        '
        'pumGNonFix
        '
        Me.pumGNonFix.Name = "pumGNonFix"
        Me.pumGNonFix.Size = New System.Drawing.Size(158, 22)
        Me.pumGNonFix.Tag = "3"
        Me.pumGNonFix.Text = "固定解除(&E)..."
        '
        'pumGFlex
        '
        Me.pumGFlex.Name = "pumGFlex"
        Me.pumGFlex.Size = New System.Drawing.Size(158, 22)
        Me.pumGFlex.Tag = "4"
        Me.pumGFlex.Text = "半固定(&Q)..."
        '
        'pumGNonFlex
        '
        Me.pumGNonFlex.Name = "pumGNonFlex"
        Me.pumGNonFlex.Size = New System.Drawing.Size(158, 22)
        Me.pumGNonFlex.Tag = "5"
        Me.pumGNonFlex.Text = "半固定解除(&R)..."
        '
        'pumGSuppress
        '
        Me.pumGSuppress.Name = "pumGSuppress"
        Me.pumGSuppress.Size = New System.Drawing.Size(158, 22)
        Me.pumGSuppress.Tag = "6"
        Me.pumGSuppress.Text = "禁止(&P)"
        '
        'pumGNonSuppress
        '
        Me.pumGNonSuppress.Name = "pumGNonSuppress"
        Me.pumGNonSuppress.Size = New System.Drawing.Size(158, 22)
        Me.pumGNonSuppress.Tag = "7"
        Me.pumGNonSuppress.Text = "禁止解除(&S)"
        '
        'pumGFuzai
        '
        Me.pumGFuzai.Name = "pumGFuzai"
        Me.pumGFuzai.Size = New System.Drawing.Size(158, 22)
        Me.pumGFuzai.Tag = "8"
        Me.pumGFuzai.Text = "不在(&O)"
        '
        'pumGNonFuzai
        '
        Me.pumGNonFuzai.Name = "pumGNonFuzai"
        Me.pumGNonFuzai.Size = New System.Drawing.Size(158, 22)
        Me.pumGNonFuzai.Tag = "9"
        Me.pumGNonFuzai.Text = "不在解除(&N)"
        '
        'pumGSepa1
        '
        Me.pumGSepa1.Name = "pumGSepa1"
        Me.pumGSepa1.Size = New System.Drawing.Size(155, 6)
        '
        'pumDisplayTable
        '
        Me.pumDisplayTable.Name = "pumDisplayTable"
        Me.pumDisplayTable.Size = New System.Drawing.Size(158, 22)
        Me.pumDisplayTable.Text = "時間表表示(&T)"
        '
        'pumGSepa2
        '
        Me.pumGSepa2.Name = "pumGSepa2"
        Me.pumGSepa2.Size = New System.Drawing.Size(155, 6)
        '
        'pumMoveLabel
        '
        Me.pumMoveLabel.Name = "pumMoveLabel"
        Me.pumMoveLabel.Size = New System.Drawing.Size(158, 22)
        Me.pumMoveLabel.Tag = ""
        Me.pumMoveLabel.Text = "順序の変更(&M)"
        '
        'pumGNonKantoku
        '
        Me.pumGNonKantoku.Name = "pumGNonKantoku"
        Me.pumGNonKantoku.Size = New System.Drawing.Size(158, 22)
        Me.pumGNonKantoku.Tag = "10"
        Me.pumGNonKantoku.Text = "監督解除(&K)"
        '
        'FormLabel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(120, 294)
        Me.Controls.Add(Me.DataGridView1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormLabel"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
