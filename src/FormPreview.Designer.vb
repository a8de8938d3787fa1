<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPreview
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormPreview))
        Me.PrintPreviewControl1 = New System.Windows.Forms.PrintPreviewControl()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsbZoom = New System.Windows.Forms.ToolStripDropDownButton()
        Me.tsmZoomAuto = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmZoom200 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmZoom150 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmZoom100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmZoom75 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmZoom50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmZoom25 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbLayout1 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout2 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout3 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout4 = New System.Windows.Forms.ToolStripButton()
        Me.tsbLayout6 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbPage1 = New System.Windows.Forms.ToolStripButton()
        Me.tsbPage2 = New System.Windows.Forms.ToolStripButton()
        Me.tsbPage3 = New System.Windows.Forms.ToolStripButton()
        Me.tsbPage4 = New System.Windows.Forms.ToolStripButton()
        Me.tsbPage5 = New System.Windows.Forms.ToolStripButton()
        Me.tsbPage6 = New System.Windows.Forms.ToolStripButton()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PrintPreviewControl1
        '
        Me.PrintPreviewControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PrintPreviewControl1.Location = New System.Drawing.Point(0, 25)
        Me.PrintPreviewControl1.Name = "PrintPreviewControl1"
        Me.PrintPreviewControl1.Size = New System.Drawing.Size(559, 395)
        Me.PrintPreviewControl1.TabIndex = 3
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbPrint, Me.tsbZoom, Me.ToolStripSeparator1, Me.tsbLayout1, Me.tsbLayout2, Me.tsbLayout3, Me.tsbLayout4, Me.tsbLayout6, Me.ToolStripSeparator2, Me.tsbPage1, Me.tsbPage2, Me.tsbPage3, Me.tsbPage4, Me.tsbPage5, Me.tsbPage6})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(559, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbPrint
        '
        Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrint.Image = CType(resources.GetObject("tsbPrint.Image"), System.Drawing.Image)
        Me.tsbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(23, 22)
        Me.tsbPrint.Text = "印刷"
        '
        'tsbZoom
        '
        Me.tsbZoom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbZoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmZoomAuto, Me.tsmZoom200, Me.tsmZoom150, Me.tsmZoom100, Me.tsmZoom75, Me.tsmZoom50, Me.tsmZoom25})
        Me.tsbZoom.Image = CType(resources.GetObject("tsbZoom.Image"), System.Drawing.Image)
        Me.tsbZoom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbZoom.Name = "tsbZoom"
        Me.tsbZoom.Size = New System.Drawing.Size(29, 22)
        Me.tsbZoom.Text = "倍率"
        '
        'tsmZoomAuto
        '
        Me.tsmZoomAuto.Name = "tsmZoomAuto"
        Me.tsmZoomAuto.Size = New System.Drawing.Size(102, 22)
        Me.tsmZoomAuto.Tag = "0"
        Me.tsmZoomAuto.Text = "自動"
        '
        'tsmZoom200
        '
        Me.tsmZoom200.Name = "tsmZoom200"
        Me.tsmZoom200.Size = New System.Drawing.Size(102, 22)
        Me.tsmZoom200.Tag = "1"
        Me.tsmZoom200.Text = "200%"
        '
        'tsmZoom150
        '
        Me.tsmZoom150.Name = "tsmZoom150"
        Me.tsmZoom150.Size = New System.Drawing.Size(102, 22)
        Me.tsmZoom150.Tag = "2"
        Me.tsmZoom150.Text = "150%"
        '
        'tsmZoom100
        '
        Me.tsmZoom100.Name = "tsmZoom100"
        Me.tsmZoom100.Size = New System.Drawing.Size(102, 22)
        Me.tsmZoom100.Tag = "3"
        Me.tsmZoom100.Text = "100%"
        '
        'tsmZoom75
        '
        Me.tsmZoom75.Name = "tsmZoom75"
        Me.tsmZoom75.Size = New System.Drawing.Size(102, 22)
        Me.tsmZoom75.Tag = "4"
        Me.tsmZoom75.Text = "75%"
        '
        'tsmZoom50
        '
        Me.tsmZoom50.Name = "tsmZoom50"
        Me.tsmZoom50.Size = New System.Drawing.Size(102, 22)
        Me.tsmZoom50.Tag = "5"
        Me.tsmZoom50.Text = "50%"
        '
        'tsmZoom25
        '
        Me.tsmZoom25.Name = "tsmZoom25"
        Me.tsmZoom25.Size = New System.Drawing.Size(102, 22)
        Me.tsmZoom25.Tag = "6"
        Me.tsmZoom25.Text = "25%"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbLayout1
        '
        Me.tsbLayout1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout1.Image = CType(resources.GetObject("tsbLayout1.Image"), System.Drawing.Image)
        Me.tsbLayout1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayout1.Name = "tsbLayout1"
        Me.tsbLayout1.Size = New System.Drawing.Size(23, 22)
        Me.tsbLayout1.Tag = "0"
        Me.tsbLayout1.Text = "1ページ"
        '
        'tsbLayout2
        '
        Me.tsbLayout2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout2.Image = CType(resources.GetObject("tsbLayout2.Image"), System.Drawing.Image)
        Me.tsbLayout2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayout2.Name = "tsbLayout2"
        Me.tsbLayout2.Size = New System.Drawing.Size(23, 22)
        Me.tsbLayout2.Tag = "1"
        Me.tsbLayout2.Text = "2ページ"
        '
        'tsbLayout3
        '
        Me.tsbLayout3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout3.Image = CType(resources.GetObject("tsbLayout3.Image"), System.Drawing.Image)
        Me.tsbLayout3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayout3.Name = "tsbLayout3"
        Me.tsbLayout3.Size = New System.Drawing.Size(23, 22)
        Me.tsbLayout3.Tag = "2"
        Me.tsbLayout3.Text = "3ページ"
        '
        'tsbLayout4
        '
        Me.tsbLayout4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout4.Image = CType(resources.GetObject("tsbLayout4.Image"), System.Drawing.Image)
        Me.tsbLayout4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayout4.Name = "tsbLayout4"
        Me.tsbLayout4.Size = New System.Drawing.Size(23, 22)
        Me.tsbLayout4.Tag = "3"
        Me.tsbLayout4.Text = "4ページ"
        '
        'tsbLayout6
        '
        Me.tsbLayout6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLayout6.Image = CType(resources.GetObject("tsbLayout6.Image"), System.Drawing.Image)
        Me.tsbLayout6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLayout6.Name = "tsbLayout6"
        Me.tsbLayout6.Size = New System.Drawing.Size(23, 22)
        Me.tsbLayout6.Tag = "4"
        Me.tsbLayout6.Text = "6ページ"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'tsbPage1
        '
        Me.tsbPage1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPage1.Image = CType(resources.GetObject("tsbPage1.Image"), System.Drawing.Image)
        Me.tsbPage1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPage1.Name = "tsbPage1"
        Me.tsbPage1.Size = New System.Drawing.Size(23, 22)
        Me.tsbPage1.Text = "先頭"
        '
        'tsbPage2
        '
        Me.tsbPage2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPage2.Image = CType(resources.GetObject("tsbPage2.Image"), System.Drawing.Image)
        Me.tsbPage2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPage2.Name = "tsbPage2"
        Me.tsbPage2.Size = New System.Drawing.Size(23, 22)
        Me.tsbPage2.Text = "前画面"
        '
        'tsbPage3
        '
        Me.tsbPage3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPage3.Image = CType(resources.GetObject("tsbPage3.Image"), System.Drawing.Image)
        Me.tsbPage3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPage3.Name = "tsbPage3"
        Me.tsbPage3.Size = New System.Drawing.Size(23, 22)
        Me.tsbPage3.Text = "前ページ"
        '
        'tsbPage4
        '
        Me.tsbPage4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPage4.Image = CType(resources.GetObject("tsbPage4.Image"), System.Drawing.Image)
        Me.tsbPage4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPage4.Name = "tsbPage4"
        Me.tsbPage4.Size = New System.Drawing.Size(23, 22)
        Me.tsbPage4.Text = "次ページ"
        '
        'tsbPage5
        '
        Me.tsbPage5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPage5.Image = CType(resources.GetObject("tsbPage5.Image"), System.Drawing.Image)
        Me.tsbPage5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPage5.Name = "tsbPage5"
        Me.tsbPage5.Size = New System.Drawing.Size(23, 22)
        Me.tsbPage5.Text = "次画面"
        '
        'tsbPage6
        '
        Me.tsbPage6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPage6.Image = CType(resources.GetObject("tsbPage6.Image"), System.Drawing.Image)
        Me.tsbPage6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPage6.Name = "tsbPage6"
        Me.tsbPage6.Size = New System.Drawing.Size(23, 22)
        Me.tsbPage6.Text = "最後"
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumericUpDown1.Location = New System.Drawing.Point(468, 3)
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(52, 19)
        Me.NumericUpDown1.TabIndex = 0
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(526, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 12)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "/100"
        '
        'FormPreview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(559, 420)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.PrintPreviewControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.MinimizeBox = False
        Me.Name = "FormPreview"
        Me.Text = "印刷プレビュー"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PrintPreviewControl1 As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbZoom As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbLayout1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLayout6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmZoomAuto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmZoom200 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmZoom150 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmZoom100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmZoom75 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmZoom50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmZoom25 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents tsbPage1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPage2 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPage3 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPage4 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPage5 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPage6 As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
