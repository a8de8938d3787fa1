<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAbsentAll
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCond = New System.Windows.Forms.Button()
        Me.btnClean = New System.Windows.Forms.Button()
        Me.btnClip = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSet = New System.Windows.Forms.Button()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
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
        Me.DataGridView1.Size = New System.Drawing.Size(623, 284)
        Me.DataGridView1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCond)
        Me.Panel1.Controls.Add(Me.btnClean)
        Me.Panel1.Controls.Add(Me.btnClip)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnSet)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 284)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(623, 99)
        Me.Panel1.TabIndex = 1
        '
        'btnCond
        '
        Me.btnCond.Location = New System.Drawing.Point(378, 62)
        Me.btnCond.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCond.Name = "btnCond"
        Me.btnCond.Size = New System.Drawing.Size(60, 26)
        Me.btnCond.TabIndex = 4
        Me.btnCond.Text = "設定"
        Me.btnCond.UseVisualStyleBackColor = False
        '
        'btnClean
        '
        Me.btnClean.Location = New System.Drawing.Point(284, 62)
        Me.btnClean.Margin = New System.Windows.Forms.Padding(4)
        Me.btnClean.Name = "btnClean"
        Me.btnClean.Size = New System.Drawing.Size(60, 26)
        Me.btnClean.TabIndex = 3
        Me.btnClean.Text = "クリーン"
        Me.btnClean.UseVisualStyleBackColor = False
        '
        'btnClip
        '
        Me.btnClip.Location = New System.Drawing.Point(190, 62)
        Me.btnClip.Margin = New System.Windows.Forms.Padding(4)
        Me.btnClip.Name = "btnClip"
        Me.btnClip.Size = New System.Drawing.Size(60, 26)
        Me.btnClip.TabIndex = 2
        Me.btnClip.Text = "クリップ"
        Me.btnClip.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(470, 19)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 67)
        Me.btnCancel.TabIndex = 5
        Me.btnCancel.Text = "終了"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnSet
        '
        Me.btnSet.Location = New System.Drawing.Point(61, 19)
        Me.btnSet.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.Size = New System.Drawing.Size(97, 67)
        Me.btnSet.TabIndex = 1
        Me.btnSet.Text = "受付"
        Me.btnSet.UseVisualStyleBackColor = False
        '
        'FormAbsentAll
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(623, 383)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAbsentAll"
        Me.Text = "不在届"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnCond As System.Windows.Forms.Button
    Friend WithEvents btnClean As System.Windows.Forms.Button
    Friend WithEvents btnClip As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnSet As System.Windows.Forms.Button
End Class
