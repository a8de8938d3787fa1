<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormExe
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    Private components As System.ComponentModel.IContainer

    Public WithEvents btnPassKoma As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnPara As System.Windows.Forms.Button
    Public WithEvents LabelParaNo As System.Windows.Forms.Label
    Public WithEvents LabelExeMax As System.Windows.Forms.Label
    Public WithEvents LabelExePos As System.Windows.Forms.Label
    Public WithEvents LabelExeNo As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnPassKoma = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnPara = New System.Windows.Forms.Button()
        Me.LabelParaNo = New System.Windows.Forms.Label()
        Me.LabelExeMax = New System.Windows.Forms.Label()
        Me.LabelExePos = New System.Windows.Forms.Label()
        Me.LabelExeNo = New System.Windows.Forms.Label()
        Me.btnPassPara = New System.Windows.Forms.Button()
        Me.LabelLine = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnPassKoma
        '
        Me.btnPassKoma.Location = New System.Drawing.Point(199, 116)
        Me.btnPassKoma.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPassKoma.Name = "btnPassKoma"
        Me.btnPassKoma.Size = New System.Drawing.Size(133, 31)
        Me.btnPassKoma.TabIndex = 2
        Me.btnPassKoma.Text = "次のコマへ"
        Me.btnPassKoma.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(376, 116)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(133, 31)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "中止"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnPara
        '
        Me.btnPara.Location = New System.Drawing.Point(424, 45)
        Me.btnPara.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPara.Name = "btnPara"
        Me.btnPara.Size = New System.Drawing.Size(85, 42)
        Me.btnPara.TabIndex = 0
        Me.btnPara.Text = "割付条件"
        Me.btnPara.UseVisualStyleBackColor = False
        '
        'LabelParaNo
        '
        Me.LabelParaNo.Location = New System.Drawing.Point(179, 68)
        Me.LabelParaNo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelParaNo.Name = "LabelParaNo"
        Me.LabelParaNo.Size = New System.Drawing.Size(82, 15)
        Me.LabelParaNo.TabIndex = 8
        Me.LabelParaNo.Text = "割付条件①"
        '
        'LabelExeMax
        '
        Me.LabelExeMax.Location = New System.Drawing.Point(349, 68)
        Me.LabelExeMax.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelExeMax.Name = "LabelExeMax"
        Me.LabelExeMax.Size = New System.Drawing.Size(33, 15)
        Me.LabelExeMax.TabIndex = 7
        Me.LabelExeMax.Text = "[12]"
        '
        'LabelExePos
        '
        Me.LabelExePos.Location = New System.Drawing.Point(320, 68)
        Me.LabelExePos.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelExePos.Name = "LabelExePos"
        Me.LabelExePos.Size = New System.Drawing.Size(23, 15)
        Me.LabelExePos.TabIndex = 6
        Me.LabelExePos.Text = "12"
        '
        'LabelExeNo
        '
        Me.LabelExeNo.Location = New System.Drawing.Point(287, 68)
        Me.LabelExeNo.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelExeNo.Name = "LabelExeNo"
        Me.LabelExeNo.Size = New System.Drawing.Size(23, 15)
        Me.LabelExeNo.TabIndex = 5
        Me.LabelExeNo.Text = "2-"
        '
        'btnPassPara
        '
        Me.btnPassPara.Location = New System.Drawing.Point(24, 116)
        Me.btnPassPara.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPassPara.Name = "btnPassPara"
        Me.btnPassPara.Size = New System.Drawing.Size(133, 31)
        Me.btnPassPara.TabIndex = 1
        Me.btnPassPara.Text = "次の割付条件へ"
        Me.btnPassPara.UseVisualStyleBackColor = False
        '
        'LabelLine
        '
        Me.LabelLine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelLine.Location = New System.Drawing.Point(19, 101)
        Me.LabelLine.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelLine.Name = "LabelLine"
        Me.LabelLine.Size = New System.Drawing.Size(490, 1)
        Me.LabelLine.TabIndex = 10
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.DataGridView1.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView1.Enabled = False
        Me.DataGridView1.Location = New System.Drawing.Point(11, 5)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridView1.Size = New System.Drawing.Size(375, 50)
        Me.DataGridView1.TabIndex = 11
        Me.DataGridView1.TabStop = False
        Me.DataGridView1.Tag = "0"
        '
        'FormExe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(521, 166)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnPara)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.LabelLine)
        Me.Controls.Add(Me.btnPassPara)
        Me.Controls.Add(Me.btnPassKoma)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.LabelParaNo)
        Me.Controls.Add(Me.LabelExeMax)
        Me.Controls.Add(Me.LabelExePos)
        Me.Controls.Add(Me.LabelExeNo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormExe"
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 10, 10)
        Me.Text = "コマの割付"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents btnPassPara As System.Windows.Forms.Button
    Friend WithEvents LabelLine As System.Windows.Forms.Label
    Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
End Class
