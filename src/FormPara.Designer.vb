<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPara
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents grpF As System.Windows.Forms.GroupBox
	Public WithEvents cmbSepaKN As System.Windows.Forms.ComboBox
	Public WithEvents cmbSepaSN As System.Windows.Forms.ComboBox
	Public WithEvents chkSepaS As System.Windows.Forms.CheckBox
	Public WithEvents chkSameS As System.Windows.Forms.CheckBox
	Public WithEvents chkSepaK As System.Windows.Forms.CheckBox
	Public WithEvents chkSameK As System.Windows.Forms.CheckBox
	Public WithEvents chkCont As System.Windows.Forms.CheckBox
	Public WithEvents chkCPCont As System.Windows.Forms.CheckBox
	Public WithEvents Label2 As System.Windows.Forms.Label
	Public WithEvents grpC As System.Windows.Forms.GroupBox
	Public WithEvents cmbTDTot As System.Windows.Forms.ComboBox
	Public WithEvents chkTDTot As System.Windows.Forms.CheckBox
	Public WithEvents grpT As System.Windows.Forms.GroupBox
	Public WithEvents chkFlexFree As System.Windows.Forms.CheckBox
	Public WithEvents btnCancel As System.Windows.Forms.Button
	Public WithEvents btnOK As System.Windows.Forms.Button
    Public WithEvents chkKyoyou As System.Windows.Forms.CheckBox
    Public WithEvents chkKibou As System.Windows.Forms.CheckBox
    Public WithEvents cmbTDCont As System.Windows.Forms.ComboBox
    Public WithEvents chkTDCont As System.Windows.Forms.CheckBox
    Public WithEvents LabelKX As System.Windows.Forms.Label
    Public WithEvents cmbKX As System.Windows.Forms.ComboBox
    Public WithEvents chkTryRange As System.Windows.Forms.CheckBox
    Public WithEvents cmbTryDateS As System.Windows.Forms.ComboBox
    Public WithEvents cmbTryDateE As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents btnInit As System.Windows.Forms.Button
    Public WithEvents btnCopy As System.Windows.Forms.Button
    Public WithEvents btnPaste As System.Windows.Forms.Button
    Friend WithEvents txtParaAuto As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents btnParaT As System.Windows.Forms.Button
    Public WithEvents chkTPara As System.Windows.Forms.CheckBox
    Public WithEvents cmbTDContPLus As System.Windows.Forms.ComboBox
    Public WithEvents chkTDContPlus As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Public WithEvents btnParaL As System.Windows.Forms.Button
    Public WithEvents btnParaS As System.Windows.Forms.Button
    Public WithEvents btnParaSB As System.Windows.Forms.Button
    Public WithEvents chkSBPara As System.Windows.Forms.CheckBox
    Public WithEvents cmbSameKN As System.Windows.Forms.ComboBox
    Public WithEvents cmbSameSN As System.Windows.Forms.ComboBox
    Public WithEvents btnParaF As System.Windows.Forms.Button
    Public WithEvents chkBunrui As System.Windows.Forms.CheckBox

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.LabelKX = New System.Windows.Forms.Label()
        Me.btnParaT = New System.Windows.Forms.Button()
        Me.btnParaSB = New System.Windows.Forms.Button()
        Me.btnParaS = New System.Windows.Forms.Button()
        Me.grpF = New System.Windows.Forms.GroupBox()
        Me.chkKyoyou = New System.Windows.Forms.CheckBox()
        Me.chkKibou = New System.Windows.Forms.CheckBox()
        Me.grpC = New System.Windows.Forms.GroupBox()
        Me.chkSBPara = New System.Windows.Forms.CheckBox()
        Me.cmbSameKN = New System.Windows.Forms.ComboBox()
        Me.cmbSameSN = New System.Windows.Forms.ComboBox()
        Me.btnParaL = New System.Windows.Forms.Button()
        Me.cmbSepaKN = New System.Windows.Forms.ComboBox()
        Me.cmbSepaSN = New System.Windows.Forms.ComboBox()
        Me.chkSepaS = New System.Windows.Forms.CheckBox()
        Me.chkSameS = New System.Windows.Forms.CheckBox()
        Me.chkSepaK = New System.Windows.Forms.CheckBox()
        Me.chkSameK = New System.Windows.Forms.CheckBox()
        Me.chkCont = New System.Windows.Forms.CheckBox()
        Me.chkCPCont = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpT = New System.Windows.Forms.GroupBox()
        Me.chkTPara = New System.Windows.Forms.CheckBox()
        Me.cmbTDContPLus = New System.Windows.Forms.ComboBox()
        Me.chkTDContPlus = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbTDCont = New System.Windows.Forms.ComboBox()
        Me.cmbTDTot = New System.Windows.Forms.ComboBox()
        Me.chkTDCont = New System.Windows.Forms.CheckBox()
        Me.chkTDTot = New System.Windows.Forms.CheckBox()
        Me.chkFlexFree = New System.Windows.Forms.CheckBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.cmbKX = New System.Windows.Forms.ComboBox()
        Me.chkTryRange = New System.Windows.Forms.CheckBox()
        Me.cmbTryDateS = New System.Windows.Forms.ComboBox()
        Me.cmbTryDateE = New System.Windows.Forms.ComboBox()
        Me.btnInit = New System.Windows.Forms.Button()
        Me.btnPaste = New System.Windows.Forms.Button()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.txtParaAuto = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.btnParaF = New System.Windows.Forms.Button()
        Me.chkBunrui = New System.Windows.Forms.CheckBox()
        Me.grpF.SuspendLayout()
        Me.grpC.SuspendLayout()
        Me.grpT.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelKX
        '
        Me.LabelKX.AutoSize = True
        Me.LabelKX.Location = New System.Drawing.Point(16, 19)
        Me.LabelKX.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.LabelKX.Name = "LabelKX"
        Me.LabelKX.Size = New System.Drawing.Size(155, 15)
        Me.LabelKX.TabIndex = 25
        Me.LabelKX.Text = "コマの移動回数（1～50）"
        Me.ToolTip1.SetToolTip(Me.LabelKX, "コマの割付や移動を行うときに何手先まで考えるかと言う数値です。")
        '
        'btnParaT
        '
        Me.btnParaT.Location = New System.Drawing.Point(116, 128)
        Me.btnParaT.Margin = New System.Windows.Forms.Padding(4)
        Me.btnParaT.Name = "btnParaT"
        Me.btnParaT.Size = New System.Drawing.Size(94, 31)
        Me.btnParaT.TabIndex = 16
        Me.btnParaT.Tag = "1"
        Me.btnParaT.Text = "教師別時数"
        Me.ToolTip1.SetToolTip(Me.btnParaT, "時数の無い部分に対しては上記時数が適用されます。")
        Me.btnParaT.UseVisualStyleBackColor = False
        '
        'btnParaSB
        '
        Me.btnParaSB.Location = New System.Drawing.Point(115, 73)
        Me.btnParaSB.Margin = New System.Windows.Forms.Padding(4)
        Me.btnParaSB.Name = "btnParaSB"
        Me.btnParaSB.Size = New System.Drawing.Size(94, 31)
        Me.btnParaSB.TabIndex = 5
        Me.btnParaSB.Tag = "1"
        Me.btnParaSB.Text = "科目別時数"
        Me.ToolTip1.SetToolTip(Me.btnParaSB, "時数の無い部分に対しては上記時数が適用されます。")
        Me.btnParaSB.UseVisualStyleBackColor = False
        '
        'btnParaS
        '
        Me.btnParaS.Location = New System.Drawing.Point(256, 104)
        Me.btnParaS.Margin = New System.Windows.Forms.Padding(4)
        Me.btnParaS.Name = "btnParaS"
        Me.btnParaS.Size = New System.Drawing.Size(163, 31)
        Me.btnParaS.TabIndex = 6
        Me.btnParaS.Tag = "1"
        Me.btnParaS.Text = "同一科目・同一教科"
        Me.btnParaS.UseVisualStyleBackColor = False
        '
        'grpF
        '
        Me.grpF.Controls.Add(Me.btnParaF)
        Me.grpF.Controls.Add(Me.chkBunrui)
        Me.grpF.Controls.Add(Me.chkKyoyou)
        Me.grpF.Controls.Add(Me.chkKibou)
        Me.grpF.Location = New System.Drawing.Point(16, 248)
        Me.grpF.Margin = New System.Windows.Forms.Padding(4)
        Me.grpF.Name = "grpF"
        Me.grpF.Padding = New System.Windows.Forms.Padding(4)
        Me.grpF.Size = New System.Drawing.Size(398, 120)
        Me.grpF.TabIndex = 3
        Me.grpF.TabStop = False
        Me.grpF.Text = "特別教室時間表"
        '
        'chkKyoyou
        '
        Me.chkKyoyou.AutoSize = True
        Me.chkKyoyou.Location = New System.Drawing.Point(11, 25)
        Me.chkKyoyou.Margin = New System.Windows.Forms.Padding(4)
        Me.chkKyoyou.Name = "chkKyoyou"
        Me.chkKyoyou.Size = New System.Drawing.Size(256, 19)
        Me.chkKyoyou.TabIndex = 1
        Me.chkKyoyou.Text = "同時展開数を最大許容数以下にする"
        Me.chkKyoyou.UseVisualStyleBackColor = False
        '
        'chkKibou
        '
        Me.chkKibou.AutoSize = True
        Me.chkKibou.Location = New System.Drawing.Point(11, 52)
        Me.chkKibou.Margin = New System.Windows.Forms.Padding(4)
        Me.chkKibou.Name = "chkKibou"
        Me.chkKibou.Size = New System.Drawing.Size(283, 19)
        Me.chkKibou.TabIndex = 2
        Me.chkKibou.Text = "同時展開数を各時間の許容数以下にする"
        Me.chkKibou.UseVisualStyleBackColor = False
        '
        'grpC
        '
        Me.grpC.Controls.Add(Me.btnParaSB)
        Me.grpC.Controls.Add(Me.chkSBPara)
        Me.grpC.Controls.Add(Me.cmbSameKN)
        Me.grpC.Controls.Add(Me.cmbSameSN)
        Me.grpC.Controls.Add(Me.btnParaL)
        Me.grpC.Controls.Add(Me.btnParaS)
        Me.grpC.Controls.Add(Me.cmbSepaKN)
        Me.grpC.Controls.Add(Me.cmbSepaSN)
        Me.grpC.Controls.Add(Me.chkSepaS)
        Me.grpC.Controls.Add(Me.chkSameS)
        Me.grpC.Controls.Add(Me.chkSepaK)
        Me.grpC.Controls.Add(Me.chkSameK)
        Me.grpC.Controls.Add(Me.chkCont)
        Me.grpC.Controls.Add(Me.chkCPCont)
        Me.grpC.Controls.Add(Me.Label2)
        Me.grpC.Location = New System.Drawing.Point(443, 52)
        Me.grpC.Margin = New System.Windows.Forms.Padding(4)
        Me.grpC.Name = "grpC"
        Me.grpC.Padding = New System.Windows.Forms.Padding(4)
        Me.grpC.Size = New System.Drawing.Size(436, 316)
        Me.grpC.TabIndex = 2
        Me.grpC.TabStop = False
        Me.grpC.Text = "クラス時間表"
        '
        'chkSBPara
        '
        Me.chkSBPara.AutoSize = True
        Me.chkSBPara.Enabled = False
        Me.chkSBPara.Location = New System.Drawing.Point(11, 80)
        Me.chkSBPara.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSBPara.Name = "chkSBPara"
        Me.chkSBPara.Size = New System.Drawing.Size(302, 19)
        Me.chkSBPara.TabIndex = 4
        Me.chkSBPara.Text = "上記時数より　□□□□□□　を優先する(*)"
        Me.chkSBPara.UseVisualStyleBackColor = False
        '
        'cmbSameKN
        '
        Me.cmbSameKN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSameKN.Location = New System.Drawing.Point(130, 138)
        Me.cmbSameKN.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSameKN.MaxLength = 2
        Me.cmbSameKN.Name = "cmbSameKN"
        Me.cmbSameKN.Size = New System.Drawing.Size(53, 23)
        Me.cmbSameKN.TabIndex = 8
        Me.cmbSameKN.Tag = "1"
        '
        'cmbSameSN
        '
        Me.cmbSameSN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSameSN.Location = New System.Drawing.Point(131, 25)
        Me.cmbSameSN.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSameSN.MaxLength = 2
        Me.cmbSameSN.Name = "cmbSameSN"
        Me.cmbSameSN.Size = New System.Drawing.Size(53, 23)
        Me.cmbSameSN.TabIndex = 1
        Me.cmbSameSN.Tag = "0"
        '
        'btnParaL
        '
        Me.btnParaL.Location = New System.Drawing.Point(28, 237)
        Me.btnParaL.Margin = New System.Windows.Forms.Padding(4)
        Me.btnParaL.Name = "btnParaL"
        Me.btnParaL.Size = New System.Drawing.Size(107, 31)
        Me.btnParaL.TabIndex = 13
        Me.btnParaL.Tag = "1"
        Me.btnParaL.Text = "連続禁止科目"
        Me.btnParaL.UseVisualStyleBackColor = False
        '
        'cmbSepaKN
        '
        Me.cmbSepaKN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSepaKN.Location = New System.Drawing.Point(114, 165)
        Me.cmbSepaKN.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSepaKN.MaxLength = 2
        Me.cmbSepaKN.Name = "cmbSepaKN"
        Me.cmbSepaKN.Size = New System.Drawing.Size(53, 23)
        Me.cmbSepaKN.TabIndex = 10
        Me.cmbSepaKN.Tag = "1"
        '
        'cmbSepaSN
        '
        Me.cmbSepaSN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSepaSN.Location = New System.Drawing.Point(115, 49)
        Me.cmbSepaSN.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbSepaSN.MaxLength = 2
        Me.cmbSepaSN.Name = "cmbSepaSN"
        Me.cmbSepaSN.Size = New System.Drawing.Size(53, 23)
        Me.cmbSepaSN.TabIndex = 3
        Me.cmbSepaSN.Tag = "0"
        '
        'chkSepaS
        '
        Me.chkSepaS.AutoSize = True
        Me.chkSepaS.Location = New System.Drawing.Point(11, 52)
        Me.chkSepaS.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSepaS.Name = "chkSepaS"
        Me.chkSepaS.Size = New System.Drawing.Size(263, 19)
        Me.chkSepaS.TabIndex = 2
        Me.chkSepaS.Text = "同一科目を　□□□　時間以上空ける"
        Me.chkSepaS.UseVisualStyleBackColor = False
        '
        'chkSameS
        '
        Me.chkSameS.AutoSize = True
        Me.chkSameS.Location = New System.Drawing.Point(11, 25)
        Me.chkSameS.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSameS.Name = "chkSameS"
        Me.chkSameS.Size = New System.Drawing.Size(286, 19)
        Me.chkSameS.TabIndex = 0
        Me.chkSameS.Text = "同一科目を１日　□□□　時間以下にする"
        Me.chkSameS.UseVisualStyleBackColor = False
        '
        'chkSepaK
        '
        Me.chkSepaK.AutoSize = True
        Me.chkSepaK.Location = New System.Drawing.Point(11, 170)
        Me.chkSepaK.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSepaK.Name = "chkSepaK"
        Me.chkSepaK.Size = New System.Drawing.Size(263, 19)
        Me.chkSepaK.TabIndex = 9
        Me.chkSepaK.Text = "同一教科を　□□□　時間以上空ける"
        Me.chkSepaK.UseVisualStyleBackColor = False
        '
        'chkSameK
        '
        Me.chkSameK.AutoSize = True
        Me.chkSameK.Location = New System.Drawing.Point(11, 142)
        Me.chkSameK.Margin = New System.Windows.Forms.Padding(4)
        Me.chkSameK.Name = "chkSameK"
        Me.chkSameK.Size = New System.Drawing.Size(286, 19)
        Me.chkSameK.TabIndex = 7
        Me.chkSameK.Text = "同一教科を１日　□□□　時間以下にする"
        Me.chkSameK.UseVisualStyleBackColor = False
        '
        'chkCont
        '
        Me.chkCont.AutoSize = True
        Me.chkCont.Location = New System.Drawing.Point(11, 214)
        Me.chkCont.Margin = New System.Windows.Forms.Padding(4)
        Me.chkCont.Name = "chkCont"
        Me.chkCont.Size = New System.Drawing.Size(352, 19)
        Me.chkCont.TabIndex = 11
        Me.chkCont.Text = "時間続きのコマが指定された時限をまたがないようにする"
        Me.chkCont.UseVisualStyleBackColor = False
        '
        'chkCPCont
        '
        Me.chkCPCont.AutoSize = True
        Me.chkCPCont.Location = New System.Drawing.Point(11, 244)
        Me.chkCPCont.Margin = New System.Windows.Forms.Padding(4)
        Me.chkCPCont.Name = "chkCPCont"
        Me.chkCPCont.Size = New System.Drawing.Size(411, 19)
        Me.chkCPCont.TabIndex = 12
        Me.chkCPCont.Text = "　□□□□□□　を午前または午後の時限間で連続させない(*)"
        Me.chkCPCont.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(28, 281)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(322, 15)
        Me.Label2.TabIndex = 55
        Me.Label2.Text = "(*)科目とはクラス時間表の（選択）科目名のことである"
        '
        'grpT
        '
        Me.grpT.Controls.Add(Me.btnParaT)
        Me.grpT.Controls.Add(Me.chkTPara)
        Me.grpT.Controls.Add(Me.cmbTDContPLus)
        Me.grpT.Controls.Add(Me.chkTDContPlus)
        Me.grpT.Controls.Add(Me.Label1)
        Me.grpT.Controls.Add(Me.cmbTDCont)
        Me.grpT.Controls.Add(Me.cmbTDTot)
        Me.grpT.Controls.Add(Me.chkTDCont)
        Me.grpT.Controls.Add(Me.chkTDTot)
        Me.grpT.Location = New System.Drawing.Point(16, 52)
        Me.grpT.Margin = New System.Windows.Forms.Padding(4)
        Me.grpT.Name = "grpT"
        Me.grpT.Padding = New System.Windows.Forms.Padding(4)
        Me.grpT.Size = New System.Drawing.Size(396, 175)
        Me.grpT.TabIndex = 1
        Me.grpT.TabStop = False
        Me.grpT.Text = "教師時間表"
        '
        'chkTPara
        '
        Me.chkTPara.AutoSize = True
        Me.chkTPara.Enabled = False
        Me.chkTPara.Location = New System.Drawing.Point(11, 135)
        Me.chkTPara.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTPara.Name = "chkTPara"
        Me.chkTPara.Size = New System.Drawing.Size(284, 19)
        Me.chkTPara.TabIndex = 15
        Me.chkTPara.Text = "上記時数より　□□□□□□　を優先する"
        Me.chkTPara.UseVisualStyleBackColor = False
        '
        'cmbTDContPLus
        '
        Me.cmbTDContPLus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTDContPLus.Location = New System.Drawing.Point(208, 105)
        Me.cmbTDContPLus.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTDContPLus.Name = "cmbTDContPLus"
        Me.cmbTDContPLus.Size = New System.Drawing.Size(64, 23)
        Me.cmbTDContPLus.TabIndex = 14
        Me.cmbTDContPLus.Tag = "0"
        '
        'chkTDContPlus
        '
        Me.chkTDContPlus.AutoSize = True
        Me.chkTDContPlus.Enabled = False
        Me.chkTDContPlus.Location = New System.Drawing.Point(32, 108)
        Me.chkTDContPlus.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTDContPlus.Name = "chkTDContPlus"
        Me.chkTDContPlus.Size = New System.Drawing.Size(329, 19)
        Me.chkTDContPlus.TabIndex = 13
        Me.chkTDContPlus.Text = "昼休みを挟む場合は＋　□□□□　時間まで許す"
        Me.chkTDContPlus.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 25)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(230, 15)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "以下、授業時数には自習監督を含む"
        '
        'cmbTDCont
        '
        Me.cmbTDCont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTDCont.Location = New System.Drawing.Point(187, 75)
        Me.cmbTDCont.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTDCont.MaxLength = 1
        Me.cmbTDCont.Name = "cmbTDCont"
        Me.cmbTDCont.Size = New System.Drawing.Size(64, 23)
        Me.cmbTDCont.TabIndex = 6
        Me.cmbTDCont.Tag = "1"
        '
        'cmbTDTot
        '
        Me.cmbTDTot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTDTot.Location = New System.Drawing.Point(155, 48)
        Me.cmbTDTot.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTDTot.MaxLength = 1
        Me.cmbTDTot.Name = "cmbTDTot"
        Me.cmbTDTot.Size = New System.Drawing.Size(64, 23)
        Me.cmbTDTot.TabIndex = 2
        Me.cmbTDTot.Tag = "0"
        '
        'chkTDCont
        '
        Me.chkTDCont.AutoSize = True
        Me.chkTDCont.Location = New System.Drawing.Point(11, 80)
        Me.chkTDCont.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTDCont.Name = "chkTDCont"
        Me.chkTDCont.Size = New System.Drawing.Size(343, 19)
        Me.chkTDCont.TabIndex = 5
        Me.chkTDCont.Text = "１日の連続授業時数を　□□□□　時間以下にする"
        Me.chkTDCont.UseVisualStyleBackColor = False
        '
        'chkTDTot
        '
        Me.chkTDTot.AutoSize = True
        Me.chkTDTot.Location = New System.Drawing.Point(11, 52)
        Me.chkTDTot.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTDTot.Name = "chkTDTot"
        Me.chkTDTot.Size = New System.Drawing.Size(313, 19)
        Me.chkTDTot.TabIndex = 1
        Me.chkTDTot.Text = "１日の授業時数を　□□□□　時間以下にする"
        Me.chkTDTot.UseVisualStyleBackColor = False
        '
        'chkFlexFree
        '
        Me.chkFlexFree.AutoSize = True
        Me.chkFlexFree.Location = New System.Drawing.Point(21, 473)
        Me.chkFlexFree.Margin = New System.Windows.Forms.Padding(4)
        Me.chkFlexFree.Name = "chkFlexFree"
        Me.chkFlexFree.Size = New System.Drawing.Size(199, 19)
        Me.chkFlexFree.TabIndex = 7
        Me.chkFlexFree.Text = "半固定コマを移動対象とする"
        Me.chkFlexFree.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(794, 454)
        Me.btnCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(119, 38)
        Me.btnCancel.TabIndex = 10
        Me.btnCancel.Text = "キャンセル"
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(641, 454)
        Me.btnOK.Margin = New System.Windows.Forms.Padding(4)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(119, 38)
        Me.btnOK.TabIndex = 9
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'cmbKX
        '
        Me.cmbKX.BackColor = System.Drawing.SystemColors.Window
        Me.cmbKX.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbKX.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbKX.Location = New System.Drawing.Point(217, 15)
        Me.cmbKX.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbKX.MaxLength = 2
        Me.cmbKX.Name = "cmbKX"
        Me.cmbKX.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbKX.Size = New System.Drawing.Size(64, 23)
        Me.cmbKX.TabIndex = 0
        Me.cmbKX.Text = "Combo3"
        '
        'chkTryRange
        '
        Me.chkTryRange.AutoSize = True
        Me.chkTryRange.BackColor = System.Drawing.SystemColors.Control
        Me.chkTryRange.Cursor = System.Windows.Forms.Cursors.Default
        Me.chkTryRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkTryRange.Location = New System.Drawing.Point(21, 440)
        Me.chkTryRange.Margin = New System.Windows.Forms.Padding(4)
        Me.chkTryRange.Name = "chkTryRange"
        Me.chkTryRange.Size = New System.Drawing.Size(406, 19)
        Me.chkTryRange.TabIndex = 4
        Me.chkTryRange.Text = "　□□□□□□　～　□□□ □□□　のコマを移動対象とする"
        Me.chkTryRange.UseVisualStyleBackColor = False
        '
        'cmbTryDateS
        '
        Me.cmbTryDateS.BackColor = System.Drawing.SystemColors.Window
        Me.cmbTryDateS.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbTryDateS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTryDateS.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbTryDateS.Location = New System.Drawing.Point(42, 438)
        Me.cmbTryDateS.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTryDateS.Name = "cmbTryDateS"
        Me.cmbTryDateS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbTryDateS.Size = New System.Drawing.Size(103, 23)
        Me.cmbTryDateS.TabIndex = 5
        '
        'cmbTryDateE
        '
        Me.cmbTryDateE.BackColor = System.Drawing.SystemColors.Window
        Me.cmbTryDateE.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmbTryDateE.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTryDateE.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cmbTryDateE.Location = New System.Drawing.Point(170, 438)
        Me.cmbTryDateE.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbTryDateE.Name = "cmbTryDateE"
        Me.cmbTryDateE.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmbTryDateE.Size = New System.Drawing.Size(103, 23)
        Me.cmbTryDateE.TabIndex = 6
        '
        'btnInit
        '
        Me.btnInit.Location = New System.Drawing.Point(803, 15)
        Me.btnInit.Margin = New System.Windows.Forms.Padding(4)
        Me.btnInit.Name = "btnInit"
        Me.btnInit.Size = New System.Drawing.Size(76, 31)
        Me.btnInit.TabIndex = 6
        Me.btnInit.Tag = "3"
        Me.btnInit.Text = "初期化"
        Me.btnInit.UseVisualStyleBackColor = False
        '
        'btnPaste
        '
        Me.btnPaste.Location = New System.Drawing.Point(719, 15)
        Me.btnPaste.Margin = New System.Windows.Forms.Padding(4)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(76, 31)
        Me.btnPaste.TabIndex = 5
        Me.btnPaste.Tag = "2"
        Me.btnPaste.Text = "貼り付け"
        Me.btnPaste.UseVisualStyleBackColor = False
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(635, 15)
        Me.btnCopy.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(76, 31)
        Me.btnCopy.TabIndex = 4
        Me.btnCopy.Tag = "1"
        Me.btnCopy.Text = "コピー"
        Me.btnCopy.UseVisualStyleBackColor = False
        '
        'txtParaAuto
        '
        Me.txtParaAuto.Location = New System.Drawing.Point(607, 18)
        Me.txtParaAuto.Margin = New System.Windows.Forms.Padding(4)
        Me.txtParaAuto.MaxLength = 7
        Me.txtParaAuto.Name = "txtParaAuto"
        Me.txtParaAuto.Size = New System.Drawing.Size(77, 22)
        Me.txtParaAuto.TabIndex = 2
        Me.txtParaAuto.Text = "1234567"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(496, 22)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 15)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "自動割付条件"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Location = New System.Drawing.Point(16, 15)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(897, 407)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage1.Location = New System.Drawing.Point(4, 25)
        Me.TabPage1.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage1.Size = New System.Drawing.Size(889, 378)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Tag = "1"
        Me.TabPage1.Text = "①"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 25)
        Me.TabPage2.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(4)
        Me.TabPage2.Size = New System.Drawing.Size(889, 378)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Tag = "2"
        Me.TabPage2.Text = "②"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Location = New System.Drawing.Point(4, 25)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(889, 378)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Tag = "3"
        Me.TabPage3.Text = "③"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Location = New System.Drawing.Point(4, 25)
        Me.TabPage4.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(889, 378)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Tag = "4"
        Me.TabPage4.Text = "④"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Location = New System.Drawing.Point(4, 25)
        Me.TabPage5.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(889, 378)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Tag = "5"
        Me.TabPage5.Text = "⑤"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Location = New System.Drawing.Point(4, 25)
        Me.TabPage6.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(889, 378)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Tag = "6"
        Me.TabPage6.Text = "⑥"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'TabPage7
        '
        Me.TabPage7.Location = New System.Drawing.Point(4, 25)
        Me.TabPage7.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(889, 378)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Tag = "7"
        Me.TabPage7.Text = "⑦"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'TabPage8
        '
        Me.TabPage8.Location = New System.Drawing.Point(4, 25)
        Me.TabPage8.Margin = New System.Windows.Forms.Padding(4)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(889, 378)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Tag = "8"
        Me.TabPage8.Text = "監督"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.btnPaste)
        Me.Panel1.Controls.Add(Me.LabelKX)
        Me.Panel1.Controls.Add(Me.btnCopy)
        Me.Panel1.Controls.Add(Me.cmbKX)
        Me.Panel1.Controls.Add(Me.grpC)
        Me.Panel1.Controls.Add(Me.btnInit)
        Me.Panel1.Controls.Add(Me.grpT)
        Me.Panel1.Controls.Add(Me.grpF)
        Me.Panel1.Location = New System.Drawing.Point(16, 41)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(897, 381)
        Me.Panel1.TabIndex = 0
        '
        'btnParaF
        '
        Me.btnParaF.Location = New System.Drawing.Point(32, 73)
        Me.btnParaF.Margin = New System.Windows.Forms.Padding(4)
        Me.btnParaF.Name = "btnParaF"
        Me.btnParaF.Size = New System.Drawing.Size(76, 31)
        Me.btnParaF.TabIndex = 6
        Me.btnParaF.Tag = "1"
        Me.btnParaF.Text = "分類条件"
        Me.btnParaF.UseVisualStyleBackColor = False
        '
        'chkBunrui
        '
        Me.chkBunrui.AutoSize = True
        Me.chkBunrui.Location = New System.Drawing.Point(11, 80)
        Me.chkBunrui.Margin = New System.Windows.Forms.Padding(4)
        Me.chkBunrui.Name = "chkBunrui"
        Me.chkBunrui.Size = New System.Drawing.Size(186, 19)
        Me.chkBunrui.TabIndex = 5
        Me.chkBunrui.Text = "　□□□□　を有効にする"
        Me.chkBunrui.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.chkBunrui.UseVisualStyleBackColor = False
        '
        'FormPara
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(926, 506)
        Me.Controls.Add(Me.txtParaAuto)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmbTryDateE)
        Me.Controls.Add(Me.cmbTryDateS)
        Me.Controls.Add(Me.chkTryRange)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.chkFlexFree)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormPara"
        Me.Text = "割付条件の設定"
        Me.grpF.ResumeLayout(False)
        Me.grpF.PerformLayout()
        Me.grpC.ResumeLayout(False)
        Me.grpC.PerformLayout()
        Me.grpT.ResumeLayout(False)
        Me.grpT.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
