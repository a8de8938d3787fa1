<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormModifyF
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Public WithEvents Text1 As System.Windows.Forms.TextBox
    Public WithEvents Text2 As System.Windows.Forms.TextBox
    Public WithEvents Picture1 As System.Windows.Forms.PictureBox
    Public WithEvents Combo1 As System.Windows.Forms.ComboBox
    Public WithEvents VScroll1 As System.Windows.Forms.VScrollBar
    Public WithEvents Picture2 As System.Windows.Forms.PictureBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Text1 = New System.Windows.Forms.TextBox()
        Me.Text2 = New System.Windows.Forms.TextBox()
        Me.Picture1 = New System.Windows.Forms.PictureBox()
        Me.Combo1 = New System.Windows.Forms.ComboBox()
        Me.VScroll1 = New System.Windows.Forms.VScrollBar()
        Me.Picture2 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.HScroll1 = New System.Windows.Forms.HScrollBar()
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Text1
        '
        Me.Text1.Location = New System.Drawing.Point(220, 150)
        Me.Text1.MaxLength = 2
        Me.Text1.Name = "Text1"
        Me.Text1.Size = New System.Drawing.Size(41, 19)
        Me.Text1.TabIndex = 5
        Me.Text1.Text = "Text1"
        '
        'Text2
        '
        Me.Text2.Location = New System.Drawing.Point(68, 261)
        Me.Text2.MaxLength = 2
        Me.Text2.Name = "Text2"
        Me.Text2.Size = New System.Drawing.Size(33, 19)
        Me.Text2.TabIndex = 6
        Me.Text2.Text = "Text2"
        Me.Text2.Visible = False
        '
        'Picture1
        '
        Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture1.Location = New System.Drawing.Point(0, 16)
        Me.Picture1.Name = "Picture1"
        Me.Picture1.Size = New System.Drawing.Size(264, 115)
        Me.Picture1.TabIndex = 0
        Me.Picture1.TabStop = False
        '
        'Combo1
        '
        Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combo1.Location = New System.Drawing.Point(0, 0)
        Me.Combo1.Name = "Combo1"
        Me.Combo1.Size = New System.Drawing.Size(121, 20)
        Me.Combo1.TabIndex = 0
        '
        'VScroll1
        '
        Me.VScroll1.LargeChange = 1
        Me.VScroll1.Location = New System.Drawing.Point(267, 16)
        Me.VScroll1.Maximum = 32767
        Me.VScroll1.Minimum = 1
        Me.VScroll1.Name = "VScroll1"
        Me.VScroll1.Size = New System.Drawing.Size(17, 115)
        Me.VScroll1.TabIndex = 1
        Me.VScroll1.Value = 1
        '
        'Picture2
        '
        Me.Picture2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Picture2.Location = New System.Drawing.Point(0, 165)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.Size = New System.Drawing.Size(264, 121)
        Me.Picture2.TabIndex = 3
        Me.Picture2.TabStop = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(107, 153)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(107, 12)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "最大許容数（1～99）"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(-2, 153)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(95, 12)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "▼許容数（0～99）"
        '
        'HScroll1
        '
        Me.HScroll1.LargeChange = 1
        Me.HScroll1.Location = New System.Drawing.Point(0, 130)
        Me.HScroll1.Maximum = 32767
        Me.HScroll1.Minimum = 1
        Me.HScroll1.Name = "HScroll1"
        Me.HScroll1.Size = New System.Drawing.Size(264, 17)
        Me.HScroll1.TabIndex = 2
        Me.HScroll1.Value = 1
        '
        'FormModifyF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(307, 296)
        Me.Controls.Add(Me.HScroll1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Text2)
        Me.Controls.Add(Me.Text1)
        Me.Controls.Add(Me.Picture1)
        Me.Controls.Add(Me.Combo1)
        Me.Controls.Add(Me.VScroll1)
        Me.Controls.Add(Me.Picture2)
        Me.Controls.Add(Me.Label2)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormModifyF"
        Me.Text = "特別教室時間表"
        CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents HScroll1 As System.Windows.Forms.HScrollBar
End Class
