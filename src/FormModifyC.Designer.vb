<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class FormModifyC
#Region "Windows Form Designer generated code "
  <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
    MyBase.New()
    'This call is required by the Windows Form Designer.
    InitializeComponent()
    Me.MdiParent = FormMain
    FormMain.Show()
  End Sub
  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
    If Disposing Then
      If Not components Is Nothing Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(Disposing)
  End Sub
  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer
  Public WithEvents Combo1 As System.Windows.Forms.ComboBox
  Public WithEvents HScroll2 As System.Windows.Forms.HScrollBar
  Public WithEvents VScroll1 As System.Windows.Forms.VScrollBar
  Public WithEvents Picture2 As System.Windows.Forms.PictureBox
  Public WithEvents Picture1 As System.Windows.Forms.PictureBox
  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.Combo1 = New System.Windows.Forms.ComboBox
    Me.HScroll2 = New System.Windows.Forms.HScrollBar
    Me.VScroll1 = New System.Windows.Forms.VScrollBar
    Me.Picture2 = New System.Windows.Forms.PictureBox
    Me.Picture1 = New System.Windows.Forms.PictureBox
    Me.HScroll1 = New System.Windows.Forms.HScrollBar
    CType(Me.Picture2, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.Picture1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'Combo1
    '
    Me.Combo1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.Combo1.Location = New System.Drawing.Point(0, 0)
    Me.Combo1.Name = "Combo1"
    Me.Combo1.Size = New System.Drawing.Size(105, 20)
    Me.Combo1.TabIndex = 0
    '
    'HScroll2
    '
    Me.HScroll2.LargeChange = 1
    Me.HScroll2.Location = New System.Drawing.Point(0, 262)
    Me.HScroll2.Maximum = 32767
    Me.HScroll2.Minimum = 1
    Me.HScroll2.Name = "HScroll2"
    Me.HScroll2.Size = New System.Drawing.Size(177, 17)
    Me.HScroll2.TabIndex = 3
    Me.HScroll2.Value = 1
    '
    'VScroll1
    '
    Me.VScroll1.LargeChange = 1
    Me.VScroll1.Location = New System.Drawing.Point(180, 16)
    Me.VScroll1.Maximum = 32767
    Me.VScroll1.Minimum = 1
    Me.VScroll1.Name = "VScroll1"
    Me.VScroll1.Size = New System.Drawing.Size(17, 155)
    Me.VScroll1.TabIndex = 1
    Me.VScroll1.Value = 1
    '
    'Picture2
    '
    Me.Picture2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Picture2.Location = New System.Drawing.Point(0, 218)
    Me.Picture2.Name = "Picture2"
    Me.Picture2.Size = New System.Drawing.Size(177, 41)
    Me.Picture2.TabIndex = 2
    Me.Picture2.TabStop = False
    '
    'Picture1
    '
    Me.Picture1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.Picture1.Location = New System.Drawing.Point(0, 16)
    Me.Picture1.Name = "Picture1"
    Me.Picture1.Size = New System.Drawing.Size(177, 179)
    Me.Picture1.TabIndex = 0
    Me.Picture1.TabStop = False
    '
    'HScroll1
    '
    Me.HScroll1.LargeChange = 1
    Me.HScroll1.Location = New System.Drawing.Point(0, 198)
    Me.HScroll1.Maximum = 32767
    Me.HScroll1.Minimum = 1
    Me.HScroll1.Name = "HScroll1"
    Me.HScroll1.Size = New System.Drawing.Size(177, 17)
    Me.HScroll1.TabIndex = 2
    Me.HScroll1.Value = 1
    '
    'FormModifyC
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(234, 319)
    Me.Controls.Add(Me.HScroll1)
    Me.Controls.Add(Me.Combo1)
    Me.Controls.Add(Me.HScroll2)
    Me.Controls.Add(Me.VScroll1)
    Me.Controls.Add(Me.Picture2)
    Me.Controls.Add(Me.Picture1)
    Me.KeyPreview = True
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FormModifyC"
    Me.Text = "クラス時間表"
    CType(Me.Picture2, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.Picture1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Public WithEvents HScroll1 As System.Windows.Forms.HScrollBar
#End Region 
End Class
