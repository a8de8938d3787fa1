<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLabelAppend
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormLabelAppend))
        Me.DataGridView1 = New DataGridViewKey
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pumCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.pumDelete = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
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
        Me.DataGridView1.Size = New System.Drawing.Size(282, 184)
        Me.DataGridView1.TabIndex = 5
        '
        'Text1
        '
        Me.Text1.AcceptsReturn = True
        Me.Text1.Location = New System.Drawing.Point(126, 74)
        Me.Text1.Margin = New System.Windows.Forms.Padding(4)
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(64, 22)
        Me.Text1.TabIndex = 6
        Me.Text1.Text = "Text1"
        Me.Text1.Visible = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 184)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(282, 69)
        Me.Panel1.TabIndex = 7
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(144, 12)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(108, 41)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(16, 12)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(108, 41)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'Combo1
        '
        Me.Combo1.FormattingEnabled = True
        Me.Combo1.Location = New System.Drawing.Point(126, 103)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(82, 23)
        Me.Combo1.TabIndex = 8
        Me.Combo1.Text = "Combo1"
        Me.Combo1.Visible = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumCut, Me.pumCopy, Me.pumPaste, Me.pumDelete})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(200, 100)
        '
        'pumCut
        '
        Me.pumCut.Image = CType(resources.GetObject("pumCut.Image"), System.Drawing.Image)
        Me.pumCut.Name = "pumCut"
        Me.pumCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.pumCut.Size = New System.Drawing.Size(199, 24)
        Me.pumCut.Tag = "1"
        Me.pumCut.Text = "切り取り(&T)"
        '
        'pumCopy
        '
        Me.pumCopy.Image = CType(resources.GetObject("pumCopy.Image"), System.Drawing.Image)
        Me.pumCopy.Name = "pumCopy"
        Me.pumCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.pumCopy.Size = New System.Drawing.Size(199, 24)
        Me.pumCopy.Tag = "2"
        Me.pumCopy.Text = "コピー(&C)"
        '
        'pumPaste
        '
        Me.pumPaste.Image = CType(resources.GetObject("pumPaste.Image"), System.Drawing.Image)
        Me.pumPaste.Name = "pumPaste"
        Me.pumPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.pumPaste.Size = New System.Drawing.Size(199, 24)
        Me.pumPaste.Tag = "4"
        Me.pumPaste.Text = "貼り付け(&P)"
        '
        'pumDelete
        '
        Me.pumDelete.Image = CType(resources.GetObject("pumDelete.Image"), System.Drawing.Image)
        Me.pumDelete.Name = "pumDelete"
        Me.pumDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.pumDelete.Size = New System.Drawing.Size(199, 24)
        Me.pumDelete.Tag = "6"
        Me.pumDelete.Text = "削除(&D)"
        '
        'FormLabelAppend
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(282, 253)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormLabelAppend"
        Me.Text = "ラベル名の追加"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Combo1 As System.Windows.Forms.ComboBox
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Public WithEvents pumCut As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumCopy As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumPaste As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents pumDelete As System.Windows.Forms.ToolStripMenuItem
End Class
