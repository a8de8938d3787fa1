<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAssignFile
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
        Me.optNormal = New System.Windows.Forms.RadioButton
        Me.optBackup = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmbDayE = New System.Windows.Forms.ComboBox
        Me.cmbDayS = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btnSet = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'optNormal
        '
        Me.optNormal.AutoSize = True
        Me.optNormal.Checked = True
        Me.optNormal.Location = New System.Drawing.Point(12, 12)
        Me.optNormal.Name = "optNormal"
        Me.optNormal.Size = New System.Drawing.Size(162, 19)
        Me.optNormal.TabIndex = 0
        Me.optNormal.TabStop = True
        Me.optNormal.Text = "通常（システムファイル）"
        Me.optNormal.UseVisualStyleBackColor = True
        '
        'optBackup
        '
        Me.optBackup.AutoSize = True
        Me.optBackup.Location = New System.Drawing.Point(12, 37)
        Me.optBackup.Name = "optBackup"
        Me.optBackup.Size = New System.Drawing.Size(197, 19)
        Me.optBackup.TabIndex = 1
        Me.optBackup.Text = "バックアップ（ユーザーファイル）"
        Me.optBackup.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(55, 68)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 15)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "ファイル名"
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(144, 68)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(253, 22)
        Me.txtFileName.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(55, 102)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 15)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "保存範囲"
        '
        'cmbDayE
        '
        Me.cmbDayE.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDayE.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbDayE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDayE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDayE.Location = New System.Drawing.Point(294, 102)
        Me.cmbDayE.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDayE.Name = "cmbDayE"
        Me.cmbDayE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbDayE.Size = New System.Drawing.Size(103, 23)
        Me.cmbDayE.TabIndex = 5
        '
        'cmbDayS
        '
        Me.cmbDayS.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDayS.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbDayS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDayS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDayS.Location = New System.Drawing.Point(144, 102)
        Me.cmbDayS.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDayS.Name = "cmbDayS"
        Me.cmbDayS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbDayS.Size = New System.Drawing.Size(103, 23)
        Me.cmbDayS.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(265, 105)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(22, 15)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "～"
        '
        'btnSet
        '
        Me.btnSet.BackColor = System.Drawing.SystemColors.Control
        Me.btnSet.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnSet.Enabled = False
        Me.btnSet.ForeColor = System.Drawing.SystemColors.ControlText
        Me.btnSet.Location = New System.Drawing.Point(414, 63)
        Me.btnSet.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSet.Name = "btnSet"
        Me.btnSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.btnSet.Size = New System.Drawing.Size(97, 30)
        Me.btnSet.TabIndex = 3
        Me.btnSet.Text = "参照設定"
        Me.btnSet.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(164, 157)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 41)
        Me.btnCancel.TabIndex = 12
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(25, 157)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(97, 41)
        Me.btnOK.TabIndex = 11
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'FormAssignFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(524, 214)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnSet)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmbDayE)
        Me.Controls.Add(Me.cmbDayS)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.optBackup)
        Me.Controls.Add(Me.optNormal)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAssignFile"
        Me.Text = "時間割"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents optNormal As System.Windows.Forms.RadioButton
    Friend WithEvents optBackup As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents cmbDayE As System.Windows.Forms.ComboBox
    Public WithEvents cmbDayS As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents btnSet As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
End Class
