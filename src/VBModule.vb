' Holds the program's shared state in one module: capacity limits that size every global array,
' numeric codes for forms, data files, transfer tables, modes and edit states, and the mutable
' tables of teachers, classes, rooms, students and lessons that every form reads and writes
' directly. All arrays are dimensioned when the module loads, so their bounds are fixed, while
' counters such as NT, NC or NA record how many slots are in use and must stay within the matching
' limit. A few helpers draw text and filled boxes onto the shared GraphicsA surface in
' character-grid units, copy a ParaType field by field, derive minimum display widths and build
' the main window caption. File failures from both directions go through one private routine into
' a single message. JustifyException gives callers a distinct exception type that carries only a
' message.
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Module members are shared and reachable without qualification from any code in the project, so
''' every field here is effectively global state.
''' </summary>
Module VBMy
    Public Const AppName = "日課番"
    Public Const FileVer = "10.03"
    Public Const VerMajor As String = "10"
    Public Const ProjectName As String = "Nikkaban"
    Public Const ProductID As String = "0210-6724"
    Public Const ProjectNo As Integer = 2

    '+++++++++++++++++
    '++++  定 数  ++++
    Public Const cTTM As Integer = 1
    Public Const cDALVORIA As Integer = 2

    ''' <summary>
    ''' These limits go straight into array declarations below; a VB array declared as X(MT) has
    ''' indices 0 through MT, so TName(MT) has 201 slots. Counters must never pass their limit, or
    ''' writes go out of range and raise IndexOutOfRangeException.
    ''' </summary>
    Public Const MT = 200                '教師数の上限
    Public Const MC = 100                '学年・科目数の上限
    Public Const MF = 100                '特別教室数の上限
    Public Const MS = 300                '生徒数の上限
    Public Const MB = 200                '分類数の上限
    Public Const MR = 200                '連動グループ数の上限
    Public Const MA = 3000               '授業数の上限
    Public Const ML = 50                 '連動授業数の上限
    Public Const MG = 30                 '合併グループ数の上限
    Public Const MH = 50                 '俳他グループ数の上限
    Public Const MFH = 50                '不可日グループ数の上限

    Public Const MFE = 9                 '同時に使える条件の数
    Public Const MCR = 1100              '閉講クラス数の上限
    Public Const MX = 300                '１日の最大時間数
    Public Const MTable = 400            '転送ｄｂサイズ
    Public Const MZ = 500                '転送ファイルサイズ
    Public Const MDo = 100               '動作行数
    Public Const MUpKoma = 3000               '上部コマ数
    Public Const MError = 1000
    ''' <summary>
    ''' The tables sized per pattern (WeekFileName, DayHourA, CTableA and the rest) use a literal 4
    ''' rather than MWeek, so changing this value alone does not resize them.
    ''' </summary>
    Public Const MWeek = 4               '振替パターン数
    Public Const MDayA = 7               '最大日数(左)
    Public Const MDay = 30               '最大日数(1画面）
    Public Const MHour = 10              '最大時間数(1日)
    ''' <summary>
    ''' Derived at compile time: 30 days × 10 hours = 300, the same figure as MX.
    ''' </summary>
    Public Const MHours = MDay * MHour  '   300                '最大時間数(30日）
    Public Const MDays = 366             '1年の最大日数
    Public Const MSpan = 10              '面談間隔（日数）
    Public Const MCopyKoma As Integer = 2000

    '+++++++++++++++++++++++++++++
    '++++  データフォーム  ++++
    Public Const NFormData As Integer = 4
    Public ActiveFormDataNo As Integer

    ''' <summary>
    ''' These four codes run 1 to NFormData, so each fits an index of FormDataA(NFormData), whose
    ''' slot 0 stays unused.
    ''' </summary>
    Public Const pData As Integer = 1
    Public Const pPlan As Integer = 2
    Public Const pKan As Integer = 3
    Public Const pJisuu As Integer = 4

    '+++++++++++++++++++++++++++++++
    '++++　ラベルファイルフォーム　++++
    Public Const NFormLabel As Integer = 3
    Public ActiveFormLabelNo As Integer

    ''' <summary>
    ''' The values 1 to 3 line up with MenuLabel at the same indices ("教師", "クラス", "特別教室") and with
    ''' the slots of FormLabelA(NFormLabel).
    ''' </summary>
    Public Const pLabelT As Integer = 1
    Public Const pLabelC As Integer = 2
    Public Const pLabelF As Integer = 3

    'データファイル
    '-->データテーブル逆転のためlabel と data の番号が一致してないと不便

    Public Const pDataT As Integer = 1
    Public Const pDataC As Integer = 2
    Public Const pDataF As Integer = 3
    Public Const pDataS As Integer = 4

    Public Const pDataB As Integer = 5
    Public Const pDataR As Integer = 6
    Public Const pDataH As Integer = 7

    Public Const MinLenLabel As Integer = 4
    Public Const MaxLenLabel As Integer = 12
    Public Const iLenT As Integer = 8
    Public Const iLenC As Integer = 6
    Public Const iLenF As Integer = 6
    Public Const iLenS As Integer = 6
    Public Const iLenK As Integer = 6

    ''' <summary>
    ''' Several of these match array widths below: JNA = 8 matches DataA(MA, 8) and LenA(8), JNS = 3
    ''' matches DataS(MS, 3), and JNR = 14 matches DataR(MR, 14) and DRC(MR, 14); keep each pair in
    ''' step.
    ''' </summary>
    Public Const JNT As Integer = 3
    Public Const JNC As Integer = 5
    Public Const JNF As Integer = 3
    Public Const JNS As Integer = 3
    Public Const JNB As Integer = 1
    Public Const JNR As Integer = 14
    Public Const JNA As Integer = 8
    Public Const JNL As Integer = 2
    Public Const JNG As Integer = 1
    Public Const JNU As Integer = 1
    Public Const JNH As Integer = 1

    '+++++++++++++++++++++++++++++
    '++++  転送テーブル      ++++
    Public Const tdT As Integer = 1
    Public Const tdS As Integer = 2
    Public Const tdC As Integer = 3
    Public Const tdU As Integer = 4
    Public Const tdB As Integer = 5
    Public Const tdF As Integer = 6
    Public Const tdH As Integer = 7
    Public Const tdA As Integer = 8

    'スーパーインポーズ

    Public Const Spp As Integer = -1         '通した授業
    Public Const Crs As Integer = -2         '閉講授業

    'CF( )以外のインデックス
    '注意：CF()のインデックスはこの値＋１000のため
    '      MR < RBase である必要あり
    Public Const RBase As Integer = 1000     '  科目名のインデックス化
    Public Const Kantoku As Integer = -3     '教員監視

    ''' <summary>
    ''' Stored as an OLE colour integer, the same form that PrintD and FillBox take for Color1 and
    ''' turn back into a Color with FromOle.
    ''' </summary>
    Public JishuuColor As Integer = ColorTranslator.ToOle(Color.Magenta)
    Public FixedCellForeColor As Color = Color.Blue
    Public NormalCellForeColor As Color = Color.Black

    '+++++++++++++++++++++++++++++
    '++++  動作パラメータ        ++++
    Public Const MPara As Integer = 8

    '++++  動作パラメータ No     ++++
    Public Const cNormalKoma As Integer = 0
    Public Const cMovedKoma As Integer = 1
    Public Const cPosKoma As Integer = 2
    Public Const cMarkedKoma As Integer = 3

    Public Const SppM As String = "********"
    Public Const CrsM As String = " ＊ "

    '＋＋＋＋＋＋＋＋＋＋＋＋＋＋＋＋＋＋＋＋＋＋＋＋＋
    '＋＋＋＋　座標関連　定数定義　　　　　＋＋＋＋

    Public Const DotX1 As Integer = 1
    Public Const DotX2 As Integer = 2
    Public Const DotX3 As Integer = 3
    Public Const DotX4 As Integer = 4
    Public Const DotX5 As Integer = 5
    Public Const DotX6 As Integer = 6
    Public Const DotX7 As Integer = 7

    Public Const DotY1 As Integer = 1
    Public Const DotY2 As Integer = 2
    Public Const DotY3 As Integer = 3
    Public Const DotY4 As Integer = 4
    Public Const DotY5 As Integer = 5
    Public Const DotY6 As Integer = 6
    Public Const DotY7 As Integer = 7

    '＋＋＋＋　エラー関連　定数定義　　　　　＋＋＋＋

    Public Const ErrTTD As Integer = 30001
    Public Const ErrJustify As Integer = 30002
    Public Const ErrFound As Integer = 30003
    ''' <summary>
    ''' The text begins with a particle, so it reads as a sentence only when an item name is placed
    ''' in front of it.
    ''' </summary>
    Public Const ErrOverNum As String = "の数が多過ぎます。"
    Public Const ErrOutNum As String = "入力した値が範囲外です。"
    Public Const NoPrint As String = "印刷できるものはありません。"
    Public Const ErrPrinter As String = "プリンターを接続し、プリンターの設定を行ってください。"

    '++++++++++++++++++++++++++++++++++++++++++++++++++++++
    '++++++++++++++++++++++++++++++++++++++++++++++++++++++

    '++++++++++++++++
    '++++ 変数定義 ++++
    '+++++++++++++++++
    Public ComPath As String
    Public FutureComPath As String

    Public EditDays As Integer      '表示日数（一画面）
    Public DispDays As Integer      '表示日数（一画面）
    Public EditDaysA As Integer      '表示日数（左右）
    Public DispDaysA As Integer      '表示日数（左右）
    Public UpKomaCols As Integer     '上のコマの列数

    Public NFile As Integer '振替パターン数

    Public NDayA As Integer                     '総日数
    Public NHourA As Integer                    '最大時間数

    ''' <summary>
    ''' The first index of each table here selects one of the five pattern slots 0 to 4; CTableA
    ''' alone holds 5 × 101 × 8 × 11 = 44,440 Integers.
    ''' </summary>
    Public WeekFileName(4) As String '振替パターンファイル
    Public DayHourA(4, 30) As Integer           '各日の時間数
    Public CTableA(4, MC, MDayA, MHour) As Integer 'クラステーブル
    Public TTableA(4, MT, MDayA, MHour) As Integer '教師テーブル
    Public FTableA(4, MF, MDayA, MHour) As Integer '教室テーブル
    Public ETableA(4, MC, MDayA, MHour) As Long   '作業テーブル

    ''' <summary>
    ''' The literal 10 in the last dimension equals MHour.
    ''' </summary>
    Public TKTable(MT, MDay, 10) As Integer '教師・コマテーブル
    Public TKBase(MT) As Integer '教師・コマベース
    Public TK(MT) As Integer
    Public TKP(MT) As Integer
    Public TKQ(MT) As Integer
    Public NKan As Integer
    Public TKan(MT) As Integer ' 管理している教員

    Public NDays As Integer     '元ファイルの総日数
    Public StartDay As String   '開始日（年月日）
    Public LastDay As String    '開始月
    ''' <summary>
    ''' Each day index 0 to 366 (MDays) has two strings in PlanD, while the per-day arrays that
    ''' follow hold one value.
    ''' </summary>
    Public PlanD(1, 366) As String
    Public PlanY(366) As Integer
    Public PlanW(366) As Integer
    Public PlanError(366) As Boolean

    ''' <summary>
    ''' The literal 30 equals MDay, one slot per day on a single screen plus slot 0.
    ''' </summary>
    Public DT(30) As String
    Public DW(30) As Integer
    Public DP(30) As Integer

    Public FileA(30, 10) As Integer     '日付からファイル（祝日用）
    Public WeekA(30, 10) As Integer     '日付から１週でのパターンへの変換
    Public HourA(30, 10) As Integer     '元日付から格納日への時間数

    Public RenOkF(30) As Boolean

    ''' <summary>
    ''' Every Do array shares the MDo bound, giving 101 slots each, so one index names the same
    ''' recorded action across all of them; write and read them together.
    ''' </summary>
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

    Public CF(101) As Boolean
    Public ChangedDayN As Integer
    Public ChangedDay(30) As Integer

    Public PrintDateS As Integer
    Public PrintDateE As Integer
    Public PrintRangeNo As Integer = 1
    Public PrintChangeNo As Integer = 1

    Public PrintAllKomaTF As Boolean = True
    Public PrintAllKomaCF As Boolean = True
    Public PrintStrongTF As Boolean = True
    Public PrintStrongCF As Boolean = True

    Public PrintJishuuTF As Boolean = True
    Public PrintJishuuCF As Boolean = True

    Public PrintTNameCF As Boolean = True
    Public PrintFNameCF As Boolean = True
    Public PrintTNameFF As Boolean = True
    Public PrintSNameFF As Boolean = True
    Public PrintClipBoardF As Boolean
    Public PrintJisuuToF As Boolean
    Public PrintJisuuTo As Integer

    Public GDayS As Integer
    Public GDayE As Integer
    Public GHourS As Integer
    Public GHourE As Integer
    Public GNOk As Integer
    Public GKomaN As Integer
    Public GHourN As Integer
    ''' <summary>
    ''' Both arrays share the MCopyKoma bound, so an index refers to the same item in each: 2001
    ''' slots apiece.
    ''' </summary>
    Public GKomaNo(MCopyKoma) As Integer
    Public GKomaH(MCopyKoma) As Integer

    Public IPlanNow As Integer                  '予定表No.　（1 ー ２）
    Public NowDay As String
    Public JisuuStartDay As String              '実数開始日
    Public JisuuLastDay As String               '実数終了日
    Public JisuuS(MC, MS) As Integer            '実数
    Public JisuuB(MC, MB) As Integer            '実数　クラス・分類

    Public MenuModifyNo As Integer              '現在のメニュー内容       
    Public PictureNo As Integer                 '0:メニュー１,   1:メニュー２　（オプション）

    Public Password As String                   'パスワード

    Public WriteOkF As Boolean                  '書き込み許可

    Public TodayBaseF As Boolean                   '今日ベース
    Public CurrentBaseF As Boolean                 '現在時刻ベース

    ''' <summary>
    ''' PrintD and FillBox draw through GraphicsA, so it must be assigned before either runs;
    ''' otherwise the call throws NullReferenceException.
    ''' </summary>
    Public BitMapA As Bitmap        'シートイメージ用ビットマップ
    Public GraphicsA As Graphics    'デバイスコンテキスト

    Public PrinterObject As System.Drawing.Printing.PrintPageEventArgs   'プリンターオブジェクト
    ''' <summary>
    ''' Created when the module loads, so it is never Nothing, unlike PrinterObject, which starts
    ''' empty.
    ''' </summary>
    Public PageSetting As New System.Drawing.Printing.PageSettings

    '+++++++++++++++
    '++++  Parameter  ++++
    '++++++++++++++++

    Public Para(8) As ParaType
    Public ParaIni As ParaType
    Public ParaCopy1 As ParaType

    ''' <summary>
    ''' A Structure is a value type, so plain assignment already copies every field; Name is an
    ''' immutable String, so sharing it between copies is harmless.
    ''' </summary>
    Public Structure ParaType
        Public Name As String
        Public KX As Integer
        Public TDTotF As Boolean
        Public TDTot As Integer
        Public TDContF As Boolean
        Public TDCont As Integer
        Public TDContPlusF As Boolean
        Public TDContPlus As Integer
        Public TParaF As Boolean

        Public SameSF As Boolean
        Public SameSN As Integer
        Public SepaSF As Boolean
        Public SepaSN As Integer

        Public SParaF As Boolean
        Public SameKF As Boolean
        Public SameKN As Integer
        Public SepaKF As Boolean
        Public SepaKN As Integer

        Public ContF As Boolean
        Public CPContF As Boolean
        Public KyoyouF As Boolean
        Public KibouF As Boolean
        Public BunruiF As Boolean
    End Structure

    ''' <summary>
    ''' A arrives ByVal as a copy and B ByRef, so the writes land in the caller's variable. All 23
    ''' fields of ParaType are assigned, which leaves B equal to A; a field added to the structure
    ''' needs its own line here, or B keeps its old value for it.
    ''' </summary>
    Sub CopyParaType(ByVal A As ParaType, ByRef B As ParaType)
        B.Name = A.Name
        B.KX = A.KX
        B.TDTotF = A.TDTotF
        B.TDTot = A.TDTot
        B.TDContF = A.TDContF
        B.TDCont = A.TDCont
        B.TDContPlusF = A.TDContPlusF
        B.TDContPlus = A.TDContPlus

        B.TParaF = A.TParaF
        B.SameSF = A.SameSF
        B.SameSN = A.SameSN
        B.SepaSF = A.SepaSF
        B.SepaSN = A.SepaSN

        B.SParaF = A.SParaF
        B.SameKF = A.SameKF
        B.SameKN = A.SameKN
        B.SepaKF = A.SepaKF
        B.SepaKN = A.SepaKN

        B.ContF = A.ContF
        B.CPContF = A.CPContF
        B.KyoyouF = A.KyoyouF
        B.KibouF = A.KibouF
        B.BunruiF = A.BunruiF
    End Sub

    '++++++++++++++++++++++++++++++++++++
    '+++++++++++++++++++
    '+++++++++++++++++++++++++++++++++++++

    Public ModeNo As Integer

    Public Const cModeData As Integer = 1
    Public Const cModeMake As Integer = 2
    Public Const cModeAppend As Integer = 3


    Public MenuNo As Integer '左右の選択　　　０：左　　１：右

    Public PA As Integer                        '印刷最小コマ番号
    Public PB As Integer                        '印刷最大コマ番号
    Public PN As Integer                        '印刷中のコマの数

    Public KomaNo As Integer     '現在のコマ番号
    Public LunchP As Integer

    Public NDay As Integer           '表示される総日数　　　　
    Public NHour As Integer
    Public ILastNikka As Integer   '最後の実数

    Public NDayLast As Integer '最後の日

    Public DayTop As Integer '日付グリッドのTOP行
    Public DayBottom As Integer '日付グリッドのボトム行
    Public DayHour(30) As Integer

    Public KomaL As Integer
    Public LenS As Integer
    Public LenC As Integer
    Public LenT As Integer
    Public LenF As Integer
    Public LenK As Integer
    Public LenDS As Integer
    Public LenDC As Integer
    Public LenDT As Integer
    Public LenDF As Integer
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
    Public ChangedJisuuF As Boolean
    Public ChangedKansuuF As Boolean
    Public ChangedPlanF As Boolean
    Public ChangedStartDayF As Boolean
    Public ChangedNikkaF As Boolean
    Public CancelF As Boolean
    Public OkF As Boolean
    Public ToolbarF As Boolean
    Public LoadFileOkF As Boolean
    Public ExistBaseDataF As Boolean
    Public ChangedBaseDataF As Boolean
    Public StartNendoF As Boolean
    Public KeisenF As Boolean
    Public MessW As String
    Public TitleA As String
    Public HelpW As String

    '+++++++++++++++++++++++++++++++++++++++++++++
    '++++++　印刷用　設定パラメータ　　+++++++
    Public FileName As String '印刷ファイル名
    Public PaperKind As String
    Public Landscape As Boolean
    Public MarginTopM As Integer
    Public MarginBottomM As Integer
    Public MarginLeftM As Integer
    Public MarginRightM As Integer

    Public MarginTop As Single
    Public MarginBottom As Single
    Public MarginLeft As Single
    Public MarginRight As Single
    Public MarginHead As Single


    Public PrintCharW As Single
    Public PrintCharH As Single
    Public PrintRowN As Integer
    Public PrintColN As Integer

    ''' <summary>
    ''' Slot 0 is empty so that pLabelT through pLabelF (1 to 3) index the matching name directly.
    ''' </summary>
    Public MenuLabel() As String = {"", "教師", "クラス", "特別教室"}

    Public DayNameX As String = ""
    ''' <summary>
    ''' Slot 0 is blank so that 1 is Monday and 7 is Sunday.
    ''' </summary>
    Public DayName() As String = {"", "月", "火", "水", "木", "金", "土", "日"}
    ''' <summary>
    ''' Ten comma-separated labels, one per hour up to MHour; HourName below has MHour + 1 = 11
    ''' slots, with slot 0 to spare.
    ''' </summary>
    Public Const HourNameA As String = "１,２,３,４,５,６,７,８,９,10"
    Public HourNameX As String = HourNameA
    Public HourName() As String = New String(MHour) {}

    Public LabelNo As Integer

    Public ScreenFontName As String             '表示フォントの名前
    Public ScreenFontSize As Single             '表示フォントサイズ
    ''' <summary>
    ''' PrintD always draws with this Font object, whatever ScreenFontName and ScreenFontSize hold.
    ''' </summary>
    Public ScreenFont As New Font("ＭＳ ゴシック", 9)           '表示フォント
    Public ScreenFontH As New Font("ＭＳ ゴシック", 4.5)       '表示フォント

    Public PrinterFontName As String            '印刷用フォントの名前
    Public PrinterFontSize As Single            '印刷用フォントのサイズ

    Public KomaLen As Integer                   'コマ内文字数
    Public TitleFontName As String             '印刷タイトル用フォントの名前
    Public TitleFontSize As Single             '印刷タイトル用フォントのサイズ
    Public TitleHeight As Single
    Public PaperHeight As Integer
    Public PaperWidth As Integer
    Public NormalSizeF As Integer
    Public ZoomM As Single
    Public HPageF As Boolean
    Public HDateF As Boolean
    Public HTitleF As Boolean
    Public HNameF As Boolean
    Public HTimeF As Boolean
    Public HMarkF As Boolean
    Public HeaderF As Boolean
    Public PageN As Integer
    Public PageNo As Integer
    Public HTitle As String
    Public HText As String

    Public KanReturn As Integer
    Public Const cKanOk As Integer = 1
    Public Const cKanPass As Integer = 2
    Public Const cKanCancel As Integer = 3

    Public TKomaN As Integer
    Public TKomaL(3) As Integer

    Public Const cTKomaS As Integer = 1
    Public Const cTKomaC As Integer = 2
    Public Const cTKomaF As Integer = 3

    Public DataP As Integer

    Public NError As Integer

    '+++++++++++++++++
    '++++ データデーブル  ++++
    '++++++++++++++++++
    Public DNT As Integer
    Public DNC As Integer
    Public DNF As Integer
    Public DNS As Integer
    Public DNB As Integer
    Public DNR As Integer
    Public DNH As Integer
    Public DNA As Integer
    ''' <summary>
    ''' DataA holds 3001 rows of 9 strings each, indices 0 to MA and 0 to 8.
    ''' </summary>
    Public DataA(MA, 8) As String           '生データテーブル
    Public DataS(MS, 3) As String
    Public DataR(MR, 14) As String
    Public ClipT As String
    Public ClipCN As Integer
    Public ClipRN As Integer
    Public KeyDirection As Integer

    Public FormDataA(NFormData) As FormData

    Public LenA(8) As Integer                   ' 各ファイルのラベル長さ（最大）
    Public DataError(MError, 2) As Integer
    Public LabelErrorW As String                'ラベルエラーの内容

    Public FormLabelA(NFormLabel) As FormLabel

    '+++++++++++++++++++++++++++
    '++++++++++++++
    '++++++++++++++++++++++++++++++++++++++

    Public FixTop As Integer

    Public PosT As Integer
    Public PosC As Integer
    Public PosF As Integer

    Public NT As Integer             '教師数
    Public NC As Integer             '学年科目
    Public NF As Integer             '特別教室
    Public NS As Integer             '生徒数
    Public NB As Integer             '分類数
    Public NR As Integer             '科目の結合数
    Public NH As Integer             '合併数
    Public NA As Integer             '授業数
    Public NL As Integer             '連動記号の数
    Public NCR As Integer            '閉講クラスグループ数
    Public NFH As Integer            '不可日グループ数

    Public DAT(MA) As Integer        '授業・教師
    Public DAS(MA) As Integer        '授業・生徒
    Public DAC(MA) As Integer        '授業・クラス
    Public DAC1(MA) As Integer       '授業・クラス１（合併中のひとつ）
    Public DAC2(MA) As Integer       '授業・クラス２（クラス数　２以上の場合）
    Public DAF(MA) As Integer        '授業・教室
    Public DAE(MA) As Integer        '授業　：　教室生成

    Public DDS(MA) As Integer        '連動科目・生徒
    Public DSC1(MA) As Integer       '連動科目・生徒で「たし」か「かける」で結合
    Public DSC2(MA) As Integer        '連動科目・生徒で複数クラスの科目があった事を検出
    Public DDK(MA) As Integer        '連動科目・教科
    Public DKC1(MA) As Integer
    Public DKC2(MA) As Integer   '合併中の科目が複数の科目を含む場合

    Public DBQ(MA) As Integer        '授業・合併グループ
    Public DBS(MA) As Integer        '授業・合併時の分類１
    Public DBH(MA) As Integer        '授業・合併時の分類２
    Public DBX(MA) As Integer        '授業・合併受付分類（複数合併時のため）
    Public DBC1(MA) As Integer
    Public DBC2(MA) As Integer       '  グループの中に複数クラスがある場合＝１

    Public DLN(MA) As Integer        '授業・連動グループNo.
    Public DLQ(MA) As Integer        '授業・連動授業Q No.
    Public DLH(MA) As Integer        '授業・連動授業Hコマ目
    Public DLU(MA) As Integer        '連動授業へのフラグ　０－－クラスが合併中の授業

    Public DS1(50) As Integer        '合併生徒数１
    Public DS2(50) As Integer        '合併生徒数２

    Public TTable(MT, MDay, MHour) As Integer
    Public CTable(MC, MDay, MHour) As Integer
    Public FTable(MF, MDay, MHour) As Integer
    Public ETable(MC, MDay, MHour) As Long
    ''' <summary>
    ''' Three-dimensional tables grow fast: NCS is 101 × 301 × 31 = 942,431 Integers, and NCK is the
    ''' same size, so raising MC, MS or MDay multiplies memory use.
    ''' </summary>
    Public NCS(MC, MS, MDay) As Integer
    Public NCK(MC, MS, MDay) As Integer

    ''' <summary>
    ''' The literal 1100 equals MCR.
    ''' </summary>
    Public GC(1100) As Integer
    Public CourseP(MC) As Integer
    Public CourseN(MC) As Integer
    Public FKyoyou(MC) As Integer

    Public SDS(MS) As Integer
    Public SDK(MS) As Integer

    Public HFNo(MH) As Integer
    Public HHNo(MH) As Integer

    Public DRC(MR, 14) As Integer
    Public RC1(MR) As Integer
    Public RC2(MR) As Integer

        '=====================================================
        '=====================================================

    Public KomaRank(MA) As Integer

    Public TName(MT) As String
    Public CName(MC) As String
    Public FName(MF) As String
    Public SName(MS) As String
    Public BName(MB) As String
    Public RName(MR) As String
    ''' <summary>
    ''' Each linked group 0 to ML keeps two names, at second index 0 and 1.
    ''' </summary>
    Public LName(ML, 1) As String
    Public HName(MH) As String
    Public TNo(MT) As Integer
    Public CNo(MC) As Integer
    Public FNo(MF) As Integer
    Public TP(MT) As Integer
    Public CP(MC) As Integer
    Public FP(MF) As Integer

    '上部　コマ情報
    Public NUpKoma As Integer
    Public UpKoma(MUpKoma) As Integer

    ''' <summary>
    ''' These negative codes cannot equal any index of 0 or more held in the same variable.
    ''' </summary>
    Public Const pPassPara As Integer = -1
    Public Const pPassKoma As Integer = -2
    Public Const pPause As Integer = -3
    Public CancelP As Integer
    Public TableNo As Integer '０－－教師　　１－－クラス

    Public Const cTableT As Integer = 1
    Public Const cTableC As Integer = 2

    Public ActivePictureNo As Integer
    Public Const cPicture1 As Integer = 1
    Public Const cPicture2 As Integer = 2

    Public ExeNo As Integer
    Public Const cExeModify As Integer = 1
    Public Const cExeKan As Integer = 2
    Public Const cExeJustify As Integer = 3
    Public Const cExeVerify As Integer = 4


    Public JustifyNo As Integer
    Public Const cJustify As Integer = 1
    Public Const cVerify As Integer = 2
    Public Const cMarking As Integer = 3

    Public SettingNo As Integer
    Public Const cSettingNon As Integer = 0
    Public Const cSettingMove As Integer = 1
    Public Const cSettingPush As Integer = 2
    Public Const cSettingSuggest As Integer = 3
    Public Const cSettingSuggesting As Integer = 4


    Public ModifyNo As Integer '修正の状態
    Public Const cModifyMove As Integer = 1 '       Integer = 1    '移動中
    Public Const cModifyPush As Integer = 2 '       Integer = 2    '（押された）交換授業場所を選定中


    Public ActiveFormModifyNo As Integer
    Public Const cFormModifyT As Integer = 1
    Public Const cFormModifyC As Integer = 2
    Public Const cFormModifyF As Integer = 3
    Public Const cFormModifyMT As Integer = 4
    Public Const cFormModifyMC As Integer = 5
    Public Const cFormUpKoma As Integer = 6
    ''' <summary>
    ''' cFormKomaData and cFormLabelBase share the value 7. If a label number is added to
    ''' cFormLabelBase, pLabelT through pLabelF give 8 to 10, and cFormDataBase plus pData through
    ''' pJisuu gives 11 to 14, so neither range meets 1 to 7 or the other.
    ''' </summary>
    Public Const cFormKomaData As Integer = 7
    Public Const cFormLabelBase As Integer = 7
    Public Const cFormDataBase As Integer = 10
    Public SettingKoma As Integer
    Public ParaP As Integer
    Public ParaModifyNo As Integer
    Public UsedParaP As Integer

    Public SettingF As Boolean

    Public SuggestedF As Boolean

    Public SureF As Boolean
    Public MakedF As Boolean
    Public ExecutingF As Boolean
    Public RecoverF As Boolean

    Public PauseM As Integer '途中停止要因     0 --停止要因なし
    Public PParaCheck As Integer

    Public DoP As Integer
    Public PauseNo As Integer
    Public DrawPosF As Boolean = True

    Public UseParaN As Integer
    ''' <summary>
    ''' MPara - 1 as the bound gives exactly MPara = 8 slots, indices 0 to 7.
    ''' </summary>
    Public UseParaP(MPara - 1) As Integer        '使用中パラメータ
    Public UseParaNo(MPara - 1) As Integer       'パラメータの記号
    ''' <summary>
    ''' The literals 30 and 10 equal MDay and MHour.
    ''' </summary>
    Public MovedF(30, 10) As Integer
    Public TableB(30, 10) As Integer
    Public NMoved As Integer
    ''' <summary>
    ''' MovedW/MovedP and CheckedW/CheckedP are paired arrays of 401 slots each, and 400 equals
    ''' MTable.
    ''' </summary>
    Public MovedW(400) As Integer
    Public MovedP(400) As Integer

    Public NChecked As Integer
    Public CheckedW(400) As Integer
    Public CheckedP(400) As Integer

    Public TSepa(MT) As Integer
    Public CSepa(MC) As Integer
    Public FSepa(MF) As Integer

    Public ChangedSBLF As Boolean
    Public SSNo(MS) As Integer
    Public BSNo(MB) As Integer
    Public LabelSelectedN As Integer
    Public LabelSelectedNo(MS) As Integer
    Public SelectedN(3) As Integer
    Public SelectedNo(3, MS) As Integer
    Public PP(MS) As Integer          '並び替えインデックス

    Public UpKomaE As Integer       ' 上段コマ配置用ポインタ（テスト用）
    Public UpKomaS As Integer

    Public TitleM As String
    Public TitleMA As String
    Public MarkedW As String

    Public SDateTime As DateTime   '開始時刻
    Public EDateTime As DateTime    '終了時刻

    Public ParaCopyF As Boolean = False
    Public DHYokoF As Boolean = True

    Public DHChangeF As Boolean = False

    Public ParaModifyAuto As String  '入力したパラメータを保持

    Public TMark(MT) As Integer
    Public CMark(MC) As Integer
    Public FMark(MF) As Integer

    ''' <summary>
    ''' Slot 0 is empty, so the five marks sit at indices 1 to 5.
    ''' </summary>
    Public MarkW() As String = {"", "◎", "○", "△", "×", "※"}

    Public ParaDateF As Boolean
    Public ParaDateS As Integer
    Public ParaDateE As Integer

    Public FlexFreeF As Boolean

    ''' <summary>
    ''' The second index takes cTParaTot, cTParaCont or cTParaContPlus (0 to 2).
    ''' </summary>
    Public TPara(MT, 2) As Integer

    Public Const cTParaTot As Integer = 0
    Public Const cTParaCont As Integer = 1
    Public Const cTParaContPlus As Integer = 2

    Public SPara(MS, 1) As Integer
    Public BPara(MB, 1) As Integer
    Public BunruiP(MC) As Integer
    ''' <summary>
    ''' Slot 0 is blank, so the four rules are indexed 1 to 4.
    ''' </summary>
    Public Bunrui() As String = {"", "同分類禁止", "異分類禁止", "同日同分類", "前後同分類"}

    ''' <summary>
    ''' Each display width is the label length raised to its own floor: classes 6, teachers 4,
    ''' students 4, rooms 8. For example, LenC = 4 gives LenDC = 6, while LenC = 9 stays 9. Run it
    ''' after LenC, LenT, LenS and LenF are set; LenK has no display counterpart here.
    ''' </summary>
    Public Sub SetLabelLen()
        LenDC = LenC
        If LenC < 6 Then LenDC = 6

        LenDT = LenT
        If LenT < 4 Then LenDT = 4

        LenDS = LenS
        If LenS < 4 Then LenDS = 4

        LenDF = LenF
        If LenF < 8 Then LenDF = 8
    End Sub

    ''' <summary>
    ''' Not a constant, yet it sizes the arrays below, which are created once from its initial value
    ''' of 10; a later change to this field does not resize them.
    ''' </summary>
    Public ChangeNameMax As Integer = 10
    Public ChangeNameN As Integer
    Public ChangeNamePos(ChangeNameMax, 1) As Integer
    Public ChangeName1(ChangeNameMax) As String
    Public ChangeName2(ChangeNameMax) As String

    ''' <summary>
    ''' X and Y are character cells, not pixels: the point is CharLeft + X × CharWidth, so CharLeft
    ''' = 5, CharWidth = 8 and X = 3 draw at 29. Color1 is an OLE colour, and Using disposes the
    ''' brush after each call.
    ''' </summary>
    Sub PrintD(ByVal X As Integer, ByVal Y As Integer, ByVal Color1 As Integer, ByVal A As String)

        Using BrushA As New SolidBrush(ColorTranslator.FromOle(Color1))
            GraphicsA.DrawString(A, ScreenFont, BrushA, CharLeft + X * CharWidth, CharTop + Y * CharHeight)
        End Using
    End Sub

    ''' <summary>
    ''' The corners are inclusive, so the width is GX2 − GX1 + 1: GX1 = 10 and GX2 = 19 fill 10
    ''' pixels.
    ''' </summary>
    Sub FillBox(ByVal GX1 As Integer, ByVal GY1 As Integer, ByVal GX2 As Integer, ByVal GY2 As Integer, ByVal Color1 As Integer)

        Using BrushA As New SolidBrush(ColorTranslator.FromOle(Color1))
            GraphicsA.FillRectangle(BrushA, GX1, GY1, GX2 - GX1 + 1, GY2 - GY1 + 1)
        End Using
    End Sub

    ''' <summary>
    ''' The access suffix appears only when SchoolAllUserF is set; then WriteOkF chooses between the
    ''' full-function and view-only labels. Otherwise the caption is only the fixed text with
    ''' UserName.
    ''' </summary>
    Sub SetMainCaption()
        Dim CaptionX As String
        '++++　＜＜　メインキャプション  ＞＞　++++
        CaptionX = "日課番【" & UserName & "様】"
        If SchoolAllUserF Then
            If WriteOkF Then
                CaptionX = CaptionX & "（フル機能）"
            Else
                CaptionX = CaptionX & "（閲覧専用）"
            End If
        End If

        FormMain.Text = CaptionX
    End Sub

    ''' <summary>
    ''' Mid counts from 1, so A = 1 gives ① and A = 7 gives ⑦; an A above 7 yields a zero-length
    ''' result, and an A of 0 or less makes Mid throw ArgumentException.
    ''' </summary>
    Function KNum(ByVal A As Integer) As String

        Return Mid("①②③④⑤⑥⑦", A, 1)
    End Function

    ''' <summary>
    ''' Passes the verb for writing, so the message names the file F and the failed operation.
    ''' </summary>
    Public Sub FileSaveError(ByVal F As String, ByVal ex As Exception)
        FileError("書き込み", F, ex)
    End Sub
    ''' <summary>
    ''' Same path as FileSaveError, but with the verb for reading.
    ''' </summary>
    Public Sub FileLoadError(ByVal F As String, ByVal ex As Exception)
        FileError("読み込み", F, ex)
    End Sub
    ''' <summary>
    ''' Builds one line naming file F and the operation W, then adds the exception text on the next
    ''' line, and shows the result through MsgOkE.
    ''' </summary>
    Private Sub FileError(ByVal W As String, ByVal F As String, ByVal ex As Exception)
        MsgOkE("ファイル " & F & " の" & W & "中にエラーが発生しました。" & vbCrLf & ex.Message & vbCrLf)
    End Sub

End Module

''' <summary>
''' Derives from ApplicationException so a Catch clause can tell it apart from system exceptions;
''' its only constructor needs a message.
''' </summary>
Public Class JustifyException
    Inherits ApplicationException

    Public Sub New(ByVal Message As String)
        MyBase.New(Message)
    End Sub
End Class
