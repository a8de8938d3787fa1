<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMoveJigen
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbDay = New System.Windows.Forms.ComboBox()
        Me.cmbHourE = New System.Windows.Forms.ComboBox()
        Me.cmbHourS = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(35, 96)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(407, 15)
        Me.Label2.TabIndex = 52
        Me.Label2.Text = "ただし、一部分が範囲外となる連続（連結）コマは対象外となります。"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(319, 53)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(22, 15)
        Me.Label4.TabIndex = 51
        Me.Label4.Text = "限"
        '
        'cmbDay
        '
        Me.cmbDay.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDay.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbDay.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDay.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDay.Location = New System.Drawing.Point(35, 49)
        Me.cmbDay.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDay.Name = "cmbDay"
        Me.cmbDay.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbDay.Size = New System.Drawing.Size(103, 23)
        Me.cmbDay.TabIndex = 0
        '
        'cmbHourE
        '
        Me.cmbHourE.BackColor = System.Drawing.SystemColors.Window
        Me.cmbHourE.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbHourE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHourE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbHourE.Location = New System.Drawing.Point(263, 49)
        Me.cmbHourE.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbHourE.Name = "cmbHourE"
        Me.cmbHourE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbHourE.Size = New System.Drawing.Size(47, 23)
        Me.cmbHourE.TabIndex = 2
        '
        'cmbHourS
        '
        Me.cmbHourS.BackColor = System.Drawing.SystemColors.Window
        Me.cmbHourS.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbHourS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHourS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbHourS.Location = New System.Drawing.Point(161, 49)
        Me.cmbHourS.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbHourS.Name = "cmbHourS"
        Me.cmbHourS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbHourS.Size = New System.Drawing.Size(47, 23)
        Me.cmbHourS.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(215, 53)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(42, 15)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "限 ～"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(173, 141)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 41)
        Me.btnCancel.TabIndex = 4
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(35, 141)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(97, 41)
        Me.btnOK.TabIndex = 3
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 11)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 15)
        Me.Label1.TabIndex = 45
        Me.Label1.Text = "一括修正"
        '
        'FormMoveJigen
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(492, 198)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.cmbDay)
        Me.Controls.Add(Me.cmbHourE)
        Me.Controls.Add(Me.cmbHourS)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormMoveJigen"
        Me.Text = "時限移動"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents cmbDay As System.Windows.Forms.ComboBox
    Public WithEvents cmbHourE As System.Windows.Forms.ComboBox
    Public WithEvents cmbHourS As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
