<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormLabelChangeM
#Region "Windows フォーム デザイナで生成されたコード "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not components Is Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Friend WithEvents btnT As System.Windows.Forms.Button
    Friend WithEvents btnC As System.Windows.Forms.Button
    Friend WithEvents btnF As System.Windows.Forms.Button
    Friend WithEvents btnS As System.Windows.Forms.Button
    Friend WithEvents btnB As System.Windows.Forms.Button
    Friend WithEvents btnR As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnOK As System.Windows.Forms.Button
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.btnT = New System.Windows.Forms.Button
        Me.btnC = New System.Windows.Forms.Button
        Me.btnF = New System.Windows.Forms.Button
        Me.btnS = New System.Windows.Forms.Button
        Me.btnB = New System.Windows.Forms.Button
        Me.btnR = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnT
        '
        Me.btnT.Location = New System.Drawing.Point(21, 12)
        Me.btnT.Name = "btnT"
        Me.btnT.Size = New System.Drawing.Size(100, 30)
        Me.btnT.TabIndex = 0
        Me.btnT.Tag = "1"
        Me.btnT.Text = "教師名"
        Me.btnT.UseVisualStyleBackColor = True
        '
        'btnC
        '
        Me.btnC.Location = New System.Drawing.Point(21, 47)
        Me.btnC.Name = "btnC"
        Me.btnC.Size = New System.Drawing.Size(100, 30)
        Me.btnC.TabIndex = 1
        Me.btnC.Tag = "2"
        Me.btnC.Text = "クラス名"
        Me.btnC.UseVisualStyleBackColor = True
        '
        'btnF
        '
        Me.btnF.Location = New System.Drawing.Point(21, 82)
        Me.btnF.Name = "btnF"
        Me.btnF.Size = New System.Drawing.Size(100, 30)
        Me.btnF.TabIndex = 2
        Me.btnF.Tag = "3"
        Me.btnF.Text = "特別教室名"
        Me.btnF.UseVisualStyleBackColor = True
        '
        'btnS
        '
        Me.btnS.Location = New System.Drawing.Point(21, 117)
        Me.btnS.Name = "btnS"
        Me.btnS.Size = New System.Drawing.Size(100, 30)
        Me.btnS.TabIndex = 3
        Me.btnS.Tag = "4"
        Me.btnS.Text = "科目名"
        Me.btnS.UseVisualStyleBackColor = True
        '
        'btnB
        '
        Me.btnB.Location = New System.Drawing.Point(23, 152)
        Me.btnB.Name = "btnB"
        Me.btnB.Size = New System.Drawing.Size(100, 30)
        Me.btnB.TabIndex = 4
        Me.btnB.Tag = "5"
        Me.btnB.Text = "選択科目名"
        Me.btnB.UseVisualStyleBackColor = True
        '
        'btnR
        '
        Me.btnR.Location = New System.Drawing.Point(21, 187)
        Me.btnR.Name = "btnR"
        Me.btnR.Size = New System.Drawing.Size(100, 30)
        Me.btnR.TabIndex = 5
        Me.btnR.Tag = "6"
        Me.btnR.Text = "選択クラス名"
        Me.btnR.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(20, 229)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(250, 100)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "《重要》" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "［OK］をクリックすると、『日課番』は終了しますので、その後『時間番』におい" & _
            "て時間割ファイルのラベル名も変更してください。"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(142, 340)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(97, 41)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(21, 340)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(97, 41)
        Me.btnOK.TabIndex = 10
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'FormLabelChangeM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(282, 394)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnR)
        Me.Controls.Add(Me.btnB)
        Me.Controls.Add(Me.btnS)
        Me.Controls.Add(Me.btnF)
        Me.Controls.Add(Me.btnC)
        Me.Controls.Add(Me.btnT)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormLabelChangeM"
        Me.Text = "ラベル名の変更"
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
