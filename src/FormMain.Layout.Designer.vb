Partial Class FormMain
	Inherits System.Windows.Forms.Form

	'メモ: プロシージャ 'InitializeComponent' は Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip
        Me.MenuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLoad = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReLoad = New System.Windows.Forms.ToolStripMenuItem
        Me.tssFile1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintTableT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintTableC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintChangedList = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPrintTableTAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintTableCAll = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintTableFAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPrintTableT1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintTableC1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintTableF1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tssPrint1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPrintData = New System.Windows.Forms.ToolStripMenuItem
        Me.tssPrint2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPrintJisuuWeek = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintJisuuT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintJisuuC = New System.Windows.Forms.ToolStripMenuItem
        Me.tssPrint3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPrintKanN = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintJisuuReal = New System.Windows.Forms.ToolStripMenuItem
        Me.tssFile2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuEnd = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRedo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuBookMark = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuRestore = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuReplay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEraseProcess = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAppend = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDuplicate = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSepa3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuLineCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLinePaste = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLineOrder = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLineInsert = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLineDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSepa4 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDirection = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuKeyRight = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuKeyDown = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuKeyStop = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSepa5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuMove = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMoveSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPopUp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFix = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFlex = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSuppress = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuFuzai = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuKantoku = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSepa6 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPushDown = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPushSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPushManual = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSepa7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuKomaRepair = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuKomaCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuKomaScrap = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEditSepa8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuKomaData = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTableT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTableC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTableF = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTableMT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTableMC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuUpKoma = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuKomaDataV = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuViewSepa3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuLabelT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLabelC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLabelF = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuMain = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoKan = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuManualKan = New System.Windows.Forms.ToolStripMenuItem
        Me.tssMain0 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuVerify = New System.Windows.Forms.ToolStripMenuItem
        Me.tssMain1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSelectPara = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModify1 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModify2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModify3 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModify4 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModify5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModify6 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModify7 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuParaModifyAuto = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetPara = New System.Windows.Forms.ToolStripMenuItem
        Me.tssMain2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAppendData = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMakeKoma = New System.Windows.Forms.ToolStripMenuItem
        Me.tssMain3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSetFileName = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetPlan = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAddJigen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMoveJigen = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuJigenCut = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuJigenCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuJigenPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuKanN = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuJisuu = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuTool = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetScreenFont = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetLabelLength = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetKoma = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuChangeDH = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSetComPath = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetWorkDay = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetPastTable = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetPassword = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuAutoPass = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuLabelAppend = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataT = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataC = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataF = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataS = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataB = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataR = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDataH = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLabelChange = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuStartNendo = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStartJisuu = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSetJigenmei = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuBaseDataN = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCleanUp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuToolSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuDisplayToolBar = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHomePage = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuVersion = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpVerUp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpStartVerUp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpResist = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpRemove = New System.Windows.Forms.ToolStripMenuItem
        Me.Toolbar2 = New System.Windows.Forms.ToolStrip
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.tsbSaveDALVORIA = New System.Windows.Forms.ToolStripButton
        Me.tsSepaM1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbPrint = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsbPrintTableT = New System.Windows.Forms.ToolStripMenuItem
        Me.tsbPrintTableC = New System.Windows.Forms.ToolStripMenuItem
        Me.tsbPrintChangedList = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbPrintTableTAll = New System.Windows.Forms.ToolStripMenuItem
        Me.tsbPrintTableCAll = New System.Windows.Forms.ToolStripMenuItem
        Me.tsbPrintTableFAll = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbPrintTableT1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsbPrintTableC1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tsbPrintTableF1 = New System.Windows.Forms.ToolStripMenuItem
        Me.tssSepa1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbPrintData = New System.Windows.Forms.ToolStripMenuItem
        Me.tssSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbPrintJisuuWeek = New System.Windows.Forms.ToolStripMenuItem
        Me.tsbPrintJisuuT = New System.Windows.Forms.ToolStripMenuItem
        Me.tsbPrintJisuuC = New System.Windows.Forms.ToolStripMenuItem
        Me.tssSepa3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbPrintKanN = New System.Windows.Forms.ToolStripMenuItem
        Me.tsbPrintJisuuReal = New System.Windows.Forms.ToolStripMenuItem
        Me.tsSepaM2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbUndo = New System.Windows.Forms.ToolStripButton
        Me.tsbRedo = New System.Windows.Forms.ToolStripButton
        Me.tsSepa2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbBookMark = New System.Windows.Forms.ToolStripButton
        Me.tsbRestore = New System.Windows.Forms.ToolStripButton
        Me.tsbReplay = New System.Windows.Forms.ToolStripButton
        Me.tsSepa3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbKeyRight = New System.Windows.Forms.ToolStripButton
        Me.tsbKeyDown = New System.Windows.Forms.ToolStripButton
        Me.tsbKeyStop = New System.Windows.Forms.ToolStripButton
        Me.tsSepa5 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbParaModify1 = New System.Windows.Forms.ToolStripButton
        Me.tsbParaModify2 = New System.Windows.Forms.ToolStripButton
        Me.tsbParaModify3 = New System.Windows.Forms.ToolStripButton
        Me.tsbParaModify4 = New System.Windows.Forms.ToolStripButton
        Me.tsbParaModify5 = New System.Windows.Forms.ToolStripButton
        Me.tsbParaModify6 = New System.Windows.Forms.ToolStripButton
        Me.tsbParaModify7 = New System.Windows.Forms.ToolStripButton
        Me.tsbParaModifyAuto = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbSetPara = New System.Windows.Forms.ToolStripButton
        Me.ContextMenuStripM = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pumMove = New System.Windows.Forms.ToolStripMenuItem
        Me.pumMoveSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.pumPopUp = New System.Windows.Forms.ToolStripMenuItem
        Me.pumFix = New System.Windows.Forms.ToolStripMenuItem
        Me.pumNonFix = New System.Windows.Forms.ToolStripMenuItem
        Me.pumFlex = New System.Windows.Forms.ToolStripMenuItem
        Me.pumNonFlex = New System.Windows.Forms.ToolStripMenuItem
        Me.pumSuppress = New System.Windows.Forms.ToolStripMenuItem
        Me.pumNonSuppress = New System.Windows.Forms.ToolStripMenuItem
        Me.pumFuzai = New System.Windows.Forms.ToolStripMenuItem
        Me.pumNonFuzai = New System.Windows.Forms.ToolStripMenuItem
        Me.pumKantoku = New System.Windows.Forms.ToolStripMenuItem
        Me.pumNonKantoku = New System.Windows.Forms.ToolStripMenuItem
        Me.pumEraseHasonKoma = New System.Windows.Forms.ToolStripMenuItem
        Me.pumSepaM1 = New System.Windows.Forms.ToolStripSeparator
        Me.pumPushDown = New System.Windows.Forms.ToolStripMenuItem
        Me.pumPushSearch = New System.Windows.Forms.ToolStripMenuItem
        Me.pumPushManual = New System.Windows.Forms.ToolStripMenuItem
        Me.pumUpKomaPush = New System.Windows.Forms.ToolStripMenuItem
        Me.pumSepaM2 = New System.Windows.Forms.ToolStripSeparator
        Me.pumKomaRepair = New System.Windows.Forms.ToolStripMenuItem
        Me.pumKomaCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.pumKomaScrap = New System.Windows.Forms.ToolStripMenuItem
        Me.pumSepaM4 = New System.Windows.Forms.ToolStripSeparator
        Me.pumTableT = New System.Windows.Forms.ToolStripMenuItem
        Me.pumTName0 = New System.Windows.Forms.ToolStripMenuItem
        Me.pumTableC = New System.Windows.Forms.ToolStripMenuItem
        Me.pumCName0 = New System.Windows.Forms.ToolStripMenuItem
        Me.pumSepaM5 = New System.Windows.Forms.ToolStripSeparator
        Me.pumSameKoma = New System.Windows.Forms.ToolStripMenuItem
        Me.pumSameKomaNo = New System.Windows.Forms.ToolStripMenuItem
        Me.pumSameKomaS = New System.Windows.Forms.ToolStripMenuItem
        Me.pumSameKomaK = New System.Windows.Forms.ToolStripMenuItem
        Me.pumKomaData = New System.Windows.Forms.ToolStripMenuItem
        Me.FontDialog1 = New System.Windows.Forms.FontDialog
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.ContextMenuStripG = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pumGPopUp = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGFix = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGNonFix = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGFlex = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGNonFlex = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGSuppress = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGNonSuppress = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGFuzai = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGNonFuzai = New System.Windows.Forms.ToolStripMenuItem
        Me.pumGNonKantoku = New System.Windows.Forms.ToolStripMenuItem
        Me.MainMenu1.SuspendLayout()
        Me.Toolbar2.SuspendLayout()
        Me.ContextMenuStripM.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.ContextMenuStripG.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuFile, Me.MenuEdit, Me.MenuView, Me.MenuMain, Me.MenuTool, Me.MenuHelp})
        Me.MainMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu1.Name = "MainMenu1"
        Me.MainMenu1.Size = New System.Drawing.Size(671, 28)
        Me.MainMenu1.TabIndex = 2
        '
        'MenuFile
        '
        Me.MenuFile.Checked = True
        Me.MenuFile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSave, Me.mnuLoad, Me.mnuReLoad, Me.tssFile1, Me.mnuPrint, Me.tssFile2, Me.mnuEnd})
        Me.MenuFile.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MenuFile.Name = "MenuFile"
        Me.MenuFile.Size = New System.Drawing.Size(80, 24)
        Me.MenuFile.Text = "ファイル(&F)"
        '
        'mnuSave
        '
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(219, 24)
        Me.mnuSave.Tag = ""
        Me.mnuSave.Text = "時間割の保存(&S)..."
        '
        'mnuLoad
        '
        Me.mnuLoad.Name = "mnuLoad"
        Me.mnuLoad.Size = New System.Drawing.Size(219, 24)
        Me.mnuLoad.Tag = ""
        Me.mnuLoad.Text = "時間割の読み込み(&R)..."
        '
        'mnuReLoad
        '
        Me.mnuReLoad.Name = "mnuReLoad"
        Me.mnuReLoad.Size = New System.Drawing.Size(219, 24)
        Me.mnuReLoad.Tag = ""
        Me.mnuReLoad.Text = "時間割の初期化(&I)..."
        '
        'tssFile1
        '
        Me.tssFile1.Name = "tssFile1"
        Me.tssFile1.Size = New System.Drawing.Size(216, 6)
        '
        'mnuPrint
        '
        Me.mnuPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuPrintTableT, Me.mnuPrintTableC, Me.mnuPrintChangedList, Me.ToolStripSeparator2, Me.mnuPrintTableTAll, Me.mnuPrintTableCAll, Me.mnuPrintTableFAll, Me.ToolStripSeparator3, Me.mnuPrintTableT1, Me.mnuPrintTableC1, Me.mnuPrintTableF1, Me.tssPrint1, Me.mnuPrintData, Me.tssPrint2, Me.mnuPrintJisuuWeek, Me.mnuPrintJisuuT, Me.mnuPrintJisuuC, Me.tssPrint3, Me.mnuPrintKanN, Me.mnuPrintJisuuReal})
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Size = New System.Drawing.Size(219, 24)
        Me.mnuPrint.Tag = ""
        Me.mnuPrint.Text = "印刷(&P)"
        '
        'mnuPrintTableT
        '
        Me.mnuPrintTableT.Name = "mnuPrintTableT"
        Me.mnuPrintTableT.Size = New System.Drawing.Size(254, 24)
        Me.mnuPrintTableT.Tag = "1"
        Me.mnuPrintTableT.Text = "変更教師一覧表(&T)..."
        '
        'mnuPrintTableC
        '
        Me.mnuPrintTableC.Name = "mnuPrintTableC"
        Me.mnuPrintTableC.Size = New System.Drawing.Size(254, 24)
        Me.mnuPrintTableC.Tag = "2"
        Me.mnuPrintTableC.Text = "変更クラス一覧表(&C)..."
        '
        'mnuPrintChangedList
        '
        Me.mnuPrintChangedList.Name = "mnuPrintChangedList"
        Me.mnuPrintChangedList.Size = New System.Drawing.Size(254, 24)
        Me.mnuPrintChangedList.Tag = "3"
        Me.mnuPrintChangedList.Text = "授業変更連絡表(&R)..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(251, 6)
        '
        'mnuPrintTableTAll
        '
        Me.mnuPrintTableTAll.Name = "mnuPrintTableTAll"
        Me.mnuPrintTableTAll.Size = New System.Drawing.Size(254, 24)
        Me.mnuPrintTableTAll.Tag = "4"
        Me.mnuPrintTableTAll.Text = "教師一覧表(&P)..."
        '
        'mnuPrintTableCAll
        '
        Me.mnuPrintTableCAll.Name = "mnuPrintTableCAll"
        Me.mnuPrintTableCAll.Size = New System.Drawing.Size(254, 24)
        Me.mnuPrintTableCAll.Tag = "5"
        Me.mnuPrintTableCAll.Text = "クラス一覧表(&Q)..."
        '
        'mnuPrintTableFAll
        '
        Me.mnuPrintTableFAll.Name = "mnuPrintTableFAll"
        Me.mnuPrintTableFAll.Size = New System.Drawing.Size(254, 24)
        Me.mnuPrintTableFAll.Tag = "6"
        Me.mnuPrintTableFAll.Text = "特別教室一覧表(&F)..."
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(251, 6)
        '
        'mnuPrintTableT1
        '
        Me.mnuPrintTableT1.Name = "mnuPrintTableT1"
        Me.mnuPrintTableT1.Size = New System.Drawing.Size(254, 24)
        Me.mnuPrintTableT1.Tag = "7"
        Me.mnuPrintTableT1.Text = "教師時間表(&L)..."
        '
        'mnuPrintTableC1
        '
        Me.mnuPrintTableC1.Name = "mnuPrintTableC1"
        Me.mnuPrintTableC1.Size = New System.Drawing.Size(254, 24)
        Me.mnuPrintTableC1.Tag = "8"
        Me.mnuPrintTableC1.Text = "クラス時間表(&K)..."
        '
        'mnuPrintTableF1
        '
        Me.mnuPrintTableF1.Name = "mnuPrintTableF1"
        Me.mnuPrintTableF1.Size = New System.Drawing.Size(254, 24)
        Me.mnuPrintTableF1.Tag = "9"
        Me.mnuPrintTableF1.Text = "特別教室時間表(&E)..."
        '
        'tssPrint1
        '
        Me.tssPrint1.Name = "tssPrint1"
        Me.tssPrint1.Size = New System.Drawing.Size(251, 6)
        '
        'mnuPrintData
        '
        Me.mnuPrintData.Name = "mnuPrintData"
        Me.mnuPrintData.Size = New System.Drawing.Size(254, 24)
        Me.mnuPrintData.Tag = "11"
        Me.mnuPrintData.Text = "データ(&D)..."
        '
        'tssPrint2
        '
        Me.tssPrint2.Name = "tssPrint2"
        Me.tssPrint2.Size = New System.Drawing.Size(251, 6)
        '
        'mnuPrintJisuuWeek
        '
        Me.mnuPrintJisuuWeek.Name = "mnuPrintJisuuWeek"
        Me.mnuPrintJisuuWeek.Size = New System.Drawing.Size(254, 24)
        Me.mnuPrintJisuuWeek.Tag = "12"
        Me.mnuPrintJisuuWeek.Text = "週別授業時数表(&G)..."
        '
        'mnuPrintJisuuT
        '
        Me.mnuPrintJisuuT.Name = "mnuPrintJisuuT"
        Me.mnuPrintJisuuT.Size = New System.Drawing.Size(254, 24)
        Me.mnuPrintJisuuT.Tag = "13"
        Me.mnuPrintJisuuT.Text = "教師－クラス授業時数表(&I)..."
        '
        'mnuPrintJisuuC
        '
        Me.mnuPrintJisuuC.Name = "mnuPrintJisuuC"
        Me.mnuPrintJisuuC.Size = New System.Drawing.Size(254, 24)
        Me.mnuPrintJisuuC.Tag = "14"
        Me.mnuPrintJisuuC.Text = "クラス－科目授業時数表(&J)..."
        '
        'tssPrint3
        '
        Me.tssPrint3.Name = "tssPrint3"
        Me.tssPrint3.Size = New System.Drawing.Size(251, 6)
        '
        'mnuPrintKanN
        '
        Me.mnuPrintKanN.Name = "mnuPrintKanN"
        Me.mnuPrintKanN.Size = New System.Drawing.Size(254, 24)
        Me.mnuPrintKanN.Tag = "16"
        Me.mnuPrintKanN.Text = "実監督回数表(&N)..."
        '
        'mnuPrintJisuuReal
        '
        Me.mnuPrintJisuuReal.Name = "mnuPrintJisuuReal"
        Me.mnuPrintJisuuReal.Size = New System.Drawing.Size(254, 24)
        Me.mnuPrintJisuuReal.Tag = "15"
        Me.mnuPrintJisuuReal.Text = "実授業時数表(&H)..."
        '
        'tssFile2
        '
        Me.tssFile2.Name = "tssFile2"
        Me.tssFile2.Size = New System.Drawing.Size(216, 6)
        '
        'mnuEnd
        '
        Me.mnuEnd.Name = "mnuEnd"
        Me.mnuEnd.Size = New System.Drawing.Size(219, 24)
        Me.mnuEnd.Tag = ""
        Me.mnuEnd.Text = "終了(&X)"
        '
        'MenuEdit
        '
        Me.MenuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUndo, Me.mnuRedo, Me.mnuEditSepa1, Me.mnuBookMark, Me.mnuRestore, Me.mnuReplay, Me.mnuEraseProcess, Me.mnuEditSepa2, Me.mnuCut, Me.mnuCopy, Me.mnuAppend, Me.mnuPaste, Me.mnuDuplicate, Me.mnuDelete, Me.mnuEditSepa3, Me.mnuLineCut, Me.mnuLinePaste, Me.mnuLineOrder, Me.mnuLineInsert, Me.mnuLineDelete, Me.mnuEditSepa4, Me.mnuDirection, Me.mnuEditSepa5, Me.mnuMove, Me.mnuMoveSearch, Me.mnuPopUp, Me.mnuFix, Me.mnuFlex, Me.mnuSuppress, Me.mnuFuzai, Me.mnuKantoku, Me.mnuEditSepa6, Me.mnuPushDown, Me.mnuPushSearch, Me.mnuPushManual, Me.mnuEditSepa7, Me.mnuKomaRepair, Me.mnuKomaCopy, Me.mnuKomaScrap, Me.mnuEditSepa8, Me.mnuKomaData})
        Me.MenuEdit.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MenuEdit.Name = "MenuEdit"
        Me.MenuEdit.ShowShortcutKeys = False
        Me.MenuEdit.Size = New System.Drawing.Size(69, 24)
        Me.MenuEdit.Text = "編集(&E)"
        '
        'mnuUndo
        '
        Me.mnuUndo.Name = "mnuUndo"
        Me.mnuUndo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.B), System.Windows.Forms.Keys)
        Me.mnuUndo.Size = New System.Drawing.Size(215, 24)
        Me.mnuUndo.Tag = "1"
        Me.mnuUndo.Text = "元に戻す(&B)"
        '
        'mnuRedo
        '
        Me.mnuRedo.Name = "mnuRedo"
        Me.mnuRedo.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.mnuRedo.Size = New System.Drawing.Size(215, 24)
        Me.mnuRedo.Tag = "2"
        Me.mnuRedo.Text = "繰り返す(&N)"
        '
        'mnuEditSepa1
        '
        Me.mnuEditSepa1.Name = "mnuEditSepa1"
        Me.mnuEditSepa1.Size = New System.Drawing.Size(212, 6)
        '
        'mnuBookMark
        '
        Me.mnuBookMark.Name = "mnuBookMark"
        Me.mnuBookMark.Size = New System.Drawing.Size(215, 24)
        Me.mnuBookMark.Tag = "4"
        Me.mnuBookMark.Text = "しおり(&A)"
        '
        'mnuRestore
        '
        Me.mnuRestore.Name = "mnuRestore"
        Me.mnuRestore.Size = New System.Drawing.Size(215, 24)
        Me.mnuRestore.Tag = "5"
        Me.mnuRestore.Text = "復元(&Z)"
        '
        'mnuReplay
        '
        Me.mnuReplay.Name = "mnuReplay"
        Me.mnuReplay.Size = New System.Drawing.Size(215, 24)
        Me.mnuReplay.Tag = "6"
        Me.mnuReplay.Text = "再生(&R)"
        '
        'mnuEraseProcess
        '
        Me.mnuEraseProcess.Name = "mnuEraseProcess"
        Me.mnuEraseProcess.Size = New System.Drawing.Size(215, 24)
        Me.mnuEraseProcess.Tag = "7"
        Me.mnuEraseProcess.Text = "手順消去(&E)..."
        '
        'mnuEditSepa2
        '
        Me.mnuEditSepa2.Name = "mnuEditSepa2"
        Me.mnuEditSepa2.Size = New System.Drawing.Size(212, 6)
        '
        'mnuCut
        '
        Me.mnuCut.Name = "mnuCut"
        Me.mnuCut.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.mnuCut.Size = New System.Drawing.Size(215, 24)
        Me.mnuCut.Tag = "1"
        Me.mnuCut.Text = "切り取り(&T)"
        '
        'mnuCopy
        '
        Me.mnuCopy.Name = "mnuCopy"
        Me.mnuCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuCopy.Size = New System.Drawing.Size(215, 24)
        Me.mnuCopy.Tag = "2"
        Me.mnuCopy.Text = "コピー(&C)"
        '
        'mnuAppend
        '
        Me.mnuAppend.Name = "mnuAppend"
        Me.mnuAppend.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuAppend.Size = New System.Drawing.Size(215, 24)
        Me.mnuAppend.Tag = "3"
        Me.mnuAppend.Text = "追加コピー(&A)"
        '
        'mnuPaste
        '
        Me.mnuPaste.Name = "mnuPaste"
        Me.mnuPaste.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.mnuPaste.Size = New System.Drawing.Size(215, 24)
        Me.mnuPaste.Tag = "4"
        Me.mnuPaste.Text = "貼り付け(&P)"
        '
        'mnuDuplicate
        '
        Me.mnuDuplicate.Name = "mnuDuplicate"
        Me.mnuDuplicate.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.mnuDuplicate.Size = New System.Drawing.Size(215, 24)
        Me.mnuDuplicate.Tag = "5"
        Me.mnuDuplicate.Text = "下へ複写(&W)"
        '
        'mnuDelete
        '
        Me.mnuDelete.Name = "mnuDelete"
        Me.mnuDelete.ShortcutKeys = System.Windows.Forms.Keys.Delete
        Me.mnuDelete.Size = New System.Drawing.Size(215, 24)
        Me.mnuDelete.Tag = "6"
        Me.mnuDelete.Text = "削除(&D)"
        '
        'mnuEditSepa3
        '
        Me.mnuEditSepa3.Name = "mnuEditSepa3"
        Me.mnuEditSepa3.Size = New System.Drawing.Size(212, 6)
        '
        'mnuLineCut
        '
        Me.mnuLineCut.Name = "mnuLineCut"
        Me.mnuLineCut.Size = New System.Drawing.Size(215, 24)
        Me.mnuLineCut.Tag = "8"
        Me.mnuLineCut.Text = "行切取削除(&X)"
        '
        'mnuLinePaste
        '
        Me.mnuLinePaste.Name = "mnuLinePaste"
        Me.mnuLinePaste.Size = New System.Drawing.Size(215, 24)
        Me.mnuLinePaste.Tag = "9"
        Me.mnuLinePaste.Text = "行挿入貼付(&V)"
        '
        'mnuLineOrder
        '
        Me.mnuLineOrder.Name = "mnuLineOrder"
        Me.mnuLineOrder.Size = New System.Drawing.Size(215, 24)
        Me.mnuLineOrder.Tag = "10"
        Me.mnuLineOrder.Text = "行順次挿入(&O)"
        '
        'mnuLineInsert
        '
        Me.mnuLineInsert.Name = "mnuLineInsert"
        Me.mnuLineInsert.Size = New System.Drawing.Size(215, 24)
        Me.mnuLineInsert.Tag = "11"
        Me.mnuLineInsert.Text = "行挿入(&I)"
        '
        'mnuLineDelete
        '
        Me.mnuLineDelete.Name = "mnuLineDelete"
        Me.mnuLineDelete.Size = New System.Drawing.Size(215, 24)
        Me.mnuLineDelete.Tag = "12"
        Me.mnuLineDelete.Text = "行削除(&E)"
        '
        'mnuEditSepa4
        '
        Me.mnuEditSepa4.Name = "mnuEditSepa4"
        Me.mnuEditSepa4.Size = New System.Drawing.Size(212, 6)
        '
        'mnuDirection
        '
        Me.mnuDirection.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuKeyRight, Me.mnuKeyDown, Me.mnuKeyStop})
        Me.mnuDirection.Name = "mnuDirection"
        Me.mnuDirection.Size = New System.Drawing.Size(215, 24)
        Me.mnuDirection.Text = "移動方向(&K)"
        '
        'mnuKeyRight
        '
        Me.mnuKeyRight.Image = CType(resources.GetObject("mnuKeyRight.Image"), System.Drawing.Image)
        Me.mnuKeyRight.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuKeyRight.Name = "mnuKeyRight"
        Me.mnuKeyRight.Size = New System.Drawing.Size(126, 24)
        Me.mnuKeyRight.Tag = "1"
        Me.mnuKeyRight.Text = "右(&R)"
        '
        'mnuKeyDown
        '
        Me.mnuKeyDown.Image = CType(resources.GetObject("mnuKeyDown.Image"), System.Drawing.Image)
        Me.mnuKeyDown.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuKeyDown.Name = "mnuKeyDown"
        Me.mnuKeyDown.Size = New System.Drawing.Size(126, 24)
        Me.mnuKeyDown.Tag = "2"
        Me.mnuKeyDown.Text = "下(&D)"
        '
        'mnuKeyStop
        '
        Me.mnuKeyStop.Image = CType(resources.GetObject("mnuKeyStop.Image"), System.Drawing.Image)
        Me.mnuKeyStop.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuKeyStop.Name = "mnuKeyStop"
        Me.mnuKeyStop.Size = New System.Drawing.Size(126, 24)
        Me.mnuKeyStop.Tag = "3"
        Me.mnuKeyStop.Text = "停止(&P)"
        '
        'mnuEditSepa5
        '
        Me.mnuEditSepa5.Name = "mnuEditSepa5"
        Me.mnuEditSepa5.Size = New System.Drawing.Size(212, 6)
        '
        'mnuMove
        '
        Me.mnuMove.Name = "mnuMove"
        Me.mnuMove.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mnuMove.Size = New System.Drawing.Size(215, 24)
        Me.mnuMove.Tag = "1"
        Me.mnuMove.Text = "移動(&M)..."
        '
        'mnuMoveSearch
        '
        Me.mnuMoveSearch.Name = "mnuMoveSearch"
        Me.mnuMoveSearch.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.mnuMoveSearch.Size = New System.Drawing.Size(215, 24)
        Me.mnuMoveSearch.Tag = "2"
        Me.mnuMoveSearch.Text = "移動候補(&I)..."
        '
        'mnuPopUp
        '
        Me.mnuPopUp.Name = "mnuPopUp"
        Me.mnuPopUp.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.U), System.Windows.Forms.Keys)
        Me.mnuPopUp.Size = New System.Drawing.Size(215, 24)
        Me.mnuPopUp.Tag = "3"
        Me.mnuPopUp.Text = "引き抜き(&U)"
        '
        'mnuFix
        '
        Me.mnuFix.Name = "mnuFix"
        Me.mnuFix.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.mnuFix.Size = New System.Drawing.Size(215, 24)
        Me.mnuFix.Tag = "4"
        Me.mnuFix.Text = "固定(&F)"
        '
        'mnuFlex
        '
        Me.mnuFlex.Name = "mnuFlex"
        Me.mnuFlex.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Q), System.Windows.Forms.Keys)
        Me.mnuFlex.Size = New System.Drawing.Size(215, 24)
        Me.mnuFlex.Tag = "6"
        Me.mnuFlex.Text = "半固定(&Q)"
        '
        'mnuSuppress
        '
        Me.mnuSuppress.Name = "mnuSuppress"
        Me.mnuSuppress.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuSuppress.Size = New System.Drawing.Size(215, 24)
        Me.mnuSuppress.Tag = "8"
        Me.mnuSuppress.Text = "禁止(&P)"
        '
        'mnuFuzai
        '
        Me.mnuFuzai.Name = "mnuFuzai"
        Me.mnuFuzai.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuFuzai.Size = New System.Drawing.Size(215, 24)
        Me.mnuFuzai.Tag = "10"
        Me.mnuFuzai.Text = "不在(&O)"
        '
        'mnuKantoku
        '
        Me.mnuKantoku.Name = "mnuKantoku"
        Me.mnuKantoku.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.K), System.Windows.Forms.Keys)
        Me.mnuKantoku.Size = New System.Drawing.Size(215, 24)
        Me.mnuKantoku.Tag = "12"
        Me.mnuKantoku.Text = "監督(&K)"
        '
        'mnuEditSepa6
        '
        Me.mnuEditSepa6.Name = "mnuEditSepa6"
        Me.mnuEditSepa6.Size = New System.Drawing.Size(212, 6)
        '
        'mnuPushDown
        '
        Me.mnuPushDown.Name = "mnuPushDown"
        Me.mnuPushDown.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.mnuPushDown.Size = New System.Drawing.Size(215, 24)
        Me.mnuPushDown.Tag = "15"
        Me.mnuPushDown.Text = "代入(&D)..."
        '
        'mnuPushSearch
        '
        Me.mnuPushSearch.Name = "mnuPushSearch"
        Me.mnuPushSearch.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.J), System.Windows.Forms.Keys)
        Me.mnuPushSearch.Size = New System.Drawing.Size(215, 24)
        Me.mnuPushSearch.Tag = "16"
        Me.mnuPushSearch.Text = "代入候補(&J)..."
        '
        'mnuPushManual
        '
        Me.mnuPushManual.Name = "mnuPushManual"
        Me.mnuPushManual.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.mnuPushManual.Size = New System.Drawing.Size(215, 24)
        Me.mnuPushManual.Tag = "17"
        Me.mnuPushManual.Text = "手代入(&H)..."
        '
        'mnuEditSepa7
        '
        Me.mnuEditSepa7.Name = "mnuEditSepa7"
        Me.mnuEditSepa7.Size = New System.Drawing.Size(212, 6)
        '
        'mnuKomaRepair
        '
        Me.mnuKomaRepair.Name = "mnuKomaRepair"
        Me.mnuKomaRepair.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.mnuKomaRepair.Size = New System.Drawing.Size(215, 24)
        Me.mnuKomaRepair.Tag = "19"
        Me.mnuKomaRepair.Text = "コマ修正(&X)"
        '
        'mnuKomaCopy
        '
        Me.mnuKomaCopy.Name = "mnuKomaCopy"
        Me.mnuKomaCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.mnuKomaCopy.Size = New System.Drawing.Size(215, 24)
        Me.mnuKomaCopy.Tag = "20"
        Me.mnuKomaCopy.Text = "コマ複製(&G)"
        '
        'mnuKomaScrap
        '
        Me.mnuKomaScrap.Name = "mnuKomaScrap"
        Me.mnuKomaScrap.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.mnuKomaScrap.Size = New System.Drawing.Size(215, 24)
        Me.mnuKomaScrap.Tag = "21"
        Me.mnuKomaScrap.Text = "コマ廃棄(&L)"
        '
        'mnuEditSepa8
        '
        Me.mnuEditSepa8.Name = "mnuEditSepa8"
        Me.mnuEditSepa8.Size = New System.Drawing.Size(212, 6)
        '
        'mnuKomaData
        '
        Me.mnuKomaData.Name = "mnuKomaData"
        Me.mnuKomaData.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.mnuKomaData.Size = New System.Drawing.Size(215, 24)
        Me.mnuKomaData.Tag = "32"
        Me.mnuKomaData.Text = "コマデータ(&Y)"
        '
        'MenuView
        '
        Me.MenuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTableT, Me.mnuTableC, Me.mnuTableF, Me.mnuViewSepa1, Me.mnuTableMT, Me.mnuTableMC, Me.mnuViewSepa2, Me.mnuUpKoma, Me.mnuKomaDataV, Me.mnuViewSepa3, Me.mnuLabelT, Me.mnuLabelC, Me.mnuLabelF})
        Me.MenuView.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MenuView.Name = "MenuView"
        Me.MenuView.Size = New System.Drawing.Size(70, 24)
        Me.MenuView.Text = "表示(&V)"
        '
        'mnuTableT
        '
        Me.mnuTableT.Name = "mnuTableT"
        Me.mnuTableT.Size = New System.Drawing.Size(200, 24)
        Me.mnuTableT.Tag = "1"
        Me.mnuTableT.Text = "教師時間表(&T)"
        '
        'mnuTableC
        '
        Me.mnuTableC.Name = "mnuTableC"
        Me.mnuTableC.Size = New System.Drawing.Size(200, 24)
        Me.mnuTableC.Tag = "2"
        Me.mnuTableC.Text = "クラス時間表(&C)"
        '
        'mnuTableF
        '
        Me.mnuTableF.Name = "mnuTableF"
        Me.mnuTableF.Size = New System.Drawing.Size(200, 24)
        Me.mnuTableF.Tag = "3"
        Me.mnuTableF.Text = "特別教室時間表(&F)"
        '
        'mnuViewSepa1
        '
        Me.mnuViewSepa1.Name = "mnuViewSepa1"
        Me.mnuViewSepa1.Size = New System.Drawing.Size(197, 6)
        '
        'mnuTableMT
        '
        Me.mnuTableMT.Name = "mnuTableMT"
        Me.mnuTableMT.Size = New System.Drawing.Size(200, 24)
        Me.mnuTableMT.Tag = "4"
        Me.mnuTableMT.Text = "教師一覧表(&M)"
        '
        'mnuTableMC
        '
        Me.mnuTableMC.Name = "mnuTableMC"
        Me.mnuTableMC.Size = New System.Drawing.Size(200, 24)
        Me.mnuTableMC.Tag = "5"
        Me.mnuTableMC.Text = "クラス一覧表(&N)"
        '
        'mnuViewSepa2
        '
        Me.mnuViewSepa2.Name = "mnuViewSepa2"
        Me.mnuViewSepa2.Size = New System.Drawing.Size(197, 6)
        '
        'mnuUpKoma
        '
        Me.mnuUpKoma.Name = "mnuUpKoma"
        Me.mnuUpKoma.Size = New System.Drawing.Size(200, 24)
        Me.mnuUpKoma.Tag = "6"
        Me.mnuUpKoma.Text = "未代入コマ(&U)"
        '
        'mnuKomaDataV
        '
        Me.mnuKomaDataV.Name = "mnuKomaDataV"
        Me.mnuKomaDataV.Size = New System.Drawing.Size(200, 24)
        Me.mnuKomaDataV.Tag = "7"
        Me.mnuKomaDataV.Text = "コマデータ(&Y)"
        '
        'mnuViewSepa3
        '
        Me.mnuViewSepa3.Name = "mnuViewSepa3"
        Me.mnuViewSepa3.Size = New System.Drawing.Size(197, 6)
        '
        'mnuLabelT
        '
        Me.mnuLabelT.Name = "mnuLabelT"
        Me.mnuLabelT.Size = New System.Drawing.Size(200, 24)
        Me.mnuLabelT.Tag = "8"
        Me.mnuLabelT.Text = "教師名(&L)"
        '
        'mnuLabelC
        '
        Me.mnuLabelC.Name = "mnuLabelC"
        Me.mnuLabelC.Size = New System.Drawing.Size(200, 24)
        Me.mnuLabelC.Tag = "9"
        Me.mnuLabelC.Text = "クラス名(&K)"
        '
        'mnuLabelF
        '
        Me.mnuLabelF.Name = "mnuLabelF"
        Me.mnuLabelF.Size = New System.Drawing.Size(200, 24)
        Me.mnuLabelF.Tag = "10"
        Me.mnuLabelF.Text = "特別教室名(&E)"
        '
        'MenuMain
        '
        Me.MenuMain.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAutoKan, Me.mnuManualKan, Me.tssMain0, Me.mnuVerify, Me.tssMain1, Me.mnuSelectPara, Me.mnuSetPara, Me.tssMain2, Me.mnuAppendData, Me.mnuMakeKoma, Me.tssMain3, Me.mnuSetFileName, Me.mnuSetPlan, Me.ToolStripSeparator1, Me.mnuAddJigen, Me.mnuMoveJigen, Me.ToolStripSeparator8, Me.mnuKanN, Me.mnuJisuu})
        Me.MenuMain.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MenuMain.Name = "MenuMain"
        Me.MenuMain.Size = New System.Drawing.Size(74, 24)
        Me.MenuMain.Text = "日課(&M)"
        '
        'mnuAutoKan
        '
        Me.mnuAutoKan.Name = "mnuAutoKan"
        Me.mnuAutoKan.Size = New System.Drawing.Size(209, 24)
        Me.mnuAutoKan.Tag = "1"
        Me.mnuAutoKan.Text = "監督の自動割付(&A)..."
        '
        'mnuManualKan
        '
        Me.mnuManualKan.Name = "mnuManualKan"
        Me.mnuManualKan.Size = New System.Drawing.Size(209, 24)
        Me.mnuManualKan.Tag = "2"
        Me.mnuManualKan.Text = "監督の手動割付(&B)..."
        '
        'tssMain0
        '
        Me.tssMain0.Name = "tssMain0"
        Me.tssMain0.Size = New System.Drawing.Size(206, 6)
        '
        'mnuVerify
        '
        Me.mnuVerify.ImageTransparentColor = System.Drawing.Color.Silver
        Me.mnuVerify.Name = "mnuVerify"
        Me.mnuVerify.Size = New System.Drawing.Size(209, 24)
        Me.mnuVerify.Tag = "4"
        Me.mnuVerify.Text = "条件確認(&V)..."
        '
        'tssMain1
        '
        Me.tssMain1.Name = "tssMain1"
        Me.tssMain1.Size = New System.Drawing.Size(206, 6)
        '
        'mnuSelectPara
        '
        Me.mnuSelectPara.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuParaModify1, Me.mnuParaModify2, Me.mnuParaModify3, Me.mnuParaModify4, Me.mnuParaModify5, Me.mnuParaModify6, Me.mnuParaModify7, Me.mnuParaModifyAuto})
        Me.mnuSelectPara.Name = "mnuSelectPara"
        Me.mnuSelectPara.Size = New System.Drawing.Size(209, 24)
        Me.mnuSelectPara.Tag = "1"
        Me.mnuSelectPara.Text = "使用割付条件(&S)"
        '
        'mnuParaModify1
        '
        Me.mnuParaModify1.Name = "mnuParaModify1"
        Me.mnuParaModify1.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModify1.Tag = "1"
        Me.mnuParaModify1.Text = "①"
        '
        'mnuParaModify2
        '
        Me.mnuParaModify2.Name = "mnuParaModify2"
        Me.mnuParaModify2.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModify2.Tag = "2"
        Me.mnuParaModify2.Text = "②"
        '
        'mnuParaModify3
        '
        Me.mnuParaModify3.Name = "mnuParaModify3"
        Me.mnuParaModify3.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModify3.Tag = "3"
        Me.mnuParaModify3.Text = "③"
        '
        'mnuParaModify4
        '
        Me.mnuParaModify4.Name = "mnuParaModify4"
        Me.mnuParaModify4.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModify4.Tag = "4"
        Me.mnuParaModify4.Text = "④"
        '
        'mnuParaModify5
        '
        Me.mnuParaModify5.Name = "mnuParaModify5"
        Me.mnuParaModify5.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModify5.Tag = "5"
        Me.mnuParaModify5.Text = "⑤"
        '
        'mnuParaModify6
        '
        Me.mnuParaModify6.Name = "mnuParaModify6"
        Me.mnuParaModify6.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModify6.Tag = "6"
        Me.mnuParaModify6.Text = "⑥"
        '
        'mnuParaModify7
        '
        Me.mnuParaModify7.Name = "mnuParaModify7"
        Me.mnuParaModify7.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModify7.Tag = "7"
        Me.mnuParaModify7.Text = "⑦"
        '
        'mnuParaModifyAuto
        '
        Me.mnuParaModifyAuto.Name = "mnuParaModifyAuto"
        Me.mnuParaModifyAuto.Size = New System.Drawing.Size(108, 24)
        Me.mnuParaModifyAuto.Tag = "8"
        Me.mnuParaModifyAuto.Text = "自動"
        '
        'mnuSetPara
        '
        Me.mnuSetPara.Name = "mnuSetPara"
        Me.mnuSetPara.Size = New System.Drawing.Size(209, 24)
        Me.mnuSetPara.Tag = "4"
        Me.mnuSetPara.Text = "割付条件の設定(&W)"
        '
        'tssMain2
        '
        Me.tssMain2.Name = "tssMain2"
        Me.tssMain2.Size = New System.Drawing.Size(206, 6)
        '
        'mnuAppendData
        '
        Me.mnuAppendData.Name = "mnuAppendData"
        Me.mnuAppendData.Size = New System.Drawing.Size(209, 24)
        Me.mnuAppendData.Tag = "6"
        Me.mnuAppendData.Text = "コマデータの追加(&D)"
        '
        'mnuMakeKoma
        '
        Me.mnuMakeKoma.Name = "mnuMakeKoma"
        Me.mnuMakeKoma.Size = New System.Drawing.Size(209, 24)
        Me.mnuMakeKoma.Tag = "7"
        Me.mnuMakeKoma.Text = "コマの作成(&M)"
        '
        'tssMain3
        '
        Me.tssMain3.Name = "tssMain3"
        Me.tssMain3.Size = New System.Drawing.Size(206, 6)
        '
        'mnuSetFileName
        '
        Me.mnuSetFileName.Name = "mnuSetFileName"
        Me.mnuSetFileName.Size = New System.Drawing.Size(209, 24)
        Me.mnuSetFileName.Tag = "9"
        Me.mnuSetFileName.Text = "時間割の設定(&F)"
        '
        'mnuSetPlan
        '
        Me.mnuSetPlan.Name = "mnuSetPlan"
        Me.mnuSetPlan.Size = New System.Drawing.Size(209, 24)
        Me.mnuSetPlan.Tag = "10"
        Me.mnuSetPlan.Text = "授業計画(&S)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(206, 6)
        '
        'mnuAddJigen
        '
        Me.mnuAddJigen.Name = "mnuAddJigen"
        Me.mnuAddJigen.Size = New System.Drawing.Size(209, 24)
        Me.mnuAddJigen.Tag = "20"
        Me.mnuAddJigen.Text = "時限追加(&J)..."
        '
        'mnuMoveJigen
        '
        Me.mnuMoveJigen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuJigenCut, Me.mnuJigenCopy, Me.mnuJigenPaste})
        Me.mnuMoveJigen.Name = "mnuMoveJigen"
        Me.mnuMoveJigen.Size = New System.Drawing.Size(209, 24)
        Me.mnuMoveJigen.Text = "時限移動(&P)"
        '
        'mnuJigenCut
        '
        Me.mnuJigenCut.Name = "mnuJigenCut"
        Me.mnuJigenCut.Size = New System.Drawing.Size(157, 24)
        Me.mnuJigenCut.Tag = "1"
        Me.mnuJigenCut.Text = "切り取り(&T)..."
        Me.mnuJigenCut.Visible = False
        '
        'mnuJigenCopy
        '
        Me.mnuJigenCopy.Name = "mnuJigenCopy"
        Me.mnuJigenCopy.Size = New System.Drawing.Size(157, 24)
        Me.mnuJigenCopy.Tag = "2"
        Me.mnuJigenCopy.Text = "コピー(&C)..."
        '
        'mnuJigenPaste
        '
        Me.mnuJigenPaste.Name = "mnuJigenPaste"
        Me.mnuJigenPaste.Size = New System.Drawing.Size(157, 24)
        Me.mnuJigenPaste.Tag = "3"
        Me.mnuJigenPaste.Text = "貼り付け(&P)..."
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(206, 6)
        '
        'mnuKanN
        '
        Me.mnuKanN.Name = "mnuKanN"
        Me.mnuKanN.Size = New System.Drawing.Size(209, 24)
        Me.mnuKanN.Tag = "11"
        Me.mnuKanN.Text = "実監督回数(&K)"
        '
        'mnuJisuu
        '
        Me.mnuJisuu.Name = "mnuJisuu"
        Me.mnuJisuu.Size = New System.Drawing.Size(209, 24)
        Me.mnuJisuu.Tag = "13"
        Me.mnuJisuu.Text = "実授業時数(&H)"
        '
        'MenuTool
        '
        Me.MenuTool.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSetScreenFont, Me.mnuSetLabelLength, Me.mnuSetKoma, Me.mnuChangeDH, Me.mnuToolSepa1, Me.mnuSetComPath, Me.mnuSetWorkDay, Me.mnuSetPastTable, Me.mnuSetPassword, Me.mnuAutoPass, Me.ToolStripSeparator7, Me.mnuLabelAppend, Me.mnuLabelChange, Me.ToolStripSeparator9, Me.mnuStartNendo, Me.mnuStartJisuu, Me.mnuSetJigenmei, Me.mnuBaseDataN, Me.mnuCleanUp, Me.mnuToolSepa2, Me.mnuDisplayToolBar})
        Me.MenuTool.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MenuTool.Name = "MenuTool"
        Me.MenuTool.Size = New System.Drawing.Size(72, 24)
        Me.MenuTool.Text = "ツール(&T)"
        '
        'mnuSetScreenFont
        '
        Me.mnuSetScreenFont.Name = "mnuSetScreenFont"
        Me.mnuSetScreenFont.Size = New System.Drawing.Size(233, 24)
        Me.mnuSetScreenFont.Tag = ""
        Me.mnuSetScreenFont.Text = "画面フォントの設定(&F)"
        '
        'mnuSetLabelLength
        '
        Me.mnuSetLabelLength.Name = "mnuSetLabelLength"
        Me.mnuSetLabelLength.Size = New System.Drawing.Size(233, 24)
        Me.mnuSetLabelLength.Tag = ""
        Me.mnuSetLabelLength.Text = "ラベル長の設定(&L)"
        '
        'mnuSetKoma
        '
        Me.mnuSetKoma.Name = "mnuSetKoma"
        Me.mnuSetKoma.Size = New System.Drawing.Size(233, 24)
        Me.mnuSetKoma.Tag = ""
        Me.mnuSetKoma.Text = "コマの設定(&K)"
        '
        'mnuChangeDH
        '
        Me.mnuChangeDH.Name = "mnuChangeDH"
        Me.mnuChangeDH.Size = New System.Drawing.Size(233, 24)
        Me.mnuChangeDH.Tag = ""
        Me.mnuChangeDH.Text = "一覧表の日付軸変更(&D)"
        '
        'mnuToolSepa1
        '
        Me.mnuToolSepa1.Name = "mnuToolSepa1"
        Me.mnuToolSepa1.Size = New System.Drawing.Size(230, 6)
        '
        'mnuSetComPath
        '
        Me.mnuSetComPath.Name = "mnuSetComPath"
        Me.mnuSetComPath.Size = New System.Drawing.Size(233, 24)
        Me.mnuSetComPath.Tag = ""
        Me.mnuSetComPath.Text = "作業フォルダーの設定(&W)"
        '
        'mnuSetWorkDay
        '
        Me.mnuSetWorkDay.Name = "mnuSetWorkDay"
        Me.mnuSetWorkDay.Size = New System.Drawing.Size(233, 24)
        Me.mnuSetWorkDay.Tag = ""
        Me.mnuSetWorkDay.Text = "作業日数の設定(&S)"
        '
        'mnuSetPastTable
        '
        Me.mnuSetPastTable.Name = "mnuSetPastTable"
        Me.mnuSetPastTable.Size = New System.Drawing.Size(233, 24)
        Me.mnuSetPastTable.Tag = ""
        Me.mnuSetPastTable.Text = "過去の時間割の設定(&T)"
        '
        'mnuSetPassword
        '
        Me.mnuSetPassword.Name = "mnuSetPassword"
        Me.mnuSetPassword.Size = New System.Drawing.Size(233, 24)
        Me.mnuSetPassword.Tag = ""
        Me.mnuSetPassword.Text = "パスワードの設定(&P)"
        '
        'mnuAutoPass
        '
        Me.mnuAutoPass.Name = "mnuAutoPass"
        Me.mnuAutoPass.Size = New System.Drawing.Size(233, 24)
        Me.mnuAutoPass.Text = "パスワードの省略(&A)"
        Me.mnuAutoPass.Visible = False
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(230, 6)
        '
        'mnuLabelAppend
        '
        Me.mnuLabelAppend.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDataT, Me.mnuDataC, Me.mnuDataF, Me.mnuDataS, Me.mnuDataB, Me.mnuDataR, Me.mnuDataH})
        Me.mnuLabelAppend.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.mnuLabelAppend.Name = "mnuLabelAppend"
        Me.mnuLabelAppend.Size = New System.Drawing.Size(233, 24)
        Me.mnuLabelAppend.Text = "ラベル名の追加(&L)"
        '
        'mnuDataT
        '
        Me.mnuDataT.Name = "mnuDataT"
        Me.mnuDataT.Size = New System.Drawing.Size(174, 24)
        Me.mnuDataT.Tag = "1"
        Me.mnuDataT.Text = "教師名(&T)"
        '
        'mnuDataC
        '
        Me.mnuDataC.Name = "mnuDataC"
        Me.mnuDataC.Size = New System.Drawing.Size(174, 24)
        Me.mnuDataC.Tag = "2"
        Me.mnuDataC.Text = "クラス名(&C)"
        '
        'mnuDataF
        '
        Me.mnuDataF.Name = "mnuDataF"
        Me.mnuDataF.Size = New System.Drawing.Size(174, 24)
        Me.mnuDataF.Tag = "3"
        Me.mnuDataF.Text = "特別教室名(&F)"
        '
        'mnuDataS
        '
        Me.mnuDataS.Name = "mnuDataS"
        Me.mnuDataS.Size = New System.Drawing.Size(174, 24)
        Me.mnuDataS.Tag = "4"
        Me.mnuDataS.Text = "科目名(&S)"
        '
        'mnuDataB
        '
        Me.mnuDataB.Name = "mnuDataB"
        Me.mnuDataB.Size = New System.Drawing.Size(174, 24)
        Me.mnuDataB.Tag = "5"
        Me.mnuDataB.Text = "選択科目名(&B)"
        '
        'mnuDataR
        '
        Me.mnuDataR.Name = "mnuDataR"
        Me.mnuDataR.Size = New System.Drawing.Size(174, 24)
        Me.mnuDataR.Tag = "6"
        Me.mnuDataR.Text = "選択クラス名(&R)"
        '
        'mnuDataH
        '
        Me.mnuDataH.Name = "mnuDataH"
        Me.mnuDataH.Size = New System.Drawing.Size(174, 24)
        Me.mnuDataH.Tag = "7"
        Me.mnuDataH.Text = "分類名(&G)"
        '
        'mnuLabelChange
        '
        Me.mnuLabelChange.Name = "mnuLabelChange"
        Me.mnuLabelChange.Size = New System.Drawing.Size(233, 24)
        Me.mnuLabelChange.Text = "ラベル名の変更(&C)..."
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(230, 6)
        '
        'mnuStartNendo
        '
        Me.mnuStartNendo.Name = "mnuStartNendo"
        Me.mnuStartNendo.Size = New System.Drawing.Size(233, 24)
        Me.mnuStartNendo.Text = "新年度処理(&Y)..."
        '
        'mnuStartJisuu
        '
        Me.mnuStartJisuu.Name = "mnuStartJisuu"
        Me.mnuStartJisuu.Size = New System.Drawing.Size(233, 24)
        Me.mnuStartJisuu.Tag = ""
        Me.mnuStartJisuu.Text = "実授業時数の初期化(&I)..."
        '
        'mnuSetJigenmei
        '
        Me.mnuSetJigenmei.Name = "mnuSetJigenmei"
        Me.mnuSetJigenmei.Size = New System.Drawing.Size(233, 24)
        Me.mnuSetJigenmei.Text = "時限名の変更(&J)"
        '
        'mnuBaseDataN
        '
        Me.mnuBaseDataN.Name = "mnuBaseDataN"
        Me.mnuBaseDataN.Size = New System.Drawing.Size(233, 24)
        Me.mnuBaseDataN.Tag = ""
        Me.mnuBaseDataN.Text = "基本データ数(&N)"
        '
        'mnuCleanUp
        '
        Me.mnuCleanUp.Name = "mnuCleanUp"
        Me.mnuCleanUp.Size = New System.Drawing.Size(233, 24)
        Me.mnuCleanUp.Tag = ""
        Me.mnuCleanUp.Text = "基本データの整理(&R)..."
        '
        'mnuToolSepa2
        '
        Me.mnuToolSepa2.Name = "mnuToolSepa2"
        Me.mnuToolSepa2.Size = New System.Drawing.Size(230, 6)
        '
        'mnuDisplayToolBar
        '
        Me.mnuDisplayToolBar.Name = "mnuDisplayToolBar"
        Me.mnuDisplayToolBar.Size = New System.Drawing.Size(233, 24)
        Me.mnuDisplayToolBar.Tag = ""
        Me.mnuDisplayToolBar.Text = "ツールバーの表示(&B)"
        '
        'MenuHelp
        '
        Me.MenuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp, Me.mnuHomePage, Me.mnuHelpSepa1, Me.mnuVersion, Me.mnuHelpVerUp, Me.mnuHelpStartVerUp, Me.mnuHelpSepa2, Me.mnuHelpResist, Me.mnuHelpRemove})
        Me.MenuHelp.MergeAction = System.Windows.Forms.MergeAction.Remove
        Me.MenuHelp.Name = "MenuHelp"
        Me.MenuHelp.Size = New System.Drawing.Size(77, 24)
        Me.MenuHelp.Text = "ヘルプ(&H)"
        '
        'mnuHelp
        '
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(239, 24)
        Me.mnuHelp.Tag = "1"
        Me.mnuHelp.Text = "使用方法(&U)"
        '
        'mnuHomePage
        '
        Me.mnuHomePage.Name = "mnuHomePage"
        Me.mnuHomePage.Size = New System.Drawing.Size(239, 24)
        Me.mnuHomePage.Tag = "5"
        Me.mnuHomePage.Text = "ホームページ(&H)"
        '
        'mnuHelpSepa1
        '
        Me.mnuHelpSepa1.Name = "mnuHelpSepa1"
        Me.mnuHelpSepa1.Size = New System.Drawing.Size(236, 6)
        '
        'mnuVersion
        '
        Me.mnuVersion.Name = "mnuVersion"
        Me.mnuVersion.Size = New System.Drawing.Size(239, 24)
        Me.mnuVersion.Tag = "7"
        Me.mnuVersion.Text = "バージョン情報(&V)"
        '
        'mnuHelpVerUp
        '
        Me.mnuHelpVerUp.Name = "mnuHelpVerUp"
        Me.mnuHelpVerUp.Size = New System.Drawing.Size(239, 24)
        Me.mnuHelpVerUp.Text = "最新版の確認と更新(&N)"
        '
        'mnuHelpStartVerUp
        '
        Me.mnuHelpStartVerUp.Name = "mnuHelpStartVerUp"
        Me.mnuHelpStartVerUp.Size = New System.Drawing.Size(239, 24)
        Me.mnuHelpStartVerUp.Text = "起動時に最新版を確認(&S)"
        '
        'mnuHelpSepa2
        '
        Me.mnuHelpSepa2.Name = "mnuHelpSepa2"
        Me.mnuHelpSepa2.Size = New System.Drawing.Size(236, 6)
        '
        'mnuHelpResist
        '
        Me.mnuHelpResist.Name = "mnuHelpResist"
        Me.mnuHelpResist.Size = New System.Drawing.Size(239, 24)
        Me.mnuHelpResist.Tag = "8"
        Me.mnuHelpResist.Text = "製品の登録(&R)"
        '
        'mnuHelpRemove
        '
        Me.mnuHelpRemove.Name = "mnuHelpRemove"
        Me.mnuHelpRemove.Size = New System.Drawing.Size(239, 24)
        Me.mnuHelpRemove.Text = "製品の取消(&R)"
        '
        'Toolbar2
        '
        Me.Toolbar2.ImageList = Me.ImageList1
        Me.Toolbar2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSaveDALVORIA, Me.tsSepaM1, Me.tsbPrint, Me.tsSepaM2, Me.tsbUndo, Me.tsbRedo, Me.tsSepa2, Me.tsbBookMark, Me.tsbRestore, Me.tsbReplay, Me.tsSepa3, Me.tsbKeyRight, Me.tsbKeyDown, Me.tsbKeyStop, Me.tsSepa5, Me.tsbParaModify1, Me.tsbParaModify2, Me.tsbParaModify3, Me.tsbParaModify4, Me.tsbParaModify5, Me.tsbParaModify6, Me.tsbParaModify7, Me.tsbParaModifyAuto, Me.ToolStripSeparator6, Me.tsbSetPara})
        Me.Toolbar2.Location = New System.Drawing.Point(0, 28)
        Me.Toolbar2.Name = "Toolbar2"
        Me.Toolbar2.Size = New System.Drawing.Size(671, 27)
        Me.Toolbar2.TabIndex = 1
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        Me.ImageList1.Images.SetKeyName(4, "")
        Me.ImageList1.Images.SetKeyName(5, "")
        Me.ImageList1.Images.SetKeyName(6, "")
        Me.ImageList1.Images.SetKeyName(7, "")
        Me.ImageList1.Images.SetKeyName(8, "")
        Me.ImageList1.Images.SetKeyName(9, "")
        Me.ImageList1.Images.SetKeyName(10, "")
        '
        'tsbSaveDALVORIA
        '
        Me.tsbSaveDALVORIA.AutoSize = False
        Me.tsbSaveDALVORIA.ImageIndex = 0
        Me.tsbSaveDALVORIA.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSaveDALVORIA.Name = "tsbSaveDALVORIA"
        Me.tsbSaveDALVORIA.Size = New System.Drawing.Size(24, 22)
        Me.tsbSaveDALVORIA.Tag = "4"
        Me.tsbSaveDALVORIA.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbSaveDALVORIA.ToolTipText = "時間割変更データの保存"
        '
        'tsSepaM1
        '
        Me.tsSepaM1.AutoSize = False
        Me.tsSepaM1.Name = "tsSepaM1"
        Me.tsSepaM1.Size = New System.Drawing.Size(12, 24)
        Me.tsSepaM1.Tag = "3"
        '
        'tsbPrint
        '
        Me.tsbPrint.AutoSize = False
        Me.tsbPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbPrintTableT, Me.tsbPrintTableC, Me.tsbPrintChangedList, Me.ToolStripSeparator4, Me.tsbPrintTableTAll, Me.tsbPrintTableCAll, Me.tsbPrintTableFAll, Me.ToolStripSeparator5, Me.tsbPrintTableT1, Me.tsbPrintTableC1, Me.tsbPrintTableF1, Me.tssSepa1, Me.tsbPrintData, Me.tssSepa2, Me.tsbPrintJisuuWeek, Me.tsbPrintJisuuT, Me.tsbPrintJisuuC, Me.tssSepa3, Me.tsbPrintKanN, Me.tsbPrintJisuuReal})
        Me.tsbPrint.ImageIndex = 1
        Me.tsbPrint.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(37, 22)
        Me.tsbPrint.Tag = "6"
        Me.tsbPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbPrint.ToolTipText = "印刷"
        '
        'tsbPrintTableT
        '
        Me.tsbPrintTableT.Name = "tsbPrintTableT"
        Me.tsbPrintTableT.Size = New System.Drawing.Size(254, 24)
        Me.tsbPrintTableT.Tag = "1"
        Me.tsbPrintTableT.Text = "変更教師一覧表(&T)..."
        '
        'tsbPrintTableC
        '
        Me.tsbPrintTableC.Name = "tsbPrintTableC"
        Me.tsbPrintTableC.Size = New System.Drawing.Size(254, 24)
        Me.tsbPrintTableC.Tag = "2"
        Me.tsbPrintTableC.Text = "変更クラス一覧表(&C)..."
        '
        'tsbPrintChangedList
        '
        Me.tsbPrintChangedList.Name = "tsbPrintChangedList"
        Me.tsbPrintChangedList.Size = New System.Drawing.Size(254, 24)
        Me.tsbPrintChangedList.Tag = "3"
        Me.tsbPrintChangedList.Text = "授業変更連絡表(&R)..."
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(251, 6)
        '
        'tsbPrintTableTAll
        '
        Me.tsbPrintTableTAll.Name = "tsbPrintTableTAll"
        Me.tsbPrintTableTAll.Size = New System.Drawing.Size(254, 24)
        Me.tsbPrintTableTAll.Tag = "4"
        Me.tsbPrintTableTAll.Text = "教師一覧表(&P)..."
        '
        'tsbPrintTableCAll
        '
        Me.tsbPrintTableCAll.Name = "tsbPrintTableCAll"
        Me.tsbPrintTableCAll.Size = New System.Drawing.Size(254, 24)
        Me.tsbPrintTableCAll.Tag = "5"
        Me.tsbPrintTableCAll.Text = "クラス一覧表(&Q)..."
        '
        'tsbPrintTableFAll
        '
        Me.tsbPrintTableFAll.Name = "tsbPrintTableFAll"
        Me.tsbPrintTableFAll.Size = New System.Drawing.Size(254, 24)
        Me.tsbPrintTableFAll.Tag = "6"
        Me.tsbPrintTableFAll.Text = "特別教室一覧表(&F)..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(251, 6)
        '
        'tsbPrintTableT1
        '
        Me.tsbPrintTableT1.Name = "tsbPrintTableT1"
        Me.tsbPrintTableT1.Size = New System.Drawing.Size(254, 24)
        Me.tsbPrintTableT1.Tag = "7"
        Me.tsbPrintTableT1.Text = "教師時間表(&L)..."
        '
        'tsbPrintTableC1
        '
        Me.tsbPrintTableC1.Name = "tsbPrintTableC1"
        Me.tsbPrintTableC1.Size = New System.Drawing.Size(254, 24)
        Me.tsbPrintTableC1.Tag = "8"
        Me.tsbPrintTableC1.Text = "クラス時間表(&K)..."
        '
        'tsbPrintTableF1
        '
        Me.tsbPrintTableF1.Name = "tsbPrintTableF1"
        Me.tsbPrintTableF1.Size = New System.Drawing.Size(254, 24)
        Me.tsbPrintTableF1.Tag = "9"
        Me.tsbPrintTableF1.Text = "特別教室時間表(&E)..."
        '
        'tssSepa1
        '
        Me.tssSepa1.Name = "tssSepa1"
        Me.tssSepa1.Size = New System.Drawing.Size(251, 6)
        '
        'tsbPrintData
        '
        Me.tsbPrintData.Name = "tsbPrintData"
        Me.tsbPrintData.Size = New System.Drawing.Size(254, 24)
        Me.tsbPrintData.Tag = "11"
        Me.tsbPrintData.Text = "データ(&D)..."
        '
        'tssSepa2
        '
        Me.tssSepa2.Name = "tssSepa2"
        Me.tssSepa2.Size = New System.Drawing.Size(251, 6)
        '
        'tsbPrintJisuuWeek
        '
        Me.tsbPrintJisuuWeek.Name = "tsbPrintJisuuWeek"
        Me.tsbPrintJisuuWeek.Size = New System.Drawing.Size(254, 24)
        Me.tsbPrintJisuuWeek.Tag = "12"
        Me.tsbPrintJisuuWeek.Text = "週別授業時数表(&G)..."
        '
        'tsbPrintJisuuT
        '
        Me.tsbPrintJisuuT.Name = "tsbPrintJisuuT"
        Me.tsbPrintJisuuT.Size = New System.Drawing.Size(254, 24)
        Me.tsbPrintJisuuT.Tag = "13"
        Me.tsbPrintJisuuT.Text = "教師－クラス授業時数表(&I)..."
        '
        'tsbPrintJisuuC
        '
        Me.tsbPrintJisuuC.Name = "tsbPrintJisuuC"
        Me.tsbPrintJisuuC.Size = New System.Drawing.Size(254, 24)
        Me.tsbPrintJisuuC.Tag = "14"
        Me.tsbPrintJisuuC.Text = "クラス－科目授業時数表(&J)..."
        '
        'tssSepa3
        '
        Me.tssSepa3.Name = "tssSepa3"
        Me.tssSepa3.Size = New System.Drawing.Size(251, 6)
        '
        'tsbPrintKanN
        '
        Me.tsbPrintKanN.Name = "tsbPrintKanN"
        Me.tsbPrintKanN.Size = New System.Drawing.Size(254, 24)
        Me.tsbPrintKanN.Tag = "16"
        Me.tsbPrintKanN.Text = "実監督回数表(&N)..."
        '
        'tsbPrintJisuuReal
        '
        Me.tsbPrintJisuuReal.Name = "tsbPrintJisuuReal"
        Me.tsbPrintJisuuReal.Size = New System.Drawing.Size(254, 24)
        Me.tsbPrintJisuuReal.Tag = "15"
        Me.tsbPrintJisuuReal.Text = "実授業時数表(&H)..."
        '
        'tsSepaM2
        '
        Me.tsSepaM2.AutoSize = False
        Me.tsSepaM2.Name = "tsSepaM2"
        Me.tsSepaM2.Size = New System.Drawing.Size(24, 22)
        Me.tsSepaM2.Tag = "5"
        '
        'tsbUndo
        '
        Me.tsbUndo.AutoSize = False
        Me.tsbUndo.ImageIndex = 5
        Me.tsbUndo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbUndo.Name = "tsbUndo"
        Me.tsbUndo.Size = New System.Drawing.Size(24, 22)
        Me.tsbUndo.Tag = "11"
        Me.tsbUndo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbUndo.ToolTipText = "元に戻す"
        '
        'tsbRedo
        '
        Me.tsbRedo.AutoSize = False
        Me.tsbRedo.ImageIndex = 6
        Me.tsbRedo.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbRedo.Name = "tsbRedo"
        Me.tsbRedo.Size = New System.Drawing.Size(24, 22)
        Me.tsbRedo.Tag = "12"
        Me.tsbRedo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbRedo.ToolTipText = "繰り返す"
        '
        'tsSepa2
        '
        Me.tsSepa2.AutoSize = False
        Me.tsSepa2.Name = "tsSepa2"
        Me.tsSepa2.Size = New System.Drawing.Size(24, 22)
        '
        'tsbBookMark
        '
        Me.tsbBookMark.AutoSize = False
        Me.tsbBookMark.ImageIndex = 7
        Me.tsbBookMark.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbBookMark.Name = "tsbBookMark"
        Me.tsbBookMark.Size = New System.Drawing.Size(24, 22)
        Me.tsbBookMark.Tag = "14"
        Me.tsbBookMark.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbBookMark.ToolTipText = "しおり設定"
        '
        'tsbRestore
        '
        Me.tsbRestore.AutoSize = False
        Me.tsbRestore.ImageIndex = 8
        Me.tsbRestore.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbRestore.Name = "tsbRestore"
        Me.tsbRestore.Size = New System.Drawing.Size(24, 22)
        Me.tsbRestore.Tag = "15"
        Me.tsbRestore.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbRestore.ToolTipText = "復元"
        '
        'tsbReplay
        '
        Me.tsbReplay.AutoSize = False
        Me.tsbReplay.ImageIndex = 9
        Me.tsbReplay.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbReplay.Name = "tsbReplay"
        Me.tsbReplay.Size = New System.Drawing.Size(24, 22)
        Me.tsbReplay.Tag = "16"
        Me.tsbReplay.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbReplay.ToolTipText = "再生"
        '
        'tsSepa3
        '
        Me.tsSepa3.AutoSize = False
        Me.tsSepa3.Name = "tsSepa3"
        Me.tsSepa3.Size = New System.Drawing.Size(24, 22)
        '
        'tsbKeyRight
        '
        Me.tsbKeyRight.AutoSize = False
        Me.tsbKeyRight.ImageIndex = 2
        Me.tsbKeyRight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbKeyRight.Name = "tsbKeyRight"
        Me.tsbKeyRight.Size = New System.Drawing.Size(24, 22)
        Me.tsbKeyRight.Tag = "21"
        Me.tsbKeyRight.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbKeyRight.ToolTipText = "移動方向－右"
        '
        'tsbKeyDown
        '
        Me.tsbKeyDown.AutoSize = False
        Me.tsbKeyDown.ImageIndex = 3
        Me.tsbKeyDown.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbKeyDown.Name = "tsbKeyDown"
        Me.tsbKeyDown.Size = New System.Drawing.Size(24, 22)
        Me.tsbKeyDown.Tag = "22"
        Me.tsbKeyDown.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbKeyDown.ToolTipText = "移動方向－下"
        '
        'tsbKeyStop
        '
        Me.tsbKeyStop.AutoSize = False
        Me.tsbKeyStop.ImageIndex = 4
        Me.tsbKeyStop.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbKeyStop.Name = "tsbKeyStop"
        Me.tsbKeyStop.Size = New System.Drawing.Size(24, 22)
        Me.tsbKeyStop.Tag = "23"
        Me.tsbKeyStop.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbKeyStop.ToolTipText = "移動方向－停止"
        '
        'tsSepa5
        '
        Me.tsSepa5.AutoSize = False
        Me.tsSepa5.Name = "tsSepa5"
        Me.tsSepa5.Size = New System.Drawing.Size(24, 22)
        '
        'tsbParaModify1
        '
        Me.tsbParaModify1.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.tsbParaModify1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbParaModify1.Image = CType(resources.GetObject("tsbParaModify1.Image"), System.Drawing.Image)
        Me.tsbParaModify1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbParaModify1.Name = "tsbParaModify1"
        Me.tsbParaModify1.Size = New System.Drawing.Size(28, 24)
        Me.tsbParaModify1.Tag = "31"
        Me.tsbParaModify1.Text = "①"
        '
        'tsbParaModify2
        '
        Me.tsbParaModify2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbParaModify2.Image = CType(resources.GetObject("tsbParaModify2.Image"), System.Drawing.Image)
        Me.tsbParaModify2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbParaModify2.Name = "tsbParaModify2"
        Me.tsbParaModify2.Size = New System.Drawing.Size(28, 24)
        Me.tsbParaModify2.Tag = "32"
        Me.tsbParaModify2.Text = "②"
        '
        'tsbParaModify3
        '
        Me.tsbParaModify3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbParaModify3.Image = CType(resources.GetObject("tsbParaModify3.Image"), System.Drawing.Image)
        Me.tsbParaModify3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbParaModify3.Name = "tsbParaModify3"
        Me.tsbParaModify3.Size = New System.Drawing.Size(28, 24)
        Me.tsbParaModify3.Tag = "33"
        Me.tsbParaModify3.Text = "③"
        '
        'tsbParaModify4
        '
        Me.tsbParaModify4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbParaModify4.Image = CType(resources.GetObject("tsbParaModify4.Image"), System.Drawing.Image)
        Me.tsbParaModify4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbParaModify4.Name = "tsbParaModify4"
        Me.tsbParaModify4.Size = New System.Drawing.Size(28, 24)
        Me.tsbParaModify4.Tag = "34"
        Me.tsbParaModify4.Text = "④"
        '
        'tsbParaModify5
        '
        Me.tsbParaModify5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbParaModify5.Image = CType(resources.GetObject("tsbParaModify5.Image"), System.Drawing.Image)
        Me.tsbParaModify5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbParaModify5.Name = "tsbParaModify5"
        Me.tsbParaModify5.Size = New System.Drawing.Size(28, 24)
        Me.tsbParaModify5.Tag = "35"
        Me.tsbParaModify5.Text = "⑤"
        '
        'tsbParaModify6
        '
        Me.tsbParaModify6.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbParaModify6.Image = CType(resources.GetObject("tsbParaModify6.Image"), System.Drawing.Image)
        Me.tsbParaModify6.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbParaModify6.Name = "tsbParaModify6"
        Me.tsbParaModify6.Size = New System.Drawing.Size(28, 24)
        Me.tsbParaModify6.Tag = "36"
        Me.tsbParaModify6.Text = "⑥"
        '
        'tsbParaModify7
        '
        Me.tsbParaModify7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbParaModify7.Image = CType(resources.GetObject("tsbParaModify7.Image"), System.Drawing.Image)
        Me.tsbParaModify7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbParaModify7.Name = "tsbParaModify7"
        Me.tsbParaModify7.Size = New System.Drawing.Size(28, 24)
        Me.tsbParaModify7.Tag = "37"
        Me.tsbParaModify7.Text = "⑦"
        '
        'tsbParaModifyAuto
        '
        Me.tsbParaModifyAuto.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbParaModifyAuto.Image = CType(resources.GetObject("tsbParaModifyAuto.Image"), System.Drawing.Image)
        Me.tsbParaModifyAuto.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbParaModifyAuto.Name = "tsbParaModifyAuto"
        Me.tsbParaModifyAuto.Size = New System.Drawing.Size(43, 24)
        Me.tsbParaModifyAuto.Tag = "38"
        Me.tsbParaModifyAuto.Text = "自動"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 27)
        '
        'tsbSetPara
        '
        Me.tsbSetPara.AutoSize = False
        Me.tsbSetPara.ImageIndex = 10
        Me.tsbSetPara.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsbSetPara.Name = "tsbSetPara"
        Me.tsbSetPara.Size = New System.Drawing.Size(24, 22)
        Me.tsbSetPara.Tag = "30"
        Me.tsbSetPara.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.tsbSetPara.ToolTipText = "割付条件の設定"
        '
        'ContextMenuStripM
        '
        Me.ContextMenuStripM.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumMove, Me.pumMoveSearch, Me.pumPopUp, Me.pumFix, Me.pumNonFix, Me.pumFlex, Me.pumNonFlex, Me.pumSuppress, Me.pumNonSuppress, Me.pumFuzai, Me.pumNonFuzai, Me.pumKantoku, Me.pumNonKantoku, Me.pumEraseHasonKoma, Me.pumSepaM1, Me.pumPushDown, Me.pumPushSearch, Me.pumPushManual, Me.pumUpKomaPush, Me.pumSepaM2, Me.pumKomaRepair, Me.pumKomaCopy, Me.pumKomaScrap, Me.pumSepaM4, Me.pumTableT, Me.pumTableC, Me.pumSepaM5, Me.pumSameKoma, Me.pumKomaData})
        Me.ContextMenuStripM.Name = "ContextMenuStrip1"
        Me.ContextMenuStripM.Size = New System.Drawing.Size(178, 628)
        '
        'pumMove
        '
        Me.pumMove.Name = "pumMove"
        Me.pumMove.Size = New System.Drawing.Size(177, 24)
        Me.pumMove.Tag = "1"
        Me.pumMove.Text = "移動(&M)..."
        '
        'pumMoveSearch
        '
        Me.pumMoveSearch.Name = "pumMoveSearch"
        Me.pumMoveSearch.Size = New System.Drawing.Size(177, 24)
        Me.pumMoveSearch.Tag = "2"
        Me.pumMoveSearch.Text = "移動候補(&I)..."
        '
        'pumPopUp
        '
        Me.pumPopUp.Name = "pumPopUp"
        Me.pumPopUp.Size = New System.Drawing.Size(177, 24)
        Me.pumPopUp.Tag = "3"
        Me.pumPopUp.Text = "引き抜き(&U)"
        '
        'pumFix
        '
        Me.pumFix.Name = "pumFix"
        Me.pumFix.Size = New System.Drawing.Size(177, 24)
        Me.pumFix.Tag = "4"
        Me.pumFix.Text = "固定(&F)"
        '
        'pumNonFix
        '
        Me.pumNonFix.Name = "pumNonFix"
        Me.pumNonFix.Size = New System.Drawing.Size(177, 24)
        Me.pumNonFix.Tag = "4"
        Me.pumNonFix.Text = "固定解除(&F)"
        '
        'pumFlex
        '
        Me.pumFlex.Name = "pumFlex"
        Me.pumFlex.Size = New System.Drawing.Size(177, 24)
        Me.pumFlex.Tag = "6"
        Me.pumFlex.Text = "半固定(&Q)"
        '
        'pumNonFlex
        '
        Me.pumNonFlex.Name = "pumNonFlex"
        Me.pumNonFlex.Size = New System.Drawing.Size(177, 24)
        Me.pumNonFlex.Tag = "6"
        Me.pumNonFlex.Text = "半固定解除(&Q)"
        '
        'pumSuppress
        '
        Me.pumSuppress.Name = "pumSuppress"
        Me.pumSuppress.Size = New System.Drawing.Size(177, 24)
        Me.pumSuppress.Tag = "8"
        Me.pumSuppress.Text = "禁止(&P)"
        '
        'pumNonSuppress
        '
        Me.pumNonSuppress.Name = "pumNonSuppress"
        Me.pumNonSuppress.Size = New System.Drawing.Size(177, 24)
        Me.pumNonSuppress.Tag = "8"
        Me.pumNonSuppress.Text = "禁止解除(&P)"
        '
        'pumFuzai
        '
        Me.pumFuzai.Name = "pumFuzai"
        Me.pumFuzai.Size = New System.Drawing.Size(177, 24)
        Me.pumFuzai.Tag = "10"
        Me.pumFuzai.Text = "不在(&O)"
        '
        'pumNonFuzai
        '
        Me.pumNonFuzai.Name = "pumNonFuzai"
        Me.pumNonFuzai.Size = New System.Drawing.Size(177, 24)
        Me.pumNonFuzai.Tag = "10"
        Me.pumNonFuzai.Text = "不在解除(&O)"
        '
        'pumKantoku
        '
        Me.pumKantoku.Name = "pumKantoku"
        Me.pumKantoku.Size = New System.Drawing.Size(177, 24)
        Me.pumKantoku.Tag = "12"
        Me.pumKantoku.Text = "監督(&K)"
        '
        'pumNonKantoku
        '
        Me.pumNonKantoku.Name = "pumNonKantoku"
        Me.pumNonKantoku.Size = New System.Drawing.Size(177, 24)
        Me.pumNonKantoku.Tag = "12"
        Me.pumNonKantoku.Text = "監督解除(&K)"
        '
        'pumEraseHasonKoma
        '
        Me.pumEraseHasonKoma.Name = "pumEraseHasonKoma"
        Me.pumEraseHasonKoma.Size = New System.Drawing.Size(177, 24)
        Me.pumEraseHasonKoma.Tag = "14"
        Me.pumEraseHasonKoma.Text = "破損コマ削除(&E)"
        '
        'pumSepaM1
        '
        Me.pumSepaM1.Name = "pumSepaM1"
        Me.pumSepaM1.Size = New System.Drawing.Size(174, 6)
        Me.pumSepaM1.Tag = ""
        Me.pumSepaM1.Visible = False
        '
        'pumPushDown
        '
        Me.pumPushDown.Name = "pumPushDown"
        Me.pumPushDown.Size = New System.Drawing.Size(177, 24)
        Me.pumPushDown.Tag = "15"
        Me.pumPushDown.Text = "代入(&D)..."
        '
        'pumPushSearch
        '
        Me.pumPushSearch.Name = "pumPushSearch"
        Me.pumPushSearch.Size = New System.Drawing.Size(177, 24)
        Me.pumPushSearch.Tag = "16"
        Me.pumPushSearch.Text = "代入候補(&J)..."
        '
        'pumPushManual
        '
        Me.pumPushManual.Name = "pumPushManual"
        Me.pumPushManual.Size = New System.Drawing.Size(177, 24)
        Me.pumPushManual.Tag = "17"
        Me.pumPushManual.Text = "手代入(&H)..."
        '
        'pumUpKomaPush
        '
        Me.pumUpKomaPush.Name = "pumUpKomaPush"
        Me.pumUpKomaPush.Size = New System.Drawing.Size(177, 24)
        Me.pumUpKomaPush.Tag = "18"
        Me.pumUpKomaPush.Text = "自動代入(&D)"
        '
        'pumSepaM2
        '
        Me.pumSepaM2.Name = "pumSepaM2"
        Me.pumSepaM2.Size = New System.Drawing.Size(174, 6)
        Me.pumSepaM2.Tag = ""
        '
        'pumKomaRepair
        '
        Me.pumKomaRepair.Name = "pumKomaRepair"
        Me.pumKomaRepair.Size = New System.Drawing.Size(177, 24)
        Me.pumKomaRepair.Tag = "19"
        Me.pumKomaRepair.Text = "コマ修正(&X)"
        '
        'pumKomaCopy
        '
        Me.pumKomaCopy.Name = "pumKomaCopy"
        Me.pumKomaCopy.Size = New System.Drawing.Size(177, 24)
        Me.pumKomaCopy.Tag = "20"
        Me.pumKomaCopy.Text = "コマ複製(&G)"
        '
        'pumKomaScrap
        '
        Me.pumKomaScrap.Name = "pumKomaScrap"
        Me.pumKomaScrap.Size = New System.Drawing.Size(177, 24)
        Me.pumKomaScrap.Tag = "21"
        Me.pumKomaScrap.Text = "コマ廃棄(&L)"
        '
        'pumSepaM4
        '
        Me.pumSepaM4.Name = "pumSepaM4"
        Me.pumSepaM4.Size = New System.Drawing.Size(174, 6)
        Me.pumSepaM4.Tag = ""
        '
        'pumTableT
        '
        Me.pumTableT.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumTName0})
        Me.pumTableT.Name = "pumTableT"
        Me.pumTableT.Size = New System.Drawing.Size(177, 24)
        Me.pumTableT.Tag = "28"
        Me.pumTableT.Text = "教師時間表(&T)"
        '
        'pumTName0
        '
        Me.pumTName0.Name = "pumTName0"
        Me.pumTName0.Size = New System.Drawing.Size(69, 22)
        '
        'pumTableC
        '
        Me.pumTableC.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumCName0})
        Me.pumTableC.Name = "pumTableC"
        Me.pumTableC.Size = New System.Drawing.Size(177, 24)
        Me.pumTableC.Tag = "29"
        Me.pumTableC.Text = "クラス時間表(&C)"
        '
        'pumCName0
        '
        Me.pumCName0.Name = "pumCName0"
        Me.pumCName0.Size = New System.Drawing.Size(69, 22)
        '
        'pumSepaM5
        '
        Me.pumSepaM5.Name = "pumSepaM5"
        Me.pumSepaM5.Size = New System.Drawing.Size(174, 6)
        Me.pumSepaM5.Tag = ""
        '
        'pumSameKoma
        '
        Me.pumSameKoma.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumSameKomaNo, Me.pumSameKomaS, Me.pumSameKomaK})
        Me.pumSameKoma.Name = "pumSameKoma"
        Me.pumSameKoma.Size = New System.Drawing.Size(177, 24)
        Me.pumSameKoma.Tag = "31"
        Me.pumSameKoma.Text = "同種コマ(&S)"
        '
        'pumSameKomaNo
        '
        Me.pumSameKomaNo.Name = "pumSameKomaNo"
        Me.pumSameKomaNo.Size = New System.Drawing.Size(157, 24)
        Me.pumSameKomaNo.Tag = "1"
        Me.pumSameKomaNo.Text = "コマ番号(&N)"
        '
        'pumSameKomaS
        '
        Me.pumSameKomaS.Name = "pumSameKomaS"
        Me.pumSameKomaS.Size = New System.Drawing.Size(157, 24)
        Me.pumSameKomaS.Tag = "2"
        Me.pumSameKomaS.Text = "同一科目(&S)"
        '
        'pumSameKomaK
        '
        Me.pumSameKomaK.Name = "pumSameKomaK"
        Me.pumSameKomaK.Size = New System.Drawing.Size(157, 24)
        Me.pumSameKomaK.Tag = "3"
        Me.pumSameKomaK.Text = "同一教科(&K)"
        '
        'pumKomaData
        '
        Me.pumKomaData.Name = "pumKomaData"
        Me.pumKomaData.Size = New System.Drawing.Size(177, 24)
        Me.pumKomaData.Tag = "32"
        Me.pumKomaData.Text = "コマデータ(&Y)"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.SystemColors.Menu
        Me.StatusStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabel2})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 299)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(671, 27)
        Me.StatusStrip1.TabIndex = 6
        Me.StatusStrip1.Text = "StatusStrip1"
        Me.StatusStrip1.Visible = False
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(0, 22)
        '
        'ToolStripStatusLabel2
        '
        Me.ToolStripStatusLabel2.BorderSides = CType((((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Top) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right) _
                    Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Bottom), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.ToolStripStatusLabel2.BorderStyle = System.Windows.Forms.Border3DStyle.RaisedOuter
        Me.ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        Me.ToolStripStatusLabel2.Size = New System.Drawing.Size(43, 22)
        Me.ToolStripStatusLabel2.Text = "中止"
        Me.ToolStripStatusLabel2.Visible = False
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ContextMenuStripG
        '
        Me.ContextMenuStripG.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.pumGPopUp, Me.pumGFix, Me.pumGNonFix, Me.pumGFlex, Me.pumGNonFlex, Me.pumGSuppress, Me.pumGNonSuppress, Me.pumGFuzai, Me.pumGNonFuzai, Me.pumGNonKantoku})
        Me.ContextMenuStripG.Name = "ContextMenuStrip1"
        Me.ContextMenuStripG.Size = New System.Drawing.Size(182, 244)
        '
        'pumGPopUp
        '
        Me.pumGPopUp.Name = "pumGPopUp"
        Me.pumGPopUp.Size = New System.Drawing.Size(181, 24)
        Me.pumGPopUp.Tag = "1"
        Me.pumGPopUp.Text = "引き抜き(&U)..."
        '
        'pumGFix
        '
        Me.pumGFix.Name = "pumGFix"
        Me.pumGFix.Size = New System.Drawing.Size(181, 24)
        Me.pumGFix.Tag = "2"
        Me.pumGFix.Text = "固定(&F)..."
        '
        'pumGNonFix
        '
        Me.pumGNonFix.Name = "pumGNonFix"
        Me.pumGNonFix.Size = New System.Drawing.Size(181, 24)
        Me.pumGNonFix.Tag = "3"
        Me.pumGNonFix.Text = "固定解除(&E)..."
        '
        'pumGFlex
        '
        Me.pumGFlex.Name = "pumGFlex"
        Me.pumGFlex.Size = New System.Drawing.Size(181, 24)
        Me.pumGFlex.Tag = "4"
        Me.pumGFlex.Text = "半固定(&Q)..."
        '
        'pumGNonFlex
        '
        Me.pumGNonFlex.Name = "pumGNonFlex"
        Me.pumGNonFlex.Size = New System.Drawing.Size(181, 24)
        Me.pumGNonFlex.Tag = "5"
        Me.pumGNonFlex.Text = "半固定解除(&R)..."
        '
        'pumGSuppress
        '
        Me.pumGSuppress.Name = "pumGSuppress"
        Me.pumGSuppress.Size = New System.Drawing.Size(181, 24)
        Me.pumGSuppress.Tag = "6"
        Me.pumGSuppress.Text = "禁止(&P)"
        '
        'pumGNonSuppress
        '
        Me.pumGNonSuppress.Name = "pumGNonSuppress"
        Me.pumGNonSuppress.Size = New System.Drawing.Size(181, 24)
        Me.pumGNonSuppress.Tag = "7"
        Me.pumGNonSuppress.Text = "禁止解除(&S)"
        '
        'pumGFuzai
        '
        Me.pumGFuzai.Name = "pumGFuzai"
        Me.pumGFuzai.Size = New System.Drawing.Size(181, 24)
        Me.pumGFuzai.Tag = "8"
        Me.pumGFuzai.Text = "不在(&O)"
        '
        'pumGNonFuzai
        '
        Me.pumGNonFuzai.Name = "pumGNonFuzai"
        Me.pumGNonFuzai.Size = New System.Drawing.Size(181, 24)
        Me.pumGNonFuzai.Tag = "9"
        Me.pumGNonFuzai.Text = "不在解除(&N)"
        '
        'pumGNonKantoku
        '
        Me.pumGNonKantoku.Name = "pumGNonKantoku"
        Me.pumGNonKantoku.Size = New System.Drawing.Size(181, 24)
        Me.pumGNonKantoku.Tag = "10"
        Me.pumGNonKantoku.Text = "監督解除(&K)"
        '
        'FormMain
        '
        Me.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me.ClientSize = New System.Drawing.Size(671, 681)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Toolbar2)
        Me.Controls.Add(Me.MainMenu1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Name = "FormMain"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Text = "日課番"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MainMenu1.ResumeLayout(False)
        Me.MainMenu1.PerformLayout()
        Me.Toolbar2.ResumeLayout(False)
        Me.Toolbar2.PerformLayout()
        Me.ContextMenuStripM.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ContextMenuStripG.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

	End Sub
End Class
