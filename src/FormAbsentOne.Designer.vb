<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormAbsentOne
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
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbDayS = New System.Windows.Forms.ComboBox()
        Me.cmbHourE = New System.Windows.Forms.ComboBox()
        Me.cmbHourS = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbDayE = New System.Windows.Forms.ComboBox()
        Me.cmbTeacher = New System.Windows.Forms.ComboBox()
        Me.cmbReason = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(259, 88)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(45, 15)
        Me.Label4.TabIndex = 56
        Me.Label4.Text = "限まで"
        '
        'cmbDayS
        '
        Me.cmbDayS.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDayS.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbDayS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDayS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDayS.Location = New System.Drawing.Point(78, 54)
        Me.cmbDayS.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDayS.Name = "cmbDayS"
        Me.cmbDayS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbDayS.Size = New System.Drawing.Size(103, 23)
        Me.cmbDayS.TabIndex = 1
        '
        'cmbHourE
        '
        Me.cmbHourE.BackColor = System.Drawing.SystemColors.Window
        Me.cmbHourE.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbHourE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHourE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbHourE.Location = New System.Drawing.Point(204, 85)
        Me.cmbHourE.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbHourE.Name = "cmbHourE"
        Me.cmbHourE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbHourE.Size = New System.Drawing.Size(47, 23)
        Me.cmbHourE.TabIndex = 4
        '
        'cmbHourS
        '
        Me.cmbHourS.BackColor = System.Drawing.SystemColors.Window
        Me.cmbHourS.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbHourS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHourS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbHourS.Location = New System.Drawing.Point(204, 54)
        Me.cmbHourS.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbHourS.Name = "cmbHourS"
        Me.cmbHourS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbHourS.Size = New System.Drawing.Size(47, 23)
        Me.cmbHourS.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(258, 58)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 15)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "限から"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(84, 179)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(97, 41)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "提出"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(18, 17)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(37, 15)
        Me.Label1.TabIndex = 60
        Me.Label1.Text = "教師"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(18, 57)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 15)
        Me.Label2.TabIndex = 61
        Me.Label2.Text = "不在"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 133)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 15)
        Me.Label6.TabIndex = 62
        Me.Label6.Text = "事由"
        '
        'cmbDayE
        '
        Me.cmbDayE.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDayE.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbDayE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDayE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDayE.Location = New System.Drawing.Point(78, 85)
        Me.cmbDayE.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDayE.Name = "cmbDayE"
        Me.cmbDayE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbDayE.Size = New System.Drawing.Size(103, 23)
        Me.cmbDayE.TabIndex = 3
        '
        'cmbTeacher
        '
        Me.cmbTeacher.BackColor = System.Drawing.SystemColors.Window
        Me.cmbTeacher.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbTeacher.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTeacher.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbTeacher.Location = New System.Drawing.Point(78, 11)
        Me.cmbTeacher.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTeacher.Name = "cmbTeacher"
        Me.cmbTeacher.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbTeacher.Size = New System.Drawing.Size(103, 23)
        Me.cmbTeacher.TabIndex = 0
        '
        'cmbReason
        '
        Me.cmbReason.BackColor = System.Drawing.SystemColors.Window
        Me.cmbReason.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbReason.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbReason.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbReason.Location = New System.Drawing.Point(78, 130)
        Me.cmbReason.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbReason.Name = "cmbReason"
        Me.cmbReason.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbReason.Size = New System.Drawing.Size(103, 23)
        Me.cmbReason.TabIndex = 5
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.cmbReason)
        Me.Panel1.Controls.Add(Me.cmbHourS)
        Me.Panel1.Controls.Add(Me.cmbTeacher)
        Me.Panel1.Controls.Add(Me.cmbHourE)
        Me.Panel1.Controls.Add(Me.cmbDayE)
        Me.Panel1.Controls.Add(Me.cmbDayS)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.btnOK)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(359, 256)
        Me.Panel1.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(233, 179)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 41)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "終了"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(356, 11)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(378, 15)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "▼不在届を取り消す場合は、行を選択し右クリックしてください。"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.DataGridView1.Location = New System.Drawing.Point(359, 34)
        Me.DataGridView1.Margin = New System.Windows.Forms.Padding(4)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(670, 222)
        Me.DataGridView1.TabIndex = 11
        '
        'FormAbsentOne
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1030, 256)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Panel1)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormAbsentOne"
        Me.Text = "不在届"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents cmbDayS As System.Windows.Forms.ComboBox
    Public WithEvents cmbHourE As System.Windows.Forms.ComboBox
    Public WithEvents cmbHourS As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents cmbDayE As System.Windows.Forms.ComboBox
    Public WithEvents cmbTeacher As System.Windows.Forms.ComboBox
    Public WithEvents cmbReason As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class
