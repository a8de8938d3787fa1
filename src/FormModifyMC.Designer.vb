<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormModifyMC
#Region "Windows フォーム デザイナーで生成されたコード "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        Me.MdiParent = FormMain
        FormMain.Show()
    End Sub
    'フォームは個別製品に対するクラス リストをクリーンアップするために dispose をオーバーライドします。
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
    Public WithEvents VScroll2 As System.Windows.Forms.VScrollBar
    Public WithEvents Picture2 As System.Windows.Forms.PictureBox
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents HScroll1 As System.Windows.Forms.HScrollBar
    Public WithEvents VScroll1 As System.Windows.Forms.VScrollBar
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.VScroll2 = New System.Windows.Forms.VScrollBar
        Me.Picture2 = New System.Windows.Forms.PictureBox
        Me.Picture1 = New System.Windows.Forms.PictureBox
        Me.HScroll1 = New System.Windows.Forms.HScrollBar
        Me.VScroll1 = New System.Windows.Forms.VScrollBar
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'VScroll2
        '
        Me.VScroll2.LargeChange = 1
        Me.VScroll2.Location = New System.Drawing.Point(176, 200)
        Me.VScroll2.Maximum = 32767
        Me.VScroll2.Minimum = 1
        Me.VScroll2.Name = "VScroll2"
        Me.VScroll2.Size = New System.Drawing.Size(17, 41)
        Me.VScroll2.TabIndex = 5
        Me.VScroll2.Value = 1
        '
        'Picture2
        '
        Me.Picture2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture2.Location = New System.Drawing.Point(0, 200)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.Size = New System.Drawing.Size(177, 41)
        Me.Picture2.TabIndex = 4
        Me.Picture2.TabStop = False
        '
        'Picture1
        '
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture1.Location = New System.Drawing.Point(0, 0)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(177, 185)
        Me.Picture1.TabIndex = 3
        Me.Picture1.TabStop = False
        '
        'HScroll1
        '
        Me.HScroll1.LargeChange = 1
        Me.HScroll1.Location = New System.Drawing.Point(0, 184)
        Me.HScroll1.Maximum = 32767
        Me.HScroll1.Minimum = 1
        Me.HScroll1.Name = "HScroll1"
        Me.HScroll1.Size = New System.Drawing.Size(177, 17)
        Me.HScroll1.TabIndex = 1
        Me.HScroll1.Value = 1
        '
        'VScroll1
        '
        Me.VScroll1.LargeChange = 1
        Me.VScroll1.Location = New System.Drawing.Point(176, 0)
        Me.VScroll1.Maximum = 32767
        Me.VScroll1.Minimum = 1
        Me.VScroll1.Name = "VScroll1"
        Me.VScroll1.Size = New System.Drawing.Size(17, 185)
        Me.VScroll1.TabIndex = 0
        Me.VScroll1.Value = 1
        '
        'FormModifyMC
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(691, 411)
        Me.Controls.Add(Me.VScroll2)
        Me.Controls.Add(Me.Picture2)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.HScroll1)
        Me.Controls.Add(Me.VScroll1)
        Me.KeyPreview = True
        Me.Name = "FormModifyMC"
        Me.Text = "クラス一覧表（手作業用）"
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
