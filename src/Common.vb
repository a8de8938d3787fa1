''' <summary>
''' Holds the program-wide state for building and adjusting the schedule tables: capacity limits,
''' code constants, shared arrays indexed by week, teacher, class, special room, day and hour, and
''' the screen, print and colour settings that other code reads and writes. Because everything is
''' Public in a Module, all callers share one copy of every value, and the arrays are allocated when
''' the module is first touched. A few helpers work on that shared state: SetLabelLen derives
''' display widths from the Len fields, PrintD and FillBox draw into GraphicsA, and CopyParaType
''' copies one ParaType into another without the two sharing arrays. GraphicsA, CharLeft, CharTop,
''' CharWidth and CharHeight must be set before any drawing helper runs.
''' </summary>
Module Common
    '画面共通
    Public Const AppName = "日課番"
    Public Const VerNo = "8.19"
    Public Const TTFileVer = "8.00"
    Public Const VerMajor = "8"

    'DB用
    Public Const ProjectName = "Nikkaban"
    Public Const ProductID = "0208-0384"
    Public Const ProjectNo = 2
    Public ComPath As String
    Public FutureComPath As String


    Public Const cTTM = 1 '時間割微
    Public Const cDALVORIA = 2 '日課番

    '最大値
    Public Const MT = 200 '教師数
    Public Const MC = 100 'クラス数
    Public Const MF = 100 '特別教室数
    Public Const MS = 300 '生徒数
    Public Const MB = 200 '部活動
    Public Const MR = 200 '行事
    Public Const MA = 3000 'コマ数
    Public Const ML = 50
    Public Const MG = 30 '選択理由数
    Public Const MH = 50 '一般担当項目数 = 一般担当者数
    Public Const MFH = 50 '担当グループ数
    Public Const MFE = 9 '特別関係教員数
    Public Const MCR = 1100 'コース数
    Public Const MX = 300
    Public Const MTable = 400 'テーブルサイズ
    Public Const MZ = 500 'クラス体験
    Public Const MDo = 100 '日課数
    Public Const MUpKoma = 3000 'コマデータコピー時最大数
    Public Const MError = 1000 'エラー検出最大数
    '日程関連
    Public Const MWeek = 4
    ''' <summary>
    ''' Per-week tables with the A suffix use day indices 0 to MDayA (7 slots). The plain tables use
    ''' 0 to MDay (31 slots).
    ''' </summary>
    Public Const MDayA = 6
    Public Const MDay = 30 '１週間の最大日数
    Public Const MHour = 9 '１日の最大時限数
    ''' <summary>
    ''' MHours is 30 days times 9 hours, which equals MDay × MHour.
    ''' </summary>
    Public Const MHours = 270 '１週間の最大時限数
    Public Const MDays = 366 '１年間の最大日数
    Public Const MSpan = 10 'メニュー間隔の最大
    Public Const MCopyKoma = 1000 'テーブルサイズ

    '日課データ
    Public EditDays As Integer
    Public EditDaysA As Integer
    Public DispDays As Integer
    Public DispDaysA As Integer
    Public UpKomaCols As Integer
    Public NKan As Integer
    Public NDays As Integer
    Public NDayA As Integer
    Public NHourA As Integer
    ''' <summary>
    ''' With MWeek = 4 and MDay = 30, this is 5 × 31 entries. Every array here indexed by MWeek has
    ''' week slots 0 to 4.
    ''' </summary>
    Public DayHourA(MWeek, MDay) As Integer
    ''' <summary>
    ''' There are 5 weeks × 101 classes × 7 days × 10 hours = 35,350 Integer cells. TTableA and
    ''' FTableA have the same layout with teacher and room as the second index.
    ''' </summary>
    Public CTableA(MWeek, MC, MDayA, MHour) As Integer
    Public TTableA(MWeek, MT, MDayA, MHour) As Integer
    Public FTableA(MWeek, MF, MDayA, MHour) As Integer
    ''' <summary>
    ''' This matches CTableA in shape but holds Long values, so each cell can carry a wider number
    ''' than the Integer tables.
    ''' </summary>
    Public ETableA(MWeek, MC, MDayA, MHour) As Long
    Public TKTable(MT, MDay, MHour) As Integer
    Public TK(MT) As Integer
    Public TKP(MT) As Integer
    Public TKQ(MT) As Integer
    Public TKan(MT) As Integer
    Public NFile As Integer
    Public StartDay As String
    Public LastDay As String
    Public WeekFileName(MWeek) As String
    Public CurrentFile(MWeek, 1) As String
    ''' <summary>
    ''' The first dimension has two rows (0 and 1). Each row holds one string per day slot 0 to 366.
    ''' </summary>
    Public PlanD(1, MDays) As String
    Public PlanY(MDays) As Integer
    Public PlanW(MDays) As Integer
    Public PlanE(MDays) As Boolean
    Public DT(MDay) As String
    Public DW(MDay) As Integer
    Public DP(MDay) As Integer
    Public FileA(MDay, MHour) As Integer
    Public WeekA(MDay, MHour) As Integer
    Public HourA(MDay, MHour) As Integer
    Public RenOkF(MDay) As Boolean
    Public DoIndex As Integer
    Public DoMenu(MDo) As Integer
    Public Shiori(MDo) As Boolean
    Public DoIS(MDo) As Integer
    Public DoIE(MDo) As Integer
    Public DoJS(MDo) As Integer
    Public DoJE(MDo) As Integer
    Public DoA(MDo) As String
    Public DoB(MDo) As String
    Public DoFormNo(MDo) As Integer
    Public DoTopRow(MDo) As Integer
    Public DoLeftCol(MDo) As Integer
    Public DoRowF(MDo) As Boolean
    ''' <summary>
    ''' This is sized one past MC, so it has 102 slots, indices 0 to 101.
    ''' </summary>
    Public CF(MC + 1) As Integer
    Public ChangedDayN As Integer
    Public ChangedDay(MDay) As Integer

    '日課データフォルダー用
    Public Const NFormData = 4
    Public Const pDataA = 1
    Public Const pPlan = 2
    Public Const pKan = 3
    Public Const pJisuu = 4
    Public NFileC As Integer
    Public StartDayC As String
    Public WeekFileNameC(MWeek) As String
    Public PlanDC(MDays) As String 'その日の日程データA

    '日程データフォルダー用
    Public Const NFormLabel = 3
    Public Const pLabelT = 1
    Public Const pLabelC = 2
    Public Const pLabelF = 3

    '時間割微用＊＊＊日程データ
    Public Const JNT = 3 '文字数
    Public Const JNC = 5
    Public Const JNF = 3
    Public Const JNS = 3
    Public Const JNB = 1
    Public Const JNR = 14
    Public Const JNA = 8
    Public Const JNL = 2
    Public Const JNG = 1
    Public Const JNU = 1
    Public Const JNH = 1

    Public Const tdT = 1
    Public Const tdS = 2
    Public Const tdC = 3
    Public Const tdU = 4
    Public Const tdB = 5
    Public Const tdF = 6
    Public Const tdH = 7
    Public Const tdA = 8

    ''' <summary>
    ''' These are negative values, so they lie outside the 0-based index range of every array
    ''' declared here. SppM and CrsM further down are their text forms.
    ''' </summary>
    Public Const Spp = -1
    Public Const Crs = -2
    Public Const RBase = 1000
    Public Const NchkPara = 20
    ''' <summary>
    ''' The condition codes run 0 to 19, which is exactly NchkPara = 20 entries.
    ''' </summary>
    Public Const pTDTotF = 0
    Public Const pTDContF = 1
    Public Const pTPTotF = 2
    Public Const pTPContF = 3
    Public Const pCDContF = 4
    Public Const pCPOnlyF = 5
    Public Const pCDivideF = 6
    Public Const pCPContF = 7
    Public Const pContF = 8
    Public Const pKibouF = 9
    Public Const pFlexFreeF = 10
    Public Const pCAfterF = 11
    Public Const pCMonF = 12
    Public Const pTDMinF = 13
    Public Const pSameKF = 14
    Public Const pSepaKF = 15
    Public Const pSameSF = 16
    Public Const pSepaSF = 17
    Public Const pKyoyouF = 18
    Public Const pBunruiF = 19
    ''' <summary>
    ''' Kantoku has the same value as pPause (-3). The two belong to separate code groups, so any
    ''' comparison must know which group a value comes from.
    ''' </summary>
    Public Const Kantoku = -3

    Public Const MJisuuC = 101
    Public Const MJisuuS = 501
    Public NJisuuC As Integer
    Public NJisuuS As Integer
    Public JisuuStartDay As String
    Public JisuuLastDay As String
    Public JisuuLastDayOld As String
    '**** テーブルデータ *** 
    Public JisuuCP(MC) As Integer 'クラスデータポインタ
    Public JisuuSP(MS) As Integer '生徒データポインタ
    Public JisuuBP(MB) As Integer '部活数
    Public JisuuC(MJisuuC) As String
    Public JisuuS(MJisuuS) As String
    ''' <summary>
    ''' This is a 102 × 502 Integer grid (51,204 cells), indexed up to MJisuuC and MJisuuS.
    ''' </summary>
    Public Jisuu(MJisuuC, MJisuuS) As Integer

    '**** 画面関連
    '*** ダイアログ
    Public MenuModifyNo As Integer

    Public PictureNo As Integer
    Public Password As String
    Public WriteOkF As Boolean
    '*** 印刷時
    Public BitMapA As Bitmap
    Public GraphicsA As Graphics
    Public PrinterObject As Printing.PrintPageEventArgs
    ''' <summary>
    ''' One PageSettings instance is created when the module loads and is then shared by every print
    ''' job.
    ''' </summary>
    Public PageSetting As New Printing.PageSettings

    Public ModeNo As Integer '入力種別 
    Public Const cModeData = 1 'データ入力種別
    Public Const cModeMake = 2 '初期作成入力種別
    Public Const cModeAppend = 3 '追加入力種別

    '印刷関連
    Public PrintDateS As Integer
    Public PrintDateE As Integer
    Public PrintRangeNo As Integer = 1

    Public PrintChangeNo As Integer = 1
    Public PrintAllKomaF As Boolean
    Public PrintJishuuF As Boolean
    Public PrintAllKomaTF As Boolean = True
    Public PrintAllKomaCF As Boolean = True
    Public PrintJishuuTF As Boolean = True
    Public PrintJishuuCF As Boolean = True
    Public PrintTNameCF As Boolean = True
    Public PrintTNameFF As Boolean = True
    Public PrintClipBoardF As Boolean
    Public PrintJisuuToF As Boolean    '時数集計範囲
    Public PrintJisuuTo As Integer

    '*** 制約画面
    Public MenuNo As Integer
    Public PA As Integer '制約表示開始行
    Public PB As Integer '制約表示開始位置
    Public PN As Integer
    ''' <summary>
    ''' Para(8) has slots 0 to 8. UseParaP and UseParaNo are declared with MPara - 1, so they have 8
    ''' slots, 0 to 7.
    ''' </summary>
    Public Const MPara = 8
    Public KomaNo As Integer
    Public LunchP As Integer
    Public NDay As Integer
    Public NHour As Integer
    Public DayTop As Integer
    Public DayBottom As Integer
    Public HaisekiF As Boolean
    Public DayHour(MDay) As Integer



    '生徒調整
    Public GDay As Integer
    ''' <summary>
    ''' In VB.NET a single As clause covers the whole comma list, so GHourS and GHourE are both
    ''' Integer. The same rule makes both names on the next line String.
    ''' </summary>
    Public GHourS, GHourE As Integer
    Public GMessOk, GMessNo As String
    Public GCopyNo As Integer
    Public GKomaN As Integer '選択コマ数
    Public GHourN As Integer '選択コマの時限数 GKomaN X NHour 
    ''' <summary>
    ''' With MCopyKoma = 1000, each of these arrays has 1,001 slots.
    ''' </summary>
    Public GKomaNo(MCopyKoma) As Integer
    Public GKomaH(MCopyKoma) As Integer

    Public NowDay As String

    Public ChangedJisuuF As Boolean

    '時間割際自体の内容時間割表自体の内容
    Public ChangedPlanF As Boolean

    Public ChangedDalvoriaF As Boolean
    Public CancelF As Boolean
    Public OkF As Boolean
    Public ToolbarF As Boolean

    Public VerUpPlanF As Boolean
    Public KeisenF As Boolean

    '*** 現日課別データ

    Public MessW As String '表題
    Public TitleA As String  'タイトル
    Public HelpW As String 'ヘルプファイル名
    Public LabelNo As Integer 'ラベル種別番号　1:並び用ラベル 2:担当別ラベル 3:休業別ラベル

    Public FileNameX As String 'ファイル名(拡張子無)
    Public FileNameTxt As String 'テキストファイル名
    Public PaperKind As String
    Public Landscape As Boolean
    Public MarginTopM As Integer
    Public MarginBottomM As Integer
    Public MarginLeftM As Integer
    Public MarginRightM As Integer

    'ページ設定 ****************************************************************************************************
    Public MarginTop As Single
    Public MarginBottom As Single
    Public MarginLeft As Single
    Public MarginRight As Single
    Public MarginHead As Single
    Public PrintCharW As Single
    Public PrintCharH As Single
    Public PrintRowN As Integer
    Public PrintColN As Integer
    'ページ設定　終り**********************************************************************************************

    Public MenuLabel() As String = {"", "教師", "クラス", "特別教室"} 'データ入力メニュー名

    '日付配列＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Public DayName() As String = {"日", "月", "火", "水", "木", "金", "土"}
    ''' <summary>
    ''' Index 0 is blank, so HourName(1) gives the first period. It has 11 entries, one more than
    ''' hour index 9 needs.
    ''' </summary>
    Public HourName() As String = {"", "１", "２", "３", "４", "５", "６", "７", "８", "９", "10"}

    Public ScreenFontName As String
    Public ScreenFontSize As Single

    ''' <summary>
    ''' PrintD draws with ScreenFont. ScreenFontH is the same face at half the point size.
    ''' </summary>
    Public ScreenFont As New Font("ＭＳ ゴシック", 9)
    Public ScreenFontH As New Font("ＭＳ ゴシック", 4.5!)
    Public PrinterFontName As String
    Public PrinterFontSize As Single
    Public KomaLen As Integer
    Public TitleFontName As String
    Public TitleFontSize As Single
    Public TitleHeight As Single

    Public PaperHeight As Integer
    Public PaperWidth As Integer
    Public NormalSizeF As Integer
    Public ZoomM As Single    '拡大縮小率

    ''' <summary>
    ''' All three names are Boolean because the As clause covers the whole list. The same holds on
    ''' the next line.
    ''' </summary>
    Public HPageF, HDateF, HTitleF As Boolean
    Public HNameF, HTimeF, HMarkF As Boolean
    Public HeaderF As Boolean
    Public PageN As Integer
    Public PageNo As Integer
    Public HTitle As String
    Public HText As String

    '環境＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊

    '生徒調整画面
    Public Const cKanOk = 1 : Public Const cKanPass = 2 : Public Const cKanCancel = 3
    Public KanReturn As Integer
    Public TKomaN As Integer '選択コマ数
    ''' <summary>
    ''' Slots 1 and 2 are addressed by cTKomaS and cTKomaC. Slot 0 is not named by either constant.
    ''' </summary>
    Public TKomaL(2) As Integer
    Public Const cTKomaS As Integer = 1
    Public Const cTKomaC As Integer = 2

    '１行の最大文字数計算用
    Public DataP As Integer  'データの次の入力箇所
    Public NError As Integer 'エラーの数

    Public DNH As Integer 'H
    Public DNL As Integer
    Public DNB As Integer 'B
    Public DNR As Integer 'R
    Public DNC As Integer 'C/K
    Public DNT As Integer 'T
    Public DNF As Integer 'F/L
    Public DNS As Integer 'S
    Public DNA As Integer 'A
    Public DNCR As Integer
    Public DNFH As Integer

    '旧書式時に新書式に設定できるコード数
    Public UNH As Integer
    Public UNL As Integer
    Public UNB As Integer
    Public UNR As Integer
    Public UNC As Integer
    Public UNT As Integer
    Public UNF As Integer
    Public UNS As Integer
    Public UNA As Integer
    Public UNCR As Integer
    Public UNFH As Integer

    '継承できた項目数
    Public VNH As Integer
    Public VNL As Integer
    Public VNB As Integer
    Public VNR As Integer
    Public VNC As Integer
    Public VNT As Integer
    Public VNF As Integer
    Public VNS As Integer
    Public VNA As Integer
    Public VNCR As Integer
    Public VNFH As Integer

    '置き換え
    Public FoundF As Integer
    Public ReplaceP As Integer

    Public ReplaceF As Integer

    'データーチェック
    Public DataCheckF As Integer
    Public DataA(MA, 8) As String '書式データ（読変形）
    Public DataS(MS, 3) As String 'データ
    Public ClipT As String
    Public ClipCN As Integer
    Public ClipRN As Integer
    Public KeyDirection As Integer
    Public FormDataA(NFormData) As FormData '入力フォームのデータ構造
    Public LenA(8) As Integer

    ''' <summary>
    ''' Its first dimension, 0 to 1000, lines up with MError = 1000.
    ''' </summary>
    Public DataError(1000, 2) As Integer

    Public FormLabelA(NFormLabel) As FormLabel '入力フォームのデータ構造

    Public NUpKoma As Integer
    ''' <summary>
    ''' All eleven counters are Integer because one As clause covers the list.
    ''' </summary>
    Public NH, NL, NA, NB, NT, NC, NS, NF, NR, NCR, NFH As Integer 'データ数
    Public FixTop As Integer
    Public PosT, PosC, PosF As Integer

    '***** 一時移動表示用 *****
    Public DAT(MA) As Integer
    Public DAS(MA) As Integer
    Public DAC(MA) As Integer
    Public DAC1(MA) As Integer
    Public DAC2(MA) As Integer
    Public DAF(MA) As Integer
    Public DAE(MA) As Integer '担当クラス構造データ
    Public DDS(MA) As Integer
    Public DSC1(MA) As Integer
    Public DSC2(MA) As Integer
    Public DDK(MA) As Integer
    Public DKC1(MA) As Integer
    Public DKC2(MA) As Integer
    Public DBQ(MA) As Integer
    Public DBS(MA) As Integer
    Public DBH(MA) As Integer
    Public DBX(MA) As Integer
    Public DBC1(MA) As Integer
    Public DBC2(MA) As Integer
    Public DLN(MA) As Integer
    Public DLQ(MA) As Integer
    Public DLH(MA) As Integer
    Public DLU(MA) As Integer
    Public DS1(ML) As Integer
    Public DS2(ML) As Integer

    ''' <summary>
    ''' There are 101 × 31 × 10 = 31,310 cells. The teacher, room and E tables follow the same
    ''' day-hour layout with their own first bound.
    ''' </summary>
    Public CTable(MC, MDay, MHour) As Integer
    Public TTable(MT, MDay, MHour) As Integer
    Public FTable(MF, MDay, MHour) As Integer
    Public ETable(MC, MDay, MHour) As Long
    ''' <summary>
    ''' At 101 × 301 × 31 = 942,431 Integers, NCK and NCS each take roughly 3.8 MB. Both are
    ''' allocated when the module initialises.
    ''' </summary>
    Public NCK(MC, MS, MDay) As Integer
    Public NCS(MC, MS, MDay) As Integer
    Public GC(MCR) As Integer

    '実際の担当数のコース数
    Public CourseP(MC) As Integer   'さコース開始の担当数
    Public CourseN(MC) As Integer   'コース数

    Public FKyoyou(MF) As Integer   '特別教室共有数
    Public UpKoma(MUpKoma) As Integer  'コマデータコピー行
    Public TNo(MT) As Integer
    Public CNo(MC) As Integer
    Public FNo(MF) As Integer
    Public TP(MT) As Integer
    Public CP(MC) As Integer
    Public FP(MF) As Integer
    Public CName(MC) As String 'クラス名
    Public TName(MT) As String '教師名
    Public SName(MS) As String 'T+B+R
    Public BName(MB) As String '部活名
    Public FName(MF) As String '特別教室名
    Public HName(MH) As String
    Public RName(MR) As String '行事名
    Public LName(ML, 1) As String '行事名
    '          *** 表示用データ ***
    Public SDS(MS) As Integer
    Public SDK(MS) As Integer
    Public HFNo(MFH) As Integer '担当グループの対象特別教室
    Public HHNo(MFH) As Integer '担当グループの先頭人数
    Public RC1(MR) As Integer
    Public RC2(MR) As Integer
    Public KomaRank(MA) As Integer 'コマの順位

    Public CancelP As Integer
    ''' <summary>
    ''' These are negative, so they cannot match a valid 0-based position.
    ''' </summary>
    Public Const pPassPara = -1
    Public Const pPassKoma = -2
    Public Const pPause = -3

    Public ExeNo As Integer
    Public Const cExeModify = 1
    Public Const cExeKan = 2

    Public TableNo As Integer
    Public Const cTableT = 1
    Public Const cTableC = 2

    Public SettingNo As Integer
    ''' <summary>
    ''' There are five states, 0 to 4, and 0 means no setting.
    ''' </summary>
    Public Const cSettingNon = 0
    Public Const cSettingMove = 1
    Public Const cSettingPush = 2
    Public Const cSettingSuggest = 3
    Public Const cSettingSuggesting = 4

    Public ModifyNo As Integer
    Public Const cModifyMove = 1
    Public Const cModifyPush = 2

    Public Const cFormModifyT = 1
    Public Const cFormModifyC = 2
    Public Const cFormModifyF = 3
    Public Const cFormModifyMT = 4
    Public Const cFormModifyMC = 5
    Public Const cFormUpKoma = 6
    Public Const cFormKomaData = 7
    ''' <summary>
    ''' The label base 7 plus the label codes 1 to 3 spans 8 to 10. The data base 10 plus the data
    ''' codes 1 to 4 spans 11 to 14. These ranges sit above the form codes 1 to 7.
    ''' </summary>
    Public Const cFormLabelBase = 7
    Public Const cFormDataBase = 10
    Public JustifyNo As Integer

    '調整関連変数
    Public SettingKoma As Integer
    Public PPara As Integer
    Public ParaModify As Integer
    Public SettingF As Boolean '候補ありフラグ
    Public SuggestedF As Boolean '候補提示済フラグ
    Public SureF As Boolean '確認ダイアログ
    Public MakedF As Boolean '初期表作成済フラグ
    Public ExecutingF As Boolean '運用中フラグ
    Public RecoverF As Boolean

    Public PauseM As Integer
    Public PParaCheck As Integer
    Public DoP As Integer
    Public PauseNo As Integer
    Public DrawPosF As Boolean = True
    Public UseParaN As Integer
    Public UseParaP(MPara - 1) As Integer
    Public UseParaNo(MPara - 1) As Integer

    'その日の休業
    Public MovedF(30, 9) As Integer   '休業
    Public Const cNormalKoma = 0
    Public Const cMovedKoma = 1
    Public Const cPosKoma = 2
    Public Const cMarkedKoma = 3
    Public TableB(30, 9) As Integer   '作業用

    '休業
    Public NMoved As Integer       'その日の休業数
    Public MovedW(400) As Integer   '行事名
    Public MovedP(400) As Integer   '行事ポインタ

    Public NChecked As Integer       'その日の休業数
    Public CheckedW(400) As Integer   '行事名 PosD1()
    Public CheckedP(400) As Integer   '行事ポインタ

    Public TMark(MT) As Integer
    Public CMark(MC) As Integer
    Public FMark(MF) As Integer
    ''' <summary>
    ''' Six marks are indexed 0 to 5. Index 0 is a full-width space, which draws nothing visible.
    ''' </summary>
    Public MarkW() As String = {"　", "◎", "○", "△", "×", "※"}

    Public TSepa(MT) As Integer    '同時重複不可
    Public CSepa(MC) As Integer   'クラス重複不可
    Public FSepa(MF) As Integer   '特別教室重複不可

    Public ChangedSBLF As Boolean

    Public SSNo(MS) As Integer
    Public BSNo(MB) As Integer
    Public LabelSelectedN As Integer
    Public LabelSelectedNo(MS) As Integer
    Public SelectedN(3) As Integer
    Public SelectedNo(3, MS) As Integer
    Public PP(MS) As Integer

    Public UpKomaE As Integer   'コマデータコピー行
    Public UpKomaS As Integer   'コマデータコピー列

    Public TitleM As String
    Public MarkedW As String

    Public SDateTime As Date
    Public EDateTime As Date

    Public ParaCopyF As Boolean = False
    Public DHYokoF As Boolean = True
    Public DHChangeF As Boolean = False

    Public ParaModifyAuto As String

    ''' <summary>
    ''' The second index is addressed by cTParaTot, cTParaCont and cTParaContPlus (0 to 2).
    ''' </summary>
    Public TPara(MT, 2) As Integer
    Public Const cTParaTot = 0
    Public Const cTParaCont = 1
    Public Const cTParaContPlus = 2

    ''' <summary>
    ''' TDTot, TDCont, TPTot and TPCont are Nothing in a fresh ParaType. Initialize must run before
    ''' any element is read or written, and that includes being the target of CopyParaType.
    ''' </summary>
    Structure ParaType
        Public Name As String, KX As Integer
        Public TDTotF, TDContF, CDContF, CPContF, ContF, KibouF, FlexFreeF As Boolean
        Public SameKF, SepaKF, SameSF, SepaSF, KyoyouF, BunruiF, TryRangeF As Boolean
        Public TDTot() As Integer, TDCont() As Integer
        Public TPTot() As Integer, TPCont() As Integer
        Public CDCont As Integer, CLoopF As Boolean, SepaSN As Integer, LoopSF As Boolean
        Public SepaKN As Integer, LoopKF As Boolean, BunruiP As Integer
        Public TDContPlusF As Boolean
        Public TDContPlus As Integer
        Public TParaF As Boolean

        Public TryDateS As Integer
        Public TryDateE As Integer
        ''' <summary>
        ''' This allocates day arrays 0 to MDay (31 slots) and period arrays 0 to 9 (10 slots),
        ''' discarding any earlier contents.
        ''' </summary>
        Public Sub Initialize()
            ReDim TDTot(MDay), TDCont(MDay), TPTot(9), TPCont(9)
        End Sub

    End Structure

    ''' <summary>
    ''' Each of these starts with unallocated arrays until Initialize is called on it.
    ''' </summary>
    Public ParaIni As ParaType
    Public ParaCopy1 As ParaType
    Public Para(8) As ParaType
    ''' <summary>
    ''' This copies every field of A into B one by one. Because ParaType is a Structure, a plain
    ''' assignment would copy only the array references, and later edits to one would show in the
    ''' other. Copying elements keeps B's arrays separate. B must already be initialised with at
    ''' least 31 day and 10 period slots, matching the loop bounds 30 and 9. B is ByRef so the
    ''' caller's variable receives the values.
    ''' </summary>
    Public Sub CopyParaType(A As ParaType, ByRef B As ParaType)
        B.Name = A.Name
        B.KX = A.KX
        B.TDTotF = A.TDTotF
        B.TDContF = A.TDContF
        B.CDContF = A.CDContF
        B.CPContF = A.CPContF
        B.ContF = A.ContF
        B.KibouF = A.KibouF
        B.FlexFreeF = A.FlexFreeF
        B.SameKF = A.SameKF
        B.SepaKF = A.SepaKF
        B.SameSF = A.SameSF
        B.SepaSF = A.SepaSF
        B.KyoyouF = A.KyoyouF
        B.BunruiF = A.BunruiF
        B.TryRangeF = A.TryRangeF

        ' The bound 30 is MDay written as a literal, matching the ReDim in Initialize.
        For I = 0 To 30
            B.TDTot(I) = A.TDTot(I)
            B.TDCont(I) = A.TDCont(I)
        Next
        For I = 0 To 9
            B.TPTot(I) = A.TPTot(I)
            B.TPCont(I) = A.TPCont(I)
        Next

        B.CDCont = A.CDCont
        B.CLoopF = A.CLoopF
        B.SepaSN = A.SepaSN
        B.LoopSF = A.LoopSF
        B.SepaKN = A.SepaKN
        B.LoopKF = A.LoopKF
        B.BunruiP = A.BunruiP
        B.TDContPlusF = A.TDContPlusF

        B.TDContPlus = A.TDContPlus
        B.TParaF = A.TParaF
        B.TryDateS = A.TryDateS
        B.TryDateE = A.TryDateE
    End Sub

  
    '文字長設定＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Public Const MinLenLabel = 4 'ラベル最低桁数 
    Public Const MaxLenLabel = 12 'ラベル最大桁数

    ''' <summary>
    ''' The existing note says 8 also works; iLenT is kept as a separate constant from the others.
    ''' </summary>
    Public Const iLenT = 8 '時間割微と整合性取るため　８ でも可のため別に設定
    Public Const iLenC = 6
    Public Const iLenF = 6
    Public Const iLenS = 6
    Public Const iLenK = 6


 
    '色設定＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊＊
    Public FixedCellForeColor As Color = Color.Blue
    Public NormalCellForeColor As Color = Color.Black
    ''' <summary>
    ''' Colours in this module are stored as OLE Integers. PrintD and FillBox turn them back with
    ''' ColorTranslator.FromOle.
    ''' </summary>
    Public JishuuColor As Integer = System.Drawing.ColorTranslator.ToOle(Color.Magenta)

    Public Const SppM = "********" 'データ上の予約定数１
    Public Const CrsM = " ＊ " 'データ上の予約定数２
    Public Const DotX1 = 1 'ドットの数
    Public Const DotX2 = 2 'ドットの数
    Public Const DotX3 = 3 'ドットの数
    Public Const DotX4 = 4 'ドットの数
    Public Const DotX5 = 5 'ドットの数
    Public Const DotX6 = 6 'ドットの数
    Public Const DotX7 = 7 'ドットの数
    Public Const DotY1 = 1 'ドットの数
    Public Const DotY2 = 2 'ドットの数
    Public Const DotY3 = 3 'ドットの数
    Public Const DotY4 = 4 'ドットの数
    Public Const DotY5 = 5 'ドットの数
    Public Const DotY6 = 6 'ドットの数
    Public Const DotY7 = 7 'ドットの数

    Public Const ErrTTD = 30001 'TTDeep のエラーコード
    Public Const ErrJustify = 30002
    Public Const ErrFound = 30003

    Public Const ErrOverNum = "の数が多過ぎます。"
    Public Const ErrOutNum = "入力した値が範囲外です。"
    Public Const NoPrint = "印刷できるものはありません。"
    Public Const ErrPrinter = "プリンターを接続し、プリンターの設定を行ってください。"

  
    ''' <summary>
    ''' KomaL is described as the length of one cell, LenC + LenT + LenF.
    ''' </summary>
    Public KomaL As Integer '1コマの長さ（LenC+LenT+LenF）
    Public LenS As Integer
    Public LenC As Integer
    Public LenT As Integer
    Public LenF As Integer
    Public LenK As Integer
    Public LenDS As Integer
    Public LenDC As Integer
    Public LenDT As Integer
    Public LenDF As Integer

    '画面描画関連

    Public LineLeft As Integer
    Public CharLeft As Integer
    Public CharTop As Integer
    Public LineTop As Integer

    Public PicForeColor As Integer
    Public PicBackColor As Integer

    Public FreeForeColor2 As Integer
    Public FreeForeColor As Integer
    Public FreeBackColor As Integer

    Public FixForeColor2 As Integer
    Public FixForeColor As Integer
    Public FixBackColor As Integer

    Public FlexForeColor2 As Integer
    Public FlexForeColor As Integer
    Public FlexBackColor As Integer

    Public MarkForeColor2 As Integer
    Public MarkForeColor As Integer
    Public MarkBackColor As Integer

    Public MovedForeColor2 As Integer
    Public MovedForeColor As Integer
    Public MovedBackColor As Integer

    Public PosColor As Integer
    Public TitleColor As Integer
    Public LineColor As Integer
    Public MarkColor As Integer
    Public CharHeight As Integer
    Public CharWidth As Integer
    Public CharHHeight As Integer

    ''' <summary>
    ''' This raises each display width to a minimum and otherwise keeps the data width. For example,
    ''' LenC = 3 gives LenDC = 6 (iLenC), while LenC = 10 keeps 10. The minimums are 4 for teacher
    ''' and student widths and 8 for room width. LenK gets no display width here.
    ''' </summary>
    Public Sub SetLabelLen()
        LenDC = LenC : If LenC < iLenC Then LenDC = iLenC
        LenDT = LenT : If LenT < 4 Then LenDT = 4
        LenDS = LenS : If LenS < 4 Then LenDS = 4
        LenDF = LenF : If LenF < 8 Then LenDF = 8
    End Sub

    '画面上の文字書き込み
    Public Sub PrintD(ByVal X As Integer, ByVal Y As Integer, ByVal Color1 As Integer, ByVal A As String)
        Using CBrush As New SolidBrush(ColorTranslator.FromOle(Color1))
            GraphicsA.DrawString(A, ScreenFont, CBrush, CharLeft + X * CharWidth, CharTop + Y * CharHeight)
        End Using
    End Sub

    'Boxの描画
    Public Sub FillBox(ByVal GX1 As Integer, ByVal GY1 As Integer, ByVal GX2 As Integer, ByVal GY2 As Integer, ByVal Color1 As Integer)
        Using CBrush As New SolidBrush(ColorTranslator.FromOle(Color1))
            GraphicsA.FillRectangle(CBrush, GX1, GY1, GX2 - GX1 + 1, GY2 - GY1 + 1)
        End Using
    End Sub

    'フォームの名前を全学用にする
    Public TitleMA As String
    ''' <summary>
    ''' The suffix appears only when SchoolAllUserF is True. WriteOkF then chooses between the
    ''' full-function and view-only labels. The result replaces the main form caption.
    ''' </summary>
    Public Sub SetMainCaption()
        Dim X As String = "日課番【" & UserName & "様】"
        If SchoolAllUserF = True Then
            If WriteOkF = True Then
                X = X & "（フル機能）"
            Else
                X = X & "（閲覧専用）"
            End If
        End If
        FormMain.Text = X
    End Sub
    ''' <summary>
    ''' Mid counts from 1, so A = 1 gives ① and A = 7 gives ⑦. An A of 8 or more returns an empty
    ''' string, and an A below 1 makes Mid throw ArgumentException.
    ''' </summary>
    Public Function KNum(A As Integer) As String
        Return Mid("①②③④⑤⑥⑦", A, 1)
    End Function

    'ファイル処理関係
    Public Sub FileSaveError(F As String, ex As Exception)
        FileError("書き込み", F, ex)
    End Sub
    Public Sub FileLoadError(F As String, ex As Exception)
        FileError("読み込み", F, ex)
    End Sub
    Private Sub FileError(ByVal W As String, ByVal F As String, ByVal ex As Exception)
        MsgOkE("ファイル " & F & " の" & W & "中にエラーが発生しました。" & vbCrLf & _
                             ex.Message() & vbCrLf)
    End Sub

End Module
