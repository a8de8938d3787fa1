<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPrint
#Region "Windows フォーム デザイナで生成されたコード "

	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'Form は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
	Public WithEvents btnTitleFont As System.Windows.Forms.Button
	Public WithEvents txtTitle As System.Windows.Forms.TextBox
	Public WithEvents chkTitle As System.Windows.Forms.CheckBox
	Public WithEvents chkName As System.Windows.Forms.CheckBox
	Public WithEvents chkDate As System.Windows.Forms.CheckBox
	Public WithEvents chkTime As System.Windows.Forms.CheckBox
	Public WithEvents chkPage As System.Windows.Forms.CheckBox
	Public WithEvents grpHeader As System.Windows.Forms.GroupBox
	Public WithEvents btnPreview As System.Windows.Forms.Button
    Public WithEvents btnCancel As System.Windows.Forms.Button
    Public WithEvents btnPrint As System.Windows.Forms.Button
    Public WithEvents btnFont As System.Windows.Forms.Button
    Public WithEvents optDaySelect As System.Windows.Forms.RadioButton
    Public WithEvents optDayAll As System.Windows.Forms.RadioButton
    Public WithEvents grpDayRange As System.Windows.Forms.GroupBox
    '注意: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.grpHeader = New System.Windows.Forms.GroupBox
        Me.btnTitleFont = New System.Windows.Forms.Button
        Me.txtTitle = New System.Windows.Forms.TextBox
        Me.chkTitle = New System.Windows.Forms.CheckBox
        Me.chkName = New System.Windows.Forms.CheckBox
        Me.chkDate = New System.Windows.Forms.CheckBox
        Me.chkTime = New System.Windows.Forms.CheckBox
        Me.chkPage = New System.Windows.Forms.CheckBox
        Me.optChangeToday = New System.Windows.Forms.RadioButton
        Me.optChangeCurrent = New System.Windows.Forms.RadioButton
        Me.btnPreview = New System.Windows.Forms.Button
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnPrint = New System.Windows.Forms.Button
        Me.btnFont = New System.Windows.Forms.Button
        Me.grpDayRange = New System.Windows.Forms.GroupBox
        Me.optDayAll = New System.Windows.Forms.RadioButton
        Me.cmbDateE = New System.Windows.Forms.ComboBox
        Me.cmbDateS = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.optDaySelect = New System.Windows.Forms.RadioButton
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument
        Me.btnPrinter = New System.Windows.Forms.Button
        Me.grpPaper = New System.Windows.Forms.GroupBox
        Me.cmbPaperSize = New System.Windows.Forms.ComboBox
        Me.lblPaperSize = New System.Windows.Forms.Label
        Me.grpOri = New System.Windows.Forms.GroupBox
        Me.optLand = New System.Windows.Forms.RadioButton
        Me.optPort = New System.Windows.Forms.RadioButton
        Me.grpMargin = New System.Windows.Forms.GroupBox
        Me.txtMarginRight = New System.Windows.Forms.TextBox
        Me.txtMarginLeft = New System.Windows.Forms.TextBox
        Me.txtMarginBottom = New System.Windows.Forms.TextBox
        Me.txtMarginTop = New System.Windows.Forms.TextBox
        Me.lblMarginRight = New System.Windows.Forms.Label
        Me.lblMarginLeft = New System.Windows.Forms.Label
        Me.lblMarginBottom = New System.Windows.Forms.Label
        Me.lblMarginTop = New System.Windows.Forms.Label
        Me.chkAllKomaT = New System.Windows.Forms.CheckBox
        Me.lblPrinterName = New System.Windows.Forms.Label
        Me.cmbPrinterName = New System.Windows.Forms.ComboBox
        Me.chkJisuuTo = New System.Windows.Forms.CheckBox
        Me.cmbJisuuTo = New System.Windows.Forms.ComboBox
        Me.chkTNameC = New System.Windows.Forms.CheckBox
        Me.chkJishuuT = New System.Windows.Forms.CheckBox
        Me.chkClipBoard = New System.Windows.Forms.CheckBox
        Me.lstTKoma = New System.Windows.Forms.ListBox
        Me.lblTKoma = New System.Windows.Forms.Label
        Me.btnClip = New System.Windows.Forms.Button
        Me.grpKomaT = New System.Windows.Forms.GroupBox
        Me.chkStrongT = New System.Windows.Forms.CheckBox
        Me.grpSelect = New System.Windows.Forms.GroupBox
        Me.btnSelect = New System.Windows.Forms.Button
        Me.grpChange = New System.Windows.Forms.GroupBox
        Me.optChangeAll = New System.Windows.Forms.RadioButton
        Me.grpKomaC = New System.Windows.Forms.GroupBox
        Me.chkFNameC = New System.Windows.Forms.CheckBox
        Me.chkStrongC = New System.Windows.Forms.CheckBox
        Me.chkAllKomaC = New System.Windows.Forms.CheckBox
        Me.chkJishuuC = New System.Windows.Forms.CheckBox
        Me.grpKomaF = New System.Windows.Forms.GroupBox
        Me.chkSNameF = New System.Windows.Forms.CheckBox
        Me.chkTNameF = New System.Windows.Forms.CheckBox
        Me.grpSelectDay = New System.Windows.Forms.GroupBox
        Me.btnSelectDay = New System.Windows.Forms.Button
        Me.grpRange = New System.Windows.Forms.GroupBox
        Me.optAll = New System.Windows.Forms.RadioButton
        Me.optSelect = New System.Windows.Forms.RadioButton
        Me.btnSepa = New System.Windows.Forms.Button
        Me.grpHeader.SuspendLayout()
        Me.grpDayRange.SuspendLayout()
        Me.grpPaper.SuspendLayout()
        Me.grpOri.SuspendLayout()
        Me.grpMargin.SuspendLayout()
        Me.grpKomaT.SuspendLayout()
        Me.grpSelect.SuspendLayout()
        Me.grpChange.SuspendLayout()
        Me.grpKomaC.SuspendLayout()
        Me.grpKomaF.SuspendLayout()
        Me.grpSelectDay.SuspendLayout()
        Me.grpRange.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpHeader
        '
        Me.grpHeader.Controls.Add(Me.btnTitleFont)
        Me.grpHeader.Controls.Add(Me.txtTitle)
        Me.grpHeader.Controls.Add(Me.chkTitle)
        Me.grpHeader.Controls.Add(Me.chkName)
        Me.grpHeader.Controls.Add(Me.chkDate)
        Me.grpHeader.Controls.Add(Me.chkTime)
        Me.grpHeader.Controls.Add(Me.chkPage)
        Me.grpHeader.Location = New System.Drawing.Point(333, 55)
        Me.grpHeader.Margin = New System.Windows.Forms.Padding(4)
        Me.grpHeader.Name = "grpHeader"
        Me.grpHeader.Padding = New System.Windows.Forms.Padding(4)
        Me.grpHeader.Size = New System.Drawing.Size(428, 231)
        Me.grpHeader.TabIndex = 12
        Me.grpHeader.TabStop = False
        Me.grpHeader.Text = "ヘッダー"
        '
        'btnTitleFont
        '
        Me.btnTitleFont.Location = New System.Drawing.Point(235, 20)
        Me.btnTitleFont.Margin = New System.Windows.Forms.Padding(4)
        Me.btnTitleFont.Name = "btnTitleFont"
        Me.btnTitleFont.Size = New System.Drawing.Size(172, 31)
        Me.btnTitleFont.TabIndex = 1
        Me.btnTitleFont.Text = "タイトルフォントの設定"
        Me.btnTitleFont.UseVisualStyleBackColor = False
        '
        'txtTitle
        '
        Me.txtTitle.AcceptsReturn = True
        Me.txtTitle.Location = New System.Drawing.Point(43, 60)
        Me.txtTitle.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTitle.Name = "txtTitle"
        Me.txtTitle.Size = New System.Drawing.Size(363, 22)
        Me.txtTitle.TabIndex = 2
        Me.txtTitle.Text = "Text1"
        '
        'chkTitle
        '
        Me.chkTitle.AutoSize = True
        Me.chkTitle.Location = New System.Drawing.Point(21, 20)
        Me.chkTitle.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTitle.Name = "chkTitle"
        Me.chkTitle.Size = New System.Drawing.Size(73, 19)
        Me.chkTitle.TabIndex = 0
        Me.chkTitle.Text = "タイトル"
        Me.chkTitle.UseVisualStyleBackColor = False
        '
        'chkName
        '
        Me.chkName.AutoSize = True
        Me.chkName.Location = New System.Drawing.Point(21, 90)
        Me.chkName.Margin = New System.Windows.Forms.Padding(4)
        Me.chkName.Name = "chkName"
        Me.chkName.Size = New System.Drawing.Size(86, 19)
        Me.chkName.TabIndex = 3
        Me.chkName.Text = "ファイル名"
        Me.chkName.UseVisualStyleBackColor = False
        '
        'chkDate
        '
        Me.chkDate.AutoSize = True
        Me.chkDate.Location = New System.Drawing.Point(21, 120)
        Me.chkDate.Margin = New System.Windows.Forms.Padding(4)
        Me.chkDate.Name = "chkDate"
        Me.chkDate.Size = New System.Drawing.Size(59, 19)
        Me.chkDate.TabIndex = 4
        Me.chkDate.Text = "日付"
        Me.chkDate.UseVisualStyleBackColor = False
        '
        'chkTime
        '
        Me.chkTime.AutoSize = True
        Me.chkTime.Location = New System.Drawing.Point(21, 150)
        Me.chkTime.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTime.Name = "chkTime"
        Me.chkTime.Size = New System.Drawing.Size(59, 19)
        Me.chkTime.TabIndex = 5
        Me.chkTime.Text = "時刻"
        Me.chkTime.UseVisualStyleBackColor = False
        '
        'chkPage
        '
        Me.chkPage.AutoSize = True
        Me.chkPage.Location = New System.Drawing.Point(21, 180)
        Me.chkPage.Margin = New System.Windows.Forms.Padding(4)
        Me.chkPage.Name = "chkPage"
        Me.chkPage.Size = New System.Drawing.Size(65, 19)
        Me.chkPage.TabIndex = 6
        Me.chkPage.Text = "ページ"
        Me.chkPage.UseVisualStyleBackColor = False
        '
        'optChangeToday
        '
        Me.optChangeToday.AutoSize = True
        Me.optChangeToday.Location = New System.Drawing.Point(21, 50)
        Me.optChangeToday.Margin = New System.Windows.Forms.Padding(4)
        Me.optChangeToday.Name = "optChangeToday"
        Me.optChangeToday.Size = New System.Drawing.Size(154, 19)
        Me.optChangeToday.TabIndex = 1
        Me.optChangeToday.TabStop = True
        Me.optChangeToday.Text = "本日行った授業変更"
        Me.optChangeToday.UseVisualStyleBackColor = False
        '
        'optChangeCurrent
        '
        Me.optChangeCurrent.AutoSize = True
        Me.optChangeCurrent.Location = New System.Drawing.Point(21, 80)
        Me.optChangeCurrent.Margin = New System.Windows.Forms.Padding(4)
        Me.optChangeCurrent.Name = "optChangeCurrent"
        Me.optChangeCurrent.Size = New System.Drawing.Size(154, 19)
        Me.optChangeCurrent.TabIndex = 2
        Me.optChangeCurrent.TabStop = True
        Me.optChangeCurrent.Text = "今回行った授業変更"
        Me.optChangeCurrent.UseVisualStyleBackColor = False
        '
        'btnPreview
        '
        Me.btnPreview.Location = New System.Drawing.Point(338, 556)
        Me.btnPreview.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(129, 41)
        Me.btnPreview.TabIndex = 17
        Me.btnPreview.Text = "印刷プレビュー"
        Me.btnPreview.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(631, 556)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(129, 41)
        Me.btnCancel.TabIndex = 19
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(484, 556)
        Me.btnPrint.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(129, 41)
        Me.btnPrint.TabIndex = 18
        Me.btnPrint.Text = "印刷"
        Me.btnPrint.UseVisualStyleBackColor = False
        '
        'btnFont
        '
        Me.btnFont.Location = New System.Drawing.Point(611, 16)
        Me.btnFont.Margin = New System.Windows.Forms.Padding(4)
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(129, 31)
        Me.btnFont.TabIndex = 1
        Me.btnFont.Text = "フォントの設定"
        Me.btnFont.UseVisualStyleBackColor = False
        '
        'grpDayRange
        '
        Me.grpDayRange.Controls.Add(Me.optDayAll)
        Me.grpDayRange.Controls.Add(Me.cmbDateE)
        Me.grpDayRange.Controls.Add(Me.cmbDateS)
        Me.grpDayRange.Controls.Add(Me.Label1)
        Me.grpDayRange.Controls.Add(Me.optDaySelect)
        Me.grpDayRange.Location = New System.Drawing.Point(21, 55)
        Me.grpDayRange.Margin = New System.Windows.Forms.Padding(4)
        Me.grpDayRange.Name = "grpDayRange"
        Me.grpDayRange.Padding = New System.Windows.Forms.Padding(4)
        Me.grpDayRange.Size = New System.Drawing.Size(293, 132)
        Me.grpDayRange.TabIndex = 2
        Me.grpDayRange.TabStop = False
        Me.grpDayRange.Text = "印刷する日付範囲"
        '
        'optDayAll
        '
        Me.optDayAll.AutoSize = True
        Me.optDayAll.Checked = True
        Me.optDayAll.Location = New System.Drawing.Point(21, 30)
        Me.optDayAll.Margin = New System.Windows.Forms.Padding(4)
        Me.optDayAll.Name = "optDayAll"
        Me.optDayAll.Size = New System.Drawing.Size(194, 19)
        Me.optDayAll.TabIndex = 0
        Me.optDayAll.TabStop = True
        Me.optDayAll.Text = "現在処理中のすべての日付"
        Me.optDayAll.UseVisualStyleBackColor = False
        '
        'cmbDateE
        '
        Me.cmbDateE.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDateE.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbDateE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDateE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDateE.Location = New System.Drawing.Point(169, 90)
        Me.cmbDateE.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDateE.Name = "cmbDateE"
        Me.cmbDateE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbDateE.Size = New System.Drawing.Size(103, 23)
        Me.cmbDateE.TabIndex = 3
        '
        'cmbDateS
        '
        Me.cmbDateS.BackColor = System.Drawing.SystemColors.Window
        Me.cmbDateS.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbDateS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDateS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbDateS.Location = New System.Drawing.Point(41, 90)
        Me.cmbDateS.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDateS.Name = "cmbDateS"
        Me.cmbDateS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbDateS.Size = New System.Drawing.Size(103, 23)
        Me.cmbDateS.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(147, 95)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 15)
        Me.Label1.TabIndex = 34
        Me.Label1.Text = "～"
        '
        'optDaySelect
        '
        Me.optDaySelect.AutoSize = True
        Me.optDaySelect.Location = New System.Drawing.Point(21, 60)
        Me.optDaySelect.Margin = New System.Windows.Forms.Padding(4)
        Me.optDaySelect.Name = "optDaySelect"
        Me.optDaySelect.Size = New System.Drawing.Size(130, 19)
        Me.optDaySelect.TabIndex = 1
        Me.optDaySelect.TabStop = True
        Me.optDaySelect.Text = "指定範囲の日付"
        Me.optDaySelect.UseVisualStyleBackColor = False
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'PrintDocument1
        '
        '
        'btnPrinter
        '
        Me.btnPrinter.Location = New System.Drawing.Point(20, 566)
        Me.btnPrinter.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPrinter.Name = "btnPrinter"
        Me.btnPrinter.Size = New System.Drawing.Size(129, 31)
        Me.btnPrinter.TabIndex = 15
        Me.btnPrinter.Text = "詳細設定印刷"
        Me.btnPrinter.UseVisualStyleBackColor = False
        '
        'grpPaper
        '
        Me.grpPaper.Controls.Add(Me.cmbPaperSize)
        Me.grpPaper.Controls.Add(Me.lblPaperSize)
        Me.grpPaper.Controls.Add(Me.grpOri)
        Me.grpPaper.Location = New System.Drawing.Point(333, 305)
        Me.grpPaper.Margin = New System.Windows.Forms.Padding(4)
        Me.grpPaper.Name = "grpPaper"
        Me.grpPaper.Padding = New System.Windows.Forms.Padding(4)
        Me.grpPaper.Size = New System.Drawing.Size(236, 158)
        Me.grpPaper.TabIndex = 13
        Me.grpPaper.TabStop = False
        Me.grpPaper.Text = "用紙"
        '
        'cmbPaperSize
        '
        Me.cmbPaperSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPaperSize.FormattingEnabled = True
        Me.cmbPaperSize.Location = New System.Drawing.Point(72, 22)
        Me.cmbPaperSize.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbPaperSize.Name = "cmbPaperSize"
        Me.cmbPaperSize.Size = New System.Drawing.Size(155, 23)
        Me.cmbPaperSize.TabIndex = 0
        '
        'lblPaperSize
        '
        Me.lblPaperSize.AutoSize = True
        Me.lblPaperSize.Location = New System.Drawing.Point(19, 30)
        Me.lblPaperSize.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPaperSize.Name = "lblPaperSize"
        Me.lblPaperSize.Size = New System.Drawing.Size(42, 15)
        Me.lblPaperSize.TabIndex = 1
        Me.lblPaperSize.Text = "サイズ"
        '
        'grpOri
        '
        Me.grpOri.Controls.Add(Me.optLand)
        Me.grpOri.Controls.Add(Me.optPort)
        Me.grpOri.Location = New System.Drawing.Point(21, 72)
        Me.grpOri.Margin = New System.Windows.Forms.Padding(4)
        Me.grpOri.Name = "grpOri"
        Me.grpOri.Padding = New System.Windows.Forms.Padding(4)
        Me.grpOri.Size = New System.Drawing.Size(196, 62)
        Me.grpOri.TabIndex = 1
        Me.grpOri.TabStop = False
        Me.grpOri.Text = "向き"
        '
        'optLand
        '
        Me.optLand.AutoSize = True
        Me.optLand.Location = New System.Drawing.Point(109, 22)
        Me.optLand.Margin = New System.Windows.Forms.Padding(4)
        Me.optLand.Name = "optLand"
        Me.optLand.Size = New System.Drawing.Size(43, 19)
        Me.optLand.TabIndex = 1
        Me.optLand.TabStop = True
        Me.optLand.Text = "横"
        Me.optLand.UseVisualStyleBackColor = False
        '
        'optPort
        '
        Me.optPort.AutoSize = True
        Me.optPort.Location = New System.Drawing.Point(21, 22)
        Me.optPort.Margin = New System.Windows.Forms.Padding(4)
        Me.optPort.Name = "optPort"
        Me.optPort.Size = New System.Drawing.Size(43, 19)
        Me.optPort.TabIndex = 0
        Me.optPort.Text = "縦"
        Me.optPort.UseVisualStyleBackColor = False
        '
        'grpMargin
        '
        Me.grpMargin.Controls.Add(Me.txtMarginRight)
        Me.grpMargin.Controls.Add(Me.txtMarginLeft)
        Me.grpMargin.Controls.Add(Me.txtMarginBottom)
        Me.grpMargin.Controls.Add(Me.txtMarginTop)
        Me.grpMargin.Controls.Add(Me.lblMarginRight)
        Me.grpMargin.Controls.Add(Me.lblMarginLeft)
        Me.grpMargin.Controls.Add(Me.lblMarginBottom)
        Me.grpMargin.Controls.Add(Me.lblMarginTop)
        Me.grpMargin.Location = New System.Drawing.Point(592, 305)
        Me.grpMargin.Margin = New System.Windows.Forms.Padding(4)
        Me.grpMargin.Name = "grpMargin"
        Me.grpMargin.Padding = New System.Windows.Forms.Padding(4)
        Me.grpMargin.Size = New System.Drawing.Size(169, 158)
        Me.grpMargin.TabIndex = 14
        Me.grpMargin.TabStop = False
        Me.grpMargin.Text = "余白(㎜)"
        '
        'txtMarginRight
        '
        Me.txtMarginRight.Location = New System.Drawing.Point(81, 120)
        Me.txtMarginRight.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMarginRight.MaxLength = 3
        Me.txtMarginRight.Name = "txtMarginRight"
        Me.txtMarginRight.Size = New System.Drawing.Size(51, 22)
        Me.txtMarginRight.TabIndex = 3
        '
        'txtMarginLeft
        '
        Me.txtMarginLeft.Location = New System.Drawing.Point(81, 88)
        Me.txtMarginLeft.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMarginLeft.MaxLength = 3
        Me.txtMarginLeft.Name = "txtMarginLeft"
        Me.txtMarginLeft.Size = New System.Drawing.Size(51, 22)
        Me.txtMarginLeft.TabIndex = 2
        '
        'txtMarginBottom
        '
        Me.txtMarginBottom.Location = New System.Drawing.Point(81, 55)
        Me.txtMarginBottom.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMarginBottom.MaxLength = 3
        Me.txtMarginBottom.Name = "txtMarginBottom"
        Me.txtMarginBottom.Size = New System.Drawing.Size(51, 22)
        Me.txtMarginBottom.TabIndex = 1
        '
        'txtMarginTop
        '
        Me.txtMarginTop.Location = New System.Drawing.Point(81, 22)
        Me.txtMarginTop.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMarginTop.MaxLength = 3
        Me.txtMarginTop.Name = "txtMarginTop"
        Me.txtMarginTop.Size = New System.Drawing.Size(51, 22)
        Me.txtMarginTop.TabIndex = 0
        '
        'lblMarginRight
        '
        Me.lblMarginRight.AutoSize = True
        Me.lblMarginRight.Location = New System.Drawing.Point(19, 125)
        Me.lblMarginRight.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMarginRight.Name = "lblMarginRight"
        Me.lblMarginRight.Size = New System.Drawing.Size(37, 15)
        Me.lblMarginRight.TabIndex = 3
        Me.lblMarginRight.Text = "右端"
        '
        'lblMarginLeft
        '
        Me.lblMarginLeft.AutoSize = True
        Me.lblMarginLeft.Location = New System.Drawing.Point(19, 92)
        Me.lblMarginLeft.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMarginLeft.Name = "lblMarginLeft"
        Me.lblMarginLeft.Size = New System.Drawing.Size(37, 15)
        Me.lblMarginLeft.TabIndex = 2
        Me.lblMarginLeft.Text = "左端"
        '
        'lblMarginBottom
        '
        Me.lblMarginBottom.AutoSize = True
        Me.lblMarginBottom.Location = New System.Drawing.Point(19, 60)
        Me.lblMarginBottom.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMarginBottom.Name = "lblMarginBottom"
        Me.lblMarginBottom.Size = New System.Drawing.Size(37, 15)
        Me.lblMarginBottom.TabIndex = 1
        Me.lblMarginBottom.Text = "下端"
        '
        'lblMarginTop
        '
        Me.lblMarginTop.AutoSize = True
        Me.lblMarginTop.Location = New System.Drawing.Point(19, 28)
        Me.lblMarginTop.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMarginTop.Name = "lblMarginTop"
        Me.lblMarginTop.Size = New System.Drawing.Size(37, 15)
        Me.lblMarginTop.TabIndex = 0
        Me.lblMarginTop.Text = "上端"
        '
        'chkAllKomaT
        '
        Me.chkAllKomaT.AutoSize = True
        Me.chkAllKomaT.Location = New System.Drawing.Point(21, 30)
        Me.chkAllKomaT.Margin = New System.Windows.Forms.Padding(4)
        Me.chkAllKomaT.Name = "chkAllKomaT"
        Me.chkAllKomaT.Size = New System.Drawing.Size(164, 19)
        Me.chkAllKomaT.TabIndex = 0
        Me.chkAllKomaT.Text = "すべてのコマを印刷する"
        Me.chkAllKomaT.UseVisualStyleBackColor = True
        '
        'lblPrinterName
        '
        Me.lblPrinterName.AutoSize = True
        Me.lblPrinterName.Location = New System.Drawing.Point(19, 20)
        Me.lblPrinterName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPrinterName.Name = "lblPrinterName"
        Me.lblPrinterName.Size = New System.Drawing.Size(75, 15)
        Me.lblPrinterName.TabIndex = 64
        Me.lblPrinterName.Text = "プリンター名"
        '
        'cmbPrinterName
        '
        Me.cmbPrinterName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPrinterName.FormattingEnabled = True
        Me.cmbPrinterName.Location = New System.Drawing.Point(121, 15)
        Me.cmbPrinterName.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbPrinterName.Name = "cmbPrinterName"
        Me.cmbPrinterName.Size = New System.Drawing.Size(375, 23)
        Me.cmbPrinterName.Sorted = True
        Me.cmbPrinterName.TabIndex = 0
        '
        'chkJisuuTo
        '
        Me.chkJisuuTo.AutoSize = True
        Me.chkJisuuTo.Location = New System.Drawing.Point(20, 495)
        Me.chkJisuuTo.Margin = New System.Windows.Forms.Padding(4)
        Me.chkJisuuTo.Name = "chkJisuuTo"
        Me.chkJisuuTo.Size = New System.Drawing.Size(288, 19)
        Me.chkJisuuTo.TabIndex = 4
        Me.chkJisuuTo.Text = "　□□□ □□□　までの授業時数を加える"
        Me.chkJisuuTo.UseVisualStyleBackColor = True
        '
        'cmbJisuuTo
        '
        Me.cmbJisuuTo.BackColor = System.Drawing.SystemColors.Window
        Me.cmbJisuuTo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbJisuuTo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbJisuuTo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbJisuuTo.Location = New System.Drawing.Point(42, 493)
        Me.cmbJisuuTo.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbJisuuTo.Name = "cmbJisuuTo"
        Me.cmbJisuuTo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbJisuuTo.Size = New System.Drawing.Size(103, 23)
        Me.cmbJisuuTo.TabIndex = 5
        '
        'chkTNameC
        '
        Me.chkTNameC.AutoSize = True
        Me.chkTNameC.Location = New System.Drawing.Point(21, 90)
        Me.chkTNameC.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTNameC.Name = "chkTNameC"
        Me.chkTNameC.Size = New System.Drawing.Size(169, 19)
        Me.chkTNameC.TabIndex = 2
        Me.chkTNameC.Text = "担当教師名を印刷する"
        Me.chkTNameC.UseVisualStyleBackColor = True
        '
        'chkJishuuT
        '
        Me.chkJishuuT.AutoSize = True
        Me.chkJishuuT.Location = New System.Drawing.Point(21, 150)
        Me.chkJishuuT.Margin = New System.Windows.Forms.Padding(4)
        Me.chkJishuuT.Name = "chkJishuuT"
        Me.chkJishuuT.Size = New System.Drawing.Size(178, 19)
        Me.chkJishuuT.TabIndex = 3
        Me.chkJishuuT.Text = "不在、監督記号を付ける"
        Me.chkJishuuT.UseVisualStyleBackColor = True
        '
        'chkClipBoard
        '
        Me.chkClipBoard.AutoSize = True
        Me.chkClipBoard.Location = New System.Drawing.Point(20, 529)
        Me.chkClipBoard.Margin = New System.Windows.Forms.Padding(4)
        Me.chkClipBoard.Name = "chkClipBoard"
        Me.chkClipBoard.Size = New System.Drawing.Size(195, 19)
        Me.chkClipBoard.TabIndex = 6
        Me.chkClipBoard.Text = "出力先をクリップボードにする"
        Me.chkClipBoard.UseVisualStyleBackColor = True
        '
        'lstTKoma
        '
        Me.lstTKoma.FormattingEnabled = True
        Me.lstTKoma.ItemHeight = 15
        Me.lstTKoma.Location = New System.Drawing.Point(21, 90)
        Me.lstTKoma.Margin = New System.Windows.Forms.Padding(4)
        Me.lstTKoma.Name = "lstTKoma"
        Me.lstTKoma.Size = New System.Drawing.Size(113, 49)
        Me.lstTKoma.TabIndex = 2
        '
        'lblTKoma
        '
        Me.lblTKoma.AutoSize = True
        Me.lblTKoma.Location = New System.Drawing.Point(142, 106)
        Me.lblTKoma.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTKoma.Name = "lblTKoma"
        Me.lblTKoma.Size = New System.Drawing.Size(72, 15)
        Me.lblTKoma.TabIndex = 2
        Me.lblTKoma.Text = "を印刷する"
        '
        'btnClip
        '
        Me.btnClip.Location = New System.Drawing.Point(191, 556)
        Me.btnClip.Margin = New System.Windows.Forms.Padding(4)
        Me.btnClip.Name = "btnClip"
        Me.btnClip.Size = New System.Drawing.Size(129, 41)
        Me.btnClip.TabIndex = 16
        Me.btnClip.Text = "クリップボードへ"
        Me.btnClip.UseVisualStyleBackColor = False
        '
        'grpKomaT
        '
        Me.grpKomaT.Controls.Add(Me.chkStrongT)
        Me.grpKomaT.Controls.Add(Me.chkAllKomaT)
        Me.grpKomaT.Controls.Add(Me.chkJishuuT)
        Me.grpKomaT.Controls.Add(Me.lblTKoma)
        Me.grpKomaT.Controls.Add(Me.lstTKoma)
        Me.grpKomaT.Location = New System.Drawing.Point(21, 284)
        Me.grpKomaT.Margin = New System.Windows.Forms.Padding(4)
        Me.grpKomaT.Name = "grpKomaT"
        Me.grpKomaT.Padding = New System.Windows.Forms.Padding(4)
        Me.grpKomaT.Size = New System.Drawing.Size(293, 193)
        Me.grpKomaT.TabIndex = 4
        Me.grpKomaT.TabStop = False
        Me.grpKomaT.Text = "コマの設定（教師）"
        '
        'chkStrongT
        '
        Me.chkStrongT.AutoSize = True
        Me.chkStrongT.Location = New System.Drawing.Point(41, 60)
        Me.chkStrongT.Margin = New System.Windows.Forms.Padding(4)
        Me.chkStrongT.Name = "chkStrongT"
        Me.chkStrongT.Size = New System.Drawing.Size(154, 19)
        Me.chkStrongT.TabIndex = 1
        Me.chkStrongT.Text = "変更部分を強調する"
        Me.chkStrongT.UseVisualStyleBackColor = True
        '
        'grpSelect
        '
        Me.grpSelect.Controls.Add(Me.btnSelect)
        Me.grpSelect.Location = New System.Drawing.Point(21, 200)
        Me.grpSelect.Margin = New System.Windows.Forms.Padding(4)
        Me.grpSelect.Name = "grpSelect"
        Me.grpSelect.Padding = New System.Windows.Forms.Padding(4)
        Me.grpSelect.Size = New System.Drawing.Size(293, 71)
        Me.grpSelect.TabIndex = 3
        Me.grpSelect.TabStop = False
        Me.grpSelect.Text = "印刷する時間割"
        '
        'btnSelect
        '
        Me.btnSelect.Location = New System.Drawing.Point(21, 24)
        Me.btnSelect.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSelect.Name = "btnSelect"
        Me.btnSelect.Size = New System.Drawing.Size(252, 31)
        Me.btnSelect.TabIndex = 3
        Me.btnSelect.Text = "設定"
        Me.btnSelect.UseVisualStyleBackColor = False
        '
        'grpChange
        '
        Me.grpChange.Controls.Add(Me.optChangeAll)
        Me.grpChange.Controls.Add(Me.optChangeToday)
        Me.grpChange.Controls.Add(Me.optChangeCurrent)
        Me.grpChange.Location = New System.Drawing.Point(257, 195)
        Me.grpChange.Margin = New System.Windows.Forms.Padding(4)
        Me.grpChange.Name = "grpChange"
        Me.grpChange.Padding = New System.Windows.Forms.Padding(4)
        Me.grpChange.Size = New System.Drawing.Size(293, 114)
        Me.grpChange.TabIndex = 3
        Me.grpChange.TabStop = False
        Me.grpChange.Text = "印刷対象"
        '
        'optChangeAll
        '
        Me.optChangeAll.AutoSize = True
        Me.optChangeAll.Location = New System.Drawing.Point(21, 20)
        Me.optChangeAll.Margin = New System.Windows.Forms.Padding(4)
        Me.optChangeAll.Name = "optChangeAll"
        Me.optChangeAll.Size = New System.Drawing.Size(137, 19)
        Me.optChangeAll.TabIndex = 0
        Me.optChangeAll.TabStop = True
        Me.optChangeAll.Text = "すべての授業変更"
        Me.optChangeAll.UseVisualStyleBackColor = False
        '
        'grpKomaC
        '
        Me.grpKomaC.Controls.Add(Me.chkFNameC)
        Me.grpKomaC.Controls.Add(Me.chkStrongC)
        Me.grpKomaC.Controls.Add(Me.chkTNameC)
        Me.grpKomaC.Controls.Add(Me.chkAllKomaC)
        Me.grpKomaC.Controls.Add(Me.chkJishuuC)
        Me.grpKomaC.Location = New System.Drawing.Point(21, 269)
        Me.grpKomaC.Margin = New System.Windows.Forms.Padding(4)
        Me.grpKomaC.Name = "grpKomaC"
        Me.grpKomaC.Padding = New System.Windows.Forms.Padding(4)
        Me.grpKomaC.Size = New System.Drawing.Size(293, 178)
        Me.grpKomaC.TabIndex = 4
        Me.grpKomaC.TabStop = False
        Me.grpKomaC.Text = "コマの設定（クラス）"
        '
        'chkFNameC
        '
        Me.chkFNameC.AutoSize = True
        Me.chkFNameC.Location = New System.Drawing.Point(21, 120)
        Me.chkFNameC.Margin = New System.Windows.Forms.Padding(4)
        Me.chkFNameC.Name = "chkFNameC"
        Me.chkFNameC.Size = New System.Drawing.Size(169, 19)
        Me.chkFNameC.TabIndex = 3
        Me.chkFNameC.Text = "特別教室名を印刷する"
        Me.chkFNameC.UseVisualStyleBackColor = False
        '
        'chkStrongC
        '
        Me.chkStrongC.AutoSize = True
        Me.chkStrongC.Location = New System.Drawing.Point(41, 60)
        Me.chkStrongC.Margin = New System.Windows.Forms.Padding(4)
        Me.chkStrongC.Name = "chkStrongC"
        Me.chkStrongC.Size = New System.Drawing.Size(154, 19)
        Me.chkStrongC.TabIndex = 1
        Me.chkStrongC.Text = "変更部分を強調する"
        Me.chkStrongC.UseVisualStyleBackColor = True
        '
        'chkAllKomaC
        '
        Me.chkAllKomaC.AutoSize = True
        Me.chkAllKomaC.Location = New System.Drawing.Point(21, 30)
        Me.chkAllKomaC.Margin = New System.Windows.Forms.Padding(4)
        Me.chkAllKomaC.Name = "chkAllKomaC"
        Me.chkAllKomaC.Size = New System.Drawing.Size(164, 19)
        Me.chkAllKomaC.TabIndex = 0
        Me.chkAllKomaC.Text = "すべてのコマを印刷する"
        Me.chkAllKomaC.UseVisualStyleBackColor = True
        '
        'chkJishuuC
        '
        Me.chkJishuuC.AutoSize = True
        Me.chkJishuuC.Location = New System.Drawing.Point(21, 150)
        Me.chkJishuuC.Margin = New System.Windows.Forms.Padding(4)
        Me.chkJishuuC.Name = "chkJishuuC"
        Me.chkJishuuC.Size = New System.Drawing.Size(138, 19)
        Me.chkJishuuC.TabIndex = 4
        Me.chkJishuuC.Text = "自習記号を付ける"
        Me.chkJishuuC.UseVisualStyleBackColor = True
        '
        'grpKomaF
        '
        Me.grpKomaF.Controls.Add(Me.chkSNameF)
        Me.grpKomaF.Controls.Add(Me.chkTNameF)
        Me.grpKomaF.Location = New System.Drawing.Point(21, 262)
        Me.grpKomaF.Margin = New System.Windows.Forms.Padding(4)
        Me.grpKomaF.Name = "grpKomaF"
        Me.grpKomaF.Padding = New System.Windows.Forms.Padding(4)
        Me.grpKomaF.Size = New System.Drawing.Size(293, 89)
        Me.grpKomaF.TabIndex = 4
        Me.grpKomaF.TabStop = False
        Me.grpKomaF.Text = "コマの設定（特別教室）"
        '
        'chkSNameF
        '
        Me.chkSNameF.AutoSize = True
        Me.chkSNameF.Location = New System.Drawing.Point(21, 60)
        Me.chkSNameF.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSNameF.Name = "chkSNameF"
        Me.chkSNameF.Size = New System.Drawing.Size(139, 19)
        Me.chkSNameF.TabIndex = 1
        Me.chkSNameF.Text = "科目名を印刷する"
        Me.chkSNameF.UseVisualStyleBackColor = False
        '
        'chkTNameF
        '
        Me.chkTNameF.AutoSize = True
        Me.chkTNameF.Location = New System.Drawing.Point(21, 30)
        Me.chkTNameF.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTNameF.Name = "chkTNameF"
        Me.chkTNameF.Size = New System.Drawing.Size(169, 19)
        Me.chkTNameF.TabIndex = 0
        Me.chkTNameF.Text = "担当教師名を印刷する"
        Me.chkTNameF.UseVisualStyleBackColor = True
        '
        'grpSelectDay
        '
        Me.grpSelectDay.Controls.Add(Me.btnSelectDay)
        Me.grpSelectDay.Location = New System.Drawing.Point(21, 48)
        Me.grpSelectDay.Margin = New System.Windows.Forms.Padding(4)
        Me.grpSelectDay.Name = "grpSelectDay"
        Me.grpSelectDay.Padding = New System.Windows.Forms.Padding(4)
        Me.grpSelectDay.Size = New System.Drawing.Size(293, 71)
        Me.grpSelectDay.TabIndex = 2
        Me.grpSelectDay.TabStop = False
        Me.grpSelectDay.Text = "印刷する日付"
        '
        'btnSelectDay
        '
        Me.btnSelectDay.Location = New System.Drawing.Point(21, 24)
        Me.btnSelectDay.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSelectDay.Name = "btnSelectDay"
        Me.btnSelectDay.Size = New System.Drawing.Size(252, 31)
        Me.btnSelectDay.TabIndex = 0
        Me.btnSelectDay.Text = "設定"
        Me.btnSelectDay.UseVisualStyleBackColor = False
        '
        'grpRange
        '
        Me.grpRange.Controls.Add(Me.optAll)
        Me.grpRange.Controls.Add(Me.optSelect)
        Me.grpRange.Location = New System.Drawing.Point(21, 39)
        Me.grpRange.Margin = New System.Windows.Forms.Padding(4)
        Me.grpRange.Name = "grpRange"
        Me.grpRange.Padding = New System.Windows.Forms.Padding(4)
        Me.grpRange.Size = New System.Drawing.Size(293, 96)
        Me.grpRange.TabIndex = 2
        Me.grpRange.TabStop = False
        Me.grpRange.Text = "印刷範囲"
        '
        'optAll
        '
        Me.optAll.AutoSize = True
        Me.optAll.Checked = True
        Me.optAll.Location = New System.Drawing.Point(21, 30)
        Me.optAll.Margin = New System.Windows.Forms.Padding(4)
        Me.optAll.Name = "optAll"
        Me.optAll.Size = New System.Drawing.Size(65, 19)
        Me.optAll.TabIndex = 0
        Me.optAll.TabStop = True
        Me.optAll.Text = "すべて"
        Me.optAll.UseVisualStyleBackColor = False
        '
        'optSelect
        '
        Me.optSelect.AutoSize = True
        Me.optSelect.Location = New System.Drawing.Point(21, 60)
        Me.optSelect.Margin = New System.Windows.Forms.Padding(4)
        Me.optSelect.Name = "optSelect"
        Me.optSelect.Size = New System.Drawing.Size(88, 19)
        Me.optSelect.TabIndex = 1
        Me.optSelect.TabStop = True
        Me.optSelect.Text = "選択部分"
        Me.optSelect.UseVisualStyleBackColor = False
        '
        'btnSepa
        '
        Me.btnSepa.Location = New System.Drawing.Point(184, 493)
        Me.btnSepa.Margin = New System.Windows.Forms.Padding(4)
        Me.btnSepa.Name = "btnSepa"
        Me.btnSepa.Size = New System.Drawing.Size(129, 31)
        Me.btnSepa.TabIndex = 5
        Me.btnSepa.Text = "区切り線の設定"
        Me.btnSepa.UseVisualStyleBackColor = False
        '
        'FormPrint
        '
        Me.AcceptButton = Me.btnPrint
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(781, 612)
        Me.Controls.Add(Me.grpKomaF)
        Me.Controls.Add(Me.btnSepa)
        Me.Controls.Add(Me.grpSelectDay)
        Me.Controls.Add(Me.grpHeader)
        Me.Controls.Add(Me.grpSelect)
        Me.Controls.Add(Me.btnPrint)
        Me.Controls.Add(Me.btnPreview)
        Me.Controls.Add(Me.btnClip)
        Me.Controls.Add(Me.chkClipBoard)
        Me.Controls.Add(Me.cmbJisuuTo)
        Me.Controls.Add(Me.lblPrinterName)
        Me.Controls.Add(Me.cmbPrinterName)
        Me.Controls.Add(Me.chkJisuuTo)
        Me.Controls.Add(Me.grpDayRange)
        Me.Controls.Add(Me.grpMargin)
        Me.Controls.Add(Me.grpPaper)
        Me.Controls.Add(Me.btnPrinter)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnFont)
        Me.Controls.Add(Me.grpRange)
        Me.Controls.Add(Me.grpChange)
        Me.Controls.Add(Me.grpKomaT)
        Me.Controls.Add(Me.grpKomaC)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPrint"
        Me.Text = "印刷の設定"
        Me.grpHeader.ResumeLayout(False)
        Me.grpHeader.PerformLayout()
        Me.grpDayRange.ResumeLayout(False)
        Me.grpDayRange.PerformLayout()
        Me.grpPaper.ResumeLayout(False)
        Me.grpPaper.PerformLayout()
        Me.grpOri.ResumeLayout(False)
        Me.grpOri.PerformLayout()
        Me.grpMargin.ResumeLayout(False)
        Me.grpMargin.PerformLayout()
        Me.grpKomaT.ResumeLayout(False)
        Me.grpKomaT.PerformLayout()
        Me.grpSelect.ResumeLayout(False)
        Me.grpChange.ResumeLayout(False)
        Me.grpChange.PerformLayout()
        Me.grpKomaC.ResumeLayout(False)
        Me.grpKomaC.PerformLayout()
        Me.grpKomaF.ResumeLayout(False)
        Me.grpKomaF.PerformLayout()
        Me.grpSelectDay.ResumeLayout(False)
        Me.grpRange.ResumeLayout(False)
        Me.grpRange.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PageSetupDialog1 As System.Windows.Forms.PageSetupDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDocument1 As System.Drawing.Printing.PrintDocument
    Public WithEvents btnPrinter As System.Windows.Forms.Button
#End Region
    Friend WithEvents grpPaper As System.Windows.Forms.GroupBox
	Friend WithEvents grpOri As System.Windows.Forms.GroupBox
	Friend WithEvents cmbPaperSize As System.Windows.Forms.ComboBox
	Friend WithEvents lblPaperSize As System.Windows.Forms.Label
	Friend WithEvents optLand As System.Windows.Forms.RadioButton
	Friend WithEvents optPort As System.Windows.Forms.RadioButton
	Friend WithEvents grpMargin As System.Windows.Forms.GroupBox
	Friend WithEvents txtMarginRight As System.Windows.Forms.TextBox
	Friend WithEvents txtMarginLeft As System.Windows.Forms.TextBox
	Friend WithEvents txtMarginBottom As System.Windows.Forms.TextBox
	Friend WithEvents txtMarginTop As System.Windows.Forms.TextBox
	Friend WithEvents lblMarginRight As System.Windows.Forms.Label
	Friend WithEvents lblMarginLeft As System.Windows.Forms.Label
	Friend WithEvents lblMarginBottom As System.Windows.Forms.Label
	Friend WithEvents lblMarginTop As System.Windows.Forms.Label
    Public WithEvents cmbDateS As System.Windows.Forms.ComboBox
    Public WithEvents cmbDateE As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents optChangeToday As System.Windows.Forms.RadioButton
    Public WithEvents optChangeCurrent As System.Windows.Forms.RadioButton
    Friend WithEvents chkAllKomaT As System.Windows.Forms.CheckBox
    Friend WithEvents lblPrinterName As System.Windows.Forms.Label
    Friend WithEvents cmbPrinterName As System.Windows.Forms.ComboBox
    Friend WithEvents chkJisuuTo As System.Windows.Forms.CheckBox
    Public WithEvents cmbJisuuTo As System.Windows.Forms.ComboBox
    Friend WithEvents chkTNameC As System.Windows.Forms.CheckBox
    Friend WithEvents chkJishuuT As System.Windows.Forms.CheckBox
    Friend WithEvents chkClipBoard As System.Windows.Forms.CheckBox
    Friend WithEvents lstTKoma As System.Windows.Forms.ListBox
    Friend WithEvents lblTKoma As System.Windows.Forms.Label
    Public WithEvents btnClip As System.Windows.Forms.Button
    Friend WithEvents grpKomaT As System.Windows.Forms.GroupBox
    Friend WithEvents grpSelect As System.Windows.Forms.GroupBox
    Friend WithEvents grpChange As System.Windows.Forms.GroupBox
    Public WithEvents optChangeAll As System.Windows.Forms.RadioButton
    Public WithEvents grpSelectDay As System.Windows.Forms.GroupBox
    Public WithEvents grpRange As System.Windows.Forms.GroupBox
    Public WithEvents optAll As System.Windows.Forms.RadioButton
    Public WithEvents optSelect As System.Windows.Forms.RadioButton
    Friend WithEvents grpKomaC As System.Windows.Forms.GroupBox
    Friend WithEvents chkAllKomaC As System.Windows.Forms.CheckBox
    Friend WithEvents chkJishuuC As System.Windows.Forms.CheckBox
    Friend WithEvents grpKomaF As System.Windows.Forms.GroupBox
    Friend WithEvents chkTNameF As System.Windows.Forms.CheckBox
    Public WithEvents btnSelect As System.Windows.Forms.Button
    Public WithEvents btnSelectDay As System.Windows.Forms.Button
    Public WithEvents btnSepa As System.Windows.Forms.Button
    Friend WithEvents chkStrongT As System.Windows.Forms.CheckBox
    Friend WithEvents chkStrongC As System.Windows.Forms.CheckBox
    Public WithEvents chkFNameC As System.Windows.Forms.CheckBox
    Public WithEvents chkSNameF As System.Windows.Forms.CheckBox
End Class
