<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAssignK
#Region "コード Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
        'This call is required by the Windows Form Designer.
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
    Public WithEvents mnuKanTry As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuKanPass As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuKanCancel As System.Windows.Forms.ToolStripMenuItem
    ' メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    ' Windows フォーム デザイナを使用して変更できます。  
    ' コード エディタを使って変更しないでください。
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.mnuKanTry = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKanPass = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKanCancel = New System.Windows.Forms.ToolStripMenuItem()
        Me.Picture1 = New System.Windows.Forms.PictureBox()
        Me.HScroll1 = New System.Windows.Forms.HScrollBar()
        Me.MainMenu1.SuspendLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuKanTry, Me.mnuKanPass, Me.mnuKanCancel})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(631, 26)
        Me.MainMenu1.TabIndex = 2
        '
        'mnuKanTry
        '
        Me.mnuKanTry.Name = "mnuKanTry"
        Me.mnuKanTry.Size = New System.Drawing.Size(44, 22)
        Me.mnuKanTry.Tag = "1"
        Me.mnuKanTry.Text = "割付"
        '
        'mnuKanPass
        '
        Me.mnuKanPass.Name = "mnuKanPass"
        Me.mnuKanPass.Size = New System.Drawing.Size(44, 22)
        Me.mnuKanPass.Tag = "2"
        Me.mnuKanPass.Text = "パス"
        '
        'mnuKanCancel
        '
        Me.mnuKanCancel.Name = "mnuKanCancel"
        Me.mnuKanCancel.Size = New System.Drawing.Size(44, 22)
        Me.mnuKanCancel.Tag = "3"
        Me.mnuKanCancel.Text = "中止"
        '
        'Picture1
        '
        Me.Picture1.BackColor = System.Drawing.SystemColors.Control
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Picture1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture1.Location = New System.Drawing.Point(0, 24)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture1.Size = New System.Drawing.Size(193, 177)
        Me.Picture1.TabIndex = 0
        Me.Picture1.TabStop = False
        '
        'HScroll1
        '
        Me.HScroll1.LargeChange = 1
        Me.HScroll1.Location = New System.Drawing.Point(0, 204)
        Me.HScroll1.Maximum = 32767
        Me.HScroll1.Minimum = 1
        Me.HScroll1.Name = "HScroll1"
        Me.HScroll1.Size = New System.Drawing.Size(177, 17)
        Me.HScroll1.TabIndex = 3
        Me.HScroll1.Value = 1
        '
        'FormAssignK
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(631, 385)
        Me.Controls.Add(Me.HScroll1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAssignK"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "自習監督の割付"
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents HScroll1 As System.Windows.Forms.HScrollBar
#End Region 
End Class
